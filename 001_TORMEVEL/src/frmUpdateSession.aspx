<%@ Page Language="C#" AutoEventWireup="false" Theme="" Inherits="TORMEVEL.frmUpdateSession" %>
<!DOCTYPE html>
<html><head><title>Session</title></head><body>Session kept.</body></html>

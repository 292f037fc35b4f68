<%@ Page Language="C#" AutoEventWireup="false" Theme="" Inherits="TORMEVEL.frmCreateAuditTrail" %>
<!DOCTYPE html>
<html><head><title>Audit trail</title></head><body><form id="Form1" runat="server"></form></body></html>

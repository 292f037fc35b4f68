<%@ Page Language="C#" AutoEventWireup="false" Theme="" Inherits="TORMEVEL.frmLoadApplication" %>

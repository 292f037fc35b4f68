<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucAutoNumberFormatText" %>
<asp:TextBox ID="txtField" runat="server" Columns="20" />

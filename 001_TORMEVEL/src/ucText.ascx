<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucText" %>
<asp:TextBox ID="txtField" runat="server" Columns="40" /><asp:ImageButton ID="btnSpellCheck" runat="server" Visible="false" />

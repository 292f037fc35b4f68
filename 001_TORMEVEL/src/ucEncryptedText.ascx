<%@ Control Language="C#" AutoEventWireup="true" Inherits="TORMEVEL.ucEncryptedText" %>
<asp:TextBox ID="txtFieldValue" runat="server" Columns="40" /><input type="text" id="txtEncrypted" runat="server" style="display:none" />

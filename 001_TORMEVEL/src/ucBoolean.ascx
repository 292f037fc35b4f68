<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucBoolean" %>
<asp:RadioButton ID="radYes" runat="server" GroupName="radYesNo" Text="Yes" />
<asp:RadioButton ID="radNo" runat="server" GroupName="radYesNo" Text="No" />

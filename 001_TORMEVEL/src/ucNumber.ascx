<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucNumber" %>
<asp:TextBox ID="txtNumber" runat="server" Columns="12" />
<asp:RangeValidator ID="RangeValidator1" runat="server" ControlToValidate="txtNumber" Display="Dynamic" CssClass="error" Text="*" />

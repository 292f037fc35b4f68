<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucLink" %>
<table><tr>
  <td id="tdLink" runat="server"><asp:TextBox ID="txtLink" runat="server" Columns="14" /><asp:ImageButton ID="btnLink" runat="server" ImageUrl="~/images/btnLink.svg" AlternateText="Link" CausesValidation="false" /></td>
  <td id="tdLinkSearch" runat="server"><asp:ImageButton ID="btnLinkSearch" runat="server" ImageUrl="~/images/btnLinkSearch.svg" AlternateText="Search" CausesValidation="false" /></td>
  <td id="tdLinkView" runat="server"><asp:ImageButton ID="btnLinkView" runat="server" ImageUrl="~/images/btnView.svg" AlternateText="View" CausesValidation="false" /></td>
  <td id="tdDelete" runat="server"><asp:ImageButton ID="btnClear" runat="server" ImageUrl="~/images/btnClear.svg" AlternateText="Clear" CausesValidation="false" /><asp:TextBox ID="txtDelete" runat="server" style="display:none" /><asp:TextBox ID="TextBox1" runat="server" Visible="false" /></td>
</tr></table>

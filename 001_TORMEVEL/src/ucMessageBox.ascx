<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucMessageBox" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<asp:Panel ID="panMessageBox" runat="server" CssClass="popup" style="display:none">
  <asp:Panel ID="panMessageBoxInner" runat="server" CssClass="popupInner">
    <table id="tblMessageBoxInner" runat="server">
      <tr id="trMessageRow1" runat="server"><td colspan="2">
        <asp:Panel ID="panMessage" runat="server"><asp:TextBox ID="txtMessageBox" runat="server" TextMode="MultiLine" ReadOnly="true" Rows="4" Columns="50" /></asp:Panel>
      </td></tr>
      <tr id="trMessageRow2" runat="server">
        <td><k1:ImageButton ID="btnYesOK" runat="server" ImageUrl="~/images/btnOK.svg" AlternateText="OK" /></td>
        <td><k1:ImageButton ID="btnNo" runat="server" ImageUrl="~/images/btnNo.svg" AlternateText="No" /></td>
      </tr>
    </table>
  </asp:Panel>
</asp:Panel>

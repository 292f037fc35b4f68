<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucRadioControl" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<asp:Panel ID="panRadioControl" runat="server" CssClass="popup" style="display:none">
  <asp:Panel ID="panRadioControlInner" runat="server" CssClass="popupInner">
    <table id="tblRadio" runat="server">
      <tr><td><asp:RadioButton ID="radOption1" runat="server" GroupName="radOptions" Text="Option 1" Checked="true" /></td></tr>
      <tr><td><asp:RadioButton ID="radOption2" runat="server" GroupName="radOptions" Text="Option 2" /></td></tr>
      <tr><td>
        <k1:ImageButton ID="btnRadioOK" runat="server" ImageUrl="~/images/btnOK.svg" AlternateText="OK" />
        <k1:ImageButton ID="btnRadioCancel" runat="server" ImageUrl="~/images/btnNo.svg" AlternateText="Cancel" />
      </td></tr>
    </table>
    <asp:Panel ID="Panel5" runat="server" Visible="false"><k1:ImageButton ID="btnTypeSelectCancel" runat="server" AlternateText="Cancel" /></asp:Panel>
  </asp:Panel>
</asp:Panel>

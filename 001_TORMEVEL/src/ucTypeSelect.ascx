<%@ Control Language="C#" AutoEventWireup="true" Inherits="TORMEVEL.ucTypeSelect" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<asp:Panel ID="panTypeSelect" runat="server" CssClass="popup" style="display:none">
  <asp:Panel ID="panTypeSelectInner" runat="server" CssClass="popupInner">
    <p>The type of the new record:</p>
    <asp:DataGrid ID="dgTypes" runat="server" AutoGenerateColumns="false" ShowHeader="false" EnableViewState="false"><Columns><asp:TemplateColumn /></Columns></asp:DataGrid>
    <input type="hidden" id="hdnTypeSelect" runat="server" />
    <asp:Panel ID="Panel5" runat="server"><k1:ImageButton ID="btnTypeSelectCancel" runat="server" AlternateText="Cancel" /></asp:Panel>
  </asp:Panel>
</asp:Panel>

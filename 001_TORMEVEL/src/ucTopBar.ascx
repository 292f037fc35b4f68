<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucTopBar" %>
<div class="topbar">
  <asp:Image ID="imgObj" runat="server" Visible="false" />
  <asp:ImageButton ID="btnPrevPage" runat="server" ImageUrl="~/images/btnBack.svg" AlternateText="Back to the previous page" ToolTip="Back to the previous page" />
  <asp:ImageButton ID="btnPrevObj" runat="server" ImageUrl="~/images/btnBack.svg" AlternateText="Back to the previous object" ToolTip="Back to the previous object" />
  <asp:Button ID="btnFlash" runat="server" Text="Start page" />
  <asp:ImageButton ID="btnHelp" runat="server" Visible="false" AlternateText="Help" />
  <asp:Panel ID="pnlWorld" runat="server" CssClass="topbarInfo">
    <asp:Image ID="Image1" runat="server" Visible="false" /><span>Version</span>
    <asp:Panel ID="panHistory" runat="server" CssClass="popupInner" style="display:none">
      <asp:Label ID="lblTable" runat="server" />
    </asp:Panel>
    <asp:Image ID="Image2" runat="server" Visible="false" />
  </asp:Panel>
</div>

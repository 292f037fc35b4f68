<%@ Page Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.clsFormMain" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>TORMEVEL</title>
  <script type="text/javascript" src="scripts/TORMEVEL.js"></script>
</head>
<body>
  <form id="Form1" runat="server">
    <asp:Panel ID="panPage" runat="server" CssClass="page">
      <asp:Image ID="imgK1" runat="server" AlternateText="TORMEVEL" Visible="false" />
      <asp:Panel ID="panIcons" runat="server">
        <asp:Table ID="tblLink" runat="server"><asp:TableRow><asp:TableCell ID="tcLink" runat="server">
          <k1:ImageButton ID="btnLogoff" runat="server" ImageUrl="images/btnLogoff.svg" AlternateText="Log off" ToolTip="Log off." />
          <asp:ImageButton ID="btnHelp" runat="server" Visible="false" AlternateText="Help" />
          <asp:ImageButton ID="btnPRM" runat="server" Visible="false" AlternateText="PRM" />
          <input type="image" id="btnShowHideTable" runat="server" visible="false" alt="Show or hide the table list" />
        </asp:TableCell></asp:TableRow></asp:Table>
      </asp:Panel>
      <asp:Panel ID="panList" runat="server">
        <asp:Image ID="Image1" runat="server" AlternateText="" Visible="false" />
        <asp:Label ID="lblList" runat="server" />
        <asp:DataGrid ID="dgTables" runat="server" AutoGenerateColumns="false" CssClass="tables">
          <Columns>
            <asp:BoundColumn DataField="MenuItemLinkUrl" HeaderText="Table" />
            <asp:BoundColumn DataField="K1_TempCol_Caption" HeaderText="Caption" />
            <asp:BoundColumn DataField="HasTableSecurity" HeaderText="Secured" />
            <asp:BoundColumn DataField="ID" HeaderText="ID" />
            <asp:BoundColumn DataField="Name" HeaderText="Name" />
          </Columns>
        </asp:DataGrid>
        <asp:Image ID="Image2" runat="server" AlternateText="" Visible="false" />
      </asp:Panel>
      <asp:Panel ID="panLiteral" runat="server"><asp:Literal ID="ltlPRM" runat="server" /></asp:Panel>
    </asp:Panel>
  </form>
</body>
</html>

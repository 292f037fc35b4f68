<%@ Page Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.frmSearch" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>Search</title>
  <script type="text/javascript" src="scripts/TORMEVEL.js"></script>
</head>
<body>
  <form id="Form1" runat="server">
    <asp:PlaceHolder ID="phTopBar" runat="server" />
    <asp:PlaceHolder ID="phMessageBox" runat="server" />
    <asp:PlaceHolder ID="phTypeSelect" runat="server" />
    <asp:Panel ID="panPage" runat="server" CssClass="page">
      <h2><asp:Label ID="lblTitle" runat="server" /></h2>
      <asp:Table ID="tblFilter" runat="server" />
      <k1:ImageButton ID="btnFind" runat="server" AlternateText="Find" />
      <asp:DataGrid ID="dgResults" runat="server" AutoGenerateColumns="false" AllowSorting="true" CssClass="tables" />
      <p>
        <k1:ImageButton ID="btnPrevPage" runat="server" AlternateText="Previous page" />
        <asp:Label ID="lblPage" runat="server" />
        <k1:ImageButton ID="btnNextPage" runat="server" AlternateText="Next page" />
      </p>
      <asp:Table ID="tblMethods" runat="server" />
      <p><asp:DropDownList ID="cboSavedSearch" runat="server" /> <asp:Button ID="btnLoadSearch" runat="server" Text="Load search" /></p>
      <k1:ImageButton ID="btnSelect" runat="server" AlternateText="Select" />
      <k1:ImageButton ID="btnBack" runat="server" AlternateText="Back" />
    </asp:Panel>
  </form>
</body>
</html>

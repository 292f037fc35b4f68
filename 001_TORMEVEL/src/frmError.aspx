<%@ Page Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.clsFormError" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>Error</title>
  <script type="text/javascript" src="scripts/TORMEVEL.js"></script>
</head>
<body>
  <form id="Form1" runat="server">
    <p><asp:Label ID="Label6" runat="server" Text="An error has occurred." /></p>
    <table>
      <tr><td><asp:Label ID="Label2" runat="server" Text="Page" /></td><td><asp:Label ID="lblPage" runat="server" /></td></tr>
      <tr><td><asp:Label ID="Label4" runat="server" Text="Function" /></td><td><asp:Label ID="lblFunction" runat="server" /></td></tr>
      <tr><td><asp:Label ID="Label5" runat="server" Text="Description" /></td><td><asp:Label ID="lblDescription" runat="server" /></td></tr>
    </table>
    <asp:Button ID="btnLogin" runat="server" Text="Close" />
    <asp:Label ID="lblTrace" runat="server" />
  </form>
</body>
</html>

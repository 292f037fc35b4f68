<%@ Page Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.clsFormLogin" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>Login</title>
  <script type="text/javascript" src="scripts/TORMEVEL.js"></script>
</head>
<body>
  <form id="Form1" runat="server">
    <asp:Panel ID="panPage" runat="server" CssClass="page">
      <table>
        <tr>
          <td id="tdLoginForm" runat="server">
            <table>
              <tr><td><asp:Label ID="lblUserName" runat="server" Text="User name" /></td>
                  <td><asp:TextBox ID="txtUserName" runat="server" /></td></tr>
              <tr><td><asp:Label ID="lblPassword" runat="server" Text="Password" /></td>
                  <td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
              <tr><td></td>
                  <td><k1:ImageButton ID="btnLogin" runat="server" ImageUrl="images/btnLogin.svg" AlternateText="Log in" /></td></tr>
              <tr id="trMessage" runat="server" visible="false">
                <td colspan="2"><asp:Label ID="lblMessage" runat="server" CssClass="error" /></td></tr>
            </table>
          </td>
        </tr>
        <tr><td><asp:Label ID="lblVersion" runat="server" /> <asp:Label ID="lblDatabaseInfo" runat="server" /></td></tr>
      </table>
    </asp:Panel>
  </form>
</body>
</html>

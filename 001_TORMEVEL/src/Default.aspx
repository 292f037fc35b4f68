<%@ Page Language="C#" AutoEventWireup="false" Inherits="TORMEVEL._Default" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>TORMEVEL</title></head>
<body>
  <form id="Form1" runat="server">
    <div id="lblMessage" class="message" runat="server"></div>
    <p><a href="frmLogin.aspx">Log in</a></p>
  </form>
</body>
</html>

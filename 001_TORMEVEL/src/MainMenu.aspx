<%@ Page Language="C#" AutoEventWireup="true" Inherits="TORMEVEL.MainMenu" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>Barcode menu</title>
  <script type="text/javascript" src="scripts/TORMEVEL.js"></script>
</head>
<body>
  <form id="Form1" runat="server" enctype="multipart/form-data">
    <asp:PlaceHolder ID="phMessageBox" runat="server" />
    <input type="hidden" id="hdnRecordLock" runat="server" />
    <asp:Panel ID="panPage" runat="server" CssClass="page">
      <k1:ImageButton ID="btnLogOff" runat="server" ImageUrl="images/btnLogoff.svg" AlternateText="Log off" ToolTip="Log off." />
      <asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="frmMain.aspx" Text="Start page" />
      <h2><asp:Label ID="lblTitle" runat="server" /></h2>
      <h3><asp:Label ID="lblUploadTransactions" runat="server" Text="Upload the scanner's transactions" /></h3>
      <p><asp:Label ID="Label1" runat="server" Text="A line per transaction: type, day/month/year hour:minute[:second], owner barcode, item barcode." /></p>
      <asp:Literal ID="ltlUploadObj" runat="server" />
      <asp:Button ID="btnUpload" runat="server" Text="Upload" OnClick="btnUpload_Click" />
      <h3><asp:Label ID="lblProcessTransactions" runat="server" /></h3>
      <table class="tables">
        <tr><th><asp:Label ID="Label6" runat="server" Text="Transactions" /></th><th></th><th><asp:Label ID="Label5" runat="server" Text="Census or status" /></th><th><asp:Label ID="Label7" runat="server" Text="Not processed" /></th></tr>
        <tr><td><asp:Label ID="lblA" runat="server" Text="A: file folders to action officers" /></td><td><asp:Button ID="btnA" runat="server" OnClick="btnA_Click" /></td>
          <td><asp:CheckBox ID="chkFileCensusByAO" runat="server" Text="census by action officer" /></td><td><asp:Label ID="lblAErrorMessage" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblB" runat="server" Text="B: file folders to locations" /></td><td><asp:Button ID="btnB" runat="server" OnClick="btnB_Click" /></td>
          <td><asp:CheckBox ID="chkFileCensusByLocation" runat="server" Text="census by location" /></td><td><asp:Label ID="lblBErrorMessage" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblC" runat="server" Text="C: documents to action officers" /></td><td><asp:Button ID="btnC" runat="server" OnClick="btnC_Click" /></td>
          <td><asp:CheckBox ID="chkDocCensusByAO" runat="server" Text="census by action officer" /></td><td><asp:Label ID="lblCErrorMessage" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblD" runat="server" Text="D: boxes to locations" /></td><td><asp:Button ID="btnD" runat="server" OnClick="btnD_Click" /></td>
          <td><asp:CheckBox ID="chkBoxCensusByLocation" runat="server" Text="census by location" /></td><td><asp:Label ID="lblDErrorMessage" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblE" runat="server" Text="E: file folders into boxes" /></td><td><asp:Button ID="btnE" runat="server" OnClick="btnE_Click" /></td>
          <td><asp:Label ID="lblInactiveStatus" runat="server" Text="status " /><asp:DropDownList ID="cboInactiveStatus" runat="server" /></td><td><asp:Label ID="lblEErrorMessage" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblF" runat="server" Text="F: file folders out of boxes" /></td><td><asp:Button ID="btnF" runat="server" OnClick="btnF_Click" /></td>
          <td><asp:Label ID="lblActiveStatus" runat="server" Text="status " /><asp:DropDownList ID="cboActiveStatus" runat="server" /></td><td><asp:Label ID="lblFErrorMessage" runat="server" /></td></tr>
        <tr><td><asp:Label ID="lblG" runat="server" Text="G: documents to locations" /></td><td><asp:Button ID="btnG" runat="server" OnClick="btnG_Click" /></td>
          <td></td><td><asp:Label ID="lblGErrorMessage" runat="server" /></td></tr>
      </table>
      <asp:Label ID="lblErrorMessage" runat="server" />
      <asp:Panel ID="panConfiguration" runat="server">
        <h3><asp:Label ID="lblConfiguration" runat="server" Text="Metadata profile types" /></h3>
        <asp:Panel ID="panTypesFileFolder" runat="server"><asp:Label ID="Label2" runat="server" Text="File folders: " /><asp:Label ID="lblTypesFileFolder" runat="server" /></asp:Panel>
        <asp:Panel ID="panTypesDocument" runat="server"><asp:Label ID="Label3" runat="server" Text="Documents: " /><asp:Label ID="lblTypesDocument" runat="server" /></asp:Panel>
        <asp:Panel ID="panTypesBox" runat="server"><asp:Label ID="Label4" runat="server" Text="Boxes: " /><asp:Label ID="lblTypesBox" runat="server" /></asp:Panel>
        <asp:Button ID="btnConfigure" runat="server" Text="Configure" />
        <asp:Panel ID="panConfigurationTypes" runat="server" Visible="false"><asp:Literal ID="ltlConfigureObj" runat="server" /></asp:Panel>
      </asp:Panel>
    </asp:Panel>
  </form>
</body>
</html>

<%@ Control Language="C#" AutoEventWireup="true" Inherits="TORMEVEL.ucEDOC" %>
<table>
  <tr><td>
    <asp:Panel ID="panDownloadLiteral" runat="server"><asp:Literal ID="ltlDownloadObj" runat="server" /></asp:Panel>
    <asp:ImageButton ID="btnView" runat="server" Visible="false" />
    <input type="hidden" id="hdnFileExists" runat="server" />
  </td></tr>
  <tr id="trEDOC" runat="server"><td>
    New file: <asp:Panel ID="panUploadLiteral" runat="server" style="display:inline"><asp:Literal ID="ltlUploadObj" runat="server" /></asp:Panel>
    <asp:ImageButton ID="btnUpload" runat="server" ImageUrl="~/images/btnUpload.svg" AlternateText="Upload" CausesValidation="false" />
    <asp:Panel ID="panLiteral" runat="server" style="display:inline"><asp:Literal ID="ltlScanObj" runat="server" /></asp:Panel>
    <asp:ImageButton ID="btnScan" runat="server" ImageUrl="~/images/btnScan.svg" AlternateText="Scan" CausesValidation="false" />
    <asp:Button ID="btnNewDOC" runat="server" Text="New document" CausesValidation="false" />
    <asp:Button ID="btnPickEDOC" runat="server" Text="Pick a stored document" CausesValidation="false" />
  </td></tr>
</table>

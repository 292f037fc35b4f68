<%@ Page Language="C#" AutoEventWireup="false" Theme="" Inherits="TORMEVEL.frmApiView" %>
<asp:Panel ID="panDownloadSC" runat="server"><asp:Literal ID="ltlDownloadObj" runat="server" /></asp:Panel>

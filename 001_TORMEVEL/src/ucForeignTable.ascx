<%@ Control Language="C#" AutoEventWireup="true" Inherits="TORMEVEL.ucForeignTable" %>
<input type="image" id="btnChangeSelection" runat="server" src="images/btnLinkSearch.svg" alt="Change" title="Choose another record" />

<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucLinkTable" %>
<input type="image" id="btnChangeSelection" runat="server" src="images/btnAddLinks.svg" alt="Add links" title="Add links" />
<input type="image" id="btnShowHide" runat="server" src="shared/images/btn_hide.gif" alt="Show or hide" title="Show or hide the links" />
<asp:TextBox ID="txtExpanded" runat="server" style="display:none" />
<asp:Panel ID="divTest" runat="server">
  <asp:DataGrid ID="dgLT_List" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="5" DataKeyField="ID" CssClass="tables" PagerStyle-Visible="false">
    <Columns>
      <asp:BoundColumn DataField="ID" HeaderText="ID" />
      <asp:BoundColumn DataField="Name" HeaderText="Name" />
      <asp:TemplateColumn><ItemTemplate><asp:LinkButton runat="server" CommandName="Remove" Text="Remove" CausesValidation="false" /></ItemTemplate></asp:TemplateColumn>
      <asp:TemplateColumn>
        <ItemTemplate> <asp:ImageButton runat="server" CommandName="View" ImageUrl="~/images/btnView.svg" AlternateText="View" CausesValidation="false" /></ItemTemplate>
        <FooterTemplate> <asp:ImageButton runat="server" Visible="false" /></FooterTemplate>
      </asp:TemplateColumn>
    </Columns>
  </asp:DataGrid>
  <asp:Label ID="lblNoRows" runat="server" />
  <asp:ImageButton ID="btnFirst" runat="server" ImageUrl="~/images/btnPrev.svg" AlternateText="First" CausesValidation="false" />
  <asp:ImageButton ID="btnPrev" runat="server" ImageUrl="~/images/btnPrev.svg" AlternateText="Previous" CausesValidation="false" />
  <span id="lblPageDisplay" runat="server"></span>
  <asp:ImageButton ID="btnNext" runat="server" ImageUrl="~/images/btnNext.svg" AlternateText="Next" CausesValidation="false" />
  <asp:ImageButton ID="btnLast" runat="server" ImageUrl="~/images/btnNext.svg" AlternateText="Last" CausesValidation="false" />
</asp:Panel>

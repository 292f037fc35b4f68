<%@ Control Language="C#" AutoEventWireup="false" Inherits="TORMEVEL.ucCalendar" %>
<asp:TextBox ID="txtDate" runat="server" Columns="12" ToolTip="day/month/year" />
<asp:ImageButton ID="btnCalendar" runat="server" ImageUrl="~/images/btnCalendar.svg" AlternateText="Calendar" CausesValidation="false" />
<asp:ImageButton ID="btnClear" runat="server" ImageUrl="~/images/btnClear.svg" AlternateText="Clear" CausesValidation="false" />

<%@ Page Language="C#" AutoEventWireup="true" EnableEventValidation="false" Inherits="TORMEVEL.frmMask" %>
<%@ Register Assembly="K1Controls" Namespace="K1Controls" TagPrefix="k1" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <title>Record</title>
  <script type="text/javascript" src="scripts/TORMEVEL.js"></script>
</head>
<body>
  <form id="Form1" runat="server">
    <asp:PlaceHolder ID="phMessageBox" runat="server" />
    <asp:PlaceHolder ID="phAlertOnly" runat="server" />
    <asp:Panel ID="panPage" runat="server" CssClass="page">
      <asp:Panel ID="panMask" runat="server">
        <asp:Table ID="tbMask" runat="server" EnableViewState="false" />
        <asp:PlaceHolder ID="phUserControl" runat="server" />
      </asp:Panel>
      <table>
        <tr id="trNextPrev" runat="server">
          <td><asp:ImageButton ID="btnPrev" runat="server" ImageUrl="~/images/btnPrev.svg" AlternateText="Previous record" ToolTip="Previous record" CausesValidation="false" /></td>
          <td><asp:ImageButton ID="btnNext" runat="server" ImageUrl="~/images/btnNext.svg" AlternateText="Next record" ToolTip="Next record" CausesValidation="false" /></td>
        </tr>
        <tr>
          <td><k1:ImageButton ID="btnOK" runat="server" AlternateText="OK" /></td>
          <td><k1:ImageButton ID="btnBack" runat="server" AlternateText="Back" CausesValidation="false" /></td>
        </tr>
      </table>
      <asp:Panel ID="panInnerSort" runat="server" />
      <asp:Panel ID="panSpellCheckSC" runat="server"><asp:Literal ID="ltlSpellCheckObj" runat="server" /></asp:Panel>
    </asp:Panel>
    <asp:Panel ID="panCalendar" runat="server" CssClass="popup" style="display:none">
      <asp:Panel ID="panInnerCal" runat="server" CssClass="popupInner">
        <table>
          <tr><td colspan="7">
            <input type="button" id="btnPrevYear" runat="server" value="&lt;&lt;" onclick="moveCalendar(-12);" />
            <input type="button" id="btnPrevMonth" runat="server" value="&lt;" onclick="moveCalendar(-1);" />
            <asp:Label ID="lblMonth" runat="server" />
            <input type="button" id="btnNextMonth" runat="server" value="&gt;" onclick="moveCalendar(1);" />
            <input type="button" id="btnNextYear" runat="server" value="&gt;&gt;" onclick="moveCalendar(12);" />
          </td></tr>
          <tr><td><asp:Label ID="lblWeekday1" runat="server" Text="Su" /></td><td><asp:Label ID="lblWeekday2" runat="server" Text="Mo" /></td><td><asp:Label ID="lblWeekday3" runat="server" Text="Tu" /></td><td><asp:Label ID="lblWeekday4" runat="server" Text="We" /></td><td><asp:Label ID="lblWeekday5" runat="server" Text="Th" /></td><td><asp:Label ID="lblWeekday6" runat="server" Text="Fr" /></td><td><asp:Label ID="lblWeekday7" runat="server" Text="Sa" /></td></tr>
          <tr><td><input type="button" id="btnCalDay1" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay2" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay3" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay4" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay5" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay6" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay7" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td></tr>
          <tr><td><input type="button" id="btnCalDay8" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay9" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay10" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay11" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay12" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay13" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay14" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td></tr>
          <tr><td><input type="button" id="btnCalDay15" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay16" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay17" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay18" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay19" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay20" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay21" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td></tr>
          <tr><td><input type="button" id="btnCalDay22" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay23" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay24" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay25" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay26" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay27" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay28" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td></tr>
          <tr><td><input type="button" id="btnCalDay29" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay30" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay31" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay32" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay33" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay34" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay35" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td></tr>
          <tr><td><input type="button" id="btnCalDay36" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay37" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay38" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay39" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay40" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay41" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td><td><input type="button" id="btnCalDay42" runat="server" class="calday" onclick="pickCalendarDay(this);" /></td></tr>
          <tr style="display:none"><td colspan="7">
            <input type="button" id="btnHour" runat="server" /><asp:Label ID="lblColon" runat="server" Text=":" /><input type="button" id="btnMin" runat="server" /><input type="button" id="btnAMPM" runat="server" />
          </td></tr>
        </table>
        <k1:ImageButton ID="btnCalOK" runat="server" AlternateText="OK" OnClientClick="return closeCalendar(true);" />
        <k1:ImageButton ID="btnCalCancel" runat="server" AlternateText="Cancel" OnClientClick="return closeCalendar(false);" />
        <k1:ImageButton ID="ImageButton1" runat="server" Visible="false" />
      </asp:Panel>
    </asp:Panel>
    <asp:Panel ID="panWait" runat="server" CssClass="popup" style="display:none">
      <asp:Panel ID="panInnerWait" runat="server" CssClass="popupInner">
        <asp:Label ID="lblWaitMessage" runat="server" />
        <asp:Button ID="btnYesSelectSequence" runat="server" Text="Yes" />
        <asp:Button ID="btnNoSelectSequence" runat="server" Text="No" />
      </asp:Panel>
    </asp:Panel>
  </form>
</body>
</html>

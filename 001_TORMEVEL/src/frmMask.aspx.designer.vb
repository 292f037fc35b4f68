Option Strict Off
Option Explicit On

'''<summary>
'''frmMask class.
'''</summary>
'''<remarks>
'''Auto-generated class.
'''</remarks>
Partial Public Class frmMask

    '''<summary>
    '''phUserControl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents phUserControl As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''panPage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panPage As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tbMask control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbMask As Global.System.Web.UI.WebControls.Table

    '''<summary>
    '''panMask control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panMask As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''btnOK control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnOK As Global.K1Controls.ImageButton

    '''<summary>
    '''btnBack control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnBack As Global.K1Controls.ImageButton

    '''<summary>
    '''lblMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMonth As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWeekday1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWeekday1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWeekday2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWeekday2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWeekday3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWeekday3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWeekday4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWeekday4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWeekday5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWeekday5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWeekday6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWeekday6 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblWeekday7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWeekday7 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''panInnerSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panInnerSort As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''panCalendar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panCalendar As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''btnPrevYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnPrevYear As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnPrevMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnPrevMonth As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnNextMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnNextMonth As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnNextYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnNextYear As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay1 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay2 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay3 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay4 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay5 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay6 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay7 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay8 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay9 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay10 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay10 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay11 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay11 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay12 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay12 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay13 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay13 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay14 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay14 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay15 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay15 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay16 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay16 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay17 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay17 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay18 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay18 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay19 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay19 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay20 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay20 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay21 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay21 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay22 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay22 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay23 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay23 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay24 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay24 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay25 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay25 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay26 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay26 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay27 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay27 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay28 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay28 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay29 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay29 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay30 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay30 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay31 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay31 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay32 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay32 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay33 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay33 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay34 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay34 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay35 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay35 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay36 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay36 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay37 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay37 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay38 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay38 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay39 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay39 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay40 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay40 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay41 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay41 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnCalDay42 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalDay42 As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''panInnerCal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panInnerCal As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''ImageButton1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ImageButton1 As Global.K1Controls.ImageButton

    '''<summary>
    '''btnCalOK control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalOK As Global.K1Controls.ImageButton

    '''<summary>
    '''btnCalCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCalCancel As Global.K1Controls.ImageButton

    '''<summary>
    '''btnHour control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnHour As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnMin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnMin As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnAMPM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAMPM As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''lblColon control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblColon As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btnPrev control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnPrev As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''btnNext control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnNext As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''trNextPrev control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trNextPrev As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''phMessageBox control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents phMessageBox As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''phAlertOnly control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents phAlertOnly As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''lblWaitMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblWaitMessage As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''panInnerWait control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panInnerWait As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''panWait control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panWait As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''btnYesSelectSequence control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnYesSelectSequence As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnNoSelectSequence control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnNoSelectSequence As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''ltlSpellCheckObj control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ltlSpellCheckObj As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''panSpellCheckSC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panSpellCheckSC As Global.System.Web.UI.WebControls.Panel

End Class

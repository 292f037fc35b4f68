Option Strict Off
Option Explicit On 

Imports System.Security.Principal

Partial Public Class clsFormLogin
	Inherits clsPageBase


#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Private designerPlaceholderDeclaration As System.Object

	'NOTE: The following procedure is required by the Web Form Designer
	'It can be modified using the Web Form Designer.  
	'Do not modify it using the code editor.
	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()

		'Put user code to initialize the page here
		AddKeyUpFunctionality()

	End Sub

#End Region


	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.UpdateUIControls()
		AddKeyUpFunctionality()

	End Sub

	Private Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit

		'load colouring (ASP.NET takes a page's theme only until PreInit)

		If Not Session("K1THEME") Is Nothing Then
			Page.Theme = CStr(Session("K1THEME"))
		Else
			Page.Theme = gcsSTANDARDTHEME
		End If

	End Sub

	Protected Sub UpdateUIControls()

		Me.Page.Title = "ELi Login"

		' The button posts back only when fSubmit returns true; a false return cancels the click.
		Me.btnLogin.Attributes("onClick") = "return fSubmit();"

		' The field is tinted while focused, and blur clears the inline colour so the theme's
		' colour shows again.
		Me.txtUserName.Attributes("onFocus") = "this.style.backgroundColor='#d9f5b4';"
		Me.txtUserName.Attributes("onBlur") = "this.style.backgroundColor='';"

		Me.txtPassword.Attributes("onFocus") = "this.style.backgroundColor='#d9f5b4';"
		Me.txtPassword.Attributes("onBlur") = "this.style.backgroundColor='';"

		' Assumes a control with id Form1 exists. If it is renamed, pFrm is Nothing and the next
		' line raises a NullReferenceException.
		Dim pFrm As HtmlControls.HtmlForm = Me.FindControl("Form1")

		pFrm.Attributes("onKeyDown") = "KSPlus_ButtonPress();"


	End Sub

	Private Sub AddKeyUpFunctionality()

		Dim pFrm As HtmlControls.HtmlForm = Me.FindControl("Form1")

		pFrm.Attributes("onKeyDown") = "KSPlus_ButtonPress();"

	End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click

		Dim objProfile As clsProfile = clsProfile.Login(Me.txtUserName.Text, Me.txtPassword.Text, gobjDatabase)

		If objProfile Is Nothing Then
			' A failed log on is recorded under the default profile, and the user stays here.
			clsAuditTrail.CreateAuditTrailRecord(clsProfile.GetDefault(gobjDatabase), clsAuditTrail.enumAuditType.UNSUCCESSFULLOGIN)
			Me.lblMessage.Text = "The user name or password is not correct."
			Me.trMessage.Visible = True
		Else
			Session(gcsSESSION_PROFILE) = objProfile
			clsAuditTrail.CreateAuditTrailRecord(objProfile, Me.txtUserName.Text)
			Response.Redirect(clsSystemUIForms.cMAIN)
		End If

    End Sub
End Class

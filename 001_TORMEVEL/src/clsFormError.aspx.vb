Option Strict On
Option Explicit On

Imports System.Web.UI.WebControls

Public Class clsFormError
    Inherits System.Web.UI.Page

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
    End Sub

#End Region

    Protected WithEvents lblPage As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblFunction As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents lblDescription As System.Web.UI.WebControls.Label
    Protected WithEvents btnLogin As System.Web.UI.WebControls.Button
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTrace As System.Web.UI.WebControls.Label

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The window id is JavaScript-string encoded so a quote in it cannot close the quoted
		' argument. "return false" stops the button posting back, so btnLogin_Click runs only when
		' script does not.
		btnLogin.Attributes("onclick") = "jsCloseK1Window('" & System.Web.HttpUtility.JavaScriptStringEncode(Me.Request.QueryString("windowid")) & "'); return false;"
	End Sub

	Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Dim objErrorConverter As New clsErrorConverter

        '// Display in detail mode
        objErrorConverter.DetailMode = True

        '// Store the error number and converted errors
        Session(gcK1SESSION_ERROR_NUMBER) = gobjErrorCollection.Number

        '// Save the errors to the application
        CopyToApplication(gobjErrorCollection)

        '// Clear fom the session
        Session.Remove("ERROR_COLLECTION")

#If gcDEBUG Then
		Me.lblTrace.Text = Me.lblTrace.Text & ",btnLogin_Click:Redirecting To " & clsSystemUIForms.cERROR
#End If

		' Response.Redirect ends the current response, so nothing after this line runs.
		Response.Redirect(clsSystemUIForms.cERROR)
	End Sub

End Class

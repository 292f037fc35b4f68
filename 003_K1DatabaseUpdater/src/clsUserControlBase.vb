Option Strict On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Web.Services.Protocols

Public Class clsUserControlBase
	Inherits System.Windows.Forms.UserControl

#Region "Danger"
	' Any code you add within this region will be removed by the Code Generator

#Region "Class Instance Variables"
	Protected m_objMainForm As frmWizard			' This is the instance of the Form.  This gives the User Control access to all the Form level Controls.
	Protected m_objStep As clsStep					' This holds the Step instance.
#End Region

#End Region

#Region "Property Declarations"

	Public Property MainForm() As frmWizard
		' This is the form reference.
		' It allows access to all the forms subroutines and functions.
		Get
			Return Me.m_objMainForm
		End Get
		Set(ByVal Value As frmWizard)
			Me.m_objMainForm = Value
		End Set
	End Property

	Public Property [Step]() As clsStep
		Get
			Return Me.m_objStep
		End Get
		Set(ByVal Value As clsStep)
			Me.m_objStep = Value
		End Set
	End Property

#End Region

#Region "Virtual Function Declarations"

	Public Overridable Sub InitializeForm()

	End Sub

	Public Overridable Function ValidateForm() As Boolean
		' A step with nothing to enter is valid.
		Return True
	End Function

	''' <summary>The step's own work once what was entered is valid (True when there is none); the wizard goes on when it succeeds.</summary>
	Public Overridable Function CompleteForm() As Boolean
		Return True
	End Function

	Public Overridable Sub UnvalidateForm()

	End Sub

	Public Overridable Function SkipStep() As Boolean
		Return False
	End Function

#End Region

#Region "Private Subroutines"

	Protected Sub SetWaitCursor()
		Me.Cursor = Cursors.WaitCursor
		Me.MainForm.Cursor = Cursors.WaitCursor
	End Sub

	Protected Sub SetDefaultCursor()
		Me.Cursor = Cursors.Default
		Me.MainForm.Cursor = Cursors.Default
	End Sub

#End Region

#Region "Dispose Subroutine.  Do not modify"

	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)

		Me.m_objMainForm = Nothing
		Me.m_objStep = Nothing
		MyBase.Dispose(Disposing)

	End Sub

#End Region

End Class

Option Explicit On

''' <summary>
''' Base of the web user controls that sit on a clsPageBase page.
''' </summary>
Public Class clsUserControlBase
    Inherits System.Web.UI.UserControl

    Protected m_objPageBase As clsPageBase

    Private Sub UserControlBase_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        m_objPageBase = TryCast(Me.Page, clsPageBase)
    End Sub

    ''' <summary>The page navigates: back, to the previous object, to the start page.</summary>
    Protected ReadOnly Property mobjGUI() As clsPageBase
        Get
            Return Me.PageBase
        End Get
    End Property

    ''' <summary>The page the control sits on.</summary>
    Public ReadOnly Property PageBase() As clsPageBase
        Get
            If m_objPageBase Is Nothing Then m_objPageBase = TryCast(Me.Page, clsPageBase)
            Return m_objPageBase
        End Get
    End Property

    ''' <summary>Hides what the control shows, until it is shown again.</summary>
    Public Sub DisableView()
        Me.Visible = False
    End Sub

End Class

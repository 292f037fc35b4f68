Option Explicit On

''' <summary>
''' Base of the web user controls that sit on a clsPageBase page.
''' </summary>
Public Class clsUserControlBase
    Inherits System.Web.UI.UserControl

    Protected m_objPageBase As clsPageBase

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

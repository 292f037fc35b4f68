Option Strict On
Option Explicit On 

''' <summary>
''' Base for the per-field mask controls. CreateMaskObjCollection sets MaskObj and, when a record is
''' loaded, MaskControlValue. The overridable methods do nothing unless overridden.
''' </summary>
Public Class clsMaskUserControlBase
    Inherits System.Web.UI.UserControl

    Protected m_objMaskControlValue As clsMaskControlValue
    Protected m_objMask As clsMaskObj
    Protected m_objPage As clsPageBase

    Public Property MaskControlValue() As clsMaskControlValue
        Get
            Return m_objMaskControlValue
        End Get
        Set(ByVal Value As clsMaskControlValue)
            m_objMaskControlValue = Value
        End Set
    End Property

    Public Property MaskObj() As clsMaskObj
        Get
            Return m_objMask
        End Get
        Set(ByVal Value As clsMaskObj)
            m_objMask = Value
        End Set
    End Property

    ''' <summary>Whether a change in the control posts the page back at once.</summary>
    Public Property AutoPostBack() As Boolean

    Public Property ParentPage() As clsPageBase
        Get
            Return m_objPage
        End Get
        Set(ByVal Value As clsPageBase)
            m_objPage = Value
        End Set
    End Property

    ''' <summary>
    '''   Sets the user control's control value based on the mask object's control value object
    ''' </summary>
    Public Overridable Sub SetValue()

    End Sub

    ''' <summary>
    '''   Creates the scripts required by the user control
    ''' </summary>
    Public Overridable Sub CreateScripts()

    End Sub

    ''' <summary>Whether the mask only shows the value (View, Delete): the control takes no entry.</summary>
    Protected ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_objMask.MaskType = clsMaskPageInfo.enumMaskType.View OrElse m_objMask.MaskType = clsMaskPageInfo.enumMaskType.Delete
        End Get
    End Property

    Public Overridable Sub Initialize()


    End Sub

    Protected Sub ErrorOccurred(ByVal strFunction As String, ByVal ex As Exception)

        Dim objError As clsError
        objError = New clsError

        ' Left caps the reported location at 100 characters, so a long type name can push the
        ' function name out of it.
        objError.Report(Left(Me.ToString() & ":" & strFunction, 100), ex)
    End Sub

End Class

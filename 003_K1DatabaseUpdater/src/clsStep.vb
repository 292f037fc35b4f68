''' <summary>
''' A wizard step found by Key. It holds the keys of the steps before and after it, plus the control
''' it shows.
''' </summary>
Public Class clsStep
    Implements IDisposable

    Private m_strNextButtonText As String
    Private m_strNextStep As String
    Private m_strPrevStep As String

    Private m_strKey As String

    Private m_objControl As clsUserControlBase


    Public Sub New(ByVal strKey As String, ByVal strNextStep As String)
        ' Steps made without button text show "Next >" on the Next button.
        MyClass.New(strKey, "Next >", strNextStep)
    End Sub

    Public Sub New(ByVal strKey As String, ByVal strNextButtonText As String, ByVal strNextStep As String)
        m_strKey = strKey
        m_strNextStep = strNextStep
        m_strNextButtonText = strNextButtonText
    End Sub

    Public ReadOnly Property NextButtonText() As String
        Get
            Return m_strNextButtonText
        End Get
    End Property

    Public Property NextStep() As String
        Get
            Return m_strNextStep
        End Get
        Set(ByVal Value As String)
            m_strNextStep = Value
        End Set
    End Property

    Public Property PrevStep() As String
        Get
            Return m_strPrevStep
        End Get
        Set(ByVal Value As String)
            m_strPrevStep = Value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        Get
            Return m_strKey
        End Get
    End Property

    Public Property Control() As clsUserControlBase
        Get
            Return m_objControl
        End Get

        Set(ByVal Value As clsUserControlBase)
            m_objControl = Value
        End Set
    End Property

    Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Any error while releasing is ignored, so Dispose never throws.
        On Error GoTo ErrorHandler


        ' Only the reference is dropped. The control itself is not disposed here, so whoever
        ' created it still owns it.
        m_objControl = Nothing

        Exit Sub


ErrorHandler:

    End Sub

End Class

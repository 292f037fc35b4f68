''' <summary>
''' A single wizard step, known by its key. It holds the key of the step that follows, the text for
''' its Next button and the key of the step before it. The previous key stays Nothing until
''' something assigns it, as clsStepDictionary.MoveNext does when the wizard moves forward into this
''' step. Whether Back is shown or enabled depends only on that key. ValidateStep, ValidatePrevStep
''' and FirstControl all work through the attached user control, so Control must be set before any
''' of them is called. Dispose only drops the reference to the control; it does not dispose the
''' control.
''' </summary>
Public Class clsStep
    Implements IDisposable

    Private m_strNextButtonText As String
    Private m_strNextStep As String
    Private m_strPrevStep As String

    Private m_strKey As String

    Private m_objControl As clsUserControlBase


    Public Sub New(ByVal strKey As String, ByVal strNextStep As String)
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

    ''' <summary>The step's control accepts what was entered: the wizard may go on.</summary>
    Public Function ValidateStep() As Boolean
        ' AndAlso means CompleteForm runs only after ValidateForm has returned True. A form that
        ' fails validation is therefore never completed, and the wizard stays on this step.
        Return m_objControl.ValidateForm() AndAlso m_objControl.CompleteForm()
    End Function

    ''' <summary>The step is left backwards: its control forgets what it validated.</summary>
    Public Function ValidatePrevStep() As Boolean
        ' Always returns True, so going back can never be refused. Its only effect is to reset the
        ' control's validated state, so the control will be checked again when the user returns
        ' forward.
        m_objControl.UnvalidateForm()
        Return True
    End Function

    Public ReadOnly Property BtnNextVisible() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>Back shows on every step but the first.</summary>
    Public ReadOnly Property BtnPrevVisible() As Boolean
        Get
            ' PrevStep is Nothing until the wizard arrives here from another step, so the first
            ' step never shows Back. BtnPrevEnabled below uses the same test.
            Return m_strPrevStep IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property BtnNextEnabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property BtnPrevEnabled() As Boolean
        Get
            Return m_strPrevStep IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property BtnNextText() As String
        Get
            Return NextButtonText
        End Get
    End Property

    ''' <summary>The first control of the step's tab order (the step's control when it has none).</summary>
    Public ReadOnly Property FirstControl() As Control
        Get
            ' Passing Nothing with forward = True asks for the first control in the user control's
            ' tab order.
            Dim objFirst As Control = m_objControl.GetNextControl(Nothing, True)
            ' Descends into containers. When the first control cannot take focus but has children
            ' (a panel or group box, for example), its own first child is taken instead. The loop
            ' stops at a selectable control, at a container with no children, or at Nothing.
            Do While objFirst IsNot Nothing AndAlso Not objFirst.CanSelect AndAlso objFirst.HasChildren
                objFirst = objFirst.GetNextControl(Nothing, True)
            Loop
            ' When the tab order gives nothing, the step's control itself is returned, so callers
            ' always get a control to focus.
            Return If(objFirst, m_objControl)
        End Get
    End Property

    Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose
        On Error GoTo ErrorHandler


        m_objControl = Nothing

        Exit Sub


ErrorHandler:

    End Sub

End Class

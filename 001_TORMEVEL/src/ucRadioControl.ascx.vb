Public Class ucRadioControl
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    '''<summary>
    '''	This call is required by the Web Form Designer.
    '''</summary>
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

#Region " Declarations "

    Private m_objEvent As EventHandler

    Private m_objPageBase As clsPageBase

    Private m_strGroupName As String

#End Region

#Region " Public Properties "

    Public Property PageBase() As clsPageBase
        Get
            Return m_objPageBase
        End Get
        Set(ByVal Value As clsPageBase)
            m_objPageBase = Value
        End Set
    End Property

    Public Property Method() As EventHandler
        Get
            Return m_objEvent
        End Get
        Set(ByVal Value As EventHandler)
            m_objEvent = Value
        End Set
    End Property

    Public ReadOnly Property RadioOption1() As System.Web.UI.WebControls.RadioButton
        Get
            Return radOption1
        End Get
    End Property

    Public ReadOnly Property RadioOption2() As System.Web.UI.WebControls.RadioButton
        Get
            Return radOption2
        End Get
    End Property

    Public Property GroupName() As String
        Get
            Return m_strGroupName
        End Get
        Set(ByVal Value As String)
            m_strGroupName = Value
        End Set
    End Property

#End Region

#Region " Methods "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        Try

            ' All three buttons run the same client hide call, so OK and both cancels close the
            ' popup in the same way.
            btnRadioOK.FunctionOnClick = "hideRadioControl();"
            btnRadioCancel.FunctionOnClick = "hideRadioControl();"
            btnTypeSelectCancel.FunctionOnClick = "hideRadioControl();"

        Catch ex As Exception
            Throw New Exceptions.ComponentException("Error ocurred in Load event.", ex)
        End Try

    End Sub

    Private Sub btnRadioOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRadioOK.Click

        ' The method the page handed in runs with the chosen option.
        If m_objEvent IsNot Nothing Then m_objEvent.Invoke(sender, e)

    End Sub

    ''' <summary>
    ''' Builds the client call that opens the popup with both options' client IDs and their
    ''' captions. The captions are looked up through PageBase, so PageBase must be set before this
    ''' is called. GroupName becomes the ID of the button passed in.
    ''' </summary>
    Public Function CreateScripts(ByVal btnIB As K1Controls.ImageButton) As String

        ' Only ComponentException is wrapped. Other errors, such as a null reference from an unset
        ' PageBase, pass up unchanged.
        Try

            Dim strFunc As String

            ' This overwrites any GroupName set earlier through the property.
            m_strGroupName = btnIB.ID

            ' The argument order is ID 1, caption 1, ID 2, caption 2. Client IDs are used because
            ' the script works on the rendered element IDs.
            strFunc = "showRadioControl('" & radOption1.ClientID & "', '" & _
                      m_objPageBase.getText(radOption1.ID, "Text") & "', '" & _
                      radOption2.ClientID & "', '" & _
                      m_objPageBase.getText(radOption2.ID, "Text") & "');"

            Return strFunc

        Catch ex As Exceptions.ComponentException
            Throw New Exceptions.ComponentException("Error ocurred in CreateScripts.", ex)
        End Try

    End Function

#End Region

End Class

Partial Public Class ucWelcome

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Adds nothing to the base setup. The welcome page has no input fields.
    ''' </summary>
    Overrides Sub InitializeForm()
        MyBase.InitializeForm()
    End Sub

End Class

Friend Class frmStatus

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public WriteOnly Property StatusText() As String
        Set(ByVal Value As String)
            lblStatus.Text = Value
            ' DoEvents lets the label repaint while the caller's work keeps the UI thread busy.
            Application.DoEvents()
        End Set
    End Property
End Class

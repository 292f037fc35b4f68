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

    ''' <summary>Shows the window with the text while the thread's work runs, its bar moving meanwhile; closes it once the work is done.</summary>
    Public Sub ShowWhile(ByVal strStatusText As String, ByVal objThread As Threading.Thread)
        Me.Show()
        Me.StatusText = strStatusText
        objThread.Start()
        Do While objThread.IsAlive
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Me.Close()
    End Sub
End Class

' **************************************************************************
'	modExample : shows the three shapes of the busy indicator, each with its
'	own motion, on one form.
' **************************************************************************
Module modExample

    ''' <summary>
    ''' Builds one bar with the given shape, motion and colour, puts it on the host form and returns
    ''' it so the caller can set more of its properties.
    ''' </summary>
    Private Function AddBar(ByVal frmHost As Form, ByVal intTop As Integer, ByVal eShape As Bar.enumElementStyle, _
        ByVal eMotion As Bar.enumdirectionType, ByVal objColor As Color) As Bar
        Dim objBar As New Bar
        objBar.ShapeToDraw = eShape
        objBar.Motion = eMotion
        objBar.ForeColor = objColor
        objBar.CycleSpeed = 1500
        ' A left edge of 20 and width of 360 leave 20 pixels free on each side of the 400-pixel
        ' client area.
        objBar.SetBounds(20, intTop, 360, 30)
        frmHost.Controls.Add(objBar)
        Return objBar
    End Function

    <STAThread()> _
    Public Sub Main()
        Dim frmHost As New Form
        frmHost.Text = "AnimatedProgressBar"
        frmHost.ClientSize = New Size(400, 150)

        ' Tops of 15, 60 and 105 with a height of 30 leave 15 pixels between bars; the last ends
        ' at 135, inside the 150-pixel height.
        AddBar(frmHost, 15, Bar.enumElementStyle.CIRCLE, Bar.enumdirectionType.LEFT_TO_RIGHT, Color.Blue)
        AddBar(frmHost, 60, Bar.enumElementStyle.SQUARE, Bar.enumdirectionType.RIGHT_TO_LEFT, Color.DarkGreen)
        With AddBar(frmHost, 105, Bar.enumElementStyle.SLIDER, Bar.enumdirectionType.BOTH, Color.DarkRed)
            .ShapeHeight = 10
            .ShapeWidth = 30
        End With

        ' Shows the form and blocks until it closes.
        Application.Run(frmHost)
    End Sub

End Module

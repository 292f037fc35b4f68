' **************************************************************************
'	AnimatedProgressBarTests : the shape count, timer and motion rules of the
'	busy indicator. The timer and the highlighted item are private, so they
'	are read through reflection; a tick is the control's own cycle_Tick.
' **************************************************************************
Public Class AnimatedProgressBarTests

#Region "Helpers"
    ''' <summary>
    ''' Reads the timer through the bar's non-public instance property named cycle, not a field, so
    ''' the interval asserted is the one the control itself runs on.
    ''' </summary>
    Private Shared Function Interval(ByVal objBar As Bar) As Integer
        Dim objTimer As Timer = CType(GetType(Bar).GetProperty("cycle", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objBar), Timer)
        Return objTimer.Interval
    End Function

    Private Shared Function Ticks(ByVal objBar As Bar, ByVal intCount As Integer) As String
        ' The tick handler is invoked directly with the bar as sender, so each call advances one
        ' step at once without a message loop. The private currentActiveItem is read after every
        ' step and the values are joined, for example "1,2,3" for three steps from the start.
        Dim objTick As MethodInfo = GetType(Bar).GetMethod("cycle_Tick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim objActive As FieldInfo = GetType(Bar).GetField("currentActiveItem", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim colItems As New List(Of String)
        For intLoop As Integer = 1 To intCount
            objTick.Invoke(objBar, New Object() {objBar, EventArgs.Empty})
            colItems.Add(objActive.GetValue(objBar).ToString)
        Next
        Return String.Join(",", colItems)
    End Function

    Private Shared Function NewBar(ByVal intWidth As Integer) As Bar
        Dim objBar As New Bar
        ' The height stays at 20; only the width feeds the shape count in these tests.
        objBar.Size = New Drawing.Size(intWidth, 20)
        Return objBar
    End Function
#End Region

    <Fact>
    Public Sub CountAndIntervalComeFromWidthSpacingAndSpeed()
        Dim objBar As Bar = NewBar(100)
        ' (100 - 5) / (5 + 5) = 9 shapes; 1000 ms / 9 = 111 ms a step.
        Assert.Equal(9, objBar.ShapeCount)
        Assert.Equal(111, Interval(objBar))

        ' 40 shapes would step every 25 ms: the floor of 100 ms holds.
        objBar.Width = 408
        Assert.Equal(40, objBar.ShapeCount)
        Assert.Equal(100, Interval(objBar))

        ' A new speed is spread over the same count.
        objBar.CycleSpeed = 6000
        Assert.Equal(40, objBar.ShapeCount)
        ' 6000 ms spread over 40 shapes is exactly 150 ms, above the 100 ms floor.
        Assert.Equal(150, Interval(objBar))

        ' Wider spacing leaves room for fewer shapes: (408 - 10) / 15 = 26.
        objBar.ShapeSpacing = 10
        Assert.Equal(26, objBar.ShapeCount)
        ' Integer division gives 6000 / 26 = 230 (230.77 truncated).
        Assert.Equal(230, Interval(objBar))
    End Sub

    <Fact>
    Public Sub TooNarrowForOneShapeKeepsItsCount()
        Dim objBar As Bar = NewBar(100)
        ' 12 pixels leave (12 - 5) / 10 = 0 shapes, and the count and interval from width 100 stay
        ' as they were rather than dropping to zero.
        objBar.Width = 12
        Assert.Equal(9, objBar.ShapeCount)
        Assert.Equal(111, Interval(objBar))
    End Sub

    <Fact>
    Public Sub LeftToRightWrapsToTheFirstShape()
        ' Width 45 gives (45 - 5) / 10 = 4 shapes, numbered 1 to 4 in the expected strings.
        Dim objBar As Bar = NewBar(45)
        objBar.Motion = Bar.enumdirectionType.LEFT_TO_RIGHT
        Assert.Equal("1,2,3,4,1,2", Ticks(objBar, 6))
    End Sub

    <Fact>
    Public Sub RightToLeftWrapsToTheLastShape()
        Dim objBar As Bar = NewBar(45)
        objBar.Motion = Bar.enumdirectionType.RIGHT_TO_LEFT
        Assert.Equal("4,3,2,1,4,3", Ticks(objBar, 6))
    End Sub

    <Fact>
    Public Sub BothBouncesAtEitherEnd()
        Dim objBar As Bar = NewBar(45)
        objBar.Motion = Bar.enumdirectionType.BOTH
        Assert.Equal(Bar.enumdirectionType.BOTH, objBar.Motion)
        ' The motion turns at 4 and at 1 without showing the end shape twice.
        Assert.Equal("1,2,3,4,3,2,1,2", Ticks(objBar, 8))
    End Sub

    <Fact>
    Public Sub WidthAndHeightAreCoupledExceptForTheSlider()
        Dim objBar As Bar = NewBar(100)
        objBar.ShapeHeight = 8
        ' For a shape other than the slider, setting either dimension sets the other to the same
        ' value.
        Assert.Equal(8, objBar.ShapeWidth)
        objBar.ShapeWidth = 6
        Assert.Equal(6, objBar.ShapeHeight)

        objBar.ShapeToDraw = Bar.enumElementStyle.SLIDER
        objBar.ShapeHeight = 12
        Assert.Equal(6, objBar.ShapeWidth)
        objBar.ShapeWidth = 20
        Assert.Equal(12, objBar.ShapeHeight)
        ' The count follows the new width: (100 - 5) / 25 = 3.
        Assert.Equal(3, objBar.ShapeCount)
    End Sub

End Class

' Draws a row of equally spaced circles, squares or slider segments across the control and
' animates a highlight that steps from shape to shape on a timer. The size and spacing setters,
' CycleSpeed and resizing all feed RecalcCountAndInterval. It fits as many shapes as the width
' allows and splits CycleSpeed among them to set the tick interval. Each tick moves the shared
' currentActiveItem index according to Motion and invalidates only the old and new item areas.
' OnPaint then redraws the border and each shape, marking the active one, while the timer runs
' only as long as the control is enabled.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
<DesignerCategory("Code")> _
Public Class AnimatedProgressBar
    Inherits Control

#Region "Constructor"

    Public Sub New()

        ' Together, AllPaintingInWmPaint, UserPaint and DoubleBuffer make all drawing happen in
        ' OnPaint into an off-screen buffer, which keeps the frequent tick repaints from
        ' flickering; ResizeRedraw repaints the whole control when its size changes.
        MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        MyBase.SetStyle(ControlStyles.DoubleBuffer, True)
        MyBase.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        MyBase.SetStyle(ControlStyles.UserPaint, True)
        MyBase.SetStyle(ControlStyles.ResizeRedraw, True)

        ' The timer starts with the full CycleSpeed as its interval until RecalcCountAndInterval
        ' divides it by the shape count, and it runs only if the control is already enabled.
        cycle = New Timer
        cycle.Interval = m_intCycleSpeed
        cycle.Enabled = Enabled
    End Sub
#End Region
#Region "Private variables"

    Public Enum enumElementStyle As Byte
        SQUARE = 0
        CIRCLE = 1
        SLIDER = 2
    End Enum
    ''' <summary>
    ''' BOTH makes the highlight bounce between the two ends of the row instead of wrapping around.
    ''' </summary>
    Public Enum enumdirectionType As Integer
        LEFT_TO_RIGHT = 0
        RIGHT_TO_LEFT = 1
        BOTH = 2
    End Enum
    Private WithEvents cycle As Timer
    Private m_eShapeToDraw As enumElementStyle = enumElementStyle.CIRCLE
    Private m_intShapeWidth As Integer = 5
    Private m_intShapeHeight As Integer = 5
    Private m_intShapeSpacing As Integer = 5
    ''' <summary>
    ''' Time in milliseconds for the highlight to cross the whole row; it is divided by the shape
    ''' count to get the tick interval.
    ''' </summary>
    Private m_intCycleSpeed As Integer = 1000
    ''' <summary>
    ''' Stays 0 until the first recalculation, and while it is 0 OnPaint draws only the border.
    ''' </summary>
    Private m_intShapeCount As Integer
    Private m_objBorderStyle As Border3DStyle = Border3DStyle.Flat
    ''' <summary>
    ''' m_eDirection holds the mode the caller chose, while m_eMotion holds the direction of travel
    ''' at the moment and only matters in BOTH mode.
    ''' </summary>
    Private m_eDirection As enumdirectionType
    Private m_eMotion As enumdirectionType

    ''' <summary>
    ''' Pixels by which the active shape grows on each side; the invalidated rectangles are padded
    ''' by the same amount so the enlarged shape is fully erased.
    ''' </summary>
    Private Const SIZE_INCR As Integer = 2
    ''' <summary>
    ''' Lower bound in milliseconds for the tick interval, however many shapes fit.
    ''' </summary>
    Private Const MIN_INTERVAL As Integer = 100

#End Region
#Region "Progress Control Properties"

    <Category("Appearance")> _
    Public Property ShapeToDraw() As enumElementStyle
        Get
            Return m_eShapeToDraw
        End Get
        Set(ByVal Value As enumElementStyle)
            If Value <> m_eShapeToDraw Then
                m_eShapeToDraw = Value
                ' Restarting at 0 means the next tick begins the sweep from an end of the row.
                currentActiveItem = 0
                Me.Invalidate()
            End If
        End Set
    End Property
    <Category("Appearance")> _
    Public Property ShapeHeight() As Integer
        Get
            Return m_intShapeHeight
        End Get
        Set(ByVal Value As Integer)
            If Value <> m_intShapeHeight AndAlso Value > 0 Then
                m_intShapeHeight = Value

                ' Circles and squares keep width equal to height so they stay round or square, and
                ' only the slider takes independent dimensions.
                If Me.ShapeToDraw <> enumElementStyle.SLIDER Then
                    m_intShapeWidth = Value
                End If

                currentActiveItem = 0

                RecalcCountAndInterval()

                Me.Invalidate()
            End If
        End Set
    End Property
    <Category("Appearance")> _
    Public Property ShapeWidth() As Integer
        Get
            Return m_intShapeWidth
        End Get
        Set(ByVal Value As Integer)
            If Value <> m_intShapeWidth AndAlso Value > 0 Then
                m_intShapeWidth = Value
                If Me.ShapeToDraw <> enumElementStyle.SLIDER Then
                    m_intShapeHeight = Value
                End If
                currentActiveItem = 0
                Me.RecalcCountAndInterval()
                Me.Invalidate()
            End If
        End Set
    End Property
    <Category("Appearance")> _
    Public Property ShapeSpacing() As Integer
        Get
            Return m_intShapeSpacing
        End Get
        Set(ByVal Value As Integer)
            If Value <> m_intShapeSpacing AndAlso Value > 0 Then
                m_intShapeSpacing = Value
                currentActiveItem = 0
                Me.RecalcCountAndInterval()
                Me.Invalidate()
            End If
        End Set
    End Property
    Public ReadOnly Property ShapeCount() As Integer
        Get
            Return m_intShapeCount
        End Get
    End Property
    <Category("Behavior")> _
    Public Property CycleSpeed() As Integer
        Get
            Return m_intCycleSpeed
        End Get
        Set(ByVal Value As Integer)
            If m_intCycleSpeed <> Value Then
                m_intCycleSpeed = Value
                ' Clearing the count makes the change test in RecalcCountAndInterval pass, so the
                ' interval is recomputed even when the number of shapes stays the same.
                m_intShapeCount = 0
                Me.RecalcCountAndInterval()
            End If
        End Set
    End Property
    <Category("Appearance")> _
    Public Property BorderStyle() As Border3DStyle
        Get
            Return m_objBorderStyle
        End Get
        Set(ByVal Value As Border3DStyle)
            If Value <> m_objBorderStyle Then
                m_objBorderStyle = Value
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' One-based index of the highlighted shape, where 0 means none is highlighted yet.
    ''' </summary>
    Dim currentActiveItem As Integer = 0
    <Category("Behavior")> _
    Public Property Motion() As enumdirectionType
        Get
            Return m_eDirection
        End Get
        Set(ByVal Value As enumdirectionType)
            'Keep track of original motion before changing
            'direciton to left to right, so can alter
            'motion appropriately
            m_eDirection = Value

            ' BOTH starts out travelling left to right, and cycle_Tick flips m_eMotion at each
            ' end.
            If Value <> enumdirectionType.BOTH Then
                m_eMotion = Value
            Else
                m_eMotion = enumdirectionType.LEFT_TO_RIGHT
            End If
        End Set
    End Property
#End Region
#Region "Control Drawing"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim graphics As Graphics = e.Graphics
        Dim i As Integer
        Dim objItemPosition As Point
        Dim intXPosition As Integer
        Dim intYPosition As Integer

        ControlPaint.DrawBorder3D(graphics, ClientRectangle, Me.BorderStyle)

        For i = 1 To Me.m_intShapeCount
            objItemPosition = CalculateItemPosition(i)
            intXPosition = objItemPosition.X
            intYPosition = objItemPosition.Y
            ' The active circle or square is drawn SIZE_INCR larger on every side, so it stays
            ' centred: with width 5 at x=15 it is drawn at x=13 with size 9.
            If i = currentActiveItem AndAlso ShapeToDraw <> enumElementStyle.SLIDER Then
                DrawShape(graphics, m_eShapeToDraw, intXPosition - SIZE_INCR, intYPosition - SIZE_INCR, m_intShapeWidth + 2 * SIZE_INCR, Me.ForeColor)
            Else
                If i = currentActiveItem Then
                    DrawShape(graphics, m_eShapeToDraw, intXPosition, intYPosition, m_intShapeWidth, m_intShapeHeight, Me.ForeColor)
                Else
                    If ShapeToDraw <> enumElementStyle.SLIDER Then
                        DrawShape(graphics, m_eShapeToDraw, intXPosition, intYPosition, m_intShapeWidth, Me.ForeColor)
                    Else
                        ' Inactive slider segments are painted in BackColor, so only the active
                        ' segment shows in ForeColor.
                        DrawShape(graphics, m_eShapeToDraw, intXPosition, intYPosition, m_intShapeWidth, m_intShapeHeight, Me.BackColor)
                    End If
                End If
            End If
        Next
    End Sub


    Private Function CalculateItemPosition(ByVal intIndex As Integer) As Point
        ' Finds correct (x,y) for item based upon dimensions
        ' and spacing of items in progress bar
        Dim objItemPosition As Point

        ' Each shape is preceded by one spacing: with spacing 5 and width 5, items 1, 2 and 3
        ' start at x=5, 15 and 25.
        objItemPosition.X = (Me.m_intShapeSpacing * intIndex) + (Me.m_intShapeWidth * (intIndex - 1))
        ' Centres the shape vertically, so a height of 20 and shape height 5 give y=10-2=8.
        objItemPosition.Y = (Me.Height \ 2) - (Me.m_intShapeHeight \ 2)

        Return objItemPosition
    End Function

    Private Sub DrawShape(ByVal objGraphics As Graphics, _
        ByVal eShape As enumElementStyle, _
        ByVal intPointX As Integer, _
        ByVal intPointY As Integer, _
        ByVal intSize As Integer, _
        ByVal colour As Color)
        ' Square overload for shapes whose width and height are equal.
        DrawShape(objGraphics, eShape, intPointX, intPointY, intSize, intSize, colour)
    End Sub
    Private Sub DrawShape(ByVal objGraphics As Graphics, _
        ByVal eShape As enumElementStyle, _
        ByVal intPointX As Integer, _
        ByVal intPointY As Integer, _
        ByVal intWidth As Integer, _
        ByVal intHeight As Integer, _
        ByVal colour As Color)
        ' Draws different shape based on value of Shape parameter
        Dim brush As New SolidBrush(colour)

        Select Case eShape
            Case enumElementStyle.CIRCLE
                objGraphics.FillEllipse(brush, intPointX, intPointY, intWidth, intHeight)
            Case enumElementStyle.SQUARE
                objGraphics.FillRectangle(brush, intPointX, intPointY, intWidth, intHeight)
            Case enumElementStyle.SLIDER
                objGraphics.FillRectangle(brush, intPointX, intPointY, intWidth, intHeight)
        End Select
        ' A new brush is made and disposed on each call, so none is held between paints.
        brush.Dispose()
    End Sub
#End Region
#Region "Controlling Movement"

    Private Sub cycle_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cycle.Tick
        ' The previous index is kept so its area can be invalidated and its enlarged drawing
        ' erased.
        Dim intLastItem As Integer = currentActiveItem

        If Me.Motion = enumdirectionType.LEFT_TO_RIGHT Then
            ' Wraps from the last shape back to the first; from the starting index 0 it moves to
            ' 1.
            If currentActiveItem >= m_intShapeCount Then
                currentActiveItem = 1
            Else
                currentActiveItem += 1
            End If
        ElseIf Me.Motion = enumdirectionType.RIGHT_TO_LEFT Then
            If currentActiveItem <= 1 Then
                currentActiveItem = Me.m_intShapeCount
            Else
                currentActiveItem -= 1
            End If
        ElseIf Me.Motion = enumdirectionType.BOTH Then
            ' The index bounces between the ends: with 4 shapes it goes 1,2,3,4,3,2,1,2. m_eMotion
            ' flips at each end and chooses the step in between.
            If currentActiveItem <= 1 Then
                currentActiveItem += 1
                m_eMotion = enumdirectionType.LEFT_TO_RIGHT
            ElseIf currentActiveItem >= m_intShapeCount Then
                currentActiveItem -= 1
                m_eMotion = enumdirectionType.RIGHT_TO_LEFT
            ElseIf m_eMotion = enumdirectionType.LEFT_TO_RIGHT Then
                currentActiveItem += 1
            ElseIf m_eMotion = enumdirectionType.RIGHT_TO_LEFT Then
                currentActiveItem -= 1
            End If
        End If

        ' Only the two affected item areas are repainted, not the whole control.
        Invalidate(CalcItemRectangle(intLastItem))
        Invalidate(CalcItemRectangle(currentActiveItem))
    End Sub


    Private Function CalcItemRectangle(ByVal i As Integer) As Rectangle
        Dim objTempPoint As Point
        Dim objTempRect As Rectangle


        objTempPoint = CalculateItemPosition(i)

        objTempRect.X = objTempPoint.X - SIZE_INCR
        objTempRect.Y = objTempPoint.Y - SIZE_INCR

        ' Padding matches the enlarged active shape drawn in OnPaint.
        objTempRect.Width = Me.m_intShapeWidth + 2 * SIZE_INCR
        objTempRect.Height = Me.m_intShapeHeight + 2 * SIZE_INCR

        Return objTempRect
    End Function


#End Region
#Region "Recalculations"
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The count is updated before the base call, so the repaint requested by ResizeRedraw uses
        ' the new layout.
        Me.RecalcCountAndInterval()
        MyBase.OnResize(e)
    End Sub

    Private Sub RecalcCountAndInterval()
        Dim intWidth As Integer = Me.Width
        Dim intCount As Integer
        Dim intInterval As Integer

        ' Count is how many width-plus-spacing slots fit after the leading spacing: width 100 with
        ' shape width 5 and spacing 5 gives floor(95/10)=9.
        If m_intShapeWidth > 0 And m_intShapeSpacing > 0 Then
            intCount = CInt(Math.Floor((intWidth - m_intShapeSpacing) / _
                (m_intShapeWidth + m_intShapeSpacing)))
        Else
            intCount = 1
        End If

        ' A width too narrow for any shape leaves the old count and interval unchanged. Otherwise
        ' the interval is CycleSpeed divided by the count: 1000\9=111 ms, while 19 shapes would
        ' give 52, which is raised to MIN_INTERVAL.
        If intCount <> m_intShapeCount AndAlso intCount > 0 Then
            intInterval = m_intCycleSpeed \ intCount
            If intInterval >= MIN_INTERVAL Then
                cycle.Interval = intInterval
            Else
                cycle.Interval = MIN_INTERVAL
            End If
            m_intShapeCount = intCount
        End If
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' Starting or stopping the timer together with Enabled pauses the animation while the
        ' control is disabled.
        cycle.Enabled = Enabled
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The timer is stopped and released with the control.
        If disposing Then cycle.Dispose()
        MyBase.Dispose(disposing)
    End Sub
#End Region
End Class

' An abstract WinForms panel that draws into an off-screen buffer and keeps the scale factors used
' to size everything drawn on it. All eight scale properties read and write one shared array,
' scales. ResetScales fills it with defaults, Rescale updates it within per-index bounds, and the
' Scale* helpers multiply their input by these factors and by the overall zoom. All drawing goes
' to dgraphics, the Graphics of the buffer allocated in the constructor, and reaches the screen
' only when Render copies that buffer onto the window. ScaleUp and ScaleDown change the zoom and
' shift a construction so the point under the mouse stays in place.
Imports System.Drawing
Imports System.Windows.Forms

Public MustInherit Class myPanel
    Inherits Panel
    Public drawingGraphics As BufferedGraphics
    Public dgraphics As Graphics
    Private context As BufferedGraphicsContext
    Public myBaseConstructionScale As Integer = 100
    Public myBaseArrowHeadSize As Integer = 5
    Public myBaseTextSize As Integer = 10
    ''' <summary>
    ''' Nine slots, indices 0 to 8; the properties below map indices 0 to 7 onto this array.
    ''' </summary>
    Public scales(8) As Double
    Public hulpDistPen As Pen
    Public currentScaleObj As Integer = -1
    Public changes As New List(Of Change)

    ''' <summary>
    ''' Every assignment goes through a property into scales, so the order does not matter; an
    ''' overall scale of 1 is the zoom baseline.
    ''' </summary>
    Public Sub ResetScales()
        myBaseConstructionScale = 100
        myBaseArrowHeadSize = 5
        myBaseTextSize = 10
        myOverallScale = 1
        myObjectsScale = 10
        myTextScale = 1.5
        myConstructionThickness = 6
        mySPScale = 1.4
        myLineScale = 0.5
        myArrowThickness = 4
        myVervormingScale = 0.5
    End Sub

    ''' <summary>
    ''' A value outside the bounds for its index is ignored without an error, and the old value
    ''' stays. For example, Rescale(4, 40) leaves myTextScale unchanged because 40 &gt; 20. Indices
    ''' 0 and 8 have no bounds check, and an index outside 0 to 8 throws when scales is written.
    ''' </summary>
    Public Sub Rescale(ByRef scaleIndex As Integer, ByRef newscale As Double)
        Select Case scaleIndex
            Case 1
                ' The bounds are inclusive, so 0.1 and 100 are both accepted.
                If newscale < 0.1 Or newscale > 100 Then Exit Sub
            Case 2
                If newscale < 0.2 Or newscale > 1500 Then Exit Sub
            Case 3
                If newscale < 0.1 Or newscale > 100 Then Exit Sub
            Case 4
                If newscale < 0.1 Or newscale > 20 Then Exit Sub
            Case 5
                If newscale < 0.5 Or newscale > 30 Then Exit Sub
            Case 6
                If newscale < 0.1 Or newscale > 10 Then Exit Sub
            Case 7
                If newscale < 0.01 Or newscale > 10 Then Exit Sub
        End Select
        scales(scaleIndex) = newscale
    End Sub

    Public Property myOverallScale As Double
        Get
            Return scales(0)
        End Get
        Set(value As Double)
            scales(0) = value
        End Set
    End Property
    Public Property myConstructionThickness As Double
        Get
            Return scales(1)
        End Get
        Set(value As Double)
            scales(1) = value
        End Set
    End Property
    Public Property myObjectsScale As Double
        Get
            Return scales(2)
        End Get
        Set(value As Double)
            scales(2) = value
        End Set
    End Property
    Public Property myArrowThickness As Double
        Get
            Return scales(3)
        End Get
        Set(value As Double)
            scales(3) = value
        End Set
    End Property
    Public Property myTextScale As Double
        Get
            Return scales(4)
        End Get
        Set(value As Double)
            scales(4) = value
        End Set
    End Property
    Public Property mySPScale As Double
        Get
            Return scales(5)
        End Get
        Set(value As Double)
            scales(5) = value
        End Set
    End Property
    Public Property myLineScale As Double
        Get
            Return scales(6)
        End Get
        Set(value As Double)
            scales(6) = value
        End Set
    End Property
    Public Property myVervormingScale As Double
        Get
            Return scales(7)
        End Get
        Set(value As Double)
            scales(7) = value
        End Set
    End Property


    ''' <summary>
    ''' The x position is increased before each line is drawn, so the first line is at 100 and the
    ''' last may lie at or past the width. A width of 1920 gives lines at 100 through 2000. The
    ''' lines go to DataManager.NTMConstr.DPanel and are not scaled by the zoom.
    ''' </summary>
    Public Sub DrawRaster()
        Dim lineX As Integer = 0
        While lineX < My.Computer.Screen.WorkingArea.Width
            lineX += 100
            Draw.DrawDottedLine(DataManager.NTMConstr.DPanel, Color.LightBlue, New Point(lineX, 0), New Point(lineX, My.Computer.Screen.WorkingArea.Height))
        End While
    End Sub

    ''' <summary>
    ''' Dividing by 0.8 zooms in by a factor of 1.25, up to a limit of 10. The shift keeps the mouse
    ''' point fixed relative to the first part's line start. With a zoom of 1 going to 1.25, the
    ''' mouse at X 500 and X1 at 100, the shift is 400*(1-1.25) = -100. constr.Parts must not be
    ''' empty, because First throws otherwise.
    ''' </summary>
    Public Overridable Sub ScaleUp(ByRef constr As Construction)
        Dim prevscale As Double = myOverallScale
        If myOverallScale < 10 Then
            myOverallScale /= 0.8
            ' When the cap applies, scaleF becomes smaller. Going from 9 to 11.25, the zoom is
            ' capped at 10, so scaleF is 10/9 rather than 1.25.
            If myOverallScale > 10 Then myOverallScale = 10
            Dim scaleF As Double = myOverallScale / prevscale
            constr.MoveAllWithoutChangeSave(CInt((DataManager.Mouse.X - constr.Parts.First.myline.X1) * (1 - scaleF)), CInt((DataManager.Mouse.Y - constr.Parts.First.myline.Y1) * (1 - scaleF)))
        End If
    End Sub
    ''' <summary>
    ''' This mirrors ScaleUp with a factor of 0.8 and a floor of 0.1. A zoom of 0.12 becomes 0.096,
    ''' which is raised to 0.1, so scaleF is about 0.833. At exactly 0.1 nothing moves.
    ''' </summary>
    Public Overridable Sub ScaleDown(ByRef constr As Construction)
        Dim prevscale As Double = myOverallScale
        If myOverallScale > 0.1 Then
            myOverallScale *= 0.8
            If myOverallScale < 0.1 Then myOverallScale = 0.1
            Dim scaleF = myOverallScale / prevscale
            constr.MoveAllWithoutChangeSave(CInt((DataManager.Mouse.X - constr.Parts.First.myline.X1) * (1 - scaleF)), CInt((DataManager.Mouse.Y - constr.Parts.First.myline.Y1) * (1 - scaleF)))
        End If
    End Sub


    Public Overridable Function ScaleSP(ByRef value As Double) As Integer
        Return CType(value * myOverallScale * mySPScale, Integer)
    End Function
    ''' <summary>
    ''' CInt throws when the product falls outside the Integer range, and the call then returns
    ''' 10000 instead.
    ''' </summary>
    Public Overridable Function ScaleObj(ByRef value As Double) As Integer
        Try
            Return CInt(value * myObjectsScale * myOverallScale)
        Catch
            Return 10000
        End Try
    End Function
    Public Overridable Function ScaleLine(ByRef value As Double) As Double
        Return value * myObjectsScale * myOverallScale * myLineScale
    End Function
    ''' <summary>
    ''' The Double product is converted implicitly on return, rounding to the nearest value. With
    ''' the defaults, 10*1.5*1 gives 15.
    ''' </summary>
    Public Overridable Function ScaleTextSize() As Integer
        Return myBaseTextSize * myTextScale * myOverallScale
    End Function
    Public Overridable Function ScaleText(ByRef value As Double) As Integer
        Return CInt(value * myTextScale * myOverallScale)
    End Function
    Public Overridable Function ScaleVervorming(ByRef value As Double) As Double
        Return value * myObjectsScale * myOverallScale * myVervormingScale
    End Function
    ''' <summary>
    ''' With a base of 100, a distance of 1 maps to 100 pixels at zoom 1. DrawDistanceLine passes
    ''' dist/2 here, so a distance of 3 places the label 150 pixels along the line.
    ''' </summary>
    Public Overridable Function ScaleConstr(value As Double) As Double
        Return value * myBaseConstructionScale * myOverallScale
    End Function
    Public Overridable Function ArrowHeadSize() As Integer
        Return CInt(myBaseArrowHeadSize * myOverallScale * myArrowThickness)
    End Function
    Public Overridable Function ConstructionThickness() As Integer
        Return CInt(myConstructionThickness * myOverallScale)
    End Function
    ''' <summary>
    ''' This is built on the already rounded ConstructionThickness. With the defaults, 6 becomes 4
    ''' here and 3 in ScharnierpuntThickness.
    ''' </summary>
    Public Overridable Function SPThickness() As Integer
        Return CInt(ConstructionThickness() * 2 / 3)
    End Function
    Public Overridable Function ScharnierpuntThickness() As Integer
        Return CInt(ConstructionThickness() / 2)
    End Function
    Public Overridable Function ArrowThickness() As Integer
        Return CInt(myArrowThickness * myOverallScale)
    End Function
    ''' <summary>
    ''' The return type is Double, but CInt rounds the value first, unlike Scaledbl.
    ''' </summary>
    Public Overridable Function OverallScale(value As Double) As Double
        Return CInt(value * myOverallScale)
    End Function
    Public Overridable Function Scaledbl(value As Double) As Double
        Return value * myOverallScale
    End Function
    ''' <summary>
    ''' Invoke runs the copy on the UI thread and waits for it, so callers on other threads block
    ''' until the whole buffer has been drawn onto the window.
    ''' </summary>
    Public Overridable Sub Render()
        Invoke(
            Sub()
                Using g = Graphics.FromHwnd(Handle)
                    drawingGraphics.Render(g)
                End Using
            End Sub)
    End Sub
    ''' <summary>
    ''' This clears only the buffer; the screen changes at the next Render.
    ''' </summary>
    Public Overridable Sub ClearDrawing()
        dgraphics.Clear(Settings.backColor)
    End Sub

    ''' <summary>
    ''' Any background other than white switches to the white scheme. The change only sets the
    ''' redraw flag and does not draw anything.
    ''' </summary>
    Public Overridable Sub ChangeColorScheme()
        If Settings.backColor = Color.White Then
            Settings.backColor = Color.Black
            Settings.constructionColor = Color.White
            Settings.distanceColor = Color.Cyan
        Else
            Settings.backColor = Color.White
            Settings.constructionColor = Color.Black
            Settings.distanceColor = Color.Black
        End If
        DataManager.redrawIsNeeded = True
    End Sub

    ''' <summary>
    ''' This draws a dashed line with a 10-pixel diagonal tick at each end; the ticks are not
    ''' scaled. The label is the absolute distance, rounded by MyMath.R3, followed by "m", placed
    ''' halfway along the given angle.
    ''' </summary>
    Public Sub DrawDistanceLine(ByRef startpoint As Point, ByRef endpoint As Point, ByRef c As Color, ByRef dist As Double, ByRef angle As Double, ByRef xs As Integer, ByRef ys As Integer, Optional ByRef otherside As Boolean = False)
        ' This sets the colour on Draw.dashPen itself, so the colour stays set for later users of
        ' that pen.
        Draw.dashPen.Color = c
        dgraphics.DrawLine(Draw.dashPen, startpoint, endpoint)
        dgraphics.DrawLine(Draw.dashPen, startpoint.X - 5, startpoint.Y + 5, startpoint.X + 5, startpoint.Y - 5)
        dgraphics.DrawLine(Draw.dashPen, endpoint.X - 5, endpoint.Y + 5, endpoint.X + 5, endpoint.Y - 5)
        ' Horizontal lines get an offset of ScaleLine(-2) and other lines ScaleLine(0.5). With the
        ' default scales these are -10 and 2.5.
        If angle = 0 Then
            Draw.DrawstringAtAngleDist(Me, MyMath.R3(Math.Abs(dist)) & "m", startpoint, angle, ScaleConstr(dist / 2), c, 0, ScaleLine(-2), True)
        Else
            Draw.DrawstringAtAngleDist(Me, MyMath.R3(Math.Abs(dist)) & "m", startpoint, angle, ScaleConstr(dist / 2), c, 0, ScaleLine(0.5), False)
        End If
    End Sub
    ''' <summary>
    ''' Only the colour of hulpDistPen is read, so it must be set before this is called.
    ''' </summary>
    Public Sub DrawHorizDistanceLine(ByRef startpoint As Point, ByRef endpoint As Point, ByRef dist As Double)
        With hulpDistPen
            DrawDistanceLine(startpoint, endpoint, .Color, dist, 0,
                             (startpoint.X + endpoint.X) / 2 - 10,
                             startpoint.Y - 15, True)
        End With
    End Sub
    Public Sub DrawVertDistanceLine(ByRef startpoint As Point, ByRef endpoint As Point, ByRef dist As Double)
        With hulpDistPen
            ' An angle of 3π/2 is used for vertical lines.
            DrawDistanceLine(startpoint, endpoint, .Color, dist, 3 * Math.PI / 2,
                             startpoint.X + 10,
                             (startpoint.Y + endpoint.Y) / 2 - 5, False)
        End With
    End Sub
    ''' <summary>
    ''' Distance lines with a ready-made label, such as "30mm", drawn at (xs, ys).
    ''' </summary>
    Public Sub DrawDistanceLine(ByRef startpoint As Point, ByRef endpoint As Point, ByRef c As Color, ByRef text As String, ByRef xs As Integer, ByRef ys As Integer)
        Draw.dashPen.Color = c
        dgraphics.DrawLine(Draw.dashPen, startpoint, endpoint)
        dgraphics.DrawLine(Draw.dashPen, startpoint.X - 5, startpoint.Y + 5, startpoint.X + 5, startpoint.Y - 5)
        dgraphics.DrawLine(Draw.dashPen, endpoint.X - 5, endpoint.Y + 5, endpoint.X + 5, endpoint.Y - 5)
        ' The label is fitted into a fixed 100×20 box at (xs, ys), whatever the zoom.
        Draw.DrawStringFixedSize(Me, text, New Rectangle(xs, ys, 100, 20), c)
    End Sub
    Public Sub DrawHorizDistanceLine(ByRef startpoint As Point, ByRef endpoint As Point, ByRef text As String)
        ' The label x is the midpoint minus 10, as a Double rounded to Integer. For a start at X
        ' 100 and an end at X 301, 200.5 - 10 = 190.5, which rounds to 190.
        DrawDistanceLine(startpoint, endpoint, hulpDistPen.Color, text, (startpoint.X + endpoint.X) / 2 - 10, startpoint.Y - 15)
    End Sub
    Public Sub DrawVertDistanceLine(ByRef startpoint As Point, ByRef endpoint As Point, ByRef text As String)
        DrawDistanceLine(startpoint, endpoint, hulpDistPen.Color, text, startpoint.X + 10, (startpoint.Y + endpoint.Y) / 2 - 5)
    End Sub
    ''' <summary>
    ''' The buffer is allocated once at a fixed 3000×3000, independent of the panel size, and
    ''' dgraphics caches its Graphics so that every drawing method writes into it.
    ''' </summary>
    Public Sub New()
        context = BufferedGraphicsManager.Current
        ' The maximum has to be at least the size requested below so that the allocation is served
        ' from this context.
        context.MaximumBuffer = New Size(33000 + 1, 3000 + 1)
        drawingGraphics = context.Allocate(Me.CreateGraphics(), New Rectangle(0, 0, 3000, 3000))
        dgraphics = drawingGraphics.Graphics
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

End Class

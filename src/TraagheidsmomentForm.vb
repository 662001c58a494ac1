''' <summary>
''' Keeps a tree of shapes rooted at the rectangle created on load, draws it on the drawing panel
''' and refreshes the centroid (G) and moment of inertia (I) tables after each edit. Edits such as
''' adding, cutting, removing, stretching and moving set isChanged. UpdateUI redraws on every call
''' while the form is visible, but recalculates the tables only while isChanged is set, and then
''' clears it. Shapes keep parent and children links, and moving the base goes through the first
''' shape's startpoint, after which every shape recomputes its start point. MoveBase keeps the
''' root's bounds inside the 0 to 1000 drawing area.
''' </summary>
Public Class TraagheidsmomentForm

    Public Shapes As New List(Of Shape)

    Public selectedShape As Shape
    Public StartPoint As Point

    ''' <summary>
    ''' Starts True so the first UpdateUI fills the tables, and it is cleared again after each
    ''' calculation.
    ''' </summary>
    Public isChanged As Boolean = True
    ''' <summary>
    ''' VB upper bounds are inclusive, so this is a 1001 by 1001 grid. DrawShapes clears it before
    ''' every redraw and passes it to each shape's Draw.
    ''' </summary>
    Public pixels(1000, 1000) As Boolean
    Public biggestOverlap As Integer

    Public movingDirection As Side

    ''' <summary>
    ''' Filled by GetBounds from the shapes' Left, Right, Top and Bottom and read by DrawAxis.
    ''' </summary>
    Public minx As Integer
    Public miny As Integer
    Public maxx As Integer
    Public maxy As Integer

    Public xAxis As AxisLine
    Public yAxis As AxisLine

    ''' <summary>
    ''' The mouse-down point on a tab page, used to drag TableTabs. LeftMove's parameters of the
    ''' same names shadow these.
    ''' </summary>
    Private prevx As Integer
    Private prevy As Integer

    Private Sub TraagheidsmomentForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Shape.dpanel = dPanel
        ' The root has no parent and Side.none. MoveBase and MoveAll reach it through
        ' Shapes.First.
        Shapes.Add(New Rect(Nothing, Side.none))
        Shapes.First.startpoint = New Point(200, 200)
        xAxis = New AxisLine(0, 0)
        yAxis = New AxisLine(0, 0)
        ' The y axis points up (270) when the x axis is on top and down (90) otherwise, matching
        ' the y chosen in DrawAxis.
        yAxis.angle = If(Settings.XAxisOnTop, 270, 90)

        dPanel.ClearDrawing()

        dPanel.Render()

        isChanged = True

    End Sub

    Sub UpdateUI()

        If Visible Then
            DrawShapes()
            DrawAxis()

            dPanel.Render()
            
            ' Rendering happens on every call, but the tables are recalculated only once per
            ' change.
            If isChanged Then
                CalculateG()
                CalculateI()
                isChanged = False
            End If
        End If
      
    End Sub

    Sub CalculateG()

        GxTable1.Calculate(Shapes)
        GyTable1.Calculate(Shapes)

    End Sub

    Sub CalculateI()

        IxTable1.Calculate(Shapes)
        IyTable1.Calculate(Shapes)

    End Sub

    Sub RemoveSelectedShape()

        RemoveShape(selectedShape)
        isChanged = True
    End Sub

    Sub RemoveShape(ByRef s As Shape)

        If s.children.Count > 0 Then
            ' Only the descendants get marked, not s itself.
            MarkChildren(s)
            ' On No nothing is removed, but the descendants stay marked as blocking until
            ' UnblockAll runs.
            If MsgBox("Er hangen andere figuren vast aan deze figuur. Deze worden ook verwijderd. Ben je zeker dat je wil doorgaan?", MsgBoxStyle.YesNo, "Figuren verwijderen?") = MsgBoxResult.Yes Then
                RemoveChildren(s)
                ' Only s leaves its parent's children list; its descendants were taken out of
                ' Shapes by RemoveChildren.
                Shapes.Remove(s)
                If Not IsNothing(s.parent) Then s.parent.children.Remove(s)
            End If
        Else
            Shapes.Remove(s)
            If Not IsNothing(s.parent) Then s.parent.children.Remove(s)
        End If

    End Sub

    Sub MarkChildren(ByRef c As Shape)

        For Each s As Shape In c.children
            MarkChildren(s)
            s.blocking = True
        Next

    End Sub

    Sub RemoveChildren(ByRef c As Shape)

        ' Depth first: descendants leave Shapes, but c.children is left intact, so the loop does
        ' not change the list it iterates.
        For Each s As Shape In c.children
            RemoveChildren(s)
            Shapes.Remove(s)
        Next

    End Sub

    Sub CalculateStartpoints()

        ' AddRect appends a child after its parent, so a parent added that way is reached before
        ' its children.
        For Each s As Shape In Shapes
            s.GetStartPoint()
        Next

    End Sub

    Sub Resetpixels()

        ' With the array's full Length, every cell of the 2-D grid is cleared.
        Array.Clear(pixels, 0, pixels.Length)

        biggestOverlap = 0

    End Sub

    Sub DrawShapes()

        CalculateStartpoints()

        dPanel.dgraphics.Clear(Settings.backColor)

        Resetpixels()

        ' The dashed frame marks the 1000 by 1000 area that MoveBase clamps to, scaled and placed
        ' at StartPoint.
        dPanel.dgraphics.DrawRectangle(Draw.dashPen, New Rectangle(StartPoint.X, StartPoint.Y, dPanel.OverallScale(1000), dPanel.OverallScale(1000)))

        For Each s As Shape In Shapes
            s.Draw(pixels)
        Next

        ' All shapes are drawn before any dimensions, so dimension lines lie on top of every
        ' shape.
        For Each o As Shape In Shapes
            o.DrawDimensions()
        Next

        If Not IsNothing(selectedShape) Then
            selectedShape.RemoveOverlap()
            selectedShape.DrawSideline()
            selectedShape.DrawOffsetDistance()
        End If

    End Sub

    Sub DrawAxis()

        GetBounds()

        ' Both axes start at minx and run 50 units past the extent, so minx 100 and maxx 400 give
        ' an x axis of 350.
        xAxis.x = minx
        xAxis.Size = maxx - minx + 50

        yAxis.x = minx
        yAxis.Size = maxy - miny + 50

        If Settings.XAxisOnTop Then
            xAxis.y = miny
            yAxis.y = miny
        Else
            xAxis.y = maxy
            yAxis.y = maxy
        End If

        xAxis.Draw()
        yAxis.Draw()

    End Sub

    Function Scaledpoint(ByRef x As Integer, ByRef y As Integer) As Point

        ' Scales drawing units to screen units and then offsets them by the panned origin.
        Return New Point(dPanel.OverallScale(x) + StartPoint.X, dPanel.OverallScale(y) + StartPoint.Y)

    End Function

    Sub GetBounds()

        ' With no shapes left the bounds stay as they were. The loop starts at 1 because index 0
        ' seeds the bounds.
        If Shapes.Count = 0 Then Return
        minx = Shapes(0).Left
        maxx = Shapes(0).Right
        miny = Shapes(0).Top
        maxy = Shapes(0).Bottom

        For k = 1 To Shapes.Count - 1
            minx = Math.Min(minx, Shapes(k).Left)
            maxx = Math.Max(maxx, Shapes(k).Right)

            miny = Math.Min(miny, Shapes(k).Top)
            maxy = Math.Max(maxy, Shapes(k).Bottom)
        Next

    End Sub

    Private Sub TraagheidsmomentForm_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        dPanel.dgraphics = dPanel.drawingGraphics.Graphics
    End Sub

    Sub LeftMove(prevx As Double, prevy As Double)

        If Not IsNothing(selectedShape) Then
            ' A selected side stretches the shape. Without one, the root moves the whole tree and
            ' a child slides along its parent.
            If selectedShape.selectedSide > 0 Then
                selectedShape.Stretch(prevx, prevy)
            Else
                If IsNothing(selectedShape.parent) Then
                    MoveAll(prevx, prevy)
                    dPanel.RememberMousePosition()
                Else
                    selectedShape.MoveOnParent(prevx, prevy)
                End If
            End If
            isChanged = True

        Else
            ' With nothing selected the view pans by the screen distance the mouse moved since
            ' prevx and prevy.
            StartPoint.X += DataManager.Mouse.X - prevx
            StartPoint.Y += DataManager.Mouse.Y - prevy
            dPanel.RememberMousePosition()

        End If

    End Sub

    Sub MoveStartpoint(ByRef scaleRatio As Double)

        ' Moves the origin toward the mouse by (1 - scaleRatio) of the distance. Mouse X 500,
        ' StartPoint.X 100 and scaleRatio 0.8 give 180.
        StartPoint.X += CInt((DataManager.Mouse.X - StartPoint.X) * (1 - scaleRatio))
        StartPoint.Y += CInt((DataManager.Mouse.Y - StartPoint.Y) * (1 - scaleRatio))

    End Sub

    Sub MoveAll(ByRef prevx As Integer, ByRef prevy As Integer)
        
        ' Dividing by the scale of one unit turns the screen delta into drawing units, with the
        ' sign reversed. At scale 2, a mouse move of +10 px gives dx = -5, and MoveBase then adds
        ' 5 to the base.
        MoveBase((prevx - DataManager.Mouse.X) / dPanel.Scaledbl(1), (prevy - DataManager.Mouse.Y) / dPanel.Scaledbl(1))

    End Sub

    Sub MoveBase(ByRef dx As Double, ByRef dy As Double)

        Shapes.First.startpoint.X -= dx
        Shapes.First.startpoint.Y -= dy

        ' Start points must be current before ExtendBounds reads the tree's extent.
        CalculateStartpoints()

        Dim minLeft As Integer
        Dim minTop As Integer
        Dim maxRight As Integer
        Dim maxBottom As Integer

        ' The four bounds start at 0 and are read back by reference after ExtendBounds.
        Shapes.First.ExtendBounds(minLeft, minTop, maxRight, maxBottom)

        ' Shifts the base back inside the area. A minLeft of -20 moves it +20, and a maxRight of
        ' 1030 moves it -30.
        If minLeft < 0 Then Shapes.First.startpoint.X -= minLeft
        If minTop < 0 Then Shapes.First.startpoint.Y -= minTop

        If maxRight > 1000 Then Shapes.First.startpoint.X += (1000 - maxRight)
        If maxBottom > 1000 Then Shapes.First.startpoint.Y += (1000 - maxBottom)

        ' Recomputed again because the clamping may have moved the base.
        CalculateStartpoints()

    End Sub

    Sub MoveBackWithinDrawingArea()

        Dim minLeft As Integer
        Dim minTop As Integer

        For Each s As Shape In Shapes
            ' minLeft and minTop start at 0, so only negative Left or Top values count. For example,
            ' Left = -30 gives MoveBase(-30, 0), which shifts the base +30.
            minLeft = Math.Min(minLeft, s.Left)
            minTop = Math.Min(minTop, s.Top)
        Next

        If Not minLeft = 0 Or Not minTop = 0 Then
            MoveBase(minLeft, minTop)
        End If

    End Sub

    Private Sub Tabs_MouseEnter(sender As Object, e As EventArgs) Handles TabPage1.MouseEnter, TabPage3.MouseEnter, TabPage2.MouseEnter, TabPage4.MouseEnter
        Cursor = Cursors.SizeAll
    End Sub

    Private Sub Tabs_MouseLeave(sender As Object, e As EventArgs) Handles TabPage1.MouseLeave, TabPage3.MouseLeave, TabPage2.MouseLeave, TabPage4.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub Tabs_MouseDown(sender As Object, e As MouseEventArgs) Handles TabPage1.MouseDown, TabPage3.MouseDown, TabPage2.MouseDown, TabPage4.MouseDown
        ' TableTabs moves with the mouse, so the cursor stays at about the same point on the tab
        ' page. The grab point therefore needs no update while dragging.
        prevx = e.X
        prevy = e.Y
    End Sub

    Private Sub Panel1_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub Panel1_MouseEnter(sender As Object, e As EventArgs)

    End Sub

    Private Sub Panel1_MouseLeave(sender As Object, e As EventArgs)

    End Sub

    Private Sub Panel1_MouseMove(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        TableTabs.Visible = CheckBox1.Checked
    End Sub

    Private Sub Tabs_MouseMove(sender As Object, e As MouseEventArgs) Handles TabPage1.MouseMove, TabPage2.MouseMove, TabPage3.MouseMove, TabPage4.MouseMove
        If e.Button = MouseButtons.Left Then
            With TableTabs
                .Left += e.X - prevx
                .Top += e.Y - prevy
            End With
        End If
    End Sub

    Sub CutRect()

        selectedShape.CutRect()
        isChanged = True

    End Sub

    Sub AddRect(ByRef Connection As Side)

        ' The free range starts as the whole side and is narrowed by GetFreeSpace.
        Dim freeSpaceStart = 0.0
        Dim freeSpaceEnd = selectedShape.GetLength(Connection)

        GetFreeSpace(Connection, freeSpaceStart, freeSpaceEnd)

        ' At least 1 unit of free length is needed. The new shape is added as Shapes.Last.
        If freeSpaceEnd - freeSpaceStart > 1 Then

            ' The new rectangle attaches with the mirrored side, at the free range's start and
            ' over its length. On a side of 100 with a child over 0 to 40, it gets offset 40 and
            ' length 60.
            Shapes.Add(New Rect(selectedShape, selectedShape.Mirror(Connection)))
            Shapes.Last.SetConnection(freeSpaceStart, freeSpaceEnd - freeSpaceStart)
            selectedShape.children.Add(Shapes.Last)
            ' The new shape becomes the selection, so later adds attach to it.
            selectedShape = Shapes.Last
            CalculateStartpoints()
            MoveBackWithinDrawingArea()
            isChanged = True

        Else
            NoRoom()
        End If

    End Sub

    Sub UnblockAll()

        ' Clears the blocking flags that MarkChildren set.
        For Each s As Shape In Shapes
            s.blocking = False
        Next

    End Sub

    Sub GetFreeSpace(ByRef connection As Side, ByRef freeSpaceStart As Double, ByRef freeSpaceEnd As Double)

        ' In order of offset, so the first free range from the start of the side is found.
        For Each s As Shape In Shapes.OrderBy(Function(c) c.offset)

            ' Only children of the selected shape attached to this same side narrow the range.
            If ReferenceEquals(s.parent, selectedShape) And connection = s.Mirror(s.connection) Then

                ' When the range start falls inside this sibling, the start jumps past it. NoRoom
                ' only shows a message and does not end the loop.
                If MyMath.IsBetween(freeSpaceStart, s.offset, s.offset + s.ConnectionLength) Then

                    If s.offset + s.ConnectionLength > freeSpaceEnd Then
                        NoRoom()
                    Else
                        freeSpaceStart = s.offset + s.ConnectionLength
                    End If
                End If

                ' When the range end falls inside this sibling, the range is cut off where the
                ' sibling begins.
                If MyMath.IsBetween(freeSpaceEnd, s.offset, s.offset + s.ConnectionLength) Then
                    freeSpaceEnd = s.offset
                End If

                ' For a sibling wholly inside the range, the range keeps the part before it. With
                ' a range of 0 to 100 and a sibling at 30 to 50, the range becomes 0 to 30.
                If MyMath.IsBetween(s.offset, freeSpaceStart, freeSpaceEnd) And MyMath.IsBetween(s.offset + s.ConnectionLength, freeSpaceStart, freeSpaceEnd) Then
                    If s.offset = freeSpaceStart Then
                        If s.offset + s.ConnectionLength = freeSpaceEnd Then
                            NoRoom()
                        Else
                            freeSpaceStart = s.offset + s.ConnectionLength
                        End If
                    Else
                        freeSpaceEnd = s.offset
                    End If
                End If
            End If

        Next

    End Sub

    Private Sub NoRoom()
        MsgBox("Er is geen plaats om nog een vlak toe te voegen")
    End Sub

    Private Sub TraagheidsmomentForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the flag on close means no table recalculation stays pending.
        isChanged = False
    End Sub
End Class

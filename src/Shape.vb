''' <summary>
''' Base for shapes arranged as a tree, in which each child sits against one side of its parent at
''' an offset measured along that side. Subclasses supply the drawing and the AResult, IxResult,
''' IyResult, xDist and yDist values. Positions are model units on a 0–1000 drawing area, and they
''' are turned into screen pixels through the shared panel plus the form's StartPoint. Dragging goes
''' through MoveOnParent (slide along the parent, selectedSide none) or Stretch (drag one edge).
''' Each works out a distance, pushes it through ChangeSize, pulls the tree back inside the area and
''' onto its parent, then asks the form to recalculate start points and refresh. The form's
''' movingDirection, biggestOverlap, isChanged and Shapes list are shared state that these methods
''' read and write.
''' </summary>
Public MustInherit Class Shape
    Public Shared lineWidth As Integer = 3
    ''' <summary>
    ''' Captured when the Shape type is first initialized, and set again by the form's Load because
    ''' a reopened form has a new panel.
    ''' </summary>
    Public Shared dpanel As Drawingpanel = TraagheidsmomentForm.dPanel
    ''' <summary>
    ''' Distance along the parent's edge, measured from parent.Left for up/down connections and from
    ''' parent.Top for left/right ones, as GetStartPoint applies it; it may be negative while part
    ''' of the shape still touches the parent.
    ''' </summary>
    Public offset As Double
    ''' <summary>
    ''' Nothing for a root shape; ChangeSize then moves startpoint directly instead of offset.
    ''' </summary>
    Public parent As Shape
    ''' <summary>
    ''' The side of this shape that touches the parent; up places it below the parent and down above
    ''' it (see GetStartPoint).
    ''' </summary>
    Public connection As Side
    ''' <summary>
    ''' Top-left corner in model units, with y growing downward (Bottom is Y plus height); for
    ''' children it is rebuilt from the parent by GetStartPoint.
    ''' </summary>
    Public startpoint As Point
    ''' <summary>
    ''' Fixed order: draw into the shared pixel grid first so CheckOverlap can inspect what was
    ''' drawn, then add dimensions on top.
    ''' </summary>
    Public Overridable Sub Draw(ByRef pixels(,) As Boolean)
        DrawShape(pixels)
        CheckOverlap(pixels)
        DrawDimensions()
    End Sub
    Public MustOverride Function AResult() As Double
    Public MustOverride Function IxResult() As Double
    Public MustOverride Function IyResult() As Double
    Public MustOverride Function xDist() As Double
    Public MustOverride Function yDist() As Double

    Public children As List(Of Shape) = New List(Of Shape)
    Public blocking As Boolean = False
    ''' <summary>
    ''' Edge currently being dragged; none means the whole shape slides along its parent, which
    ''' ChangeSize turns into an offset change.
    ''' </summary>
    Public selectedSide As Side

    Public Overridable Sub DrawShape(ByRef pixels(,) As Boolean)
    End Sub
    Public Overridable Sub CheckOverlap(ByRef pixels(,) As Boolean)
    End Sub
    Public Overridable Sub DrawMiniatureShape(ByRef e As DataGridViewCellPaintingEventArgs)
    End Sub
    Public Overridable Sub CutRect()
    End Sub
    Public Overridable Function GetACalculation() As String
        Return "0"
    End Function
    Public Overridable Function GetIxCalculation() As String
        Return "0"
    End Function
    Public Overridable Function GetIyCalculation() As String
        Return "0"
    End Function
    Public Overridable Sub AddToGTable()
        TraagheidsmomentForm.GxTable1.Addrow(Me)
        TraagheidsmomentForm.GyTable1.Addrow(Me)
    End Sub

    ''' <summary>
    ''' Model-to-pixel conversion is owned by the panel, so every shape uses the same zoom.
    ''' </summary>
    Public Function Scale(value As Double) As Integer
        Return dpanel.OverallScale(value)
    End Function
    Public Function Scaledbl(value As Double) As Double
        Return dpanel.Scaledbl(value)
    End Function
    Public Overridable Sub DrawDimensions()
    End Sub
    Public Overridable Sub DrawSideline()
    End Sub
    ''' <summary>
    ''' Adds the form's StartPoint so model coordinates land at the drawing origin on screen.
    ''' </summary>
    Public Function ScaledStartpoint() As Point
        Return New Point(Scale(startpoint.X) + TraagheidsmomentForm.StartPoint.X, Scale(startpoint.Y) + TraagheidsmomentForm.StartPoint.Y)
    End Function
    Public Overridable Function DimensionStartpoint() As Point
    End Function
    ''' <summary>
    ''' Double arguments such as Left or parent.Top are converted to Integer when passed to these
    ''' ByRef Integer parameters.
    ''' </summary>
    Public Function Scaledpoint(ByRef x As Integer, ByRef y As Integer) As Point
        Return New Point(Scale(x) + TraagheidsmomentForm.StartPoint.X, Scale(y) + TraagheidsmomentForm.StartPoint.Y)
    End Function
    Public Overridable Property width As Double
    Public Overridable Property height As Double
    Public Overridable Property name As String
    Public Overridable Function Top() As Double
        Return startpoint.Y
    End Function
    Public Overridable Function Left() As Double
        Return startpoint.X
    End Function
    Public Overridable Function Bottom() As Double
        Return startpoint.Y + height
    End Function
    Public Overridable Function Right() As Double
        Return startpoint.X + width
    End Function
    Public MustOverride Function MouseHover(ByRef mindist As Double) As Boolean
    ''' <summary>
    ''' Subtracts 2 and wraps into 1..4, so the values pair as 1↔3 and 2↔4.
    ''' </summary>
    Public Function Mirror(s As Side) As Side
        s -= 2

        If s <= 0 Then
            s += 4
        End If

        Return s
    End Function
    Public Function ConnectionLength() As Double
        Return GetLength(connection)
    End Function
    ''' <summary>
    ''' Stores the offset and sets the shape's length along the touching edge: width for up/down,
    ''' height for left/right.
    ''' </summary>
    Public Sub SetConnection(ByRef _offset As Double, ByRef length As Double)
        offset = _offset
        Select Case connection
            Case Side.up, Side.down
                width = length
            Case Side.left, Side.right
                height = length
        End Select
    End Sub
    Public Function GetLength(ByRef s As Side) As Double
        Select Case s
            Case Side.up, Side.down
                Return width
            Case Side.left, Side.right
                Return height
        End Select
        ' Reached only for Side.none, which has no edge length.
        Return 0
    End Function
    ''' <summary>
    ''' Keeps at least one unit of overlap with the parent. For example, with parent width 100 and
    ''' child width 20 on an up connection, offset is clamped into −19..99.
    ''' </summary>
    Public Sub CheckIfStillOnParent()
        Select Case connection
            Case Side.up, Side.down
                If offset >= parent.width Then
                    offset = parent.width - 1
                ElseIf offset <= -width Then
                    offset = -width + 1
                End If
            Case Side.right, Side.left
                If offset >= parent.height Then
                    offset = parent.height - 1
                ElseIf offset <= -height Then
                    offset = -height + 1
                End If
        End Select
    End Sub
    ''' <summary>
    ''' After an edge drag the offset is not moved back; instead the shape is widened so it still
    ''' reaches the parent. For example, dragging the right edge until offset + width = −3 adds 4 to
    ''' width, leaving offset + width = 1.
    ''' </summary>
    Public Sub CheckIfStillOnParentAfterStretch()
        Select Case connection
            Case Side.up, Side.down
                ' For a left-edge drag, ChangeSize has already moved offset. If offset passes
                ' parent.width − 1, the excess is given back as width and offset is pinned there.
                If selectedSide = Side.left Then
                    If offset > parent.width - 1 Then
                        width += offset - (parent.width - 1)
                        offset = parent.width - 1
                    End If
                ElseIf selectedSide = Side.right Then
                    If offset + width < 1 Then
                        width += 1 - (offset + width)
                    End If
                End If
            Case Side.right, Side.left
                If selectedSide = Side.up Then
                    If offset > parent.height - 1 Then
                        height += offset - (parent.height - 1)
                        offset = parent.height - 1
                    End If
                ElseIf selectedSide = Side.down Then
                    If offset + height < 1 Then
                        height += 1 - (offset + height)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Trims the drag so the dragged dimension never drops below 1. For example, height 10 with the
    ''' top edge pulled down 15 becomes a move of 9, leaving height 1. Drags that enlarge the shape
    ''' pass through unchanged.
    ''' </summary>
    Public Sub CheckIfSizeRemainsHigherThan0(ByRef movedDistance As Integer)
        Select Case selectedSide
            Case Side.up
                If movedDistance > 0 Then
                    If height - movedDistance < 1 Then
                        movedDistance = height - 1
                    End If
                End If
            Case Side.down
                If movedDistance < 0 Then
                    If height + movedDistance < 1 Then
                        movedDistance = -(height - 1)
                    End If
                End If
            Case Side.left
                If movedDistance > 0 Then
                    If width - movedDistance < 1 Then
                        movedDistance = width - 1
                    End If
                End If
            Case Side.right
                If movedDistance < 0 Then
                    If width + movedDistance < 1 Then
                        movedDistance = -(width - 1)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Pointer travel along the parent's edge, divided by pixels per model unit, gives model units.
    ''' The Double is rounded to Integer on return. The direction is stored on the form for
    ''' RemoveOverlap.
    ''' </summary>
    Public Function GetMoveDistance(ByRef prevx As Double, ByRef prevy As Double) As Integer
        Dim dist As Double
        Select Case connection
            Case Side.up, Side.down
                dist = (Mouse.X - prevx) / Scaledbl(1)
                If dist < 0 Then
                    TraagheidsmomentForm.movingDirection = Side.left
                Else
                    TraagheidsmomentForm.movingDirection = Side.right
                End If

            Case Side.left, Side.right
                dist = (Mouse.Y - prevy) / Scaledbl(1)
                If dist < 0 Then
                    TraagheidsmomentForm.movingDirection = Side.up
                Else
                    TraagheidsmomentForm.movingDirection = Side.down
                End If
        End Select
        Return dist
    End Function
    ''' <summary>
    ''' Measures pointer travel on the axis of the dragged edge; the result is rounded to Integer
    ''' like GetMoveDistance.
    ''' </summary>
    Public Function GetStretchDistance(ByRef prevx As Double, ByRef prevy As Double) As Integer
        Dim dist As Double
        Select Case selectedSide
            Case Side.up, Side.down
                dist = (Mouse.Y - prevy) / Scaledbl(1)
                If dist < 0 Then
                    TraagheidsmomentForm.movingDirection = Side.up
                    ' Stops a top-edge drag at y = 0. For example, Top 4 with dist −7 becomes −4.
                    If Top() + (dist) < 0 Then
                        dist = -Top()
                    End If
                Else
                    TraagheidsmomentForm.movingDirection = Side.down
                End If

            Case Side.left, Side.right
                dist = (Mouse.X - prevx) / Scaledbl(1)
                If dist < 0 Then
                    TraagheidsmomentForm.movingDirection = Side.left
                    If Left() + (dist) < 0 Then
                        dist = -Left()
                    End If
                Else
                    TraagheidsmomentForm.movingDirection = Side.right
                End If
        End Select

        Return dist
    End Function


    ''' <summary>
    ''' Uses the same pipeline as Stretch, but without the minimum-size and child checks, since
    ''' sliding does not resize.
    ''' </summary>
    Public Overridable Sub MoveOnParent(ByRef prevx As Double, ByRef prevy As Double)
        ' Clears isChanged and unblocks all shapes before a new step; isChanged is set again at
        ' the end.
        PrepareStretchMove(prevx, prevy)
        Dim dist As Double = GetMoveDistance(prevx, prevy)
        ChangeSize(dist)
        ' Runs before the parent check, so the final clamp keeps the shape attached even if
        ' pulling it back into the area moved it off the parent.
        MoveBackWithinDrawingArea()
        CheckIfStillOnParent()


        TraagheidsmomentForm.isChanged = True
        TraagheidsmomentForm.UpdateUI()
    End Sub
    ''' <summary>
    ''' Bounds start at zero because Dim initialises them to 0, so only a part below 0 or past 1000
    ''' triggers a correction. For example, minx −5 with miny staying 0 gives ChangeSize(5).
    ''' </summary>
    Public Sub MoveBackWithinDrawingArea()
        Dim minx, miny, maxx, maxy As Integer
        ExtendBounds(minx, miny, maxx, maxy)
        Dim dist As Double
        If minx < 0 Or miny < 0 Then
            dist = -Math.Min(minx, miny)
            ChangeSize(dist)
        End If
        If maxx > 1000 Or maxy > 1000 Then
            dist = -Math.Max(maxx - 1000, maxy - 1000)
            ChangeSize(dist)
        End If
    End Sub
    ''' <summary>
    ''' Grows the given box by this shape and, recursively, by every descendant.
    ''' </summary>
    Public Sub ExtendBounds(ByRef minx As Integer, ByRef miny As Integer, ByRef maxx As Integer, ByRef maxy As Integer)
        minx = Math.Min(minx, Left)
        miny = Math.Min(miny, Top)
        maxx = Math.Max(maxx, Right)
        maxy = Math.Max(maxy, Bottom)

        For Each ch As Shape In children
            ch.ExtendBounds(minx, miny, maxx, maxy)
        Next
    End Sub
    ''' <summary>
    ''' Order matters: limit the distance, apply it, pull back into the area, re-attach to the
    ''' parent, then shift children whose offsets are measured from the edge that moved.
    ''' </summary>
    Public Overridable Sub Stretch(ByRef prevx As Double, ByRef prevy As Double)

        PrepareStretchMove(prevx, prevy)

        Dim dist As Integer = GetStretchDistance(prevx, prevy)
        CheckIfSizeRemainsHigherThan0(dist)
        ChangeSize(dist)
        MoveBackWithinDrawingArea()
        CheckIfStillOnParentAfterStretch()
        CheckIfChildrenStillOnMe(dist)

        TraagheidsmomentForm.isChanged = True
        TraagheidsmomentForm.UpdateUI()
    End Sub
    ''' <summary>
    ''' Pushes the shape back by the largest overlap the form recorded, opposite to movingDirection:
    ''' positive after up/left moves, negative after down/right moves.
    ''' </summary>
    Public Sub RemoveOverlap()
        If TraagheidsmomentForm.biggestOverlap > 0 Then
            Select Case TraagheidsmomentForm.movingDirection
                Case Side.up, Side.left
                    ChangeSize(TraagheidsmomentForm.biggestOverlap)
                Case Side.down, Side.right
                    ChangeSize(-TraagheidsmomentForm.biggestOverlap)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' With sides numbered cyclically, an even difference means the same or opposite side.
    ''' </summary>
    Public Function IsParallel(ByRef side1 As Side, side2 As Side) As Boolean
        Dim diff As Integer = side1 - side2
        Return diff Mod 2 = 0
    End Function
    ''' <summary>
    ''' Only children on edges perpendicular to the dragged one are checked. Their offsets count
    ''' from this shape's Left or Top, so dragging the left or top edge shifts them back by the
    ''' moved distance to keep them in place, keeping at least one unit of overlap.
    ''' </summary>
    Public Sub CheckIfChildrenStillOnMe(ByRef movedDistance As Integer)
        For Each ch As Shape In children
            If Not IsParallel(ch.connection, selectedSide) Then
                Select Case selectedSide
                    Case Side.up, Side.left
                        ch.offset -= movedDistance
                        If ch.offset + ch.ConnectionLength <= 0 Then
                            ch.offset = -ch.ConnectionLength + 1
                        End If
                End Select
                ' Clamp against this shape's length along the child's edge, so the child still
                ' starts on it.
                If ch.offset >= GetLength(ch.connection) Then
                    ch.offset = GetLength(ch.connection) - 1
                End If
            End If
        Next

    End Sub
    Public Sub PrepareStretchMove(ByRef prevx As Double, ByRef prevy As Double)
        TraagheidsmomentForm.isChanged = False
        TraagheidsmomentForm.UnblockAll()
    End Sub
    ''' <summary>
    ''' Snaps like HasChangedCTRLALT but refuses a snapped result of 0, putting it at one snap step
    ''' instead. For example, height 3 reduced by 2 with CTRL gives Round(0.2)*5 = 0, which becomes
    ''' 5, and adjust becomes 3 − 5 = −2.
    ''' </summary>
    Public Function HasChangedCTRLALTNoZero(ByRef prevDimension As Integer, ByRef dimension As Integer, ByRef adjust As Integer, ByRef sign As Integer) As Boolean
        HasChangedCTRLALT(prevDimension, dimension, adjust, sign)
        If dimension = 0 Then
            If CTRL() Then
                If ALT() Then
                    dimension = 10
                Else
                    dimension = 5
                End If
                adjust = prevDimension - dimension
            End If
        End If
        ' True whenever the value differs from before, including the case where the zero
        ' substitution turned the change around.
        Return prevDimension <> dimension
    End Function
    ''' <summary>
    ''' Applies adjust times sign, then with CTRL rounds to a multiple of 5, or 10 with ALT as well.
    ''' Adjust is rewritten as old minus new. For example, 12 + 4 snapped to 5 gives 15, and adjust
    ''' becomes −3.
    ''' </summary>
    Public Function HasChangedCTRLALT(ByRef prevDimension As Integer, ByRef dimension As Integer, ByRef adjust As Integer, ByRef sign As Integer) As Boolean
        prevDimension = dimension
        dimension += adjust * sign
        If CTRL() Then
            If ALT() Then
                dimension = Math.Round(dimension / 10) * 10
            Else
                dimension = Math.Round(dimension / 5) * 5
            End If
        End If

        adjust = prevDimension - dimension
        Return adjust <> 0
    End Function
    ''' <summary>
    ''' Applies a change to whichever value the selected edge controls: offset for none, height for
    ''' up/down, width for left/right. Up and left use sign −1, so the returned adjust equals the
    ''' edge movement, and the top-left corner or offset moves with that edge. Double fields passed
    ''' to these ByRef Integer parameters are copied back as whole numbers.
    ''' </summary>
    Public Sub ChangeSize(ByRef adjust As Double)
        Dim dimsize As Integer
        Select Case selectedSide
            Case Side.none
                If HasChangedCTRLALT(dimsize, offset, adjust, 1) Then
                    ' The panel's remembered mouse position is refreshed only when a snapped value
                    ' actually changed.
                    dpanel.RememberMousePosition()
                End If
            Case Side.up
                If HasChangedCTRLALTNoZero(dimsize, height, adjust, -1) Then
                    If IsNothing(parent) Then
                        startpoint.Y += adjust
                    Else
                        Select Case connection
                            Case Side.left, Side.right
                                offset += adjust
                        End Select
                    End If
                    dpanel.RememberMousePosition()
                End If
            Case Side.right
                If HasChangedCTRLALTNoZero(dimsize, width, adjust, 1) Then

                    dpanel.RememberMousePosition()

                End If
            Case Side.down
                If HasChangedCTRLALTNoZero(dimsize, height, adjust, 1) Then

                    dpanel.RememberMousePosition()

                End If
            Case Side.left
                If HasChangedCTRLALTNoZero(dimsize, width, adjust, -1) Then
                    If IsNothing(parent) Then
                        startpoint.X += adjust
                    Else
                        Select Case connection
                            Case Side.up, Side.down
                                offset += adjust
                        End Select
                    End If

                    dpanel.RememberMousePosition()

                End If
        End Select

        ' When the dragged edge is the one touching the parent, the shape is shifted by adjust,
        ' and the first shape in the form's list is moved by adjust in the direction given by the
        ' side. CalculateStartpoints then rebuilds positions from these values.
        If selectedSide = connection Then
            Select Case connection
                Case Side.up, Side.down
                    startpoint.Y += adjust
                Case Side.left, Side.right
                    startpoint.X += adjust
            End Select
        End If
        If selectedSide = connection Then
            Select Case connection
                Case Side.up
                    TraagheidsmomentForm.Shapes.First.startpoint.Y += adjust
                Case Side.down
                    TraagheidsmomentForm.Shapes.First.startpoint.Y -= adjust
                Case Side.left
                    TraagheidsmomentForm.Shapes.First.startpoint.X += adjust
                Case Side.right
                    TraagheidsmomentForm.Shapes.First.startpoint.X -= adjust
            End Select
        End If

        TraagheidsmomentForm.CalculateStartpoints()
    End Sub
    ''' <summary>
    ''' Draws a labelled line from the parent's reference corner to this shape's start along the
    ''' shared edge, labelled with the absolute offset in mm. The panel pen is set to the connection
    ''' colour only while drawing and is reset to ShapeDistColor afterwards.
    ''' </summary>
    Public Overridable Sub DrawOffsetDistance()
        If Not offset = 0 Then
            dpanel.hulpDistPen.Color = Settings.connectionColor
            Dim p, t As Point
            Select Case connection
                Case Side.left
                    'connectie aan de linkerkant
                    p = Scaledpoint(Left, parent.Top)
                    t = ScaledStartpoint()
                    dpanel.DrawVertDistanceLine(p, t, Math.Abs(offset) & "mm")

                Case Side.right
                    'connectie aan de rechterkant
                    t = Scaledpoint(Right, parent.Top)
                    p = Scaledpoint(Right, Top)
                    dpanel.DrawVertDistanceLine(t, p, Math.Abs(offset) & "mm")

                Case Side.up
                    'connectie aan de bovenkant
                    p = ScaledStartpoint()
                    t = Scaledpoint(parent.Left, parent.Bottom)
                    dpanel.DrawHorizDistanceLine(p, t, Math.Abs(offset) & "mm")

                Case Side.down
                    'connectie aan de onderkant
                    p = Scaledpoint(Left, Bottom)
                    t = Scaledpoint(parent.Left, parent.Top)
                    dpanel.DrawHorizDistanceLine(p, t, Math.Abs(offset) & "mm")
            End Select
            dpanel.hulpDistPen.Color = Settings.ShapeDistColor
        End If
    End Sub
    ''' <summary>
    ''' The start and end of the segment where this shape and its parent overlap, in screen pixels:
    ''' the larger of the two lower bounds and the smaller of the two upper bounds. For none, the
    ''' default Point is returned.
    ''' </summary>
    Public Function GetConnectionStart() As Point
        Select Case connection
            Case Side.up
                Return Scaledpoint(Math.Max(Left, parent.Left), Top)
            Case Side.down
                Return Scaledpoint(Math.Max(Left, parent.Left), Bottom)
            Case Side.right
                Return Scaledpoint(Right, Math.Max(Top, parent.Top))
            Case Side.left
                Return Scaledpoint(Left, Math.Max(Top, parent.Top))
        End Select
    End Function
    Public Function GetConnectionEnd() As Point
        Select Case connection
            Case Side.up
                Return Scaledpoint(Math.Min(Right, parent.Right), Top)
            Case Side.down
                Return Scaledpoint(Math.Min(Right, parent.Right), Bottom)
            Case Side.right
                Return Scaledpoint(Right, Math.Min(Bottom, parent.Bottom))
            Case Side.left
                Return Scaledpoint(Left, Math.Min(Bottom, parent.Bottom))
        End Select
    End Function
    ''' <summary>
    ''' Rebuilds startpoint from the parent's edges and offset. Down and right connections subtract
    ''' the shape's own height or width, so the shape ends flush against the parent's top or left
    ''' edge.
    ''' </summary>
    Public Function GetStartPoint() As Point
        Select Case connection
            Case Side.up
                startpoint = New Point(parent.Left + offset, parent.Bottom)
            Case Side.left
                startpoint = New Point(parent.Right, parent.Top + offset)
            Case Side.down
                startpoint = New Point(parent.Left + offset, parent.Top - height)
            Case Side.right
                startpoint = New Point(parent.Left - width, parent.Top + offset)
        End Select
        Return startpoint
    End Function
End Class

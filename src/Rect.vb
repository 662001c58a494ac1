''' <summary>
''' The calculator's rectangle. Sizes are in mm; startpoint is the top-left corner. A cut-out
''' rectangle (Uitknippen) counts with a negative area and negative moments.
''' </summary>
Public Class Rect
    Inherits Shape

    Public cut As Boolean = False

    Public Sub New(ByRef _parent As Shape, ByRef _connection As Side)
        parent = _parent
        connection = _connection
        width = 100
        height = 50
    End Sub

    Private Function Sign() As Integer
        Return If(cut, -1, 1)
    End Function

    Public Overrides Function AResult() As Double
        Return Sign() * width * height
    End Function
    Public Overrides Function IxResult() As Double
        Return Sign() * width * height ^ 3 / 12
    End Function
    Public Overrides Function IyResult() As Double
        Return Sign() * height * width ^ 3 / 12
    End Function
    ''' <summary>
    ''' Distance of the centroid from the y axis and from the x axis that DrawAxis placed.
    ''' </summary>
    Public Overrides Function xDist() As Double
        Return Left() + width / 2 - TraagheidsmomentForm.yAxis.x
    End Function
    Public Overrides Function yDist() As Double
        Return Math.Abs(TraagheidsmomentForm.xAxis.y - (Top() + height / 2))
    End Function
    Public Overrides Function GetACalculation() As String
        Return "= " & If(cut, "-", "") & width & "x" & height
    End Function
    Public Overrides Function GetIxCalculation() As String
        Return "= " & If(cut, "-", "") & width & "x" & height & "³/12"
    End Function
    Public Overrides Function GetIyCalculation() As String
        Return "= " & If(cut, "-", "") & height & "x" & width & "³/12"
    End Function

    Public Overrides Sub CutRect()
        cut = Not cut
    End Sub

    Public Overrides Sub DrawShape(ByRef pixels(,) As Boolean)
        Dim c As Color = Settings.shapeColor
        If IsNothing(parent) Then c = Settings.baseShapeColor
        If ReferenceEquals(Me, TraagheidsmomentForm.selectedShape) Then c = Settings.selectedShapeColor
        If cut Then c = Settings.backColor
        If blocking Then c = Color.Red
        DrawRectangle(dpanel, c, ScaledStartpoint(), Scale(width), Scale(height))
        DrawRectangle(dpanel, Settings.constructionColor, ScaledStartpoint(), Scale(width), Scale(height), 1)
        If Not IsNothing(parent) Then DrawLine(dpanel, Settings.connectionColor, GetConnectionStart(), GetConnectionEnd(), lineWidth)
    End Sub

    ''' <summary>
    ''' Fills my cells of the grid. Cells already filled by an earlier shape are overlap; the number
    ''' of overlapping columns (moving left/right) or rows (moving up/down) is the overlap.
    ''' </summary>
    Public Overrides Sub CheckOverlap(ByRef pixels(,) As Boolean)
        Dim cols As New HashSet(Of Integer)
        Dim rows As New HashSet(Of Integer)
        For x = Math.Max(0, CInt(Left())) To Math.Min(1000, CInt(Right()) - 1)
            For y = Math.Max(0, CInt(Top())) To Math.Min(1000, CInt(Bottom()) - 1)
                If pixels(x, y) Then
                    cols.Add(x)
                    rows.Add(y)
                End If
                pixels(x, y) = True
            Next
        Next
        Select Case TraagheidsmomentForm.movingDirection
            Case Side.left, Side.right
                TraagheidsmomentForm.biggestOverlap = Math.Max(TraagheidsmomentForm.biggestOverlap, cols.Count)
            Case Side.up, Side.down
                TraagheidsmomentForm.biggestOverlap = Math.Max(TraagheidsmomentForm.biggestOverlap, rows.Count)
        End Select
    End Sub

    ''' <summary>
    ''' Draws the whole section in the cell, with this rectangle filled.
    ''' </summary>
    Public Overrides Sub DrawMiniatureShape(ByRef e As DataGridViewCellPaintingEventArgs)
        With TraagheidsmomentForm
            Dim f As Double = Math.Min((e.CellBounds.Width - 4) / (.maxx - .minx), (e.CellBounds.Height - 4) / (.maxy - .miny))
            For Each s As Shape In .Shapes
                Dim r As New Rectangle(e.CellBounds.Left + 2 + (s.Left - .minx) * f, e.CellBounds.Top + 2 + (s.Top - .miny) * f, s.width * f, s.height * f)
                If ReferenceEquals(s, Me) Then e.Graphics.FillRectangle(Brushes.Gray, r)
                e.Graphics.DrawRectangle(Pens.Black, r)
            Next
        End With
    End Sub

    Public Overrides Sub DrawDimensions()
        Dim p As Point = ScaledStartpoint()
        dpanel.DrawHorizDistanceLine(New Point(p.X, p.Y + 15), New Point(p.X + Scale(width), p.Y + 15), width & "mm")
        dpanel.DrawVertDistanceLine(New Point(p.X + 10, p.Y), New Point(p.X + 10, p.Y + Scale(height)), height & "mm")
    End Sub

    Public Overrides Sub DrawSideline()
        Dim p As Point = ScaledStartpoint()
        Dim q As New Point(p.X + Scale(width), p.Y + Scale(height))
        Select Case selectedSide
            Case Side.up
                DrawLine(dpanel, Settings.selectionColor, p.X, p.Y, q.X, p.Y, lineWidth)
            Case Side.down
                DrawLine(dpanel, Settings.selectionColor, p.X, q.Y, q.X, q.Y, lineWidth)
            Case Side.left
                DrawLine(dpanel, Settings.selectionColor, p.X, p.Y, p.X, q.Y, lineWidth)
            Case Side.right
                DrawLine(dpanel, Settings.selectionColor, q.X, p.Y, q.X, q.Y, lineWidth)
        End Select
    End Sub

    ''' <summary>
    ''' Picks the side nearest the mouse within mindist pixels and lowers mindist to it. Inside the
    ''' rectangle, with no side near in any shape so far, the whole rectangle is picked.
    ''' </summary>
    Public Overrides Function MouseHover(ByRef mindist As Double) As Boolean
        Dim p As Point = ScaledStartpoint()
        Dim dx As Double = Mouse.X - p.X
        Dim dy As Double = Mouse.Y - p.Y
        Dim w As Double = Scale(width)
        Dim h As Double = Scale(height)
        Dim found As Boolean = False
        selectedSide = Side.none
        If dx >= 0 And dx <= w Then
            If Math.Abs(dy) < mindist Then mindist = Math.Abs(dy) : selectedSide = Side.up : found = True
            If Math.Abs(dy - h) < mindist Then mindist = Math.Abs(dy - h) : selectedSide = Side.down : found = True
        End If
        If dy >= 0 And dy <= h Then
            If Math.Abs(dx) < mindist Then mindist = Math.Abs(dx) : selectedSide = Side.left : found = True
            If Math.Abs(dx - w) < mindist Then mindist = Math.Abs(dx - w) : selectedSide = Side.right : found = True
        End If
        If Not found And mindist = Settings.hoverRadius And dx > 0 And dx < w And dy > 0 And dy < h Then found = True
        Return found
    End Function
End Class

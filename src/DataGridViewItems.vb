' Custom DataGridView cells build a calculation table of shapes, areas, distances and products,
' ending in total rows. CustomCell centres its text, toggles a pink mark drawn in SpecialPainting,
' and offers ShowMoreInfo and MarkCells as hooks. Subclasses override MarkCells to mark the cells
' their value is derived from. CalculatedCell keeps the number in Value and an explanation in Tag,
' and ShowMoreInfo swaps the two. Total cells draw extra borders.
Imports System.Windows.Forms
Imports System.Drawing

Public Class CustomCell
    Inherits DataGridViewTextBoxCell

    Public marked As Boolean = False

    ''' <summary>
    ''' Shared, so every cell draws with the same two pen instances.
    ''' </summary>
    Public Shared TotalPen As New Pen(Color.Black, 2)
    Public Shared MarkPen As New Pen(Color.Pink, 3)

    Sub New()
        Me.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

    '### COULD BE USED TO DRAW SHAPES, BUT CAN BE ANYTHING
    Public Overridable Sub SpecialPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        If marked Then
            e.Graphics.FillRectangle(Brushes.Pink, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width, e.CellBounds.Height)
        End If
    End Sub

    '## CAN BE USED TO SHOW MORE INFO AFTER BEING CLICKED
    Public Overridable Sub ShowMoreInfo()

    End Sub

    '## CAN BE USED TO MARK CELLS WITH RESPECT TO THE CURRENT CELL
    Public Sub MarkCellsInvolved(ByRef table As DataGridView)
        MarkCells(table)
    End Sub
    Public Overridable Sub MarkCells(ByRef table As DataGridView)

    End Sub

    Public Sub Mark()
        ' This is a toggle, so running MarkCellsInvolved twice clears the marks it set.
        marked = Not marked
    End Sub

End Class
Public Class EmptyCell
    Inherits CustomCell

    Sub New()
        MyBase.New()
        Me.Style.BackColor = Color.Gray
    End Sub

End Class
Public Class ShapeCell
    Inherits CustomCell

    Private myShape As Shape
    Public Sub New(ByRef s As Shape, ByRef j As Integer)
        myShape = s
        ' The cell shows the number j, and the shape is drawn as a miniature when painting.
        Me.Value = j
    End Sub

    Public Overrides Sub SpecialPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        MyBase.SpecialPainting(e)
        myShape.DrawMiniatureShape(e)
    End Sub

End Class
Public Class TextCell
    Inherits CustomCell

    Sub New(ByRef text As String)
        Me.Value = text
    End Sub

End Class
Public Class CalculatedCell
    Inherits CustomCell

    Public Sub New(ByRef v As Double)
        Me.Value = v
        ' With one argument the Tag is the same number, so ShowMoreInfo swaps equal values.
        Me.Tag = v
    End Sub

    Public Sub New(ByRef v As Double, ByRef t As String)
        Me.Value = v
        Me.Tag = t
    End Sub

    Public Overrides Sub ShowMoreInfo()
        ' Swaps the number and the explanation. SCell(2, 3) starts with Value 6 and Tag "= 2x3",
        ' and after one call Value is "= 2x3" and Tag is 6. A second call swaps them back.
        Dim s As String = Me.Tag
        Me.Tag = Me.Value
        Me.Value = s
    End Sub

End Class
Public Class SCell
    Inherits CalculatedCell

    Public Sub New(ByRef a As Double, ByRef d As Double)
        ' The value is the product, and the text keeps both factors, so a = 2 and d = 3 give 6
        ' with "= 2x3".
        MyBase.New(a * d, "= " & a & "x" & d)
    End Sub

    Public Overrides Sub MarkCells(ByRef table As DataGridView)
        ' Marks the two factor cells in columns 2 and 3 of this row.
        CType(table.Rows(Me.RowIndex).Cells(2), CustomCell).Mark()
        CType(table.Rows(Me.RowIndex).Cells(3), CustomCell).Mark()
    End Sub

End Class
Public Class TotalCell
    Inherits CalculatedCell

    Public Sub New(ByRef d As Double, ByRef t As String)
        MyBase.New(d, t)
    End Sub

    Public Overrides Sub MarkCells(ByRef table As DataGridView)
        ' Marks this column in every row except the last three. With RowCount 7, rows 0 to 3 are
        ' marked.
        For r = 0 To table.RowCount - 4
            CType(table.Rows(r).Cells(Me.ColumnIndex), CustomCell).Mark()
        Next
    End Sub

    Public Overrides Sub SpecialPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        MyBase.SpecialPainting(e)
        ' A top rule separates the total from the rows it sums.
        e.Graphics.DrawLine(CustomCell.TotalPen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
    End Sub

End Class
Public Class ACell
    Inherits CalculatedCell

    Public Sub New(ByRef a As Double, ByRef t As String)
        MyBase.New(a, t)
    End Sub
End Class
Public Class DistCell
    Inherits CalculatedCell

    Public Sub New(ByRef d As Double)
        MyBase.New(d)
    End Sub

    Public Sub New(ByRef d As Double, ByRef t As String)
        MyBase.New(d, t)
    End Sub
End Class
Public Class AbCell
    Inherits CalculatedCell

    Public Sub New(ByRef a As Double, ByRef b As Double)
        ' The value is a·b² passed through R1, so a = 2 and b = 3 give R1(18) with the text "=
        ' 2x3²".
        MyBase.New(R1(a * b * b), "= " & a & "x" & b & "²")
    End Sub

    Public Overrides Sub MarkCells(ByRef table As DataGridView)
        ' Computed from the area and the distance b in columns 2 and 3 of this row.
        CType(table.Rows(Me.RowIndex).Cells(2), CustomCell).Mark()
        CType(table.Rows(Me.RowIndex).Cells(3), CustomCell).Mark()
    End Sub
End Class
Public Class ICell
    Inherits CalculatedCell

    Public Sub New(ByRef i As Double, ByRef t As String)
        MyBase.New(i, t)
    End Sub
End Class
''' <summary>
''' The label and the result of the last row share one box: the left cell draws its left edge, the
''' right cell its right edge, and both draw the top and bottom.
''' </summary>
Public Class EndTotalCellLeft
    Inherits TextCell

    Public Sub New(ByRef text As String)
        MyBase.New(text)
    End Sub

    Public Overrides Sub SpecialPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        MyBase.SpecialPainting(e)
        With e.CellBounds
            ' Uses Bottom - 1 so the bottom line falls inside the cell's own bounds.
            e.Graphics.DrawLines(CustomCell.TotalPen, {New Point(.Right, .Top), New Point(.Left, .Top), New Point(.Left, .Bottom - 1), New Point(.Right, .Bottom - 1)})
        End With
    End Sub
End Class
Public Class EndTotalCellRight
    Inherits CalculatedCell

    Public Sub New(ByRef d As Double, ByRef t As String)
        MyBase.New(d, t)
    End Sub

    Public Overrides Sub SpecialPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        MyBase.SpecialPainting(e)
        With e.CellBounds
            ' Right - 1 and Bottom - 1 keep the right and bottom lines inside the cell.
            e.Graphics.DrawLines(CustomCell.TotalPen, {New Point(.Left, .Top), New Point(.Right - 1, .Top), New Point(.Right - 1, .Bottom - 1), New Point(.Left, .Bottom - 1)})
        End With
    End Sub
End Class
Public Class EndTotalCellG
    Inherits EndTotalCellRight

    Public Sub New(ByRef d As Double, ByRef t As String)
        MyBase.New(d, t)
    End Sub

    Public Overrides Sub MarkCells(ByRef table As DataGridView)
        ' Marks columns 2 and 4 two rows above this cell.
        CType(table.Rows(Me.RowIndex - 2).Cells(2), CustomCell).Mark()
        CType(table.Rows(Me.RowIndex - 2).Cells(4), CustomCell).Mark()
    End Sub
End Class
Public Class EndTotalCellI
    Inherits EndTotalCellRight

    Public Sub New(ByRef d As Double, ByRef t As String)
        MyBase.New(d, t)
    End Sub

    Public Overrides Sub MarkCells(ByRef table As DataGridView)
        ' Marks columns 4 and 5 two rows above this cell.
        CType(table.Rows(Me.RowIndex - 2).Cells(4), CustomCell).Mark()
        CType(table.Rows(Me.RowIndex - 2).Cells(5), CustomCell).Mark()
    End Sub
End Class

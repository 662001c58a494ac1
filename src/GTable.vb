''' <summary>
''' Grid tables list shapes one row each and build area-weighted sums from them. CustomTable handles
''' painting and clicks through CustomCell. GTable lists each shape's area, its distance and S,
''' totals them, and ends with a row holding total S divided by total A. ITable lists each shape's
''' offset b from that value, its Ai b² and its own I, and ends with their combined total. Both
''' Calculate methods rebuild the rows in the same order: shape rows, a totals row, an empty row,
''' then the final row. IxTable and IyTable read the final row of GxTable1 or GyTable1 on
''' TraagheidsmomentForm, so that table must be calculated first.
''' </summary>
Public MustInherit Class CustomTable
    Inherits DataGridView
    Public Shared TotalFont = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold)
    ''' <summary>
    ''' Unit suffix used in the column headers. The headers are built once in the constructors, so
    ''' changing it later does not rename existing columns.
    ''' </summary>
    Public eenheid As String = "mm"
    ''' <summary>
    ''' Backing fields for Axis and DistAxis. Subclasses set them directly in SetVariables, which
    ''' runs during construction.
    ''' </summary>
    Public myaxis As String
    Public mydistAxis As String
    Public Sub New()
        Size = New Size(680, 250)
        Left = 20
        Top = 20
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToOrderColumns = False

    End Sub
    Public Property Axis As String
        Get
            Return myaxis
        End Get
        Set(value As String)
            myaxis = value
        End Set
    End Property
    Public Property DistAxis As String
        Get
            Return mydistAxis
        End Get
        Set(value As String)
            mydistAxis = value
        End Set
    End Property
    ''' <summary>
    ''' Paints the background, lets a CustomCell draw its extra marks, then paints the content.
    ''' Handled is then set so the grid does not paint the cell a second time. Header cells, which
    ''' have index -1, skip the special step.
    ''' </summary>
    Private Sub Cell_Painting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
        e.PaintBackground(e.ClipBounds, True)
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            If TypeOf Rows(e.RowIndex).Cells(e.ColumnIndex) Is CustomCell Then
                DirectCast(Rows(e.RowIndex).Cells(e.ColumnIndex), CustomCell).SpecialPainting(e)
            End If
        End If
        e.PaintContent(e.ClipBounds)
        e.Handled = True
    End Sub
    Public Sub AddToTable(ByRef shapes As List(Of Shape))
        For Each s In shapes
            Addrow(s)
        Next
    End Sub
    ''' <summary>
    ''' This handles both button down and button up, so one click calls SwitchInfo twice.
    ''' </summary>
    Private Sub CustomTable_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseUp, Me.CellMouseDown
        SwitchInfo(e)
    End Sub
    Private Sub CustomTable_CellMouseDblClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseDoubleClick
        SwitchInfo(e)
    End Sub
    Private Sub SwitchInfo(e As DataGridViewCellMouseEventArgs)
        ' ColumnIndex > 0 leaves out the count column, and RowIndex >= 0 leaves out the headers.
        ' Refresh repaints so the MarkCellsInvolved marks show, and the column is then resized to
        ' fit whatever ShowMoreInfo changed.
        If e.RowIndex >= 0 And e.ColumnIndex > 0 Then
            DirectCast(Rows(e.RowIndex).Cells(e.ColumnIndex), CustomCell).ShowMoreInfo()
            DirectCast(Rows(e.RowIndex).Cells(e.ColumnIndex), CustomCell).MarkCellsInvolved(Me)
            Refresh()
            AutoResizeColumn(e.ColumnIndex)
        End If
    End Sub
    ''' <summary>
    ''' Subclasses add one row per shape, set the axis fields and choose which shape distance fills
    ''' the distance column.
    ''' </summary>
    Public MustOverride Sub Addrow(ByRef s As Shape)
    Public MustOverride Sub SetVariables()
    Public MustOverride Function GetDistance(ByRef s As Shape) As Double

End Class
Public MustInherit Class GTable
    Inherits CustomTable
    Public Sub New()
        MyBase.New()
        Columns.Add("Count", "Hoeveelheid")
        Columns.Add("Shape", "Figuur")
        Columns.Add("A", "Ai (" & eenheid & "²)")
        ' Called from the base constructor before any subclass constructor body runs, so overrides
        ' should only set fields. The next two headers use the axis letter it sets.
        SetVariables()
        Columns.Add("dist", Axis & "i (" & eenheid & ")")
        Columns.Add("S", "S" & Axis & "i (" & eenheid & "³)")
        For i = 0 To Columns.Count - 1
            Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    ''' <summary>
    ''' Unlocks the grid, rebuilds every row from shapes, then locks it again. Totals come after all
    ''' shape rows because the sum functions iterate over whatever rows are already present.
    ''' </summary>
    Public Sub Calculate(ByRef shapes As List(Of Shape))
        Me.ReadOnly = False
        Rows.Clear()
        AddToTable(shapes)
        AddTotalsRow()
        AddEmptyRow()
        AddZRow()
        AutoResizeColumns()
        Me.ReadOnly = True
    End Sub

    Public Overrides Sub Addrow(ByRef s As Shape)
        Dim row As New DataGridViewRow
        row.Cells.Add(New TextCell("+1"))
        ' RowCount + 1 is the new row's 1-based number, since the rows before it are already in
        ' the grid.
        row.Cells.Add(New ShapeCell(s, RowCount + 1))
        row.Cells.Add(New ACell(s.AResult, s.GetACalculation))
        row.Cells.Add(New DistCell(GetDistance(s)))
        ' S is built from the A and distance values just placed in columns 2 and 3.
        row.Cells.Add(New SCell(row.Cells(2).Value, row.Cells(3).Value))
        Rows.Add(row)
    End Sub


    Public Sub AddTotalsRow()
        Dim row As New DataGridViewRow
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())
        ' Totals are computed before this row is added, so they cover only the shape rows.
        row.Cells.Add(New TotalCell(CalculateTotalA(), TotalACalculation()))

        row.Cells.Add(New EmptyCell())

        row.Cells.Add(New TotalCell(CalculateTotalS(), TotalSCalculation()))
        Rows.Add(row)
    End Sub
    Public Sub AddEmptyRow()
        Dim row As New DataGridViewRow
        For i = 1 To ColumnCount
            row.Cells.Add(New EmptyCell())
        Next
        Rows.Add(row)
    End Sub
    ''' <summary>
    ''' This row must stay last, with the centroid in column 3. IxTable and IyTable read it from
    ''' there.
    ''' </summary>
    Public Sub AddZRow()
        Dim row As New DataGridViewRow
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EndTotalCellLeft(DistAxis & "z="))
        ' Total S divided by total A, e.g. 4500 / 300 = 15. Here the sums run over the totals and
        ' empty rows too, so those rows must add nothing. With no shapes both totals are 0, and
        ' the Double division gives NaN rather than an error.
        row.Cells.Add(New EndTotalCellG(CalculateTotalS() / CalculateTotalA(), "=" & CalculateTotalS() & "/" & CalculateTotalA()))
        row.Cells.Add(New EmptyCell())
        Rows.Add(row)
    End Sub

    Public Function CalculateTotalA() As Double
        Dim total As Double
        For Each r As DataGridViewRow In Rows
            ' Column 0 acts as a multiplier. With +1 in each count cell and areas 200 and 100, the
            ' total is 300, and TotalACalculation gives "= +1x200 +1x100 ".
            total += r.Cells(0).Value * r.Cells(2).Value
        Next
        Return total
    End Function
    Public Function CalculateTotalS() As Double
        Dim total As Double
        For Each r As DataGridViewRow In Rows
            total += r.Cells(0).Value * r.Cells(4).Value
        Next
        Return total
    End Function

    ''' <summary>
    ''' Builds the displayed formula as count x value terms separated by spaces, ending with a
    ''' trailing space.
    ''' </summary>
    Public Function TotalACalculation() As String
        Dim result As String = "= "
        For Each r As DataGridViewRow In Rows
            result &= r.Cells(0).Value & "x" & r.Cells(2).Value & " "
        Next
        Return result
    End Function
    Public Function TotalSCalculation() As String
        Dim result As String = "= "
        For Each r As DataGridViewRow In Rows
            result &= r.Cells(0).Value & "x" & r.Cells(4).Value & " "
        Next
        Return result
    End Function


End Class
''' <summary>
''' Uses yDist for distances; the headers read yi and Syi, and the final row is labelled xz=.
''' </summary>
Public Class GxTable
    Inherits GTable
    Public Overrides Sub SetVariables()
        myaxis = "y"
        mydistAxis = "x"
    End Sub

    Public Overrides Function GetDistance(ByRef s As Shape) As Double
        Return s.yDist
    End Function

End Class
''' <summary>
''' Mirrors GxTable using xDist; the headers read xi and Sxi, and the final row is labelled yz=.
''' </summary>
Public Class GyTable
    Inherits GTable
    Public Overrides Sub SetVariables()
        myaxis = "x"
        mydistAxis = "y"
    End Sub

    Public Overrides Function GetDistance(ByRef s As Shape) As Double
        Return s.xDist
    End Function
End Class


Public MustInherit Class ITable
    Inherits CustomTable
    Public Sub New()
        MyBase.New()
        Columns.Add("Count", "Hoeveelheid")
        Columns.Add("Shape", "Figuur")
        Columns.Add("A", "Ai (" & eenheid & "²)")
        Columns.Add("b", "b (" & eenheid & ")")
        Columns.Add("Ab²", "Ai b² (" & eenheid & "⁴)")
        SetVariables()
        Columns.Add("I", "I" & Axis & "zi (" & eenheid & "⁴)")
        For index = 0 To Columns.Count - 1
            Columns(index).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub
    ''' <summary>
    ''' Uses the same row order as GTable, with AddIRow last so it sees both totals.
    ''' </summary>
    Public Sub Calculate(ByRef shapes As List(Of Shape))
        Me.ReadOnly = False
        Rows.Clear()
        AddToTable(shapes)
        AddTotalsRow()
        AddEmptyRow()
        AddIRow()
        AutoResizeColumns()
        Me.ReadOnly = True
    End Sub

    Public Overrides Sub Addrow(ByRef s As Shape)

        Dim row As New DataGridViewRow
        row.Cells.Add(New TextCell("+1"))
        row.Cells.Add(New ShapeCell(s, RowCount + 1))
        row.Cells.Add(New ACell(s.AResult, s.GetACalculation))
        ' b is the shape distance minus the value from gDistance, and both are shown through R3.
        ' gDistance reads the other table again on each call.
        row.Cells.Add(New DistCell(R3(GetDistance(s) - gDistance), "= " & R3(GetDistance(s)) & " - " & R3(gDistance)))
        ' Ai b² is built from the A and b values just placed in columns 2 and 3.
        row.Cells.Add(New AbCell(row.Cells(2).Value, row.Cells(3).Value))
        row.Cells.Add(New ICell(R1(I(s)), ICalc(s)))

        Rows.Add(row)
    End Sub

    Public Sub AddTotalsRow()
        Dim row As New DataGridViewRow
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())

        ' Computed before this row is added, so only shape rows count.
        row.Cells.Add(New TotalCell(CalculateTotalAb2(), TotalAb2Calculation()))

        row.Cells.Add(New TotalCell(CalculateTotalI(), TotalICalculation()))
        Rows.Add(row)
    End Sub
    Public Sub AddEmptyRow()
        Dim row As New DataGridViewRow
        For index = 1 To ColumnCount
            row.Cells.Add(New EmptyCell())
        Next
        Rows.Add(row)
    End Sub
    Public Sub AddIRow()
        Dim row As New DataGridViewRow
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EmptyCell())
        row.Cells.Add(New EndTotalCellLeft("I" & Axis & "z="))
        ' Total Ai b² plus the total of each shape's own I, which is the parallel-axis sum; e.g.
        ' 1000 + 250 gives 1250.
        row.Cells.Add(New EndTotalCellI(CalculateTotalAb2() + CalculateTotalI(), "=" & CalculateTotalAb2() & "+" & CalculateTotalI()))
        Rows.Add(row)
    End Sub

    Public Function CalculateTotalAb2() As Double
        Dim total As Double
        For Each r As DataGridViewRow In Rows
            total += r.Cells(0).Value * r.Cells(4).Value
        Next
        ' Unlike the other sums, this one passes through R1 before it is returned.
        Return R1(total)
    End Function
    Public Function TotalAb2Calculation() As String
        Dim result As String = "= "
        For Each r As DataGridViewRow In Rows
            result &= r.Cells(0).Value & "x" & r.Cells(4).Value & " "
        Next
        Return result
    End Function
    Public Function CalculateTotalI() As Double
        Dim total As Double
        For Each r As DataGridViewRow In Rows
            total += r.Cells(0).Value * r.Cells(5).Value
        Next
        Return total
    End Function
    Public Function TotalICalculation() As String
        Dim result As String = "= "
        For Each r As DataGridViewRow In Rows
            result &= r.Cells(0).Value & "x" & r.Cells(5).Value & " "
        Next
        Return result
    End Function


    Public MustOverride Function I(ByRef s As Shape)
    Public MustOverride Function ICalc(ByRef s As Shape)

    ''' <summary>
    ''' Returns the S/A value from the matching G table's final row.
    ''' </summary>
    Public MustOverride Function gDistance() As Double

End Class
Public Class IxTable
    Inherits ITable
    Public Overrides Sub SetVariables()
        myaxis = "X"
        mydistAxis = "x"
    End Sub

    Public Overrides Function gDistance() As Double
        ' Reads column 3 of GxTable1's last row, where AddZRow places S/A. If GxTable1 has no
        ' rows, the index -1 throws.
        Return TraagheidsmomentForm.GxTable1.Rows(TraagheidsmomentForm.GxTable1.RowCount - 1).Cells(3).Value
    End Function
    Public Overrides Function GetDistance(ByRef s As Shape) As Double
        ' Uses yDist, the same distance GxTable uses, so b is measured against the matching
        ' reference.
        Return s.yDist
    End Function
    Public Overrides Function I(ByRef s As Shape)
        Return s.IxResult
    End Function

    Public Overrides Function ICalc(ByRef s As Shape)
        Return s.GetIxCalculation
    End Function
End Class

Public Class IyTable
    Inherits ITable
    ''' <summary>
    ''' Axis Y gives the header IYzi. ITable's headers never use the distance letter.
    ''' </summary>
    Public Overrides Sub SetVariables()
        myaxis = "Y"
        mydistAxis = "x"
    End Sub

    Public Overrides Function gDistance() As Double
        ' Same as in IxTable, but read from GyTable1.
        Return TraagheidsmomentForm.GyTable1.Rows(TraagheidsmomentForm.GyTable1.RowCount - 1).Cells(3).Value
    End Function

    Public Overrides Function GetDistance(ByRef s As Shape) As Double
        Return s.xDist
    End Function
    Public Overrides Function I(ByRef s As Shape)
        Return s.IyResult
    End Function

    Public Overrides Function ICalc(ByRef s As Shape)
        Return s.GetIyCalculation
    End Function
End Class

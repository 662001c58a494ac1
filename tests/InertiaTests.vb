Imports System.Reflection

''' <summary>
''' The moment-of-inertia calculator, driven through the form's default instance as the program
''' uses it. Needs a display (Xvfb).
''' </summary>
Public Class InertiaTests

    ''' <summary>
    ''' The program's start behind the licence check, once: it loads the settings and pens.
    ''' </summary>
    Private Shared Function Calculator() As TraagheidsmomentForm
        MainForm()
        Return CType(DefaultForm("TraagheidsmomentForm"), TraagheidsmomentForm)
    End Function

    Private Shared Function LastValue(table As DataGridView, column As Integer) As Double
        Return CDbl(table.Rows(table.RowCount - 1).Cells(column).Value)
    End Function

    ''' <summary>
    ''' Opens the calculator and builds a T: flange 100 x 20 with a web 20 x 80 below it, 40 in from
    ''' the left, the way the menu's "Toevoegen onder" does.
    ''' </summary>
    Private Shared Function TSection() As TraagheidsmomentForm
        Dim f = Calculator()
        f.Show()
        Dim flange = f.Shapes(0)
        flange.width = 100
        flange.height = 20
        f.selectedShape = flange
        f.AddRect(Side.down)
        Dim web = f.Shapes(1)
        web.width = 20
        web.height = 80
        web.offset = 40
        f.UpdateUI()
        Return f
    End Function

    <Fact>
    Public Sub TSection_GivesHandCalculatedCentroidAndMoments()
        Dim f = TSection()
        Try
            ' From the bottom: yz = (2000 x 90 + 1600 x 40) / 3600 = 67.78 mm; xz = 50 mm.
            Assert.Equal(67.778, LastValue(f.GxTable1, 3), 3)
            Assert.Equal(50.0, LastValue(f.GyTable1, 3), 3)
            ' IXz = 100x20³/12 + 2000x22.222² + 20x80³/12 + 1600x27.778² = 3142222 mm⁴.
            Assert.Equal(3142222.0, LastValue(f.IxTable1, 5), 0)
            ' IYz = 20x100³/12 + 80x20³/12 = 1720000 mm⁴.
            Assert.Equal(1720000.0, LastValue(f.IyTable1, 5), 0)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClickedCell_ShowsItsCalculationAndMarksItsSources()
        Dim f = TSection()
        Try
            Dim row = f.GxTable1.Rows(0)
            Dim s = CType(row.Cells(4), CustomCell)
            s.ShowMoreInfo()
            s.MarkCellsInvolved(f.GxTable1)
            Assert.StartsWith("= 2000x90", CStr(s.Value))
            Assert.True(CType(row.Cells(2), CustomCell).marked)
            Assert.True(CType(row.Cells(3), CustomCell).marked)
            Dim ab = CType(f.IxTable1.Rows(1).Cells(4), CustomCell)
            ab.MarkCellsInvolved(f.IxTable1)
            Assert.True(CType(f.IxTable1.Rows(1).Cells(3), CustomCell).marked)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CutRect_SubtractsTheRectangle()
        Dim f = TSection()
        Try
            f.selectedShape = f.Shapes(1)
            f.CutRect()
            f.UpdateUI()
            ' (180000 - 64000) / (2000 - 1600) = 290 mm.
            Assert.Equal(-1600.0, CDbl(f.GxTable1.Rows(1).Cells(2).Value))
            Assert.Equal(290.0, LastValue(f.GxTable1, 3), 3)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PanelMouse_HoverPicksTheSideAndLeftDragStretchesIt()
        Dim f = Calculator()
        f.Show()
        Try
            Dim r = f.Shapes(0)
            Dim onMove = GetType(IPanel).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim bottom = r.ScaledStartpoint()
            bottom.Offset(10, CInt(r.height))
            onMove.Invoke(f.dPanel, {New MouseEventArgs(MouseButtons.None, 0, bottom.X, bottom.Y, 0)})
            Assert.Same(r, f.selectedShape)
            Assert.Equal(Side.down, r.selectedSide)
            f.dPanel.RememberMousePosition()
            Dim h = r.height
            onMove.Invoke(f.dPanel, {New MouseEventArgs(MouseButtons.Left, 0, bottom.X, bottom.Y + 20, 0)})
            Assert.Equal(h + 20, r.height)
            ' A child on my right side, 50 down, stays on me when my bottom edge comes up 40.
            f.selectedShape = r
            f.AddRect(Side.right)
            Dim c = f.Shapes(1)
            c.height = 10
            c.offset = 50
            bottom.Offset(0, 20)
            onMove.Invoke(f.dPanel, {New MouseEventArgs(MouseButtons.None, 0, bottom.X, bottom.Y, 0)})
            f.dPanel.RememberMousePosition()
            onMove.Invoke(f.dPanel, {New MouseEventArgs(MouseButtons.Left, 0, bottom.X, bottom.Y - 40, 0)})
            Assert.Equal(29.0, c.offset)
            ' Dragging the top edge of a child below me down 10 keeps its bottom edge in place.
            f.selectedShape = r
            f.AddRect(Side.down)
            Dim b = f.Shapes(2)
            b.selectedSide = Side.up
            Dim bb = b.Bottom
            f.dPanel.RememberMousePosition()
            onMove.Invoke(f.dPanel, {New MouseEventArgs(MouseButtons.Left, 0, bottom.X, bottom.Y - 30, 0)})
            Assert.Equal(40.0, b.height)
            Assert.Equal(bb, b.Bottom)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ChangeSizeForm_RefusesOffsetsAndSizesOutOfRangeAndAcceptsTypingAMinus()
        Dim f = TSection()
        Dim c = CType(DefaultForm("ChangeSizeForm"), ChangeSizeForm)
        Dim lostFocus = GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance)
        Try
            f.selectedShape = f.Shapes(1)
            c.Show()
            c.TOffset.Text = "-"
            Assert.False(c.ongeldig.Visible)
            c.TOffset.Text = "500"
            Assert.True(c.ongeldig.Visible)
            ' The box shows the limit, which the shape takes once the box is left; a letter is refused.
            Assert.Equal(0.0, f.Shapes(1).offset)
            lostFocus.Invoke(c.TOffset, {EventArgs.Empty})
            Assert.Equal(99.0, f.Shapes(1).offset)
            c.TOffset.Text = "4a"
            Assert.Equal(99.0, f.Shapes(1).offset)
            c.THeight.Text = "8a"
            Assert.Equal("Geen geldige invoer.", c.ongeldig.Text)
            Assert.Equal(80, f.Shapes(1).height)
            ' A size over 1000 is set to that limit; an emptied box ends its own change and shows
            ' the width again.
            c.TWidth.Text = "1500"
            Assert.Equal(1000, f.Shapes(1).width)
            c.TWidth.Text = ""
            Assert.Equal("1000", c.TWidth.Text)
            c.TWidth.Text = "0"
            Assert.Equal(1000, f.Shapes(1).width)
            Assert.StartsWith("De figuur moet minimaal 1 breed", c.ongeldig.Text)
            ' With a negative offset an emptied box shows the minimum width instead of throwing.
            c.TOffset.Text = "-5"
            c.TWidth.Text = ""
            Assert.StartsWith("De figuur moet minimaal 6 breed", c.ongeldig.Text)
            ' Hung on a side, an emptied height box shows the height again.
            f.Shapes(1).connection = Side.right
            c.TOffset.Text = "0"
            c.THeight.Text = ""
            Assert.Equal("80", c.THeight.Text)
        Finally
            c.Close()
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RemovedShapes_LeaveTheirParentAndTheLastOneLeavesAnEmptyCalculator()
        Dim f = TSection()
        Try
            f.selectedShape = f.Shapes(1)
            f.RemoveSelectedShape()
            Assert.Empty(f.Shapes(0).children)
            f.selectedShape = f.Shapes(0)
            f.RemoveSelectedShape()
            f.selectedShape = Nothing
            f.UpdateUI()
            Assert.Empty(f.Shapes)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FormulasLink_OpensTheCalculator()
        Calculator().Close()
        Dim fo = CType(DefaultForm("Formulas"), Formulas)
        Try
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fo.LinkLabel1, {New LinkLabelLinkClickedEventArgs(Nothing)})
            Assert.True(Calculator().Visible)
        Finally
            Calculator().Close()
        End Try
    End Sub
End Class

Imports System.Reflection

''' <summary>
''' Editing the construction through the panel's own mouse/key handlers, the context menus, the
''' InputForm and undo/redo, on the main form's default instance. Needs a display (Xvfb).
''' </summary>
Public Class EditingTests

    ''' <summary>
    ''' The program's start behind the licence check (once per thread), without its redraw timer,
    ''' then a fresh start construction (beam 5 m, roller at 0, force 10 kN at 2.5, hinge at 5).
    ''' </summary>
    Private Shared Function Main() As Reactiekrachten
        Dim f = MainForm()
        NTMConstr.CreateStartConstruction()
        closestObject = Nothing
        Update(f)
        Return f
    End Function

    ''' <summary>Raises a protected event handler (OnKeyDown, OnMouseUp, ...) of the NTM panel.</summary>
    Private Shared Sub Raise(handler As String, e As EventArgs)
        NTMConstr.DPanel.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(NTMConstr.DPanel, {e})
    End Sub

    Private Shared Function Reactions() As Double()
        Return NTMConstr.Parts.SelectMany(Function(p) p.objects.OfType(Of Steunpunt)).Select(Function(s) R3(s.LReact.Size)).ToArray
    End Function

    <Fact>
    Public Sub KeysThenUndoAndRedoButtons_StepThroughTheEditsAndTheReactionsFollow()
        Dim f = Main()
        Dim beam = NTMConstr.Parts.First
        closestObject = beam
        Raise("OnKeyDown", New KeyEventArgs(Keys.P)) ' second 10 kN force at 2.5 m
        Update(f)
        Assert.Equal({10.0, 10.0}, Reactions())
        Raise("OnKeyDown", New KeyEventArgs(Keys.C)) ' new part at the end
        ' A mouse release without an edit opens no undo step of its own.
        Raise("OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' Nor does a press and release on the beam's end that changes nothing.
        Dim newPart = NTMConstr.Parts.Last
        closestObject = newPart
        newPart.myline.closeToEndblip = True
        newPart.LeftClick()
        Raise("OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        newPart.myline.closeToEndblip = False

        f.Button1.PerformClick()
        Assert.Equal(1, NTMConstr.Parts.Count)
        Assert.Equal(2, beam.objects.OfType(Of Puntkracht).Count)
        f.Button1.PerformClick()
        Update(f)
        Assert.Equal(1, beam.objects.OfType(Of Puntkracht).Count)
        Assert.Equal({5.0, 5.0}, Reactions())

        f.Button2.PerformClick()
        f.Button2.PerformClick()
        Update(f)
        Assert.Equal(2, NTMConstr.Parts.Count)
        Assert.Equal({10.0, 10.0}, Reactions())

        ' Held with Ctrl, a number still picks its scale (Mono keeps the modifiers in KeyValue).
        Raise("OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.D3))
        Assert.Equal(3, NTMConstr.DPanel.currentScaleObj)
        Raise("OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.D3))
        Assert.Equal(-1, NTMConstr.DPanel.currentScaleObj)
    End Sub

    <Fact>
    Public Sub AddingAPartAtAnEndClamp_TurnsItIntoAHingeSupportAndUndoesInTwoSteps()
        Main()
        Dim beam = NTMConstr.Parts.First
        beam.AddInklemmingEind()
        beam.AddPart()
        Assert.Equal(2, NTMConstr.Parts.Count)
        Assert.Empty(beam.objects.OfType(Of InklemmingEind))
        Assert.Equal(2, beam.objects.Where(Function(o) o.GetType() Is GetType(Scharnier)).Count)

        NTMConstr.DPanel.UndoChange()
        NTMConstr.DPanel.UndoChange()
        Assert.Equal(1, NTMConstr.Parts.Count)
        Assert.Single(beam.objects.OfType(Of InklemmingEind))
        Assert.Single(beam.objects.Where(Function(o) o.GetType() Is GetType(Scharnier)))
    End Sub

    <Fact>
    Public Sub HingeSupportFromTheMenuOnASlopedPart_TakesThePartsSlope()
        Main()
        Dim beam = NTMConstr.Parts.First
        beam.Angle = 30
        beam.AddScharnieroplegging(Nothing, EventArgs.Empty)
        Assert.Equal(30.0, beam.objects.OfType(Of Scharnier).First(Function(s) s.Distance = 2.5).Angle)
    End Sub

    <Fact>
    Public Sub RemovingADistributedLoadFromItsMenu_RemovesBothEndsAndUndoPutsThemBack()
        Main()
        Dim beam = NTMConstr.Parts.First
        beam.AddEigengewicht(5, 5)
        Dim load = beam.objects.OfType(Of Eigengewicht).First
        closestObject = load
        NTMConstr.DPanel.myCustomContextMenu.GenerateRightClickForce(load)
        Dim item = NTMConstr.DPanel.myCustomContextMenu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Verwijder kracht")
        item.PerformClick()
        NTMConstr.DPanel.myCustomContextMenu.Close()
        Assert.Empty(beam.objects.OfType(Of PuntkrachtVerdeeld))

        NTMConstr.DPanel.UndoChange()
        Assert.Equal(2, beam.objects.OfType(Of Eigengewicht).Count)
    End Sub

    <Fact>
    Public Sub HingeMenuMoveToTheBeamsStart_RecalculatesAndUndoesAsOneStep()
        Main()
        NTMConstr.CreateConstruction(1)
        Dim hinge = NTMConstr.Parts.First.objects.OfType(Of ScharnierPunt).First
        closestObject = hinge
        NTMConstr.DPanel.myCustomContextMenu.GenerateRightClickScharnier(hinge)
        Dim item = NTMConstr.DPanel.myCustomContextMenu.Items.OfType(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)).First(Function(i) i.Text = "Maak begin balk scharnierend")
        reactionsNeedRecalculation = False
        item.PerformClick()
        NTMConstr.DPanel.myCustomContextMenu.Close()
        Assert.Equal(0.0, hinge.Distance)
        Assert.True(reactionsNeedRecalculation)

        NTMConstr.DPanel.UndoChange()
        Assert.Equal(2.0, hinge.Distance)
    End Sub

    <Fact>
    Public Sub WheelZoomSteps_UndoAsOneStepToScaleAndPosition()
        Main()
        Dim start = NTMConstr.Parts.First.myline.Startpoint
        Raise("OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 600, 400, 120))
        Raise("OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 600, 400, 120))
        Assert.Equal(1.5625, NTMConstr.DPanel.myOverallScale, 6)

        NTMConstr.DPanel.UndoChange()
        Assert.Equal(1.0, NTMConstr.DPanel.myOverallScale, 6)
        Assert.Equal(start, NTMConstr.Parts.First.myline.Startpoint)
    End Sub

    <Fact>
    Public Sub UndoingAPartSizeFromItsMenu_PutsTheChildPartBackAtItsEnd()
        Dim f = Main()
        Dim beam = NTMConstr.Parts.First
        beam.AddPart()
        selectedobject = beam
        Call New SizeMenuItem(6, "m").PerformClick()
        Update(f)
        Assert.Equal(beam.myline.Endpoint, NTMConstr.Parts.Last.myline.Startpoint)

        NTMConstr.DPanel.UndoChange()
        Update(f)
        Assert.Equal(5.0, beam.Size)
        Assert.Equal(beam.myline.Endpoint, NTMConstr.Parts.Last.myline.Startpoint)
    End Sub

    <Fact>
    Public Sub InputFormOk_AppliesNumbersAndIgnoresANonNumberOrADistanceOffTheBeam()
        Main()
        Dim force = NTMConstr.Parts.First.objects.OfType(Of Puntkracht).First
        selectedobject = force
        Dim form = CType(DefaultForm("InputForm"), InputForm)
        form.Show()
        ' The dialog loaded for a support first still shows the force's size box.
        form.LoadObject(NTMConstr.Parts.First.objects.OfType(Of Steunpunt).First)
        form.LoadObject(force)
        form.TSize.Focus()
        form.TSize.Text = "abc"
        Assert.True(form.ongeldig.Visible)
        form.OKButton.PerformClick()
        Assert.Equal(10.0, force.Size)

        ' A distance beyond the 5 m beam keeps its warning after leaving the box.
        form.TSize.Text = "-2.5"
        form.TDistance.Focus()
        form.TDistance.Text = "7"
        form.TSize.Focus()
        form.OKButton.PerformClick()
        Assert.Equal(2.5, force.Distance)

        form.TDistance.Text = "2,5"
        form.OKButton.PerformClick()
        Assert.Equal(-2.5, force.Size)
        ' Undo and redo write the sizes back as they were set, with the force's direction kept.
        NTMConstr.DPanel.UndoChange()
        Assert.Equal({10.0, 90.0}, {force.Size, force.Angle})
        NTMConstr.DPanel.RedoChange()
        Assert.Equal({-2.5, 90.0}, {force.Size, force.Angle})
    End Sub
End Class

Imports System.Reflection

''' <summary>
''' Support reactions and the calculation text (equilibrium, hinges, superposition, Clapeyron),
''' driven through the main form's default instance as the program uses them. Expected values are
''' hand calculations. Needs a display (Xvfb).
''' </summary>
Public Class ReactionTests

    ''' <summary>
    ''' The program's start behind the licence check (once per thread), shown without its redraw
    ''' timer (the method boxes count only while visible), with Berekeningen and every method box
    ''' ticked.
    ''' </summary>
    Private Shared Function Main() As Reactiekrachten
        Dim f = MainForm()
        f.Checkberekeningen.Checked = True
        For Each cb In {f.checkEvenwicht, f.checkScharnier, f.checkBresse, f.checkClapeyron, f.CheckC1C2}
            cb.Checked = True
        Next
        closestObject = Nothing
        Return f
    End Function

    ''' <summary>
    ''' One pass of the form's update (solve, then write the text), as the redraw timer runs it.
    ''' Returns the written calculation.
    ''' </summary>
    Private Shared Function Update(f As Reactiekrachten) As String
        reactionsNeedRecalculation = True
        Program.Update(f)
        Return CType(DefaultForm("Formulas"), Formulas).RTBReactionCalculations.Text
    End Function

    Private Shared Function Reactions() As Double()
        Return NTMConstr.Parts.SelectMany(Function(p) p.objects.OfType(Of Steunpunt)).Select(Function(s) Math.Abs(R3(s.LReact.Size))).ToArray
    End Function

    <Fact>
    Public Sub StartConstruction_GivesFiveKilonewtonAtBothSupportsWithItsEquations()
        Dim f = Main()
        f.HerstartToolStripMenuItem.PerformClick()
        Dim text = Update(f)
        Assert.Equal({5.0, 5.0}, Reactions())
        Assert.Equal(Color.Green, f.checkEvenwicht.ForeColor)
        Assert.Contains("V-evenwicht:   Va + Vb = 10kN", text)
        Assert.Contains("M-evenwicht rond b:   Va * 5m = 10kN * " & CStr(2.5) & "m", text)
        Assert.Contains("Va = 5kN", text)
    End Sub

    ''' <summary>
    ''' Hand calculations of the examples; the vertical (first) reaction of each support in order.
    ''' </summary>
    <Theory>
    <InlineData(1, New Double() {10, 62.5, 32.5})>
    <InlineData(2, New Double() {5})>
    <InlineData(3, New Double() {55.037, 14.16})>
    <InlineData(4, New Double() {2.3})>
    <InlineData(5, New Double() {85.02, 86.28})>
    <InlineData(6, New Double() {0.824, 0.824})>
    <InlineData(7, New Double() {2.472, 2.472})>
    <InlineData(8, New Double() {2.009, 5.871, 2.009})>
    <InlineData(9, New Double() {6.371})>
    <InlineData(10, New Double() {2.639, 2.639})>
    <InlineData(11, New Double() {9.236, 9.236})>
    <InlineData(12, New Double() {24.703, 47.579, 44.462, 53.947, 17.259})>
    Public Sub Example_IsSolvedAsByHandAndWritten(i As Integer, expected As Double())
        Dim f = Main()
        NTMConstr.CreateConstruction(i)
        Dim text = Update(f)
        Assert.True(NTMConstr.hasSolution)
        Assert.Equal(expected, Reactions())
        Assert.Contains("Reactiekrachten:", text)
    End Sub

    <Fact>
    Public Sub Lantaarnpaal_WritesItsSmallLoadsInTheEquations()
        ' 0.1 kN point loads (components under 0.5 kN) keep their terms.
        Dim f = Main()
        NTMConstr.CreateConstruction(4)
        Dim text = Update(f)
        Assert.Contains("V-evenwicht:   Va = " & CStr(0.2) & "kN/m*7m + " & CStr(0.1) & "kN + " & CStr(0.2) & "kN/m*" & CStr(3.5) & "m + " & CStr(0.1) & "kN", text)
    End Sub

    <Fact>
    Public Sub Hinges_AddAMomentEquationOnEachSide()
        ' Example 1, hinge at 2 m: Va*2 = 5*2*1 + 10*1 gives Va = 10.
        Dim f = Main()
        NTMConstr.CreateConstruction(1)
        Dim text = Update(f)
        Assert.Equal(Color.Green, f.checkScharnier.ForeColor)
        Assert.Contains("M-evenwicht links van scharnier a:   Va * 2m = 5kN/m*2m * 1m + 10kN * 1m", text)
        Assert.Contains("M-evenwicht rechts van scharnier a:", text)
        ' Writing the load's part on each side leaves its resultant whole: 5 kN/m over 5 m.
        Assert.Equal(25.0, NTMConstr.Parts.First.objects.OfType(Of PuntkrachtVerdeeld).First.R.Size)
        ' Unstable once a support is gone: the hinge box loses its green.
        NTMConstr.Parts.First.objects.OfType(Of Steunpunt).First.Remove()
        Update(f)
        Assert.Equal(Color.Red, f.checkScharnier.ForeColor)
    End Sub

    <Fact>
    Public Sub NvmLines_GiveTheHandCalculatedRotationDeflectionAndMomentPeak()
        ' 6 m, 16 kN at mid-span, HEA 200 (I = 3692 cm⁴) of steel (E = 21000 kN/cm²):
        ' α = F*L²/(16*E*I) = 0.004643 rad = 0.26604°; z = F*L³/(48*E*I) = 0.92865 cm.
        Dim f = Main()
        NTMConstr.CreateConstruction(0)
        Dim beam = NTMConstr.Parts.First
        beam.Size = 6
        beam.AddRolOplegging(0, 0)
        beam.AddScharnieroplegging(6, 0)
        beam.AddPuntkracht(3, 90, 16)
        Dim fm = CType(DefaultForm("Formulas"), Formulas)
        fm.ProfielRadio.Checked = True
        fm.ComboBox1.SelectedIndex = 6
        fm.ComboBox2.SelectedIndex = 2
        Update(f)
        closestObject = beam
        beam.myline.DrawLineValues(0)
        Assert.Contains("α = " & CStr(0.00464) & "RAD = " & CStr(0.26604) & "°", tooltipText)
        beam.myline.DrawLineValues(3)
        Assert.Contains("z = " & CStr(0.92865) & "cm", tooltipText)
        ' The force swapped for a load rising from 0 to 6 kN/m: the peak M = q*L²/(9*√3) = 13.8564 kNm.
        beam.objects.OfType(Of Puntkracht).First.Remove()
        beam.AddLoodrecht(0, 6)
        Update(f)
        Assert.Equal(13.8564, NTMConstr.maxima(2), 4)
    End Sub

    <Fact>
    Public Sub RotationAddedAtADistance_ShiftsLaterDeflectionsByTheirLeverArm()
        ' Start construction: fields [0, 2.5] and [2.5, 5]. A rotation of 0.01 from 1 m on adds
        ' 0.01 * (2.5 - 1) = 0.015 to the deflection at the start of the second field.
        Dim f = Main()
        f.HerstartToolStripMenuItem.PerformClick()
        Update(f)
        Dim second = NTMConstr.Parts.First.fields(1)
        Dim zx = second.zx
        CType(NTMConstr, NTM).AddDaToStartAxOfFields(0.01D, 1)
        Assert.Equal(zx + 0.015, second.zx, 10)
    End Sub

    <Fact>
    Public Sub HoveredObject_HasItsTermsInTheMiddleColumn()
        Dim f = Main()
        f.HerstartToolStripMenuItem.PerformClick()
        Update(f)
        closestObject = NTMConstr.Parts.First.objects.OfType(Of Puntkracht).First
        NTMConstr.BuildStaticEquations()
        Assert.Equal("Va + Vb", Equations(1, 0) & Equations(1, 1) & Equations(1, 2))
        Assert.Equal("10kN", Equations(1, 4))
        Assert.Equal("", Equations(1, 3) & Equations(1, 5))
    End Sub

    <Fact>
    Public Sub ThreeSupports_SuperpositionAndClapeyronFollowTheirBoxes()
        ' Start construction (5 m, 10 kN at 2.5 m) with a roller at mid-span and 2 kN/m over the
        ' beam: Vb*L³/48 = F*L³/48 + 5*q*L⁴/384 gives Vb = 10 + 5*2*5/8 = 16.25.
        Dim f = Main()
        f.HerstartToolStripMenuItem.PerformClick()
        Dim beam = NTMConstr.Parts.First
        beam.AddRolOplegging(2.5)
        beam.AddLoodrecht(2, 2)
        Dim text = Update(f)
        Assert.Equal(Color.Green, f.checkBresse.ForeColor)
        Assert.Contains("Vb*(5m)³/48 = ", text)
        Assert.Contains("=> Vb = " & CStr(16.25) & "kN", text)
        f.checkBresse.Checked = False
        text = Update(f)
        Assert.Equal(Color.Yellow, f.checkBresse.ForeColor)
        Assert.DoesNotContain("SUPERPOSITIE", text)
        ' Off mid-span, TG1 no longer holds.
        f.checkBresse.Checked = True
        beam.objects.OfType(Of Rol).First(Function(r) r.Distance = 2.5).Distance = 2
        text = Update(f)
        Assert.Equal(Color.Red, f.checkBresse.ForeColor)
        Assert.Contains("SUPERPOSITIE IS NIET MOGELIJK", text)
        Assert.Contains("Met drie steunpunten", text)

        ' Example 8: span 8 m, support b at 4 m. Clapeyron: 16*Mb = -(2.472*2*(16-4)/4)*2 = -29.664.
        NTMConstr.CreateConstruction(8)
        text = Update(f)
        Assert.Equal(Color.Green, f.checkClapeyron.ForeColor)
        Assert.Contains("16*Mb = " & CStr(-29.664), text)
        Assert.Contains("Mb=" & CStr(-1.854) & "kNm", text)
        ' 2 kN/m on the overhang past c at 8 m of a 10 m beam: from 9 m, Mc = -2*1*1.5 = -3; from
        ' 8 m, Mc = -2*2²/2 = -4.
        NTMConstr.CreateConstruction(0)
        beam = NTMConstr.Parts.First
        beam.Size = 10
        beam.AddScharnieroplegging(0, 0)
        beam.AddRolOplegging(4, 0)
        beam.AddRolOplegging(8, 0)
        beam.AddLoodrecht(2, 2)
        beam.objects.OfType(Of PuntkrachtVerdeeld).First.Distance = 9
        Assert.Contains("Mc=-3kNm", Update(f))
        beam.objects.OfType(Of PuntkrachtVerdeeld).First.Distance = 8
        Assert.Contains("Mc=-4kNm", Update(f))
        f.CheckC1C2.Checked = False
        text = Update(f)
        Assert.Equal(Color.Red, f.checkClapeyron.ForeColor)
        Assert.Equal(Color.Red, f.checkBresse.ForeColor)
        Assert.Contains("Niet te berekenen", text)
    End Sub

    <Fact>
    Public Sub ClampedBeam_ForceCaseCarriesTheWholeLoadPastTheSupport()
        ' Clamp, roller at 3 m, 2 kN/m at 4 m to 5 kN/m at 6 m: the force case at the roller
        ' carries (2 + 5)*2/2 = 7 kN.
        Dim f = Main()
        NTMConstr.CreateConstruction(0)
        Dim beam = NTMConstr.Parts.First
        beam.Size = 6
        beam.Addinklemmingbegin()
        beam.AddRolOplegging(3, 0)
        beam.AddLoodrecht(2, 5)
        Dim q = beam.objects.OfType(Of PuntkrachtVerdeeld).First
        q.Distance = 4
        Update(f)
        q.CreateTypegevallenInklemming(True)
        Assert.Equal(7.0, CType(q.Typegevallen.First, TG3).Fline.Size)
    End Sub

    <Fact>
    Public Sub FiveSupports_ClapeyronWritesOneEquationPerInnerSupport()
        ' Example 12: 2*(-0.24) + 8*Mb + 2*Mc = -(3 + 21.75)*8/4, so 8*Mb + 2*Mc = -49.02.
        Dim f = Main()
        NTMConstr.CreateConstruction(12)
        Dim text = Update(f)
        Assert.Equal(Color.Red, f.checkBresse.ForeColor)
        Assert.Contains("8*Mb + 2*Mc = " & CStr(-49.02), text)
        Assert.Contains("2*Mb + 8*Mc + 2*Md = -87", text)
        Assert.Contains("Md=" & CStr(-8.982) & "kNm", text)
    End Sub

    <Fact>
    Public Sub RemovedSupport_GivesTheUnstableMessageInsteadOfAnAnswer()
        Dim f = Main()
        f.HerstartToolStripMenuItem.PerformClick()
        Update(f)
        NTMConstr.Parts.First.objects.OfType(Of Rol).First(Function(r) Not TypeOf r Is Scharnier).Remove()
        Dim text = Update(f)
        Assert.False(NTMConstr.hasSolution)
        Assert.StartsWith("De constructie is niet stabiel", errorMsg)
        Assert.Equal(Color.Red, f.checkEvenwicht.ForeColor)
        Assert.Contains("Niet te berekenen", text)
    End Sub

    <Fact>
    Public Sub HyperstaticWithHinge_RedForSuperpositionAndClapeyron()
        ' Start construction plus a hinge and two rollers: 5 unknowns for 3 + 1 equations.
        Dim f = Main()
        f.HerstartToolStripMenuItem.PerformClick()
        NTMConstr.Parts.First.AddScharnierPunt(1.5)
        NTMConstr.Parts.First.AddRolOplegging(3, 0)
        NTMConstr.Parts.First.AddRolOplegging(4, 0)
        Update(f)
        Assert.Equal(Color.Red, f.checkBresse.ForeColor)
        Assert.Equal(Color.Red, f.checkClapeyron.ForeColor)
        Assert.Equal("De methode van superpositie kan niet gecombineerd worden met inwendige scharnieren", f.CheckTooltip.GetToolTip(f.checkBresse))
    End Sub

    <Fact>
    Public Sub RedrawTimerTick_WritesTheCalculationWhileTheTimerIsStopped()
        Dim f = Main()
        f.HerstartToolStripMenuItem.PerformClick()
        Dim timer = CType(GetType(Reactiekrachten).GetField("atimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Timers.Timer)
        Dim rtb = CType(DefaultForm("Formulas"), Formulas).RTBReactionCalculations
        Dim running As New List(Of Boolean)
        Dim handler As EventHandler = Sub() running.Add(timer.Enabled)
        AddHandler rtb.TextChanged, handler
        reactionsNeedRecalculation = True
        f.FPStimer.Enabled = False
        GetType(Reactiekrachten).GetMethod("RedrawTimer_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {timer, EventArgs.Empty})
        timer.Stop()
        RemoveHandler rtb.TextChanged, handler
        Assert.NotEmpty(running)
        Assert.DoesNotContain(True, running)
    End Sub

    <Fact>
    Public Sub ClampedStart_ClapeyronPanelReachesPastTheBeamEnd()
        ' The panel shown for a 1 m beam, then, once hidden, for a 5 m beam clamped at its start.
        Dim f = Main()
        NTMConstr.CreateConstruction(0)
        NTMConstr.Parts.First.Size = 1
        NTMConstr.Parts.First.AddRolOplegging(0, 0)
        Update(f)
        clapeyronDPanel.ShowPanel(NTMConstr.DPanel)
        clapeyronDPanel.Visible = False
        NTMConstr.CreateConstruction(0)
        Dim beam = NTMConstr.Parts.First
        beam.Size = 5
        beam.Addinklemmingbegin()
        beam.AddRolOplegging(5, 0)
        Update(f)
        clapeyronDPanel.ShowPanel(NTMConstr.DPanel)
        clapeyronDPanel.Visible = False
        Assert.Equal(CInt(beam.myline.X2) + 100, clapeyronDPanel.Right)
    End Sub

    <Fact>
    Public Sub TwoPartStructure_NamesEverySupportOnce()
        Dim f = Main()
        NTMConstr.CreateConstruction(3)
        Update(f)
        Assert.Equal({"a", "b"}, NTMConstr.Parts.SelectMany(Function(p) p.objects.OfType(Of Steunpunt)).Select(Function(s) s.Name).ToArray)
    End Sub
End Class

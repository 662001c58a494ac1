Imports System.Reflection
''' <summary>
''' The Formulas window (stresses, section and material tables, self-weight tool), driven through
''' its default instance as the program uses it. Needs a display (Xvfb).
''' </summary>
Public Class FormulasTests

    ''' <summary>
    ''' The program's start behind the licence check (once), then a rectangle 5 x 20 of the user's
    ''' own material, with the given maxima N, V (kN) and M (kNm).
    ''' </summary>
    Private Shared Function Window(N As Double, V As Double, M As Double) As Formulas
        MainForm()
        Dim f = CType(DefaultForm("Formulas"), Formulas)
        f.TabControl2.SelectedIndex = 0
        f.Radiospanning.Checked = True
        f.RechthoekRadio.Checked = True
        f.ComboBox1.SelectedIndex = 0
        f.ComboBox2.SelectedIndex = 0
        f.TSigma.Text = "16"
        f.TTau.Text = "14"
        f.TBasis.Text = "5"
        f.THoogte.Text = "20"
        NTMConstr.maxima(0) = N
        NTMConstr.maxima(1) = V
        NTMConstr.maxima(2) = M
        Return f
    End Function

    ''' <summary>
    ''' The summary tab's text, calculated as Resolve does it.
    ''' </summary>
    Private Shared Function Summary(f As Formulas) As String
        f.TabControl2.SelectedIndex = 1
        f.CalculateTensions()
        Return f.RTBTensionCalculations.Text
    End Function

    <Fact>
    Public Sub Rectangle_StressesAreCheckedAgainstTheAllowedOnes()
        ' σM = 6 x 3500 / (5 x 20²) = 10.5; τ = 1.5 x 30 / 100 = 0.45; σN = 50 / 100 = 0.5.
        Dim text = Summary(Window(50, 30, 35))
        Assert.Contains(CStr(10.5) & "kN/cm² ≤ toelaatbare spanning 16kN/cm²: voldoet", text)
        Assert.Contains(CStr(0.45) & "kN/cm²", text)
        Assert.Contains(CStr(0.5) & "kN/cm²", text)
        ' The visible box shows the same text, its σ and ≤ intact.
        Dim shown = Window(50, 30, 35).TabSpanningen.Controls.OfType(Of FrontTextBox)().First().Text
        Assert.Contains("σ", shown)
        Assert.Contains(CStr(10.5) & "kN/cm² ≤ toelaatbare spanning 16kN/cm²: voldoet", shown)
        ' 60 kNm gives 18 kN/cm² > 16.
        Assert.Contains("18kN/cm² > toelaatbare spanning 16kN/cm²: voldoet niet", Summary(Window(0, 0, 60)))
    End Sub

    <Fact>
    Public Sub ChosenProfileAndMaterial_FillTheirBoxesAndGiveTheShear()
        Dim f = Window(0, 37.5, 0)
        f.ProfielRadio.Checked = True
        ' The user's own section, with an emptied box, comes back after two table profiles.
        f.TI.Text = "1234"
        f.TA.Text = ""
        f.ComboBox1.SelectedIndex = 5
        f.ComboBox2.SelectedIndex = 2
        Assert.Equal("HEA 180", f.ComboBox1.Text)
        Assert.Equal(45.3, StringToDouble(f.TA.Text), 3)
        Assert.Equal(2510.0, StringToDouble(f.TI.Text), 3)
        Assert.False(f.TI.Enabled)
        Assert.Equal(9.2, StringToDouble(f.TTau.Text), 3)
        ' Hand: S = 18 x 0.95 x 8.075 + 0.3 x 7.6² = 155.41 cm³; τ = 37.5 x 155.41 / (2510 x 0.6).
        Assert.Contains("τ = " & CStr(3.87) & "kN/cm²", Summary(f))
        ' Index 50 (set by the examples) exists.
        f.ComboBox1.SelectedIndex = 50
        Assert.True(StringToDouble(f.TW.Text) > 0)
        f.ComboBox1.SelectedIndex = 0
        Assert.Equal("1234", f.TI.Text)
        Assert.Equal("0", f.TA.Text)
    End Sub

    <Fact>
    Public Sub MinimumDimensionsAndMaximumForces_AreWorkedOut()
        Dim f = Window(0, 0, 35)
        f.ProfielRadio.Checked = True
        f.Radiodims.Checked = True
        ' W = 3500 / 16 = 218.75 cm³: HEA 160 (W 220.1) is the first one larger.
        Assert.Contains("Er is minimum een HEA 160 nodig", Summary(f))
        f.RechthoekRadio.Checked = True
        f.Radiohoogte.Checked = True
        ' h = √(6 x 3500 / (16 x 5)) = 16.2 cm.
        Assert.Contains("De balk moet minimaal " & CStr(16.2) & "cm hoog zijn", Summary(f))
        f.RadioKrachten.Checked = True
        ' Mmax = 16 x 5 x 20² / 6 / 100 = 53.333 kNm.
        Assert.Contains("Mmax = " & CStr(53.333) & "kNm", Summary(f))
    End Sub

    <Fact>
    Public Sub TypedValues_RecomputeIOrShowTheWarningInsteadOfCalculating()
        Dim f = Window(10, 10, 10)
        f.TBasis.Text = "6"
        Assert.Equal(4000.0, f.traagheidsmoment, 6)
        f.TSigma.Text = "abc"
        Assert.Equal(Color.Red, f.TSigma.ForeColor)
        Assert.Contains("Ongeldige balkgegevens", Summary(f))
        ' The chosen tab stays, and Gegevens balk can be reached to mend the value.
        Assert.Equal(1, f.TabControl2.SelectedIndex)
        f.TabControl2.SelectedIndex = 0
        Assert.Equal(0, f.TabControl2.SelectedIndex)
    End Sub

    <Fact>
    Public Sub DraggingRightInABox_SelectsFromTheClickToThePointer()
        Dim f = Window(10, 10, 10)
        Dim main = CType(DefaultForm("Reactiekrachten"), Reactiekrachten)
        main.Checkberekeningen.Checked = True
        Try
            f.TabControl1.SelectedTab = f.TabSpanningen
            f.TE.Text = "21000"
            Dim x1 = f.TE.GetPositionFromCharIndex(1).X + 1, x3 = f.TE.GetPositionFromCharIndex(3).X + 1
            Dim mouse = Function(name As String) GetType(NumericTextBoxSpanningen).GetMethod("NumericTextBoxSpanningen_" & name, BindingFlags.NonPublic Or BindingFlags.Instance)
            mouse("MouseDown").Invoke(f.TE, {f.TE, New MouseEventArgs(MouseButtons.Left, 1, x1, 5, 0)})
            mouse("MouseMove").Invoke(f.TE, {f.TE, New MouseEventArgs(MouseButtons.Left, 0, x3, 5, 0)})
            Assert.Equal("10", f.TE.SelectedText)
        Finally
            main.Checkberekeningen.Checked = False
        End Try
    End Sub

    <Fact>
    Public Sub SelfWeightTool_ConvertsAndGivesTheLineLoad()
        Dim f = Window(0, 0, 0)
        f.ComboTeller.SelectedIndex = 0
        f.ComboNoemer.SelectedIndex = 9
        f.EGCustomTB.Text = "7850"
        f.dTekst.Text = "0,2"
        f.o1Text.Text = "2"
        f.o2Text.Text = "1,5"
        ' 7850 kg/m³ x 9.81 / 1000 = 77.0085 kN/m³; q = 77.0085 x 0.2 x 3.5 = 53.906 kN/m.
        Assert.Contains(CStr(53.906) & " kN/m", f.LoadRT.Text)
        ' A weight per m² needs no thickness: q = 2 kN/m² x 3.5 m.
        f.ComboTeller.SelectedIndex = 2
        f.ComboNoemer.SelectedIndex = 8
        f.EGCustomTB.Text = "2"
        Assert.Contains("= 7 kN/m", f.LoadRT.Text)
        ' Emptying a box that removes minus signs ends its own change.
        f.o1Text.Text = ""
        Assert.Equal("", f.o1Text.Text)
    End Sub

    <Fact>
    Public Sub HidingTheWindow_KeepsItAndItsValues()
        Dim f = Window(0, 0, 0)
        Dim main = CType(DefaultForm("Reactiekrachten"), Reactiekrachten)
        main.Checkberekeningen.Checked = True
        f.TBasis.Text = "7"
        main.Checkberekeningen.Checked = False
        Assert.False(f.IsDisposed)
        Assert.Same(f, DefaultForm("Formulas"))
        Assert.Equal("7", f.TBasis.Text)
    End Sub
End Class

Partial Public Class Formulas
    Inherits System.Windows.Forms.Form

    Private Sub ShowprofileData(ByRef j As Integer)

        'gegevens van het profiel
        EG = profielen.Rows(j).Item(1)
        profielEG.Text = "Eigengewicht = " & EG & "kg/m"

        A = profielen.Rows(j).Item(2) / 100
        TA.Text = A

        h = profielen.Rows(j).Item(3) / 10
        profielhoogte.Text = "hoogte = " & h & "cm"

        b = profielen.Rows(j).Item(4) / 10
        profielbreedte.Text = "breedte = " & b & "cm"

        l = profielen.Rows(j).Item(5) / 10
        profiellijf.Text = "dikte lijf = " & l & "cm"

        f = profielen.Rows(j).Item(6) / 10
        profielflens.Text = "dikte flens = " & f & "cm"

        I = profielen.Rows(j).Item(7)
        TI.Text = I

        W = profielen.Rows(j).Item(8)
        TW.Text = W
    End Sub
    Private Sub ShowMaterial(ByRef j As Integer)
        TG.Text = materialen.Rows(j).Item(1)
        TE.Text = materialen.Rows(j).Item(2)


        TSigma.Text = materialen.Rows(j).Item(3)
        TTau.Text = materialen.Rows(j).Item(4)
    End Sub

    Private Sub TabControl2_SelectedIndexChanged(sender As Object, e As EventArgs)
        UpdateTabControl2()
    End Sub

    Private Sub UpdateTabControl2()
        If TabControl2.SelectedIndex = 0 Then
            GroupBox4.Visible = True
            RTBTensionCalculations.Hide()
        Else
            GroupBox4.Visible = False
            RTBTensionCalculations.Show()
        End If
        CalculateTensions()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        TSigma.Text = "16"
    End Sub

    ''' <summary>
    ''' Shows the groups the radio buttons choose; the calculation is only redone while the window
    ''' is shown (ShowFormulas does it when it opens).
    ''' </summary>
    Public Sub RadioButtons_Check()
        Rechthoekgroup.Visible = RechthoekRadio.Checked
        ProfielGroup.Visible = ProfielRadio.Checked
        GroupBox2.Visible = Radiodims.Checked And RechthoekRadio.Checked
        If Visible Then CalculateTensions()
    End Sub

    ''' <summary>
    ''' I, A and W of the rectangle b x h (cm).
    ''' </summary>
    Public Sub CalculateI()
        Dim basis As Double = StringToDouble(TBasis.Text)
        Dim hoogte As Double = StringToDouble(THoogte.Text)
        traagheidsmoment = basis * hoogte ^ 3 / 12
        oppervlakte = basis * hoogte
        weerstandsmoment = basis * hoogte ^ 2 / 6
        LIberekening.Text = "I = " & basis & " * " & hoogte & "³ / 12"
        LIResult.Text = "I = " & R3(traagheidsmoment) & "cm4"
        LAresult.Text = "A = " & R3(oppervlakte) & "cm²"
    End Sub

    ''' <summary>
    ''' The user's own section: A and its outer height and width, as ShowprofileData sets them for a
    ''' profile from the table.
    ''' </summary>
    Public Sub CalculateS()
        A = StringToDouble(TA.Text)
        h = StringToDouble(THBuiten.Text)
        b = StringToDouble(TBBuiten.Text)
    End Sub

    ''' <summary>
    ''' σ = N / A in kN/cm² (N in kN, A in cm²).
    ''' </summary>
    Public Function BerekenNspanning(ByVal N As Double, ByVal opp As Double) As Double
        Return R3(N / opp)
    End Function

    ''' <summary>
    ''' σ = M * z / I in kN/cm² (M in kNm, z in cm from the neutral axis, I in cm4).
    ''' </summary>
    Public Function berekenMspanning(ByVal M As Double, ByVal traagheid As Double, ByVal z As Double) As Double
        Return R3(M * 100 * z / traagheid)
    End Function

    ''' <summary>
    ''' τ = V * S / (I * b) in the rectangle b x h, at a distance (cm) from the centroid.
    ''' </summary>
    Public Function berekenVspanningbalk(ByVal V As Double, ByVal afstand As Double) As Double
        Return R3(V * ((StringToDouble(THoogte.Text) / 2) ^ 2 - afstand ^ 2) / (2 * traagheidsmoment))
    End Function

    ''' <summary>
    ''' τ = V * S / (I * b) in the chosen profile, at a distance (cm) from the centroid.
    ''' </summary>
    Public Function berekenVspanningprofiel(ByVal V As Double, ByVal afstand As Double) As Double
        Dim S, breedte, traagheid As Double
        SchuifGegevens(afstand, S, breedte, traagheid)
        Return R3(V * S / (traagheid * breedte))
    End Function

    ''' <summary>
    ''' S (cm³), the width b (cm) and I (cm4) for τ at a distance from the centroid. The user's own
    ''' section only gives them at the centroid (TS, Tb).
    ''' </summary>
    Private Sub SchuifGegevens(ByVal afstand As Double, ByRef S As Double, ByRef breedte As Double, ByRef traagheid As Double)
        If ComboBox1.SelectedIndex > 0 Then
            ProfielSchuif(ComboBox1.SelectedIndex, afstand, S, breedte, traagheid)
        Else
            S = StringToDouble(TS.Text)
            breedte = StringToDouble(Tb.Text)
            traagheid = StringToDouble(TI.Text)
        End If
    End Sub

    ''' <summary>
    ''' The same for row j of profielen, an I-profile without its root fillets: S is the static
    ''' moment of the part beyond the distance, b the web thickness up to the flange and the flange
    ''' width in it.
    ''' </summary>
    Private Sub ProfielSchuif(ByVal j As Integer, ByVal afstand As Double, ByRef S As Double, ByRef breedte As Double, ByRef traagheid As Double)
        Dim halveh As Double = profielen.Rows(j).Item(3) / 20
        Dim flensb As Double = profielen.Rows(j).Item(4) / 10
        Dim lijf As Double = profielen.Rows(j).Item(5) / 10
        Dim flens As Double = profielen.Rows(j).Item(6) / 10
        traagheid = profielen.Rows(j).Item(7)
        If afstand <= halveh - flens Then
            S = flensb * flens * (halveh - flens / 2) + lijf / 2 * ((halveh - flens) ^ 2 - afstand ^ 2)
            breedte = lijf
        Else
            S = flensb / 2 * (halveh ^ 2 - afstand ^ 2)
            breedte = flensb
        End If
    End Sub

    ''' <summary>
    ''' Converts the weight in the ComboTeller/ComboNoemer units to kN and m: kg weighs 9.81 N, Pa
    ''' is N/m² and MPa is N/mm², so those two add m² to the denominator.
    ''' </summary>
    Public Sub ConvertEG()
        Dim naarkN() As Double = {0.00981, 0.001, 1, 0.001, 1000}
        Dim naarm() As Double = {1, 0.001, 0.001, 0.001, 0.01, 0.01, 0.01, 1, 1, 1}
        Dim machten() As Integer = {0, 1, 2, 3, 1, 2, 3, 1, 2, 3}
        Dim eenheden() As String = {"kN", "kN/m", "kN/m²", "kN/m³", "kN/m4", "kN/m5"}
        Dim factor As Double = naarkN(ComboTeller.SelectedIndex) / naarm(ComboNoemer.SelectedIndex) ^ machten(ComboNoemer.SelectedIndex)
        macht = machten(ComboNoemer.SelectedIndex) + If(ComboTeller.SelectedIndex > 2, 2, 0)
        gewicht = EGCustomTB.getValue() * factor
        EGLabel.Text = CStr(R3(gewicht))
        EGEenheidLabel.Text = eenheden(macht)
        RTGewichtberekening.Text = EGCustomTB.getValue() & " " & ComboTeller.Text & If(ComboNoemer.Text = "", "", "/" & ComboNoemer.Text) _
            & " = " & EGCustomTB.getValue() & " * " & factor.ToString("G6") & " " & eenheden(macht) & " = " & R3(gewicht) & " " & eenheden(macht)
    End Sub

    ''' <summary>
    ''' The line load q (kN/m) on the beam: a weight per m³ times the thickness and the span on
    ''' both sides, per m² times that span, per m as it is, or a total weight over the beam length.
    ''' </summary>
    Public Sub CalculateLoad()
        Dim d As Double = dTekst.getValue()
        Dim lengte As Double = lText.getValue()
        Dim o1 As Double = o1Text.getValue()
        Dim o2 As Double = o2Text.getValue()
        dLabel.Visible = macht <> 3
        lLabel.Visible = macht <> 0
        oLabel.Visible = macht < 2
        Select Case macht
            Case 0
                LoadRT.Text = "q = G / l = " & R3(gewicht) & " / " & lengte & " = " & R3(gewicht / lengte) & " kN/m"
            Case 1
                LoadRT.Text = "q = " & R3(gewicht) & " kN/m"
            Case 2
                LoadRT.Text = "q = g * (o1 + o2) = " & R3(gewicht) & " * (" & o1 & " + " & o2 & ") = " & R3(gewicht * (o1 + o2)) & " kN/m"
            Case 3
                LoadRT.Text = "q = γ * d * (o1 + o2) = " & R3(gewicht) & " * " & d & " * (" & o1 & " + " & o2 & ") = " & R3(gewicht * d * (o1 + o2)) & " kN/m"
            Case Else
                LoadRT.Text = "Met deze eenheid is geen last per lopende meter te berekenen"
        End Select
    End Sub


End Class

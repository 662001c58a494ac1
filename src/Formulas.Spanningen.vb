' Writes worked strength calculations for a beam into RTBTensionCalculations. There are three
' kinds: checks of normal, shear and bending stress against the allowed values, the largest N, V
' and M a section can carry, and the least rectangle side or table profile that is needed.
' CalculateTensions is the entry point: it clears the output and checks the input boxes, then
' picks methods by the mode radio, the TabControl2 tab and ProfielRadio, and ends with Ready. Each
' calculation writes a yellow formula, then with detail a Gegeven block and the filled-in formula,
' then a green or red result; Schrijf, Gegeven, Toets and ZoekProfiel keep that layout, and the
' profile searches store the chosen row index in the field profiel. Update1 and Update2 lock or
' unlock the section and material boxes when a table profile or material is picked, and Update1
' saves and restores the user's own section values.
Partial Public Class Formulas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the least section for normal force. With neither flag it needs an area and searches
    ''' the profile table; with breedte it gives the least b for the h in THoogte, and with hoogte
    ''' the least h for the b in TBasis. breedte is tested first, so it wins if both are True. All
    ''' parameters are ByRef, and in the area case hoogte is overwritten as a found flag, which a
    ''' caller passing a variable would see.
    ''' </summary>
    Public Sub minN(ByRef max As Double, ByRef breedte As Boolean, ByRef hoogte As Boolean, ByRef detail As Boolean)
        RTBTensionCalculations.AddText("Normaalspanning σ = N / A => A = N / σ " & ControlChars.CrLf, Color.Yellow, False)
        Dim missingdim As String = "A"
        Dim toelbSpanning As Double
        Dim knownL As Double
        If Not ((breedte = True) Or (hoogte = True)) Then
            toelbSpanning = StringToDouble(TSigma.Text)
            ' knownL = 1 turns the shared formula max / (toelbSpanning * knownL) into a plain
            ' area; e.g. N = 200 kN and σ = 20 kN/cm² give A = 10 cm².
            knownL = 1
        Else
            If detail = True Then RTBTensionCalculations.AddText("     => b*h = N / σ" & ControlChars.CrLf, Color.Yellow, False)
            If breedte = True Then
                RTBTensionCalculations.AddText("     => b = N / (σ * h)" & ControlChars.CrLf, Color.Yellow, False)
                ' With breedte the known side is h, so the same formula yields b; e.g. N = 200 kN,
                ' σ = 20 kN/cm² and h = 20 cm give b = 200 / (20 * 20) = 0.5 cm.
                knownL = StringToDouble(THoogte.Text)
                missingdim = "b"
            ElseIf hoogte = True Then
                RTBTensionCalculations.AddText("     => h = N / (σ * b)" & ControlChars.CrLf, Color.Yellow, False)
                missingdim = "h"
                knownL = StringToDouble(TBasis.Text)
            End If
            toelbSpanning = StringToDouble(TSigma.Text)
        End If
        If detail = True Then
            RTBTensionCalculations.AddText("     Gegeven:" & ControlChars.CrLf & "          Nmax = " & CStr(R3(max)) & "kN" & ControlChars.CrLf & "          toelaatbare spanning = " & CStr(R3(toelbSpanning)) & "kN/cm²" & ControlChars.CrLf, Color.LightGreen, False)
            If (breedte = True) Or (hoogte = True) Then
                ' If(breedte, "h", "b") names the side that was read, which is the opposite of
                ' missingdim.
                RTBTensionCalculations.AddText("          " & If(breedte, "h", "b") & " = " & CStr(knownL) & "cm", Color.LightGreen, False)
            End If
            RTBTensionCalculations.AddText(ControlChars.CrLf & ControlChars.CrLf, Color.LightGreen, False)
            RTBTensionCalculations.AddText("     Berekening:" & ControlChars.CrLf, Color.LightGreen, False)
            RTBTensionCalculations.AddText("          " & missingdim & " = " & CStr(R3(max)) & " / ", Color.LightGreen, False)
            ' σ * knownL is shown in parentheses only for the b or h case, because knownL is 1
            ' when an area is sought.
            If (breedte = True) Or (hoogte = True) Then
                RTBTensionCalculations.AddText("(" & CStr(R3(toelbSpanning)) & " * " & CStr(knownL) & ")" & ControlChars.CrLf, Color.LightGreen, False)
            Else
                RTBTensionCalculations.AddText(CStr(R3(toelbSpanning)) & ControlChars.CrLf, Color.LightGreen, False)
            End If
        End If
        If detail = True Then
            RTBTensionCalculations.AddText("     ", Color.LightGreen, False)
        End If
        ' One formula serves all three cases, and max / (toelbSpanning * knownL) is written out
        ' again for the R1 sentence and inside the table scan, so a change to it has to be
        ' repeated in each of those places.
        RTBTensionCalculations.AddText("     => " & missingdim & " = " & CStr(R3(max / (toelbSpanning * knownL))), Color.LightGreen, False)
        If (hoogte = True) Or (breedte = True) Then
            RTBTensionCalculations.AddText("cm" & ControlChars.CrLf, Color.LightGreen, False)
            RTBTensionCalculations.AddText("     De balk moet minimaal " & CStr(R1(max / (toelbSpanning * knownL))) & "cm ", Color.LightGreen, False)
            If hoogte = True Then
                RTBTensionCalculations.AddText("hoog zijn", Color.LightGreen, False)
            Else
                RTBTensionCalculations.AddText("breed zijn", Color.LightGreen, False)
            End If
        Else
            ' From here on hoogte is no longer an input: it starts False and turns True only when
            ' a row is found, and that decides whether the red message below is written.
            hoogte = False
            RTBTensionCalculations.AddText("cm²" & ControlChars.CrLf, Color.LightGreen, False)
            ' Rows 0 to 23 are scanned in table order and the first row that passes is taken, so
            ' the row order decides which profile counts as the least. The test is strict, so a
            ' profile with exactly the needed area is passed over.
            For i = 0 To 23
                ' Column 2 divided by 100 is the area printed in cm², the same unit as the
                ' required area it is compared with.
                If CDbl(profielen.Rows(i).Item(2)) / 100 > max / (toelbSpanning * knownL) Then
                    If i = 0 Then
                        RTBTensionCalculations.AddText("     Een " & CStr(profielen.Rows(i).Item(0)) & " volstaat reeds met een A = " & CStr(CDbl(profielen.Rows(i).Item(2)) / 100) & "cm²", Color.LightGreen, False)
                    Else
                        RTBTensionCalculations.AddText("     Er is minimum een " & CStr(profielen.Rows(i).Item(0)) & " nodig met een A = " & CStr(CDbl(profielen.Rows(i).Item(2)) / 100) & "cm²", Color.LightGreen, False)
                    End If
                    ' profiel here is the form's field, not a parameter; it receives the index of
                    ' the chosen row.
                    profiel = i
                    hoogte = True
                    Exit For
                End If
            Next
            If hoogte = False Then
                RTBTensionCalculations.AddText("Er is geen HEA profiel dat groot genoeg is. Het grootste profiel heeft een A= " & CStr(CDbl(profielen.Rows(23).Item(2)) / 100) & "cm² en is nog steeds te klein", Color.Red, False)
                ' 24 is one past the last scanned row and marks that no profile fits; ZoekProfiel
                ' uses the same marker.
                profiel = 24
            End If
        End If
        RTBTensionCalculations.AddText(ControlChars.CrLf & ControlChars.CrLf, Color.LightGreen, False)
    End Sub

    ''' <summary>
    ''' The worked calculations below follow minN: a yellow formula, with detail the given values
    ''' and the calculation, then the result. Units: kN, cm, kN/cm², moments in kNm (x 100 = kNcm).
    ''' </summary>
    Private Sub Schrijf(ByVal tekst As String)
        ' Every line goes out green, indented five spaces and ended with CrLf. Callers that pass
        ' extra leading spaces indent further, and a text that already ends with CrLf adds a blank
        ' line.
        RTBTensionCalculations.AddText("     " & tekst & ControlChars.CrLf, Color.LightGreen, False)
    End Sub
    ''' <summary>
    ''' Writes the fixed frame of a detailed calculation: the "Gegeven:" header, each given value
    ''' one step deeper, an empty line and the "Berekening:" header. After it, the caller writes the
    ''' filled-in formula.
    ''' </summary>
    Private Sub Gegeven(ByVal ParamArray regels() As String)
        Schrijf("Gegeven:")
        For Each regel In regels
            Schrijf("     " & regel)
        Next
        Schrijf("")
        Schrijf("Berekening:")
    End Sub
    ''' <summary>
    ''' Compares a stress with the allowed one; in red when it does not pass.
    ''' </summary>
    Private Sub Toets(ByVal naam As String, ByVal spanning As Double, ByVal toelaatbaar As Double)
        ' Equality passes: 23.5 against an allowed 23.5 is reported green as "voldoet", while 23.6
        ' against 23.5 turns the line red with " > ".
        Dim voldoet As Boolean = spanning <= toelaatbaar
        ' The verdict line ends with two CrLf, which leaves a blank line before the next
        ' calculation.
        RTBTensionCalculations.AddText("     => " & naam & " = " & CStr(R3(spanning)) & "kN/cm²" & If(voldoet, " ≤ ", " > ") & "toelaatbare spanning " & CStr(R3(toelaatbaar)) & "kN/cm²: " & If(voldoet, "voldoet", "voldoet niet") & ControlChars.CrLf & ControlChars.CrLf, If(voldoet, Color.LightGreen, Color.Red), False)
    End Sub
    ''' <summary>
    ''' Scans rows 0 to 23 as minN does and takes the first profile that passes.
    ''' </summary>
    Private Sub ZoekProfiel(ByVal past As Func(Of Integer, Boolean), ByVal eigenschap As Func(Of Integer, String))
        ' past decides per row and eigenschap only builds the text, so one loop serves the area, τ
        ' and W searches. eigenschap is called only for the row that is taken or for row 23.
        For i = 0 To 23
            If past(i) Then
                If i = 0 Then
                    Schrijf("Een " & CStr(profielen.Rows(i).Item(0)) & " volstaat reeds met " & eigenschap(i))
                Else
                    Schrijf("Er is minimum een " & CStr(profielen.Rows(i).Item(0)) & " nodig met " & eigenschap(i))
                End If
                ' Returns at once after storing the row in profiel, so the failure message below
                ' is reached only when no row passes.
                profiel = i
                Schrijf("")
                Exit Sub
            End If
        Next
        ' eigenschap(23) reports the value of the last scanned row, and profiel gets 24, the same
        ' no-fit marker as in minN.
        RTBTensionCalculations.AddText("Er is geen HEA profiel dat groot genoeg is. Het grootste profiel heeft " & eigenschap(23) & " en is nog steeds te klein" & ControlChars.CrLf & ControlChars.CrLf, Color.Red, False)
        profiel = 24
    End Sub

    ''' <summary>
    ''' profiel True takes the area typed in TA and False takes the field oppervlakte; inside this
    ''' method the Boolean parameter hides the form's field of the same name.
    ''' </summary>
    Public Sub N(ByVal max As Double, ByVal profiel As Boolean, ByVal detail As Boolean)
        Dim opp As Double = If(profiel, StringToDouble(TA.Text), oppervlakte)
        RTBTensionCalculations.AddText("Normaalspanning σ = N / A" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("N = " & CStr(R3(max)) & "kN", "A = " & CStr(R3(opp)) & "cm²")
            Schrijf("     σ = " & CStr(R3(max)) & " / " & CStr(R3(opp)))
        End If
        ' The compared stress comes from BerekenNspanning with the same N and area that the detail
        ' lines print; the allowed σ is read from TSigma on every call.
        Toets("σ", BerekenNspanning(max, opp), StringToDouble(TSigma.Text))
    End Sub
    Public Sub VRectangle(ByVal max As Double, ByVal detail As Boolean)
        ' The printed area is the field oppervlakte, while the compared stress is what
        ' berekenVspanningbalk returns for max and 0, so the worked lines match the verdict only
        ' if both use the same area.
        RTBTensionCalculations.AddText("Schuifspanning τ = 3 * V / (2 * A)" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("V = " & CStr(R3(max)) & "kN", "A = b * h = " & CStr(R3(oppervlakte)) & "cm²")
            Schrijf("     τ = 3 * " & CStr(R3(max)) & " / (2 * " & CStr(R3(oppervlakte)) & ")")
        End If
        Toets("τ", berekenVspanningbalk(max, 0), StringToDouble(TTau.Text))
    End Sub
    Public Sub Vprofile(ByVal max As Double, ByVal detail As Boolean)
        Dim S, breedte, traagheid As Double
        ' S, breedte and traagheid are handed to SchuifGegevens with 0 and then printed and used
        ' in the worked line; 0 is also the position that the check below passes to
        ' berekenVspanningprofiel.
        SchuifGegevens(0, S, breedte, traagheid)
        RTBTensionCalculations.AddText("Schuifspanning τ = V * S / (I * b)" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("V = " & CStr(R3(max)) & "kN", "S = " & CStr(R3(S)) & "cm³ (statisch moment t.o.v. het zwaartepunt)", "I = " & CStr(R3(traagheid)) & "cm4", "b = " & CStr(R3(breedte)) & "cm (breedte in het zwaartepunt)")
            Schrijf("     τ = " & CStr(R3(max)) & " * " & CStr(R3(S)) & " / (" & CStr(R3(traagheid)) & " * " & CStr(R3(breedte)) & ")")
            ' Only for a table profile (ComboBox1 index above 0) is an extra value printed, at h /
            ' 2 - f, the point the label calls just under the flange. This value is not rounded
            ' with R3 and is not checked against the allowed τ.
            If ComboBox1.SelectedIndex > 0 Then Schrijf("     net onder de flens: τ = " & CStr(berekenVspanningprofiel(max, h / 2 - f)) & "kN/cm²")
        End If
        ' The pass or fail verdict uses position 0 only, which matches the given b labelled as the
        ' width at the centroid.
        Toets("τ", berekenVspanningprofiel(max, 0), StringToDouble(TTau.Text))
    End Sub
    Public Sub MRectangle(ByVal max As Double, ByVal detail As Boolean)
        ' M arrives in kNm and is multiplied by 100 to kNcm so that, with W in cm³, σ comes out in
        ' kN/cm². E.g. M = 10 kNm, b = 20 cm and h = 30 cm give W = 20 * 30² / 6 = 3000 cm³ and σ
        ' = 1000 / 3000 ≈ 0.333 kN/cm².
        RTBTensionCalculations.AddText("Buigspanning σ = M / W met W = b * h² / 6" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            ' The W formula is built from the raw box texts, while the value after "=" is the
            ' field weerstandsmoment, so formula and value agree only if that field was worked out
            ' from the same TBasis and THoogte.
            Gegeven("M = " & CStr(R3(max)) & "kNm = " & CStr(R3(max * 100)) & "kNcm", "W = " & TBasis.Text & " * " & THoogte.Text & "² / 6 = " & CStr(R3(weerstandsmoment)) & "cm³")
            Schrijf("     σ = " & CStr(R3(max * 100)) & " / " & CStr(R3(weerstandsmoment)))
        End If
        Toets("σ", max * 100 / weerstandsmoment, StringToDouble(TSigma.Text))
    End Sub
    Public Sub MProfile(ByVal max As Double, ByVal detail As Boolean)
        ' For a profile, W is read from TW, which Update1 locks while a table profile is chosen
        ' and leaves editable otherwise.
        Dim Wprofiel As Double = StringToDouble(TW.Text)
        RTBTensionCalculations.AddText("Buigspanning σ = M / W" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("M = " & CStr(R3(max)) & "kNm = " & CStr(R3(max * 100)) & "kNcm", "W = " & CStr(R3(Wprofiel)) & "cm³")
            Schrijf("     σ = " & CStr(R3(max * 100)) & " / " & CStr(R3(Wprofiel)))
        End If
        Toets("σ", max * 100 / Wprofiel, StringToDouble(TSigma.Text))
    End Sub

    Public Sub MaxN(ByVal profiel As Boolean, ByVal detail As Boolean)
        ' Same area choice as N: TA for a profile, oppervlakte for a rectangle. E.g. σ = 23.5
        ' kN/cm² and A = 10 cm² give Nmax = 235 kN.
        Dim opp As Double = If(profiel, StringToDouble(TA.Text), oppervlakte)
        Dim sigma As Double = StringToDouble(TSigma.Text)
        RTBTensionCalculations.AddText("Normaalspanning σ = N / A => N = σ * A" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("toelaatbare spanning = " & CStr(R3(sigma)) & "kN/cm²", "A = " & CStr(R3(opp)) & "cm²")
            Schrijf("     N = " & CStr(R3(sigma)) & " * " & CStr(R3(opp)))
        End If
        ' Schrijf adds its own CrLf, so the extra CrLf here leaves a blank line after the result.
        Schrijf("=> Nmax = " & CStr(R3(sigma * opp)) & "kN" & ControlChars.CrLf)
    End Sub
    Public Sub maxVbalk(ByVal detail As Boolean)
        Dim tau As Double = StringToDouble(TTau.Text)
        ' From τ = 3V / (2A): e.g. τ = 1.5 kN/cm² and A = 600 cm² give Vmax = 2 * 1.5 * 600 / 3 =
        ' 600 kN.
        RTBTensionCalculations.AddText("Schuifspanning τ = 3 * V / (2 * A) => V = 2 * τ * A / 3" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("toelaatbare schuifspanning = " & CStr(R3(tau)) & "kN/cm²", "A = b * h = " & CStr(R3(oppervlakte)) & "cm²")
            Schrijf("     V = 2 * " & CStr(R3(tau)) & " * " & CStr(R3(oppervlakte)) & " / 3")
        End If
        Schrijf("=> Vmax = " & CStr(R3(2 * tau * oppervlakte / 3)) & "kN" & ControlChars.CrLf)
    End Sub
    Public Sub maxVprofiel(ByVal detail As Boolean)
        Dim tau As Double = StringToDouble(TTau.Text)
        Dim S, breedte, traagheid As Double
        ' The section values come from SchuifGegevens at position 0, as in Vprofile, so Vmax is
        ' the force at which that point reaches the allowed τ. An S of 0 makes the Double division
        ' infinite rather than raising an error.
        SchuifGegevens(0, S, breedte, traagheid)
        RTBTensionCalculations.AddText("Schuifspanning τ = V * S / (I * b) => V = τ * I * b / S" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("toelaatbare schuifspanning = " & CStr(R3(tau)) & "kN/cm²", "I = " & CStr(R3(traagheid)) & "cm4", "b = " & CStr(R3(breedte)) & "cm (breedte in het zwaartepunt)", "S = " & CStr(R3(S)) & "cm³ (statisch moment t.o.v. het zwaartepunt)")
            Schrijf("     V = " & CStr(R3(tau)) & " * " & CStr(R3(traagheid)) & " * " & CStr(R3(breedte)) & " / " & CStr(R3(S)))
        End If
        Schrijf("=> Vmax = " & CStr(R3(tau * traagheid * breedte / S)) & "kN" & ControlChars.CrLf)
    End Sub
    Public Sub maxMbalk(ByVal detail As Boolean)
        Dim sigma As Double = StringToDouble(TSigma.Text)
        ' σ * W gives kNcm, and the division by 100 turns it into kNm; e.g. σ = 1 kN/cm² and W =
        ' 3000 cm³ give 3000 kNcm = 30 kNm.
        RTBTensionCalculations.AddText("Buigspanning σ = M / W => M = σ * W met W = b * h² / 6" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("toelaatbare spanning = " & CStr(R3(sigma)) & "kN/cm²", "W = " & TBasis.Text & " * " & THoogte.Text & "² / 6 = " & CStr(R3(weerstandsmoment)) & "cm³")
            Schrijf("     M = " & CStr(R3(sigma)) & " * " & CStr(R3(weerstandsmoment)) & " = " & CStr(R3(sigma * weerstandsmoment)) & "kNcm")
        End If
        ' Without detail only this kNm line is written; the kNcm intermediate appears only in the
        ' detail block.
        Schrijf("=> Mmax = " & CStr(R3(sigma * weerstandsmoment / 100)) & "kNm" & ControlChars.CrLf)
    End Sub
    Public Sub maxMprofiel(ByVal detail As Boolean)
        Dim sigma As Double = StringToDouble(TSigma.Text)
        ' As in MProfile, W comes from TW rather than from a computed field.
        Dim Wprofiel As Double = StringToDouble(TW.Text)
        RTBTensionCalculations.AddText("Buigspanning σ = M / W => M = σ * W" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("toelaatbare spanning = " & CStr(R3(sigma)) & "kN/cm²", "W = " & CStr(R3(Wprofiel)) & "cm³")
            Schrijf("     M = " & CStr(R3(sigma)) & " * " & CStr(R3(Wprofiel)) & " = " & CStr(R3(sigma * Wprofiel)) & "kNcm")
        End If
        Schrijf("=> Mmax = " & CStr(R3(sigma * Wprofiel / 100)) & "kNm" & ControlChars.CrLf)
    End Sub

    ''' <summary>
    ''' hoogte True gives the least h for the b in TBasis, False the least b for the h in THoogte.
    ''' </summary>
    Public Sub minVbalk(ByVal max As Double, ByVal hoogte As Boolean, ByVal detail As Boolean)
        Dim tau As Double = StringToDouble(TTau.Text)
        ' bekend is the side that stays fixed: TBasis when hoogte is True, THoogte otherwise. E.g.
        ' V = 60 kN, τ = 1.5 kN/cm² and b = 20 cm give h = 3 * 60 / (2 * 1.5 * 20) = 3 cm.
        Dim bekend As Double = StringToDouble(If(hoogte, TBasis.Text, THoogte.Text))
        Dim minimum As Double = 3 * max / (2 * tau * bekend)
        RTBTensionCalculations.AddText("Schuifspanning τ = 3 * V / (2 * b * h) => " & If(hoogte, "h = 3 * V / (2 * τ * b)", "b = 3 * V / (2 * τ * h)") & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("Vmax = " & CStr(R3(max)) & "kN", "toelaatbare schuifspanning = " & CStr(R3(tau)) & "kN/cm²", If(hoogte, "b = ", "h = ") & CStr(bekend) & "cm")
            Schrijf("     " & If(hoogte, "h", "b") & " = 3 * " & CStr(R3(max)) & " / (2 * " & CStr(R3(tau)) & " * " & CStr(bekend) & ")")
        End If
        Schrijf("=> " & If(hoogte, "h", "b") & " = " & CStr(R3(minimum)) & "cm")
        ' The R3 line above and this R1 sentence both come from the same minimum, just rounded
        ' differently.
        Schrijf("De balk moet minimaal " & CStr(R1(minimum)) & "cm " & If(hoogte, "hoog zijn", "breed zijn") & ControlChars.CrLf)
    End Sub
    Public Sub minMbalk(ByVal max As Double, ByVal hoogte As Boolean, ByVal detail As Boolean)
        Dim sigma As Double = StringToDouble(TSigma.Text)
        Dim bekend As Double = StringToDouble(If(hoogte, TBasis.Text, THoogte.Text))
        ' M is turned into kNcm with * 100. h stands squared in W = b * h² / 6, so solving for h
        ' needs a square root, while solving for b divides by h². E.g. M = 30 kNm and σ = 1 kN/cm²
        ' with b = 20 cm give h = √(6 * 3000 / 20) = 30 cm; with h = 30 cm they give b = 6 * 3000
        ' / 900 = 20 cm.
        Dim minimum As Double = If(hoogte, Math.Sqrt(6 * max * 100 / (sigma * bekend)), 6 * max * 100 / (sigma * bekend ^ 2))
        RTBTensionCalculations.AddText("Buigspanning σ = M / W = 6 * M / (b * h²) => " & If(hoogte, "h = √(6 * M / (σ * b))", "b = 6 * M / (σ * h²)") & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("Mmax = " & CStr(R3(max)) & "kNm = " & CStr(R3(max * 100)) & "kNcm", "toelaatbare spanning = " & CStr(R3(sigma)) & "kN/cm²", If(hoogte, "b = ", "h = ") & CStr(bekend) & "cm")
            Schrijf("     " & If(hoogte, "h = √(6 * " & CStr(R3(max * 100)) & " / (" & CStr(R3(sigma)) & " * " & CStr(bekend) & "))", "b = 6 * " & CStr(R3(max * 100)) & " / (" & CStr(R3(sigma)) & " * " & CStr(bekend) & "²)"))
        End If
        Schrijf("=> " & If(hoogte, "h", "b") & " = " & CStr(R3(minimum)) & "cm")
        Schrijf("De balk moet minimaal " & CStr(R1(minimum)) & "cm " & If(hoogte, "hoog zijn", "breed zijn") & ControlChars.CrLf)
    End Sub
    ''' <summary>
    ''' The least HEA profile whose τ in the centroid stays below the allowed τ.
    ''' </summary>
    Public Sub minVprofiel(ByVal max As Double, ByVal detail As Boolean)
        Dim tau As Double = StringToDouble(TTau.Text)
        ' taus holds the centroid τ of rows 0 to 23, all computed before anything is written, so
        ' the lambdas given to ZoekProfiel can look them up by row index. The values come from
        ' ProfielSchuif per table row, whereas Vprofile uses SchuifGegevens.
        Dim taus(23) As Double
        For i = 0 To 23
            Dim S, breedte, traagheid As Double
            ProfielSchuif(i, 0, S, breedte, traagheid)
            taus(i) = max * S / (traagheid * breedte)
        Next
        RTBTensionCalculations.AddText("Schuifspanning τ = V * S / (I * b) ≤ toelaatbare schuifspanning" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("Vmax = " & CStr(R3(max)) & "kN", "toelaatbare schuifspanning = " & CStr(R3(tau)) & "kN/cm²")
            Schrijf("     τ = " & CStr(R3(max)) & " * S / (I * b) in het zwaartepunt van elk profiel, van klein naar groot")
        End If
        ' The test is strict, so a profile whose τ equals the allowed τ is not accepted here,
        ' although Toets would report that same value as passing.
        ZoekProfiel(Function(i) taus(i) < tau, Function(i) "een τ = " & CStr(R3(taus(i))) & "kN/cm²")
    End Sub
    ''' <summary>
    ''' The least HEA profile whose W exceeds M / σ.
    ''' </summary>
    Public Sub minMprofiel(ByVal max As Double, ByVal detail As Boolean)
        Dim sigma As Double = StringToDouble(TSigma.Text)
        RTBTensionCalculations.AddText("Buigspanning σ = M / W => W = M / σ" & ControlChars.CrLf, Color.Yellow, False)
        If detail Then
            Gegeven("Mmax = " & CStr(R3(max)) & "kNm = " & CStr(R3(max * 100)) & "kNcm", "toelaatbare spanning = " & CStr(R3(sigma)) & "kN/cm²")
            Schrijf("     W = " & CStr(R3(max * 100)) & " / " & CStr(R3(sigma)))
        End If
        ' The needed W is max * 100 / sigma; e.g. M = 30 kNm and σ = 23.5 kN/cm² give W ≈ 127.66
        ' cm³.
        Schrijf("=> W = " & CStr(R3(max * 100 / sigma)) & "cm³")
        ' Column 8 is what is printed as W in cm³. A row is taken when it strictly exceeds the
        ' needed W, which the lambda works out again for each row.
        ZoekProfiel(Function(i) CDbl(profielen.Rows(i).Item(8)) > max * 100 / sigma, Function(i) "een W = " & CStr(profielen.Rows(i).Item(8)) & "cm³")
    End Sub

    Public Sub CalculateTensions()
        ' maxima holds N, V and M at indices 0, 1 and 2, as the headers print them in kN, kN and
        ' kNm.
        Dim maxima() As Double = NTMConstr.maxima
        ' Clear comes first and Ready comes last on every path; with invalid input, a tab index
        ' outside 1 to 4 or no mode radio checked, nothing else runs apart from the error line.
        RTBTensionCalculations.Clear()
        ' With invalid beam data nothing is calculated: the error shows on the calculation tabs,
        ' and the chosen tab stays, so the data can be corrected. The boxes are checked directly:
        ' ongeldig is never Visible here while its GroupBox4 is hidden on the calculation tabs.
        If Not New NumericTextBox() {TTau, TSigma, TE, TW, TI, Tb, TS, THoogte, TBasis, TA}.All(Function(vak) IsNumeric(vak.Text)) Then
            RTBTensionCalculations.AddText("Ongeldige balkgegevens ingevoerd", Color.Red, False)
        Else
            ' Radiospanning checks the stresses of the given section, Radiodims finds the least
            ' size or profile, and RadioKrachten finds the largest forces, as the headers of each
            ' branch show.
            If Radiospanning.Checked Then
                ' Tab 1 runs all three calculations without detail, and tabs 2, 3 and 4 run only
                ' N, V or M with detail.
                If TabControl2.SelectedIndex = 1 Then
                    If ProfielRadio.Checked Then
                        ' Profile headers index ComboBox1.Items with SelectedIndex, so they need
                        ' an item to be selected.
                        RTBTensionCalculations.AddText("BEREKENING SPANNINGEN IN PROFIEL " & CStr(ComboBox1.Items(ComboBox1.SelectedIndex)) & " MET N=" & CStr(R3(maxima(0))) & "kN, V=" & CStr(R3(maxima(1))) & "kN, M=" & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                        N(maxima(0), True, False)
                        Vprofile(maxima(1), False)
                        MProfile(maxima(2), False)
                    Else
                        ' Rectangle headers print b and h straight from the boxes, which have just
                        ' been checked to be numeric.
                        RTBTensionCalculations.AddText("BEREKENING SPANNINGEN IN RECHTHOEKIGE BALK MET N=" & CStr(R3(maxima(0))) & "kN, V=" & CStr(R3(maxima(1))) & "kN, M=" & CStr(R3(maxima(2))) & "kNm, b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        N(maxima(0), False, False)
                        VRectangle(maxima(1), False)
                        MRectangle(maxima(2), False)
                    End If
                ElseIf TabControl2.SelectedIndex = 2 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING NORMAALSPANNING IN PROFIEL " & CStr(ComboBox1.Items(ComboBox1.SelectedIndex)) & " MET N= " & CStr(R3(maxima(0))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                        N(maxima(0), True, True)
                    Else
                        RTBTensionCalculations.AddText("BEREKENING NORMAALSPANNING IN RECHTHOEKIGE BALK MET N= " & CStr(R3(maxima(0))) & "kN, b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        N(maxima(0), False, True)
                    End If
                ElseIf TabControl2.SelectedIndex = 3 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING SCHUIFSPANNING IN PROFIEL " & CStr(ComboBox1.Items(ComboBox1.SelectedIndex)) & " MET V= " & CStr(R3(maxima(1))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                        Vprofile(maxima(1), True)
                    Else
                        RTBTensionCalculations.AddText("BEREKENING SCHUIFSPANNING IN RECHTHOEKIGE BALK MET V= " & CStr(R3(maxima(1))) & "kN, b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        VRectangle(maxima(1), True)
                    End If
                ElseIf TabControl2.SelectedIndex = 4 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING BUIGSPANNING IN PROFIEL " & CStr(ComboBox1.Items(ComboBox1.SelectedIndex)) & " MET  M= " & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                        MProfile(maxima(2), True)
                    Else
                        RTBTensionCalculations.AddText("BEREKENING BUIGSPANNING IN RECHTHOEKIGE BALK MET M= " & CStr(R3(maxima(2))) & "kNm, b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        MRectangle(maxima(2), True)
                    End If
                End If
            ElseIf Radiodims.Checked Then
                If TabControl2.SelectedIndex = 1 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MINIMUM HEA-PROFIEL MET N=" & CStr(R3(maxima(0))) & "kN, V=" & CStr(R3(maxima(1))) & "kN, M=" & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                        ' minN takes its flags ByRef, but literals are passed here, so its change
                        ' of hoogte reaches no variable of this method.
                        minN(maxima(0), False, False, False)
                        minVprofiel(maxima(1), False)
                        minMprofiel(maxima(2), False)
                    Else
                        ' Radiobreedte asks for the least width with the height in THoogte kept;
                        ' otherwise the least height is sought for the width in TBasis. The flags
                        ' follow that choice: minN gets breedte True, while minVbalk and minMbalk
                        ' get hoogte False.
                        If Radiobreedte.Checked Then
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM BREEDTE IN RECHTHOEKIGE BALK MET EEN HOOGTE VAN " & THoogte.Text & "cm EN N=" & CStr(R3(maxima(0))) & "kN, V=" & CStr(R3(maxima(1))) & "kN, M=" & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                            ' Each of the three methods reports its own minimum; the largest of
                            ' them is not picked here.
                            minN(maxima(0), True, False, False)
                            minVbalk(maxima(1), False, False)
                            minMbalk(maxima(2), False, False)
                        Else
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM HOOGTE IN RECHTHOEKIGE BALK MET EEN BREEDTE VAN " & TBasis.Text & "cm EN N=" & CStr(R3(maxima(0))) & "kN, V=" & CStr(R3(maxima(1))) & "kN, M=" & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                            minN(maxima(0), False, True, False)
                            minVbalk(maxima(1), True, False)
                            minMbalk(maxima(2), True, False)
                        End If
                    End If
                ElseIf TabControl2.SelectedIndex = 2 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MINIMUM HEA-PROFIEL MET N= " & CStr(R3(maxima(0))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                        minN(maxima(0), False, False, True)
                    Else
                        If Radiobreedte.Checked Then
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM BREEDTE IN RECHTHOEKIGE BALK MET EEN HOOGTE VAN " & THoogte.Text & "cm EN N= " & CStr(R3(maxima(0))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                            minN(maxima(0), True, False, True)
                        Else
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM HOOGTE IN RECHTHOEKIGE BALK MET EEN BREEDTE VAN " & TBasis.Text & "cm EN N= " & CStr(R3(maxima(0))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                            minN(maxima(0), False, True, True)
                        End If
                    End If
                ElseIf TabControl2.SelectedIndex = 3 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MINIMUM HEA-PROFIEL MET V= " & CStr(R3(maxima(1))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                        minVprofiel(maxima(1), True)
                    Else
                        If Radiobreedte.Checked Then
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM BREEDTE IN RECHTHOEKIGE BALK MET EEN HOOGTE VAN " & THoogte.Text & "cm EN V= " & CStr(R3(maxima(1))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                            minVbalk(maxima(1), False, True)
                        Else
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM HOOGTE IN RECHTHOEKIGE BALK MET EEN BREEDTE VAN " & TBasis.Text & "cm EN V= " & CStr(R3(maxima(1))) & "kN" & ControlChars.CrLf, Color.Pink, True)
                            minVbalk(maxima(1), True, True)
                        End If
                    End If
                ElseIf TabControl2.SelectedIndex = 4 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MINIMUM HEA-PROFIEL MET M = " & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                        minMprofiel(maxima(2), True)
                    Else
                        If Radiobreedte.Checked Then
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM BREEDTE IN RECHTHOEKIGE BALK MET EEN HOOGTE VAN " & THoogte.Text & "cm EN M= " & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                            minMbalk(maxima(2), False, True)
                        Else
                            RTBTensionCalculations.AddText("BEREKENING MINIMUM HOOGTE IN RECHTHOEKIGE BALK MET EEN BREEDTE VAN " & TBasis.Text & "cm EN M= " & CStr(R3(maxima(2))) & "kNm" & ControlChars.CrLf, Color.Pink, True)
                            minMbalk(maxima(2), True, True)
                        End If
                    End If
                End If
            ElseIf RadioKrachten.Checked Then
                If TabControl2.SelectedIndex = 1 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM N, V, M IN PROFIEL" & ControlChars.CrLf, Color.Pink, True)
                        MaxN(True, False)
                        maxVprofiel(False)
                        maxMprofiel(False)
                    Else
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM N, V, M IN RECHTHOEKIGE BALK MET b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        MaxN(False, False)
                        maxVbalk(False)
                        maxMbalk(False)
                    End If
                ElseIf TabControl2.SelectedIndex = 2 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM NORMAALKRACHT IN PROFIEL " & CStr(ComboBox1.Items(ComboBox1.SelectedIndex)) & ControlChars.CrLf, Color.Pink, True)
                        MaxN(True, True)
                    Else
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM NORMAALKRACHT IN RECHTHOEKIGE BALK MET b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        MaxN(False, True)
                    End If
                ElseIf TabControl2.SelectedIndex = 3 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM DWARSKRACHT IN PRFOFIEL" & CStr(ComboBox1.Items(ComboBox1.SelectedIndex)) & ControlChars.CrLf, Color.Pink, True)
                        maxVprofiel(True)
                    Else
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM DWARSKRACHT IN RECHTHOEKIGE BALK MET b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        maxVbalk(True)
                    End If
                ElseIf TabControl2.SelectedIndex = 4 Then
                    If ProfielRadio.Checked Then
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM MOMENT IN PROFIEL" & CStr(ComboBox1.Items(ComboBox1.SelectedIndex)) & ControlChars.CrLf, Color.Pink, True)
                        maxMprofiel(True)
                    Else
                        RTBTensionCalculations.AddText("BEREKENING MAXIMUM MOMENT IN RECHTHOEKIGE BALK MET b=" & TBasis.Text & "cm, h=" & THoogte.Text & "cm" & ControlChars.CrLf, Color.Pink, True)
                        maxMbalk(True)
                    End If
                End If
            End If
        End If
        RTBTensionCalculations.Ready()
    End Sub
    ''' <summary>
    ''' Delegates to Update1, which can also be called directly without a selection change.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs)
        Update1()
    End Sub
    Sub Update1()
        Dim index As Integer = ComboBox1.SelectedIndex
        ' Locked boxes show a table profile, whose values are not the user's to save.
        Dim ownValues As Boolean = TA.Enabled
        ' The boxes and the link are unlocked first and locked again only in the table branch, so
        ' index 0 and -1 leave them editable.
        TA.Enabled = True
        TI.Enabled = True
        TW.Enabled = True
        LinkLabel1.Visible = True
        If index > 0 Then
            ' Saves what the user's boxes hold before ShowprofileData fills them, so that choosing
            ' index 0 later can put those values back. A box that holds no number is saved as 0.
            If ownValues Then
                ' Saving happens only when moving from own values to a table profile; switching
                ' between two table profiles keeps the earlier saved values, because the boxes
                ' then hold table data.
                Double.TryParse(Tb.Text, specialb)
                Double.TryParse(TI.Text, specialI)
                Double.TryParse(TW.Text, specialW)
                Double.TryParse(TA.Text, specialA)
                Double.TryParse(TBBuiten.Text, specialBBuiten)
                Double.TryParse(THBuiten.Text, specialHBuiten)
                Double.TryParse(TCY.Text, specialcy)
                Double.TryParse(TCZ.Text, specialcz)
            End If
            GroupBox5.Visible = False
            ' ShowprofileData fills the boxes for the chosen row, after which TA, TI and TW are
            ' locked, GroupBox5 and LinkLabel1 are hidden, and the profile dimension labels are
            ' shown.
            ShowprofileData(index)
            TA.Enabled = False
            TI.Enabled = False
            TW.Enabled = False
            LinkLabel1.Visible = False
            profielhoogte.Visible = True
            profielbreedte.Visible = True
            profiellijf.Visible = True
            profielflens.Visible = True
        Else
            ' Index 0, and also -1 when nothing is selected, writes the saved values back into the
            ' boxes and shows GroupBox5 again.
            GroupBox5.Visible = True
            Tb.Text = CStr(specialb)
            TI.Text = CStr(specialI)
            TW.Text = CStr(specialW)
            TA.Text = CStr(specialA)
            TBBuiten.Text = CStr(specialBBuiten)
            THBuiten.Text = CStr(specialHBuiten)
            TCY.Text = CStr(specialcy)
            TCZ.Text = CStr(specialcz)
        End If
    End Sub
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs)
        Update2()
    End Sub
    Sub Update2()
        ' Works like Update1 but for materials: an index above 0 fills the material boxes through
        ' ShowMaterial and locks them, while index 0 unlocks them and keeps whatever they hold,
        ' since nothing is saved or restored here.
        Dim index As Integer = ComboBox2.SelectedIndex
        TG.Enabled = True
        TE.Enabled = True
        TSigma.Enabled = True
        TTau.Enabled = True
        If index > 0 Then
            ShowMaterial(index)
            TG.Enabled = False
            TE.Enabled = False
            TSigma.Enabled = False
            TTau.Enabled = False
        End If
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Update1 hides LinkLabel1 while a table profile is chosen, so this form opens from the
        ' link only when own section values are in use.
        TraagheidsmomentForm.Show()
    End Sub
End Class

''' <summary>
''' Superposition (Bresse) for a beam that is once hyperstatic: the deflection at the redundant
''' support from the loads (the standard cases TG1-TG5) is set equal to the one from its reaction.
''' </summary>
Module Bresse

    Public spafstand As Double
    Public bresseMsg As String = ""
    Public firstTG As Boolean

    ''' <summary>
    ''' Superposition applies to one horizontal part with one unknown too many: a clamp with one
    ''' more support (TG3-TG5) or three supports placed as TG1-TG2 need. On failure the reason
    ''' goes to bresseMsg and the tooltip, and checkBresse turns red.
    ''' </summary>
    Public Function IsBresse() As Boolean
        If Not HasOnlyOneHorizontalConstrPart() Then
            bresseMsg = "Deze software kan via superpositie enkel hyperstatische constructies uitrekenen met slechts één constructieonderdeel dat horizontaal ligt"
        ElseIf NTMConstr.UnknownCount <> 4 Then
            bresseMsg = "De methode van superpositie kan enkel toegepast worden op een constructie die één keer hyperstatisch is"
        ElseIf NTMConstr.Parts.First.objects.OfType(Of Steunpunt).Count <> If(NTMConstr.Parts.First.objects.OfType(Of Inklemming).Count > 0, 2, 3) Then
            bresseMsg = "De methode van superpositie kan enkel toegepast worden met een inklemming en één steunpunt, of met drie steunpunten"
        ElseIf NTMConstr.Parts.First.objects.OfType(Of Inklemming).Count = 0 AndAlso Not IsTG12() Then
            bresseMsg = "Met drie steunpunten kan de methode van superpositie enkel toegepast worden met de steunpunten aan beide uiteinden en in het midden van de balk, puntlasten in het midden en gelijkmatig verdeelde lasten over de hele balk"
        Else
            Return True
        End If
        Reactiekrachten.CheckTooltip.SetToolTip(Reactiekrachten.checkBresse, bresseMsg)
        Reactiekrachten.checkBresse.ForeColor = Color.Red
        Return False
    End Function

    ''' <summary>
    ''' TG1 and TG2 hold for supports at both ends and at mid-span, point loads at mid-span and
    ''' uniform loads over the whole beam.
    ''' </summary>
    Private Function IsTG12() As Boolean
        Dim part As ConstructionPart = NTMConstr.Parts.First
        Dim L As Double = R3(part.Size)
        Return VerdeeldekrachtenAreRectangular() AndAlso
            part.objects.OfType(Of Steunpunt).Select(Function(sp) R3(sp.Distance)).OrderBy(Function(d) d).SequenceEqual({0, R3(L / 2), L}) AndAlso
            part.objects.OfType(Of Puntkracht).All(Function(p) If(TypeOf p Is PuntkrachtVerdeeld, R3(p.Distance) = 0 Or R3(p.Distance) = L, R3(p.Distance) = R3(L / 2)))
    End Function

    Public Sub ShowBressePanel(ByRef dpanel As ConstructionPanel)
        bresseDPanel.ShowPanel(dpanel)
    End Sub

    Public Sub HideBressePanel()
        If Not IsNothing(bresseDPanel) Then bresseDPanel.Visible = False
    End Sub

    ''' <summary>
    ''' Row 3 of Equations holds the condition at the redundant support (the second support): its
    ''' reaction's deflection on the left, the loads' terms as their signs put them.
    ''' </summary>
    Public Sub RenderBresseEquations()
        If Reactiekrachten.checkBresse.ForeColor = Color.Red Then
            AddCalculationText(vbNewLine & vbNewLine & "BEREKENING HYPERSTATISCHE CONSTRUCTIE VIA SUPERPOSITIE IS NIET MOGELIJK" & vbNewLine, Color.LightGreen)
            AddCalculationText(bresseMsg & vbNewLine, Color.Pink)
            Exit Sub
        End If
        AddCalculationText(vbNewLine & vbNewLine & "BEREKENING HYPERSTATISCHE CONSTRUCTIE VIA SUPERPOSITIE IS MOGELIJK: " & vbNewLine, Color.LightGreen)
        Dim part As ConstructionPart = NTMConstr.Parts.First
        Dim sp As Steunpunt = part.objects.OfType(Of Steunpunt).ElementAt(1)
        Dim inklemming As Boolean = part.objects.OfType(Of Inklemming).Count > 0
        highlightCounter = If(sp Is closestObject, 1, 0)
        If inklemming Then
            AppendToWrittenEquation(sp.LReact.Name & "*(" & R3(spafstand) & "m)³/3", 3, 1)
        Else
            AppendToWrittenEquation(sp.LReact.Name & "*(" & R3(part.Size) & "m)³/48", 3, 1)
        End If
        If highlightCounter = 1 Then highlightCounter = 2
        For Each p In part.objects.OfType(Of Puntkracht)
            If highlightCounter = 1 And Not p.IsHighLighted Then highlightCounter = 2
            If inklemming Then p.AddToBresseEquationTG345() Else p.AddToBresseEquationTG12()
        Next
        AddCalculationText("     Doorbuiging in steunpunt " & sp.Name & " = 0 (EI weggedeeld):" & vbNewLine & "          ", Color.Yellow)
        WriteEquation(3)
        AddCalculationText(vbNewLine & "     => " & sp.LReact.Name & " = " & R3(sp.LReact.Size) & "kN" & vbNewLine, Color.White)
    End Sub

End Module

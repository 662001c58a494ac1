''' <summary>
''' Shared state and text output for the Clapeyron three-moment method on a single horizontal beam.
''' sps holds the supports, momenten holds one moment per support at the same index, and areas holds
''' one entry per span. IsClapeyron tests the preconditions in a fixed order. On the first failure
''' it stores a message in clapMsg and turns the checkClapeyron label red.
''' RenderBaseClapeyronEquations later reads that colour to choose between printing the message and
''' building the equations (after an optional InitiateClapeyron) and then writing them.
''' </summary>
Module Clapeyron

    Public clapMsg As String

    Public needsInitiation As Boolean

    Public sps As New List(Of Rol)
    Public momenten As New List(Of ClapMoment)
    ''' <summary>
    ''' Captured from NTMConstr once, when the module is first used.
    ''' VerdeeldelastenFillBetweenSteunpunten reads through this field, while the other members read
    ''' NTMConstr directly.
    ''' </summary>
    Private constr As Construction = NTMConstr

    Public needsmove As Boolean = False

    Public areas As New List(Of Area)
    Public equationTitles As New List(Of String)

    Public Sub WriteClapeyronEquations()

        Dim i As Integer

        ' Produces sps.Count - 2 equations, one for each inner support. With 4 supports, i runs 0
        ' and 1.
        For i = 0 To sps.Count - 3
            ' Numbered titles appear only when there are more than two areas, so a single equation
            ' is printed without a title.
            If Not areas.Count <= 2 Then
                AddCalculationText(("Clapeyron " & i + 1) & ": " & vbNewLine, Color.Pink)
            End If
            AddCalculationText("     " & areas(i).equation & vbNewLine, Color.White)
        Next i

        AddCalculationText("     => Vereenvoudigd:" & vbNewLine, Color.Yellow)

        For i = 0 To sps.Count - 3
            AddCalculationText("          " & areas(i).ShortEquation(i) & vbNewLine, Color.White)
        Next i
        AddCalculationText("     => Stelsel uitwerken:" & vbNewLine, Color.Yellow)

        ' Lists the solved moment of every support that is not a FictionalRol, pairing sps and
        ' momenten by index.
        For i = 0 To sps.Count - 1
            If Not TypeOf sps(i) Is FictionalRol Then
                AddCalculationText("          " & momenten(i).Name & "=" & momenten(i).ValueText & vbNewLine, Color.White)
            End If
        Next i

    End Sub

    Public Sub BuildBaseClapeyronEquations()

        equationTitles.Clear()

        For i = 0 To sps.Count - 3
            areas(i).BuildBaseClapeyronEquation()
        Next i

    End Sub

    ''' <summary>
    ''' Checks that each end point of a distributed load lies at or beyond the outer supports or
    ''' exactly on one of them. With supports at 0, 4 and 8, a point at 4 passes and a point at 3
    ''' returns False. The first and last Steunpunt in objects are treated as the outermost
    ''' supports.
    ''' </summary>
    Function VerdeeldelastenFillBetweenSteunpunten() As Boolean

        Dim found As Boolean

        For Each P As PuntkrachtVerdeeld In constr.Parts.First.objects.OfType(Of PuntkrachtVerdeeld)

            found = False

            If P.Distance <= constr.Parts.First.objects.OfType(Of Steunpunt).First.Distance Then
                found = True
            ElseIf P.Distance >= constr.Parts.First.objects.OfType(Of Steunpunt).Last.Distance Then
                found = True
            Else
                For Each St As Steunpunt In constr.Parts.First.objects.OfType(Of Steunpunt)
                    ' Uses exact Double equality, so a point only a rounding error away from a
                    ' support does not count as on it.
                    If P.Distance = St.Distance Then
                        found = True : Exit For
                    End If
                Next
            End If
            If Not found Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Only the first failing condition is reported. A tooltip is set only for the part-count and
    ''' load-span failures. On success the label colour is left unchanged.
    ''' </summary>
    Public Function IsClapeyron() As Boolean

        If Not HasOnlyOneHorizontalConstrPart() Then
            Reactiekrachten.CheckTooltip.SetToolTip(Reactiekrachten.checkClapeyron, "Deze software kan (voorlopig) enkel hyperstatische constructies uitrekenen met slechts één constructieonderdeel dat horizontaal ligt")
            clapMsg = "Deze software kan via Clapeyron enkel hyperstatische constructies uitrekenen met slechts één constructieonderdeel dat horizontaal ligt"
        ElseIf constr.NumberOfHorizontalReactions <> 1 Then
            clapMsg = "Er moet exact één horizontale reactiekracht in de constructie aanwezig zijn voor de methode van Clapeyron"
        ElseIf Not VerdeeldekrachtenAreRectangular() Then
            clapMsg = "Er mogen enkel rechthoekig verdeelde lasten gebruikt worden voor de methode van Clapeyron, geen driehoeks- of trapeziumlasten"
        ElseIf Not VerdeeldelastenFillBetweenSteunpunten() Then
            Reactiekrachten.CheckTooltip.SetToolTip(Reactiekrachten.checkClapeyron, "Verdeelde lasten dienen steeds het volledig gebied tussen twee steunpunten te overspannen")
            clapMsg = "Verdeelde lasten dienen steeds het volledig gebied tussen twee steunpunten te overspannen voor de methode van Clapeyron"
        Else
            Return True
        End If
        Reactiekrachten.checkClapeyron.ForeColor = Color.Red
        Return False

    End Function

    Public Sub AddCalculationText(ByVal text As String, ByVal c As Color)
        Formulas.RTBReactionCalculations.AddText(text, c)
    End Sub

    Public Function HasOnlyOneHorizontalConstrPart() As Boolean
        ' Angle Mod 180 = 0 accepts 0, 180 and 360 and rejects 90. And does not short-circuit, so
        ' Parts.First is evaluated even when the count differs from 1.
        Return NTMConstr.Parts.Count = 1 And NTMConstr.Parts.First.Angle Mod 180 = 0
    End Function

    Public Function VerdeeldekrachtenAreRectangular() As Boolean
        For Each p In NTMConstr.Parts
            For Each q In p.objects.OfType(Of PuntkrachtVerdeeld)
                ' Each distributed load is paired with anderePuntkracht. Equal sizes (5 and 5)
                ' make a rectangle, while 5 and 3 would be a trapezium and fail.
                If q.Size <> q.anderePuntkracht.Size Then Return False
            Next
        Next
        Return True
    End Function

    Public Sub RenderBaseClapeyronEquations()

        ' The red label set by IsClapeyron is the signal here, so IsClapeyron must have run first.
        If Reactiekrachten.checkClapeyron.ForeColor = Color.Red Then
            AddCalculationText(vbNewLine & vbNewLine & "BEREKENING HYPERSTATISCHE CONSTRUCTIE VIA CLAPEYRON IS NIET MOGELIJK" & vbNewLine, Color.LightGreen)
            AddCalculationText(clapMsg & vbNewLine, Color.Pink)
        Else
            AddCalculationText(vbNewLine & vbNewLine & "BEREKENING HYPERSTATISCHE CONSTRUCTIE VIA CLAPEYRON IS MOGELIJK: " & vbNewLine, Color.LightGreen)
            ' Initiation happens before the equations are built, and only when flagged.
            If needsInitiation Then NTMConstr.Parts.First.InitiateClapeyron()
            BuildBaseClapeyronEquations()
            WriteClapeyronEquations()
        End If

    End Sub

    Public Sub ShowClapeyronPanel(ByRef dpanel As ConstructionPanel)
        ' Unlike the render path, this always initiates. needsmove is reset before the panel
        ' renders.
        NTMConstr.Parts.First.InitiateClapeyron()
        clapeyronDPanel.ShowPanel(dpanel)
        needsmove = False
        clapeyronDPanel.Render()
    End Sub

    Public Sub HideClapeyronPanel()
        ' The panel may not exist yet, so it is hidden only when it does.
        If Not IsNothing(clapeyronDPanel) Then clapeyronDPanel.Visible = False
    End Sub

End Module

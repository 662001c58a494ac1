''' <summary>
''' NTM builds preset beam constructions, works out their support reactions and reads and writes
''' them as semicolon-separated text. Resolve refreshes the unknowns and calls CalculateReactions,
''' which picks a route: the deformation route (IsCalculatableWithC1C2, then CreateMatrix, then
''' CalculateC12 widening MyMath.matrix with extra columns and rows) or the plain equilibrium route
''' (IsStatic, then CreateMatrix and TryToSolveMatrix). Along the way it writes DataManager.errorMsg
''' and colours the Reactiekrachten method boxes, which later branches read or overwrite. On success
''' every part rebuilds its fields, and the Formulas form supplies or receives section values in the
''' presets, Save and Open.
''' </summary>
Public Class NTM
    Inherits Construction

    Public Overrides Sub CreatePanel()
        ' The panel gets this construction passed in, so it is created per construction.
        DPanel = New NTMPanel(Me)
    End Sub


    Public Overrides Sub CreateStartConstruction()
        ' The sample is a 5-long first part with a point load of size 10 at 2.5 and angle 90, a
        ' roller at 0 and a hinged support at 5.
        Reset()
        AddFirstPart()
        Parts.Last.Size = 5
        Parts.First.AddPuntkracht(2.5, 90, 10)
        Parts.First.AddRolOplegging(0, 0)
        Parts.First.AddScharnieroplegging(5, 0)
        ' The support just added is the last object, and its distance is set to the line size,
        ' here 5.
        Parts.First.LaatsteObject.Distance = Parts.First.myline.Size

        ' Changes are cleared before ReOrder here, while CreateConstruction clears them after
        ' ReOrder; setting reactionsNeedRecalculation makes the next resolve compute reactions for
        ' the new sample.
        DPanel.ClearChanges()
        ReOrder()
        reactionsNeedRecalculation = True
    End Sub
    ''' <summary>
    ''' Builds preset number i on a fresh 5-long first part. i is never changed although it is
    ''' passed ByRef. A value with no matching case keeps that bare part with no supports or loads,
    ''' and the shared ReOrder, ClearChanges and recalculation flag still run.
    ''' </summary>
    Public Overrides Sub CreateConstruction(ByRef i As Integer)
        ''' <summary>
        ''' zetten van mer figuren
        ''' </summary>
        Reset()
        AddFirstPart()
        ' Default length; most cases overwrite it.
        Parts.First.myline.Size = 5

        Select Case i

            Case 1
                ''' <summary>
                ''' verwisselende doorbuiging
                ''' </summary>

                DPanel.myLineScale = 0.38
                ' The hinged support is added at 0 and then moved to the line end by setting the
                ' distance of the last object.
                Parts.First.AddRolOplegging(0, 0)
                Parts.First.AddScharnieroplegging(0, 0)
                Parts.First.LaatsteObject.Distance = Parts.First.myline.Size
                Parts.First.AddPuntkracht(1, 90, 10)
                Parts.First.AddPuntkracht(3, 30, 10)
                Parts.First.AddEigengewicht(5, 0)
                ' The distributed load adds its two objects last, so these set the size at both
                ' of its ends.
                Parts.First.VoorlaatsteObject.Size = 5
                Parts.First.LaatsteObject.Size = 5
                ' The internal hinge at 2 gives scharnierCount a value above zero, so hyperstatic
                ' handling in CalculateReactions goes to
                ' SetHyperStaticNotCombinableWithScharnieren if it is reached.
                Parts.First.AddScharnierPunt(2)
                Parts.First.AddRolOplegging(4, 0)
                ' graphdx and graphdy are the graph offsets that Save also writes on the "sc"
                ' line.
                Settings.graphdx = 0
                Settings.graphdy = 250
            Case 2
                ''' <summary>
                ''' drie randvoorwaarden
                ''' </summary>
                DPanel.myLineScale = 0.167
                Parts.First.myline.x = 400 'x coördinaat van eerste punt
                Parts.First.myline.y = 600 'y coördinaat van eerste punt
                Settings.graphdx = 215
                Settings.graphdy = 0
                ' The first part is turned to angle 90 and clamped at its start, so no separate
                ' roller or hinged support is added here.
                Parts.First.Angle = 90
                ' The InklemmingBegin object added here is what CalculateC12 looks for when it
                ' constrains the last matrix row.
                Parts.First.Addinklemmingbegin()
                Parts.First.AddPuntkracht(1, 180, 10)
                Parts.First.AddPuntkracht(3, 210, 10)
                ' A perpendicular load adds two objects; both ends get size 5, and then its start
                ' object is moved to distance 2.
                Parts.First.AddLoodrecht(5, 0)
                Parts.First.VoorlaatsteObject.Size = 5
                Parts.First.LaatsteObject.Size = 5
                Parts.First.VoorlaatsteObject.Distance = 2
            Case 3
                ''' <summary>
                ''' bresse
                ''' </summary>
                DPanel.myOverallScale = 0.512
                DPanel.myLineScale = 0.167
                Parts.First.myline.x = 400
                Parts.First.myline.y = 650
                Parts.First.Angle = 90
                Parts.First.myline.Size = 5

                ' Three parts are chained: AddPart on the first part, then on the newest part, so
                ' Parts(1) is 6 long and Parts(2) is 4 long at angle 270.
                Parts.First.AddPart()
                Parts.Last.myline.Size = 6
                Parts.Last.AddPart()
                Parts.Last.myline.Size = 4
                Parts.Last.Angle = 270

                ' A roller at the start of the first part and a hinged support at the end of the
                ' last part carry the whole chain.
                Parts.First.AddRolOplegging(0, 0)
                Parts.Last.AddScharnieroplegging(Parts.Last.myline.Size, 0)

                Parts.First.AddPuntkracht(3, 120, 10)
                Parts.First.AddPuntkracht(4, 90, 20)
                Parts(1).AddPuntkracht(3, 30, 15)
                Parts(2).AddPuntkracht(3, 320, 30)

                ' Each part also gets its own perpendicular load, with end sizes 0 and 5, 2 and 6,
                ' and 5 and 5.
                Parts.First.AddLoodrecht(0, 5)
                Parts(1).AddLoodrecht(2, 6)
                Parts(2).AddLoodrecht(5, 5)
                Settings.graphdx = 765
                Settings.graphdy = 0
            Case 4
                ''' <summary>
                ''' spandraad
                ''' </summary>
                DPanel.myOverallScale = 0.48
                DPanel.myObjectsScale = 356
                DPanel.myTextScale = 2.4
                DPanel.myArrowThickness = 6.25
                DPanel.myLineScale = 0.209
                Settings.graphdx = 615
                Settings.graphdy = 18
                Parts.First.myline.x = 560
                Parts.First.myline.y = 519
                Parts.First.Angle = 90
                Parts.First.myline.Size = 7
                Parts.Last.Addinklemmingbegin()
                Parts.Last.AddEigengewicht(0.2, 0.2)
                Parts.Last.AddPuntkracht(2.5, 90, 0.1)
                ' The second part hangs off the first at angle 180 with length 3.5; its loads are
                ' added to Parts.Last, which is now that part.
                Parts.First.AddPart()
                Parts.Last.Angle = 180
                Parts.Last.Size = 3.5

                Parts.Last.AddEigengewicht(0.2, 0.2)
                Parts.Last.AddPuntkracht(3.5, 90, 0.1)

                ' Section choices and RadioButtons_Check and Update2 run first; the text boxes are
                ' filled afterwards and CalculateS then works from those texts. The numbers become
                ' strings through implicit conversion.
                Formulas.ComboBox1.SelectedIndex = 0
                Formulas.ComboBox2.SelectedIndex = 2
                Formulas.ProfielRadio.Checked = True
                Formulas.RadioButtons_Check()
                Formulas.Update2()
                Formulas.TI.Text = 816.8
                Formulas.TW.Text = 101.3
                Formulas.TA.Text = 62.8
                Formulas.Tb.Text = 2
                Formulas.TS.Text = 136
                Formulas.THBuiten.Text = 12
                Formulas.TBBuiten.Text = 12
                Formulas.TCZ.Text = 6
                Formulas.TCY.Text = 6

                Formulas.CalculateS()
            Case 5

                '<summary>
                'VervormingsTaak verankering
                '</summary>

                Parts.First.Angle = 0
                Parts.First.myline.Size = 5
                Parts.Last.AddRolOplegging(0, 0)
                Parts.Last.AddEigengewicht(33, 33)
                Parts.Last.AddPuntkracht(3, 90, 6.3)
                Parts.Last.AddScharnieroplegging(5, 0)

                DPanel.myObjectsScale = 3.8
                Settings.graphdx = -2
                Settings.graphdy = 188

                Formulas.RechthoekRadio.Checked = True
                Formulas.RadioButtons_Check()
                Formulas.TBasis.Text = 30
                Formulas.THoogte.Text = 40

                ' The start point is set after the objects; the objects are placed by distance
                ' along the line, not by screen position.
                Parts.First.myline.x = 300
                Parts.First.myline.y = 200

            Case 6


                '<summary>
                'vervormingstaak schoorstenen
                '</summary>

                Parts.First.myline.x = 350
                Parts.First.myline.y = 200
                Parts.First.Angle = 0

                DPanel.myObjectsScale = 69
                DPanel.myLineScale = 1.9

                ' 2-long beam on a roller and a hinged support with a uniform load of 0.824;
                ' rectangular section with ComboBox2 index 4.
                Parts.First.myline.Size = 2
                Parts.Last.AddRolOplegging(0, 0)
                Parts.Last.AddEigengewicht(0.824, 0.824)
                Parts.Last.AddScharnieroplegging(2, 0)
                Settings.graphdx = 0
                Settings.graphdy = 114

                Formulas.RechthoekRadio.Checked = True
                Formulas.RadioButtons_Check()

                Formulas.ComboBox2.SelectedIndex = 4
                Formulas.Update2()

                Formulas.TBasis.Text = 4.5
                Formulas.THoogte.Text = 10
            Case 7
                '<summary>
                'vervormingstaak rigidespaanhouten
                '</summary>

                DPanel.myOverallScale = 1
                DPanel.myObjectsScale = 35.52
                DPanel.myLineScale = 2.38

                Parts.First.myline.x = 347 'x coördinaat van eerste punt
                Parts.First.myline.y = 153 'y coördinaat van eerste punt
                Parts.First.Angle = 0

                Parts.First.myline.Size = 2.25
                ' Five point loads 0.75 apart span the 2.25-long beam; the two end loads (0.824)
                ' are half the inner ones (1.648).
                Parts.Last.AddRolOplegging(0, 0)
                Parts.Last.AddPuntkracht(0, 90, 0.824)
                Parts.Last.AddPuntkracht(0.75, 90, 1.648)
                Parts.Last.AddPuntkracht(1.5, 90, 1.648)
                Parts.Last.AddPuntkracht(2.25, 90, 0.824)
                Parts.Last.AddScharnieroplegging(2.25, 0)
                Settings.graphdx = 0
                Settings.graphdy = 200

                Formulas.ProfielRadio.Checked = True
                Formulas.RadioButtons_Check()
                Formulas.ComboBox2.SelectedIndex = 2
                Formulas.Update2()
                ' ComboBox1 index 50 is chosen after Update2, and Update1 then applies it.
                Formulas.ComboBox1.SelectedIndex = 50
                Formulas.Update1()

            Case 8
                '<summary>
                'vervormingstaak spandraden
                '</summary>

                DPanel.myOverallScale = 0.64
                DPanel.myObjectsScale = 35.5
                DPanel.myLineScale = 2.38

                Parts.First.myline.x = 350
                Parts.First.myline.y = 200
                Parts.First.Angle = 0

                ' Three supports sit on one 8-long beam: rollers at 0 and 4 and a hinged support
                ' at 8. Point loads sit every 2, with 1.236 at both ends and twice that, 2.472, in
                ' between.
                Parts.First.myline.Size = 8
                Parts.Last.AddRolOplegging(0, 0)
                Parts.Last.AddPuntkracht(0, 90, 1.236)
                Parts.Last.AddPuntkracht(2, 90, 2.472)
                Parts.Last.AddPuntkracht(4, 90, 2.472)
                Parts.Last.AddRolOplegging(4, 0)

                Parts.Last.AddPuntkracht(6, 90, 2.472)
                Parts.Last.AddPuntkracht(8, 90, 1.236)
                Parts.Last.AddScharnieroplegging(8, 0)
                Settings.graphdx = 18
                Settings.graphdy = 270

                Formulas.ProfielRadio.Checked = True
                Formulas.RadioButtons_Check()
                Formulas.ComboBox2.SelectedIndex = 2
                Formulas.Update2()
                Formulas.ComboBox1.SelectedIndex = 50
                Formulas.Update1()

            Case 9
                '<summary>
                'vervormingstaak betonklinknagels
                '</summary>
                DPanel.myOverallScale = 0.64
                DPanel.myObjectsScale = 11.64
                DPanel.myLineScale = 1.9
                Parts.First.myline.x = 400
                Parts.First.myline.y = 450
                Parts.First.Angle = 90
                Parts.First.myline.Size = 5

                ' The vertical 5-long part is clamped at its start, with a small uniform load and
                ' a point load of 5.871 at its free end.
                Parts.Last.Addinklemmingbegin()
                Parts.Last.AddEigengewicht(0.1, 0.1)
                Parts.Last.AddPuntkracht(5, 90, 5.871)

                Settings.graphdx = 200
                Settings.graphdy = 0
                Formulas.ProfielRadio.Checked = True
                Formulas.RadioButtons_Check()
                Formulas.ComboBox2.SelectedIndex = 2
                Formulas.Update2()
                Formulas.ComboBox1.SelectedIndex = 50
                Formulas.Update1()

            Case 10
                '<summary>
                'vervormingstaak bureaustaal
                '</summary>

                Parts.First.myline.x = 350
                Parts.First.myline.y = 200
                Parts.First.Angle = 0

                ' 4.5-long beam on a roller and a hinged support with a uniform load of 1.173 and
                ' a 3.8 by 18.4 rectangle.
                Parts.First.myline.Size = 4.5
                Parts.Last.AddRolOplegging(0, 0)
                Parts.Last.AddEigengewicht(1.173, 1.173)
                Parts.Last.AddScharnieroplegging(4.5, 0)
                DPanel.myOverallScale = 1
                DPanel.myObjectsScale = 72.76
                Settings.graphdx = 0
                Settings.graphdy = 188

                Formulas.RechthoekRadio.Checked = True
                Formulas.RadioButtons_Check()

                Formulas.ComboBox2.SelectedIndex = 4
                Formulas.Update2()
                Formulas.TBasis.Text = 3.8
                Formulas.THoogte.Text = 18.4
            Case 11
                '<summary>
                'vervormingstaak verankeringsstaven
                '</summary>

                DPanel.myOverallScale = 1.25
                DPanel.myObjectsScale = 19
                DPanel.myTextScale = 0.768
                DPanel.myLineScale = 1.22
                Parts.First.myline.x = 400
                Parts.First.myline.y = 153
                Parts.First.Angle = 0

                Parts.First.myline.Size = 2.4
                ' Seven equal point loads of 2.639 sit every 0.4 from 0 to 2.4, including both
                ' support points.
                Parts.Last.AddRolOplegging(0, 0)

                Parts.Last.AddPuntkracht(0, 90, 2.639)
                Parts.Last.AddPuntkracht(0.4, 90, 2.639)
                Parts.Last.AddPuntkracht(0.8, 90, 2.639)
                Parts.Last.AddPuntkracht(1.2, 90, 2.639)
                Parts.Last.AddPuntkracht(1.6, 90, 2.639)
                Parts.Last.AddPuntkracht(2, 90, 2.639)
                Parts.Last.AddPuntkracht(2.4, 90, 2.639)
                Parts.Last.AddScharnieroplegging(2.4, 0)
                Settings.graphdx = 0
                Settings.graphdy = 150
                Formulas.ProfielRadio.Checked = True
                Formulas.RadioButtons_Check()
                Formulas.ComboBox2.SelectedIndex = 2
                Formulas.Update2()
                Formulas.ComboBox1.SelectedIndex = 25
                Formulas.Update1()

            Case 12
                ''' <summary>
                '''verankeringsstaven balk II polair
                ''' </summary>
                DPanel.myOverallScale = 0.512
                DPanel.myObjectsScale = 11.6
                DPanel.myTextScale = 2.4
                DPanel.myArrowThickness = 6.25
                DPanel.myLineScale = 0.79

                Parts.First.Angle = 0
                Parts.First.myline.x = 350
                Parts.First.myline.y = 200
                Parts.First.myline.Size = 8.4
                ' The first object of the part list, the start of this distributed load, is moved
                ' to 2.4, so the 18.75 load runs from there, not from 0.
                Parts.Last.AddEigengewicht(18.75, 18.75)

                Parts.Last.objects.First.Distance = 2.4

                Parts.Last.AddEigengewicht(3, 3)
                ' Four rollers at 0.4, 2.4, 4.4 and 6.4 plus the hinged support at 8.4 give five
                ' supports on one beam.
                Parts.Last.AddRolOplegging(0.4, 0)
                Parts.Last.AddRolOplegging(2.4, 0)
                Parts.Last.AddRolOplegging(4.4, 0)
                Parts.Last.AddRolOplegging(6.4, 0)
                Parts.Last.AddPuntkracht(0.4, 90, 22.5)
                Parts.Last.AddPuntkracht(2.4, 90, 22.5)
                Parts.Last.AddPuntkracht(6.4, 90, 5.25)
                Parts.Last.AddScharnieroplegging(8.4, 0)
                Settings.graphdx = 0
                Settings.graphdy = 350

                Formulas.RechthoekRadio.Checked = True
                Formulas.RadioButtons_Check()
                Formulas.TBasis.Text = 30
                Formulas.THoogte.Text = 40

        End Select
        ' Every preset, and any unmatched i, ends with the reorder, the cleared undo history and a
        ' forced recalculation.
        ReOrder()
        DPanel.ClearChanges()

        reactionsNeedRecalculation = True

    End Sub
    Public Overrides Sub Resolve()
        ' The unknowns are refreshed before CalculateReactions, which uses UnknownCount
        ' throughout.
        UpdateUnknowns()
        ' On success every part rebuilds its fields; GetMax runs whether or not a solution was
        ' found.
        If CalculateReactions() Then
            hasSolution = True
            AllPartsInOneLine = True
            For Each p In Parts
                p.InitializeFields()
            Next
        Else
            hasSolution = False
        End If
        GetMax()
        ' Tensions are computed only when the calculations box on Reactiekrachten is checked.
        If Reactiekrachten.Checkberekeningen.Checked Then
            Formulas.CalculateTensions()
        End If
    End Sub
#Region "Calculations_Matrix"
    ''' <summary>
    ''' Needs MyMath.matrix built by CreateMatrix first. It adds UnknownCount minus one rows, then 2
    ''' + scharnierCount zero columns just before the last column, so the last column stays last.
    ''' Example: a row of 5 entries with one hinge gets three zeros at index 4 and ends with 8
    ''' entries.
    ''' </summary>
    Public Sub ExpandMatrixWithC1C2()
        For i = 1 To UnknownCount() - 1
            MyMath.AddRowToMatrix()
        Next
        For Each row In MyMath.matrix
            For i = 1 To 2 + scharnierCount
                row.Insert(row.Count - 1, 0)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Solves the widened matrix on the first part only. It rebuilds that part's fields as it walks
    ''' its objects, lets each object add its terms to the extra rows, and on success hands the
    ''' results to SetResults. Returns False when the matrix cannot be solved or the result is
    ''' infinite.
    ''' </summary>
    Public Function CalculateC12() As Boolean

        ExpandMatrixWithC1C2()
        ' The C1/C2 rows start after the three equilibrium rows and one row per internal hinge.
        Dim firstC1C2Row As Integer = 3 + scharnierCount
        ' Starts at 0 and is passed to each object's AddToC1C2Matrix call; this method never
        ' assigns it.
        Dim unknownColumn As Integer

        Parts.First.fields.Clear()
        Parts.First.fields.Add(New Field(0))
        Dim maxdistance As Double = 0

        ' A new field starts at each greater distance that lies inside the line, and the previous
        ' field ends there. Example on a 5-long beam with objects at 0, 2, 2, 5: the 0 object
        ' joins Field(0), the first 2 closes Field(0) at 2 and opens Field(2), the second 2 joins
        ' it, and 5 only sets Field(2)'s end to 5.
        For Each r In Parts.First.objects
            If r.Distance > maxdistance Then
                maxdistance = r.Distance
                Parts.First.fields.Last.EndDistance = maxdistance
                If r.Distance < r.parent.myline.Size Then
                    Parts.First.fields.Add(New Field(maxdistance, Parts.First.fields.Last))
                    r.AddToField(Parts.First.fields.Last)
                End If
            ElseIf r.Distance <> Parts.First.Size Then
                r.AddToField(Parts.First.fields.Last)
            End If
            ' Every object, whichever branch it took, writes its terms starting at the row just
            ' past the equilibrium and hinge rows.
            r.AddToC1C2Matrix(firstC1C2Row, unknownColumn, UnknownCount, scharnierCount)

        Next
        ' With a clamped start, the last row keeps only columns UnknownCount and UnknownCount+1
        ' and the last column. Example: UnknownCount 3 and LastColumn 7 zero columns 0 to 2 and 5
        ' to 6.
        If Parts.First.objects.OfType(Of InklemmingBegin).Count > 0 Then
            'making last field constant
            For i = 0 To UnknownCount() - 1
                MyMath.matrix(MyMath.matrix.Count - 1)(i) = 0
            Next
            For i = UnknownCount() + 2 To MyMath.LastColumn() - 1
                MyMath.matrix(MyMath.matrix.Count - 1)(i) = 0
            Next
        End If

        DebugForm.Println(debugMatrix, "Before trytosolve", True)
        DebugForm.PrintMatrix(True)
        ' An infinite result returns False without SetResults; an unsolvable matrix also marks the
        ' deformation box red.
        If MyMath.TryToSolveMatrix() Then
            DebugForm.Println(debugMatrix, "Solved Matrix:", True)
            DebugForm.PrintMatrix(True)
            If MyMath.ResultIsInfinity() Then Return False
            SetResults()
            Return True
        End If
        Reactiekrachten.CheckVervorming.ForeColor = Color.Red
        Return False



    End Function

    ''' <summary>
    ''' For each field of every part that starts at or after dist, ax grows by da and zx by da times
    ''' the gap from dist. Example: da 2, dist 1 and a field starting at 3 give ax +2 and zx +4.
    ''' Fields starting before dist are untouched, and da is not changed despite ByRef.
    ''' </summary>
    Public Sub AddDaToStartAxOfFields(ByRef da As Decimal, dist As Double)


        For Each part In Parts

            For Each field In part.fields.Where(Function(x) x.startDistance >= dist)
                field.ax += da
                field.zx += da * (field.startDistance - dist)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds to every field of every part, not just the first part. This matches
    ''' AddDaToStartAxOfFields with dist 0 for fields that start at or after 0.
    ''' </summary>
    Public Sub SetStartAxOfFields(ByRef c1 As Decimal)
        For Each part In Parts

            For Each field In part.fields
                field.ax += c1
                field.zx += c1 * field.startDistance
            Next
        Next
    End Sub
    ''' <summary>
    ''' Shifts zx of every field by the same amount; ax is left as is.
    ''' </summary>
    Public Sub SetStartZxOfFields(ByRef c2 As Decimal)
        For Each part In Parts
            For Each field In part.fields
                field.zx += c2
            Next
        Next
    End Sub
#End Region
    ''' <summary>
    ''' A construction with hinges needs the hinge method box, and one without needs the equilibrium
    ''' box. Either missing box gives the same message and False.
    ''' </summary>
    Public Function ProperCalculationMethodIsActive() As Boolean
        If HasScharnieren() = True Then
            If Reactiekrachten.checkScharnier.Checked = False Then
                DataManager.errorMsg = "Deze constructie kan niet uitgerekend worden met een van de aangevinkte berekeningsmethoden, houd de cursor boven de berekeningsmethoden om te zien waarom de methoden niet kunnen toegepast worden."
                Return False
            End If
        Else
            If Reactiekrachten.checkEvenwicht.Checked = False Then
                DataManager.errorMsg = "Deze constructie kan niet uitgerekend worden met een van de aangevinkte berekeningsmethoden, houd de cursor boven de berekeningsmethoden om te zien waarom de methoden niet kunnen toegepast worden."
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Marks orange whichever method box fits the hinge count and explains that the supports cannot
    ''' balance the loads or would need infinite reactions. CalculateReactions calls it when the
    ''' equilibrium matrix cannot be solved.
    ''' </summary>
    Public Sub PracticalProblemWithObjectPlacements()
        If scharnierCount > 0 Then
            Reactiekrachten.checkScharnier.ForeColor = Color.Orange
        Else
            Reactiekrachten.checkEvenwicht.ForeColor = Color.Orange
        End If
        DataManager.errorMsg = "Er kunnen geen reactiekrachten berekend worden om één van volgende redenen:" & vbNewLine &
            "* De inwendige scharnieren en steunpunten zijn zodanig geplaatst dat de constructie niet in evenwicht gehouden kan worden. De balken zouden in deze situatie moeten kunnen bewegen. Kun je uitzoeken hoe of waar?" & vbNewLine &
            "* Theoretisch is deze constructie stabiel. Praktisch kan deze constructie echter nooit bestaan omdat je hiervoor oneindig grote reactiekrachten zou nodig hebben"

    End Sub
    ''' <summary>
    ''' Gives True in one case only: a single horizontal part, more than two unknowns, exactly one
    ''' horizontal reaction and CheckC1C2 checked. Every other case returns False with a message
    ''' left in DataManager.errorMsg for the later branches of CalculateReactions.
    ''' </summary>
    Public Function IsCalculatableWithC1C2() As Boolean
        If HasOnlyOneHorizontalConstrPart() Then
            If UnknownCount() > 2 Then
                Select Case NumberOfHorizontalReactions()
                    Case 1
                        ' When the box is unchecked, the message is set, the deformation box keeps
                        ' its colour and the final Return False is reached.
                        If Reactiekrachten.CheckC1C2.Checked Then Return True
                        DataManager.errorMsg = "Deze constructie kan uitgerekend worden met een methode die jullie niet moeten kennen. " &
                                    "Als je de oplossing wil zien, vink dan het laatste vinkje aan in het overzicht links."
                    Case 0
                        Reactiekrachten.CheckVervorming.ForeColor = Color.Red
                        DataManager.errorMsg = "Geen statische constructie"
                        Return False
                    Case Else
                        Reactiekrachten.CheckVervorming.ForeColor = Color.Red
                        DataManager.errorMsg = "Hyperstatische constructies kunnen met deze software enkel uitgerekend worden als ze enkel horizontale constructieonderdelen en horizontale rolopleggingen onder de constructie bevatten." & vbNewLine &
                                    "Tip: is je constructie verticaal? Teken alles dan 90° gedraaid in deze software."
                        Return False
                End Select
            Else
                Reactiekrachten.CheckVervorming.ForeColor = Color.Red
                DataManager.errorMsg = "Deze constructie is niet stabiel. Voeg steunpunten toe."
                Return False
            End If
        Else
            Reactiekrachten.CheckVervorming.ForeColor = Color.Red
            DataManager.errorMsg = "Hyperstatische constructies kunnen met deze software enkel uitgerekend worden als ze enkel horizontale constructieonderdelen bevatten." & vbNewLine &
                                    "Tip: is je constructie verticaal? Teken alles dan 90° gedraaid in deze software."
            Return False
        End If
        Return False
    End Function
    ''' <summary>
    ''' Flags and messages are cleared first, and the deformation box starts red. It turns green
    ''' only after CalculateC12 succeeds. The equilibrium, hinge, superposition and Clapeyron
    ''' boxes also start red, so a path that does not reach their checks leaves no stale colour.
    ''' </summary>
    Public Overrides Function CalculateReactions() As Boolean
        reactionsNeedRecalculation = False
        DataManager.errorMsg = ""
        Clapeyron.clapMsg = ""
        Bresse.bresseMsg = ""
        Reactiekrachten.CheckVervorming.ForeColor = Color.Red
        Reactiekrachten.checkEvenwicht.ForeColor = Color.Red
        Reactiekrachten.checkScharnier.ForeColor = Color.Red
        Reactiekrachten.checkBresse.ForeColor = Color.Red
        Reactiekrachten.checkClapeyron.ForeColor = Color.Red
        ' Deformation route: the matrix is built here, then widened and solved in CalculateC12.
        If IsCalculatableWithC1C2() Then
            CreateMatrix()
            If CalculateC12() Then
                Reactiekrachten.CheckVervorming.ForeColor = Color.Green
                ' A solved hyperstatic construction is shown only when displayHyperstatic is set.
                ' The superposition and Clapeyron checks run only without internal hinges.
                If IsHyperStatic() Then
                    If displayHyperstatic Then
                        If scharnierCount = 0 Then
                            ' Unchecked but applicable methods turn yellow with a tooltip and
                            ' message. A checked method flags its panel for an update and turns
                            ' green, and the Bresse branch also mirrors the first part if needed
                            ' and stores the support distance.
                            If Bresse.IsBresse Then
                                If Reactiekrachten.checkBresse.Checked = False Then
                                    Reactiekrachten.CheckTooltip.SetToolTip(Reactiekrachten.checkBresse, "Oplossing mogelijk")
                                    Bresse.bresseMsg = "De constructie kan uitgerekend worden met de methode van superpositie, maar staat op dit moment uitgevinkt als oplossingsmethode"
                                    Reactiekrachten.checkBresse.ForeColor = Color.Yellow
                                Else
                                    DataManager.bresseDPanel.needsUpdate = True
                                    Parts.First.MirrorIfNecessary()
                                    Reactiekrachten.checkBresse.ForeColor = Color.Green
                                    CalculateSpDistance()
                                End If
                            End If

                            If Clapeyron.IsClapeyron Then
                                If Reactiekrachten.checkClapeyron.Checked = False Then
                                    Reactiekrachten.CheckTooltip.SetToolTip(Reactiekrachten.checkClapeyron, "Oplossing mogelijk")
                                    Clapeyron.clapMsg = "De constructie kan uitgerekend worden met de methode van superpositie, maar staat op dit moment uitgevinkt als oplossingsmethode"
                                    Reactiekrachten.checkClapeyron.ForeColor = Color.Yellow
                                Else
                                    DataManager.clapeyronDPanel.needsUpdate = True
                                    Reactiekrachten.checkClapeyron.ForeColor = Color.Green
                                End If
                            End If
                            ' Both messages are joined with a blank line; either may be empty, in
                            ' which case only the other text and the line breaks remain.
                            DataManager.errorMsg = Bresse.bresseMsg & vbNewLine & vbNewLine & Clapeyron.clapMsg
                        Else
                            Reactiekrachten.SetHyperStaticNotCombinableWithScharnieren()
                        End If
                    Else
                        DataManager.errorMsg = "De constructie is hyperstatisch en zal pas in semester twee berekenbaar zijn met deze software"
                        Return False
                    End If
                ElseIf Not IsStatic() Then
                    DataManager.errorMsg = "De constructie is berekenbaar, maar de methode waarmee dit kan is uitgevinkt."
                    Return False
                End If
            Else
                DataManager.errorMsg = "De constructie is niet stabiel"
                Return False
            End If
        ElseIf IsStatic() Then
            CreateMatrix()
            If MyMath.TryToSolveMatrix Then
                DebugForm.Println(debugMatrix, "Solved Matrix:", True)
                DebugForm.PrintMatrix(True)
                ' An infinite result leaves the boxes red and sets no reactions.
                If MyMath.ResultIsInfinity() Then Return False
                SetReactions()
            Else
                PracticalProblemWithObjectPlacements()
                Return False
            End If
            ' A solvable construction whose equilibrium box is unchecked turns yellow, clears
            ' hasSolution and returns False.
            If Reactiekrachten.checkEvenwicht.Checked Then
                Reactiekrachten.checkEvenwicht.ForeColor = Color.Green
            Else
                Reactiekrachten.checkEvenwicht.ForeColor = Color.Yellow
                hasSolution = False
                DataManager.errorMsg = "De constructie is berekenbaar met de drie evenwichtsvoorwaarden, maar deze methode staat uitgevinkt."
                Return False
            End If
        Else
            OrderObjects()
            ' SetUnstable replaces the message when there are too few reactions. Otherwise a
            ' message set earlier, such as the one from IsCalculatableWithC1C2, is kept. The
            ' generic text is used only when none exists.
            Reactiekrachten.SetUnstable(UnknownCount() < 3 + scharnierCount)
            If DataManager.errorMsg = "" Then DataManager.errorMsg = "De constructie is niet stabiel."
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' spafstand becomes the distance of the second Steunpunt in the first part's object list, or 0
    ''' with fewer than two. Example: supports at 0 and 5 give 5.
    ''' </summary>
    Public Sub CalculateSpDistance()
        Dim counter As Integer
        spafstand = 0
        For Each sp In Parts.First.objects.OfType(Of Steunpunt)
            counter += 1
            If counter = 2 Then
                spafstand = sp.Distance
                Exit For
            End If
        Next
    End Sub

#Region "Save_Open"
    ''' <summary>
    ''' Writes the "NTM" header, each part's line followed at once by its objects' lines, then the
    ''' "w", "sc", "x" and "combo" lines. Open reads the fields of each of these four lines in this
    ''' same order.
    ''' </summary>
    Public Overrides Sub Save(ByRef file As IO.StreamWriter)
        file.WriteLine("NTM")
        For Each part In Parts
            file.WriteLine(part.GetProperties())
            If Not IsNothing(part.objects) Then
                For Each o In part.objects
                    file.WriteLine(o.GetProperties())
                Next
            End If
        Next
        file.WriteLine("w;" & Formulas.TI.Text & ";" & Formulas.TW.Text & ";" & Formulas.TA.Text & ";" & Formulas.TBasis.Text & ";" & Formulas.THoogte.Text _
                  & ";" & Formulas.TG.Text & ";" & Formulas.TE.Text & ";" & Formulas.TSigma.Text & ";" & Formulas.TTau.Text & ";" & Formulas.Tb.Text & ";" & Formulas.TS.Text)
        file.WriteLine("sc;" & DPanel.myOverallScale & ";" & DPanel.myObjectsScale & ";" & Settings.graphdx & ";" & Settings.graphdy & ";" & DPanel.myLineScale & ";" & DPanel.myConstructionThickness _
            & ";" & DPanel.mySPScale & ";" & DPanel.myTextScale & ";" & DPanel.myVervormingScale)
        file.WriteLine("x;" & Parts.First.myline.Startpoint.X & ";" & Parts.First.myline.Startpoint.Y & ";")
        file.WriteLine("combo;" & Formulas.ProfielRadio.Checked & ";" & Formulas.ComboBox1.SelectedIndex & ";" & Formulas.ComboBox2.SelectedIndex & ";" & Formulas.THBuiten.Text & ";" & Formulas.TBBuiten.Text & ";" & Formulas.TCZ.Text & ";" & Formulas.TCY.Text)
    End Sub
    ''' <summary>
    ''' Reads line by line and dispatches on the first semicolon field. The header and unknown tags
    ''' match no case and are skipped. Objects always attach to Parts.Last, so each part's objects
    ''' must follow its "c" line.
    ''' </summary>
    Public Overrides Sub Open(ByRef file As IO.StreamReader)

        Dim properties() As String = {""}

        DPanel.RememberMousePosition()

        While Not file.EndOfStream
            properties = Split(file.ReadLine(), ";")
            Select Case properties(0)
                Case "c" '= part
                    ' The first "c" line creates the first part; later ones add a part to the part
                    ' whose index is in field 1.
                    If Parts.Count = 0 Then AddFirstPart() Else Parts(CInt(properties(1))).AddPart()
                    Parts.Last.Angle = CDec(properties(2))
                    Parts.Last.Size = CDec(properties(3))

                Case "p"
                    ' Field 2 is passed as the first argument and field 1 as the second.
                    Parts.Last.AddPuntkracht(CDec(properties(2)), CDec(properties(1)), properties(3))


                Case "g"
                    Parts.Last.AddEigengewicht(properties(2), properties(4))
                    ' The two objects just added are the last two in the list, so their distances
                    ' are overwritten from fields 1 and 3.
                    Parts.Last.objects(Parts.Last.objects.Count - 2).Distance = properties(1)
                    Parts.Last.objects.Last.Distance = properties(3)


                Case "l"
                    Parts.Last.AddLoodrecht(properties(2), properties(4))
                    Parts.Last.objects(Parts.Last.objects.Count - 2).Distance = properties(1)
                    Parts.Last.objects.Last.Distance = properties(3)

                Case "m"
                    Parts.Last.AddMobiel(properties(2), properties(4))
                    Parts.Last.objects(Parts.Last.objects.Count - 2).Distance = properties(1)
                    Parts.Last.objects.Last.Distance = properties(3)

                Case "r" '= rolopl
                    ' The distance comes from field 2; field 1 then sets the angle of the new
                    ' support.
                    Parts.Last.AddRolOplegging(properties(2), 0)
                    Parts.Last.objects.Last.Angle = properties(1)

                Case "s"
                    Parts.Last.AddScharnieroplegging(properties(2), 0)
                    Parts.Last.objects.Last.Angle = properties(1)

                Case "b"
                    Parts.Last.Addinklemmingbegin()
                Case "e"
                    Parts.Last.AddInklemmingEind()
                Case "i"
                    Parts.Last.AddScharnierPunt(properties(1))
                Case "sc"
                    DPanel.myOverallScale = properties(1)
                    DPanel.myObjectsScale = properties(2)
                    Settings.graphdx = CInt(properties(3))
                    Settings.graphdy = CInt(properties(4))
                    ' Lines with only five fields leave the remaining scales as they are.
                    If properties.Count > 5 Then
                        DPanel.myLineScale = properties(5)
                        DPanel.myConstructionThickness = properties(6)
                        DPanel.mySPScale = properties(7)
                        DPanel.myTextScale = properties(8)
                        DPanel.myVervormingScale = properties(9)
                    End If
                Case "w"

                    ' Both section combos go back to index 0 before the stored texts are written.
                    Formulas.ComboBox2.SelectedIndex = 0
                    Formulas.ComboBox1.SelectedIndex = 0
                    Formulas.TI.Text = properties(1)
                    Formulas.TW.Text = properties(2)
                    Formulas.TA.Text = properties(3)
                    Formulas.TBasis.Text = properties(4)
                    Formulas.THoogte.Text = properties(5)
                    Formulas.TG.Text = properties(6)
                    Formulas.TE.Text = properties(7)
                    Formulas.TSigma.Text = properties(8)
                    Formulas.TTau.Text = properties(9)
                    Formulas.Tb.Text = properties(10)
                    Formulas.TS.Text = properties(11)
                Case "x"
                    ' The start point is kept at least 200 in x and 100 in y, so it stays in view.
                    Parts.First.myline.x = Math.Max(200, CInt(properties(1)))
                    Parts.First.myline.y = Math.Max(100, CInt(properties(2)))
                Case "combo"
                    ' "True" switches to a profile, any other value to a rectangle.
                    If properties(1) = "True" Then
                        Formulas.ProfielRadio.Checked = True
                    Else
                        Formulas.RechthoekRadio.Checked = True
                    End If
                    Formulas.RadioButtons_Check()
                    ' With index 0 or less, the special section values come from fields 4 to 7 and
                    ' from the TI, TA, TW and Tb texts. This relies on the "w" line coming before
                    ' "combo", as Save writes them.
                    If CDbl(properties(2)) > 0 Then
                        Formulas.ComboBox1.SelectedIndex = properties(2)
                    Else
                        Formulas.specialHBuiten = CDbl(properties(4))
                        Formulas.specialBBuiten = CDbl(properties(5))
                        Formulas.specialcz = CDbl(properties(6))
                        Formulas.specialcy = CDbl(properties(7))
                        Formulas.specialI = CDbl(Formulas.TI.Text)
                        Formulas.specialA = CDbl(Formulas.TA.Text)
                        Formulas.specialW = CDbl(Formulas.TW.Text)
                        Formulas.specialb = CDbl(Formulas.Tb.Text)
                    End If
                    ' ComboBox2 is set only for an index above 0; otherwise it keeps the 0 set by
                    ' the "w" line.
                    If CDbl(properties(3)) > 0 Then
                        Formulas.ComboBox2.SelectedIndex = CInt(properties(3))
                    End If
            End Select
        End While
        ' After all lines are read, parts are recalculated, a new reaction calculation is forced,
        ' and both Formulas updates and SetBaseMPoint run.
        RecalculateParts()
        reactionsNeedRecalculation = True
        Formulas.Update1()
        Formulas.Update2()
        SetBaseMPoint()
        ' The parts and objects added while reading are no undo steps.
        DPanel.ClearChanges()
    End Sub
#End Region


End Class

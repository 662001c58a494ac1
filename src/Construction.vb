''' <summary>
''' Holds a structure as a list of construction parts linked by parent references, and coordinates
''' the work shared by all of them: removing a part with its descendants, numbering supports and
''' hinges, collecting unknowns, building and reading back the equation matrix, drawing, and
''' choosing the object under the mouse. Most routines loop over Parts and delegate to each part,
''' then set global flags such as reactionsNeedRecalculation or partsNeedRecalculation so that later
''' code recomputes. The static checks compare the unknown count with three plus scharnierCount, so
''' UpdateUnknowns and ReOrderScharnieren must run before IsStatic and IsHyperStatic give meaningful
''' results. Subclasses supply the panel, the start construction, file open and save, and the
''' reaction calculation itself.
''' </summary>
Public MustInherit Class Construction
#Region "variables"
    ''' <summary>
    ''' Filled by SetResults from the two matrix rows that follow the unknowns, and set back to 0 by
    ''' Reset.
    ''' </summary>
    Public c1, c2 As Decimal
    Public DPanel As ConstructionPanel
    Public Parts As New List(Of ConstructionPart) 'elk element bestaat uit een lijnstuk (lijn, kabel,...) en hierop zijn steunpunten, puntkrachten, auto's aanwezig
    Public baseMPoint As Steunpunt
    Public unknowns As New List(Of Unknown)
    Public scharnierCount As Integer
    Public closestPart As ConstructionPart
    ''' <summary>
    ''' Five entries, indices 0 to 4, zeroed and then filled by GetMax.
    ''' </summary>
    Public maxima(4) As Double
    Public hasChanged As Boolean
    Public hasSolution As Boolean
    Public savedConstruction As String
    ''' <summary>
    ''' Objects skipped by the hover search, so repeated clicks cycle through overlapping objects;
    ''' emptied once the mouse is beyond the hover radius.
    ''' </summary>
    Public excludedObjects As New List(Of SelectableObject)
    Public AllPartsInOneLine As Boolean


#End Region


#Region "start procedures"
    Public Sub New()
        CreatePanel()
    End Sub

    Sub Reset() 'volledige reset
        ' Clear only empties the parts and counters, while Reset also restores the panel scales,
        ' drops the undo history, resets the graph offsets and sets c1 and c2 to 0.
        Clear()
        DPanel.ResetScales()
        DPanel.changes.Clear()
        graphdx = 0
        graphdy = 100
        c1 = 0
        c2 = 0
    End Sub
    Sub Clear() 'om constructie te verwijderen uit panel
        Parts.Clear()
        unknowns.Clear()
        ' Counter 0 numbers supports and counter 1 numbers hinges, the same counters
        ' ReOrderSteunpunten and ReOrderScharnieren use.
        ResetCounter(0)
        ResetCounter(1)
        scharnierCount = 0
    End Sub
    Sub AddPart(ByVal sender As Object, ByVal e As EventArgs)
        CType(selectedobject, ConstructionPart).AddPart()
    End Sub
    Sub AddFirstPart()
        Parts.Add(New ConstructionPart(Nothing))
    End Sub
    Public Overloads Sub Removepart(sender As Object, e As EventArgs)
        Removepart(selectedobject)
    End Sub
    ''' <summary>
    ''' Removal is refused when only one part exists or when the part is the first one; otherwise,
    ''' after confirmation, the part and all its descendants are removed, each with its own
    ''' RemovePartChange, and EndChange is called once for the whole batch.
    ''' reactionsNeedRecalculation is set on every path, including refusal and a No answer.
    ''' </summary>
    Public Overloads Sub Removepart(ByRef part As ConstructionPart)
        Dim tobedeletedparts As List(Of ConstructionPart)
        If Parts.Count = 1 Then
            MsgBox("Er is maar één constructieonderdeel aanwezig. Het is onmogelijk dit te verwijderen.", MsgBoxStyle.Information, "Verwijderen onmogelijk")
        ElseIf ReferenceEquals(Parts.First, part) Then 'dus ook niet first object
            MsgBox("Je hebt het éérste element uit de constructie geselecteerd. Het is onmogelijk dit te verwijderen omdat dan de volledige constructie verwijderd zou worden.", MsgBoxStyle.Information, "Verwijderen onmogelijk")
        Else
            If MsgBox("Onderdeel en eventuele hiermee verbonden constructiedelen en krachten verwijderen?", MsgBoxStyle.YesNo, "Onderdeel verwijderen?") = vbYes Then
                tobedeletedparts = New List(Of ConstructionPart)
                DeletePartAndChildren(part, tobedeletedparts)
                For Each pa As ConstructionPart In tobedeletedparts 'dit zijn allemaal children
                    Parts.Remove(pa)
                    DPanel.AddChange(New RemovePartChange(pa))
                Next
                DPanel.EndChange()
            End If
        End If
        reactionsNeedRecalculation = True
    End Sub
    ''' <summary>
    ''' Collects depth first: the part itself, then recursively every part whose parent is that
    ''' part. Example: if A is parent of B and B is parent of C, the list becomes A, B, C. Only
    ''' tobedeletedparts grows here, so Parts is not modified while it is being enumerated.
    ''' </summary>
    Sub DeletePartAndChildren(ByRef part As ConstructionPart, ByRef tobedeletedparts As List(Of ConstructionPart))
        tobedeletedparts.Add(part) 'indien part root is (baseline) en het wordt hier verwijderd zal het ook in de constructie verwijderd worden
        For Each pa As ConstructionPart In Parts
            If ReferenceEquals(pa.parent, part) Then 'enige object dat ConstructionPart bevat (baseline heeft Construction)
                DeletePartAndChildren(pa, tobedeletedparts)
            End If
        Next
    End Sub
    ''' <summary>
    ''' A distributed load changes type by adding a new load of the requested type with the same
    ''' begin and end sizes, then removing the old begin force and its paired force.
    ''' </summary>
    Sub ChangeVerdeeldType(ByRef type As VerdeeldType, ByRef selectedobj As PuntkrachtVerdeeld)
        selectedobj.parent.AddVerdeeld(type, selectedobj.BeginKracht.Size, selectedobj.EindKracht.Size)
        selectedobj.parent.RemoveObject(selectedobj.anderePuntkracht)
        selectedobj.parent.RemoveObject(selectedobj)
        Change.currentIndex -= 1
        DPanel.EndChange()
        reactionsNeedRecalculation = True
    End Sub
    ''' <summary>
    ''' The new support keeps the old Distance and Angle; UpdateUnknowns runs because a different
    ''' support type can contribute a different set of unknowns.
    ''' </summary>
    Sub ChangeSteunpuntType(ByRef type As steunType, ByRef selectedobj As Steunpunt)
        selectedobj.parent.AddSteunpunt(type, selectedobj.Distance, selectedobj.Angle)
        selectedobj.parent.RemoveObject(selectedobj)
        Change.currentIndex -= 1
        DPanel.EndChange()
        reactionsNeedRecalculation = True
        UpdateUnknowns()
    End Sub
#End Region


#Region "listing"

    Public Function UnknownCount() As Integer
        Return unknowns.Count
    End Function
    Sub OrderObjects()
        For Each p As ConstructionPart In Parts
            p.OrderObjects()
        Next
    End Sub
    ''' <summary>
    ''' Old unknowns have their values set to 0 before the list is dropped, then the list is rebuilt
    ''' by asking every support on every part to add its unknowns; hinge da values are also reset to
    ''' 0. Objects are ordered first so supports are visited in order.
    ''' </summary>
    Sub UpdateUnknowns() 'gets all stuff from the constructionparts => scharnieren, steunpunten, onbekenden(?)
        For Each unk As Unknown In unknowns
            unk.value = 0
        Next
        unknowns.Clear()
        For Each p As ConstructionPart In Parts
            OrderObjects()
            For Each s In p.objects.OfType(Of Steunpunt)()
                s.addUnknowns()
            Next
            For Each sch In p.objects.OfType(Of ScharnierPunt)()
                sch.da = 0
            Next
        Next

    End Sub
    Sub ReOrder() 'initialises Orderednumbers for objects (the label that says how many schanieren there are) also re-orders which scharniervoorwaardes are "in order of horizon:  n<n+1<n+2<... and so on
        ReOrderScharnieren()
        ReOrderSteunpunten()
    End Sub
    ''' <summary>
    ''' Supports are numbered across all parts in list order, continuing the count from one part to
    ''' the next.
    ''' </summary>
    Sub ReOrderSteunpunten()
        ResetCounter(0)
        For Each p As ConstructionPart In Parts 'steunpunten volgens nummer
            For Each x In p.objects.OfType(Of Steunpunt)()
                x.orderNumber = Count(0)
            Next
        Next
    End Sub
    ''' <summary>
    ''' scharnierCount ends as the order number given to the last hinge; with no hinges it stays 0.
    ''' </summary>
    Sub ReOrderScharnieren()
        ResetCounter(1) 'nummers van scharnieren toekennen
        scharnierCount = 0
        For Each p As ConstructionPart In Parts 'schanieren volgens nummer
            p.OrderObjects()
            For Each sch In p.objects.OfType(Of ScharnierPunt)()
                sch.orderNumber = Count(1)
                scharnierCount = sch.orderNumber
            Next
        Next
    End Sub
#End Region


#Region "recalculate"

    ''' <summary>
    ''' Recalculates every part, then clears partsNeedRecalculation.
    ''' </summary>
    Sub RecalculateParts()
        For Each p In Parts
            p.Recalculate()
        Next
        partsNeedRecalculation = False
    End Sub
    ''' <summary>
    ''' Each part is recalculated before its own children, so a child always sees its parent's
    ''' updated geometry.
    ''' </summary>
    Sub RecalculateChildren(ByVal _parent As ConstructionPart)
        For Each p As ConstructionPart In Parts.Where(Function(x) ReferenceEquals(x.parent, _parent))
            p.Recalculate()
            RecalculateChildren(p)
        Next
    End Sub
    ''' <summary>
    ''' Converts a panel x coordinate to construction units measured from the base support. Example:
    ''' x = 250, base X = 150, ScaleConstr(1) = 50 gives 2.
    ''' </summary>
    Function HorDistanceToBasePoint(ByRef x As Integer) As Double
        Return (x - baseMPoint.X) / DPanel.ScaleConstr(1)
    End Function
    ''' <summary>
    ''' Example: y = 100, base Y = 200, scale 50 gives 2, so a point above the base yields a
    ''' positive value.
    ''' </summary>
    Function VertDistanceToBasePoint(ByRef y As Double) As Double
        Return -(y - baseMPoint.Y) / DPanel.ScaleConstr(1) 'schaal y-as is tegenovergestelde van windows (hoger is kleiner)
    End Function
    Function HorDistanceToPoint(ByRef x As Integer, ByRef xb As Double) As Double
        Return (x - xb) / DPanel.ScaleConstr(1)
    End Function
    Function VertDistanceToPoint(ByRef y As Integer, ByRef yb As Double) As Double
        Return -(y - yb) / DPanel.ScaleConstr(1) 'schaal y-as is tegenovergestelde van windows (hoger is kleiner)
    End Function

    ''' <summary>
    ''' Counts supports on the first part only.
    ''' </summary>
    Function SteunpuntCount() As Integer
        Return Parts(0).objects.OfType(Of Steunpunt).Count
    End Function
    ''' <summary>
    ''' The function name serves as the accumulator, starting at 0 and increasing for each support
    ''' of the first part that has a horizontal reaction.
    ''' </summary>
    Function NumberOfHorizontalReactions() As Integer
        For Each sp As Steunpunt In Parts(0).objects.OfType(Of Steunpunt)()
            If sp.HasHorizReaction Then
                NumberOfHorizontalReactions += 1
            End If
        Next
    End Function
    ''' <summary>
    ''' Example: 5 unknowns and 2 hinges give 3 + 2 = 5, so the count matches; the result is still
    ''' False unless every hinge also has supports on its right. The outcome is passed to
    ''' Reactiekrachten.
    ''' </summary>
    Function IsStatic() As Boolean
        IsStatic = unknowns.Count = 3 + scharnierCount
        If IsStatic Then
            IsStatic = ScharnierenHaveSteunpuntenOnRight()
        End If
        Reactiekrachten.SetStatic(IsStatic)
    End Function
    ''' <summary>
    ''' Any count above 3 + scharnierCount is hyperstatic; the message is appended to errorMsg
    ''' rather than replacing it.
    ''' </summary>
    Function IsHyperStatic() As Boolean
        IsHyperStatic = unknowns.Count > 3 + scharnierCount
        Reactiekrachten.SetHyperStatic(IsHyperStatic)
        If IsHyperStatic Then
            errorMsg &= "De constructie is hyperstatisch en kan niet uitgerekend worden met de 3 basis evenwichtsvoorwaarden"
        End If
    End Function

    ''' <summary>
    ''' True when there are no hinges, or when every hinge on every part reports supports on its
    ''' right; the first hinge without them ends the search.
    ''' </summary>
    Function ScharnierenHaveSteunpuntenOnRight() As Boolean
        If scharnierCount > 0 Then
            For Each p As ConstructionPart In Parts
                For Each ds As ScharnierPunt In p.objects.OfType(Of ScharnierPunt)()
                    If Not ds.HasSteunpuntenOnRight Then
                        Return False
                    End If
                Next
            Next
        End If
        Return True
    End Function
    Function HasScharnieren() As Boolean
        HasScharnieren = scharnierCount > 0
        Reactiekrachten.SetScharnieren(HasScharnieren)
    End Function
    ''' <summary>
    ''' The first support found becomes the base. A later Inklemming replaces it and ends the search
    ''' at once. A later Scharnier replaces any base that is not a Scharnier or an Inklemming. With
    ''' no supports, baseMPoint stays Nothing, and the distance functions below read its X and Y.
    ''' </summary>
    Sub SetBaseMPoint() 'locking intial point => first point (most left) has priority, Inklemming has priority over scharnier over  steunpunt, first steunpunt is possibly changed in later steps
        ' Cleared first so that a base from an earlier call does not survive when supports have
        ' changed.
        baseMPoint = Nothing
        For Each part As ConstructionPart In Parts
            For Each s As Steunpunt In part.objects.OfType(Of Steunpunt)()
                If IsNothing(baseMPoint) Then
                    baseMPoint = s
                ElseIf TypeOf s Is Inklemming Then
                    If Not TypeOf baseMPoint Is Inklemming Then
                        baseMPoint = s
                    End If
                    Exit Sub
                ElseIf s.GetType = GetType(Scharnier) Then
                    If Not TypeOf baseMPoint Is Scharnier Then
                        baseMPoint = s
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' The unknown list is rebuilt before the empty matrix is made and each part adds its rows, and
    ''' the resulting matrix is printed to the debug form.
    ''' </summary>
    Sub CreateMatrix()
        UpdateUnknowns()
        CreateEmptyMatrix()
        For Each p In Parts
            p.AddToMatrix()
        Next
        DebugForm.Println(debugMatrix, "Original Matrix:", True)
        DebugForm.PrintMatrix(True)
    End Sub
    ''' <summary>
    ''' The solution is read from LastColumn: row i gives unknown i, c1 and c2 come from rows
    ''' UnknownCount and UnknownCount + 1, and a hinge on the first part reads row UnknownCount + 1
    ''' + orderNumber. Example: with 4 unknowns, c1 is row 4, c2 row 5 and hinge number 1 row 6.
    ''' </summary>
    Sub SetResults()
        For i = 0 To UnknownCount() - 1
            unknowns(i).value = matrix(i)(LastColumn)
        Next
        For Each item As ScharnierPunt In Parts.First.objects.OfType(Of ScharnierPunt)()
            item.da = matrix(UnknownCount() + 1 + item.orderNumber)(LastColumn)
        Next
        c1 = matrix(NTMConstr.UnknownCount())(LastColumn)
        c2 = matrix(NTMConstr.UnknownCount() + 1)(LastColumn)
    End Sub
    ''' <summary>
    ''' Reads back only the reaction unknowns, leaving hinge values and c1 and c2 untouched.
    ''' </summary>
    Sub SetReactions()
        For i = 0 To UnknownCount() - 1
            unknowns(i).value = matrix(i)(LastColumn)
        Next
    End Sub
    ''' <summary>
    ''' The base version returns False and Resolve does nothing; subclasses provide the calculation.
    ''' </summary>
    Public Overridable Function CalculateReactions() As Boolean
        Return False
    End Function
    Public Overridable Sub Resolve()
    End Sub
    Public MustOverride Sub CreateStartConstruction()
    Public MustOverride Sub CreatePanel()
    Public MustOverride Sub CreateConstruction(ByRef i As Integer)
    Public MustOverride Sub Open(ByRef file As System.IO.StreamReader)
    Public MustOverride Sub Save(ByRef file As System.IO.StreamWriter)

    ''' <summary>
    ''' Only runs when the calculations checkbox is checked; Equations gets UnknownCount * 2 + 1
    ''' rows and 6 columns, and each part appends its equations relative to baseMPoint.
    ''' </summary>
    Sub BuildStaticEquations()
        If Reactiekrachten.Checkberekeningen.Checked Then
            ReDim Equations(NTMConstr.UnknownCount() * 2, 5)
            highlightCounter = 0
            For Each p In Parts
                p.AppendTostaticEquations(baseMPoint)
            Next
        End If
    End Sub


#End Region

#Region "get Maximum magnitudes"
    ''' <summary>
    ''' Maxima are zeroed first so values from a previous construction do not carry over, then each
    ''' part raises them as needed.
    ''' </summary>
    Sub GetMax()
        For i As Integer = 0 To 4
            maxima(i) = 0
        Next
        For Each p As ConstructionPart In Parts
            p.GetMax(maxima)
        Next
    End Sub
#End Region


#Region "drawing"

    ''' <summary>
    ''' Parts are drawn first, then the optional deformation note, then line names, then any
    ''' messages in red stacked 30 pixels apart starting at y = 50, and the instructions last.
    ''' </summary>
    Public Overridable Sub Draw()
        For Each p As ConstructionPart In Parts
            p.Draw()
        Next
        If Reactiekrachten.CheckVervorming.Checked And hasSolution And Not AllPartsInOneLine Then
            React__v04._00.Draw.DrawStringFixedSize(DPanel, "Als constructieonderdelen niet in elkaars verlengde liggen, start voor een overzichtelijkere visualisatie de vervormingslijn bij het nieuwe constructieonderdeel weer op nul.", New Rectangle(300, 10, 700, 30), Color.Yellow)
        End If

        If Reactiekrachten.CheckLines.Checked Then
            Parts.First.myline.DrawLineNames()
        End If
        If Not hasSolution Then
            Dim height As Integer = 50
            If errorMsg <> "" Then
                React__v04._00.Draw.DrawStringFixedSize(DPanel, errorMsg, New Rectangle(400, height, 800, 30), Color.Red)
                height += 30
            End If
            If bresseMsg <> "" Then
                React__v04._00.Draw.DrawStringFixedSize(DPanel, bresseMsg, New Rectangle(400, height, 800, 30), Color.Red)
                height += 30
            End If
            If clapMsg <> "" Then
                React__v04._00.Draw.DrawStringFixedSize(DPanel, clapMsg, New Rectangle(400, height, 800, 30), Color.Red)
                height += 30
            End If
        End If
        DPanel.DrawInstructions()
    End Sub

#End Region


#Region "get object with mouse"
    ''' <summary>
    ''' The search starts at 5000, takes the nearest part line, then lets any non-excluded object
    ''' replace it when closer; minDist is passed by reference through each check. If the final
    ''' distance reaches the hover radius, nothing is selected and the exclusions are emptied.
    ''' </summary>
    Sub CheckMouseHover()
        Dim minDist As Double = 5000
        closestObject = CheckClosestPart(minDist)
        ' When the nearest line belongs to an excluded part, minDist goes back to 5000 so objects
        ' are not measured against that excluded part's distance.
        If excludedObjects.Contains(closestObject) Then
            closestObject = Nothing
            minDist = 5000
        End If
        For Each p As ConstructionPart In Parts
            For Each obj As ConstructionObject In p.objects
                If Not excludedObjects.Contains(obj) Then 'cycling through objects
                    If obj.CheckMouseCloserToObject(minDist) Then
                        closestObject = obj
                    End If
                End If

            Next
        Next
        If minDist >= DPanel.OverallScale(hoverRadius) Then
            excludedObjects.Clear() 'making sure the user can cycle through objecs again
            closestObject = Nothing
            DPanel.HideToolTip()
            DPanel.Cursor = Cursors.Default
        End If
        ChangeSelection()
        If Not IsNothing(closestObject) Then
            If Not ReferenceEquals(closestObject, prevclosestobj) Then
                closestObject.ActivateHover()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the closestPart field, which keeps its previous value when no line is found closer
    ''' than minDist.
    ''' </summary>
    Function CheckClosestPart(ByRef minDist As Double)
        For Each part As ConstructionPart In Parts 'zoeken naar kortste afstand
            If part.myline.CheckMouseCloserToLine(minDist) Then
                closestPart = part
            End If
        Next
        Return closestPart
    End Function
#End Region


#Region "right click"
    Overridable Sub GenerateRightClickPart(ByRef part As ConstructionPart)
        DPanel.myCustomContextMenu.GenerateRightClickPartNTM(part)
    End Sub
#End Region


#Region "mouse events"
    ''' <summary>
    ''' Consecutive drags are merged: when the latest change is a MoveChange that has not been
    ''' undone, its old start point is kept and it is removed, so a single MoveChange spans from the
    ''' original to the final position.
    ''' </summary>
    Sub MoveAll(ByRef dx As Integer, ByRef dy As Integer)
        Dim oldStartpoint As Point = Parts.First.myline.Startpoint
        If DPanel.changes.Count > 0 Then
            If DPanel.changes.Last.index = Change.currentIndex Then 'last change was made by the user and hadn't yet been cancelled
                If TypeOf DPanel.changes.Last Is MoveChange Then
                    oldStartpoint = DirectCast(DPanel.changes.Last, MoveChange).oldStartpoint
                    DPanel.changes.Remove(DPanel.changes.Last)
                    Change.currentIndex -= 1
                End If
            End If
        End If
        MoveAllWithoutChangeSave(dx, dy)
        DPanel.AddChange(New MoveChange(Me, oldStartpoint, Parts.First.Line.Startpoint))
        DPanel.EndChange()
    End Sub
    ''' <summary>
    ''' Only the first part's line is shifted; partsNeedRecalculation flags the rest of the
    ''' construction for recomputation.
    ''' </summary>
    Sub MoveAllWithoutChangeSave(ByRef dx As Integer, ByRef dy As Integer)
        Parts.First.myline.x += dx
        Parts.First.myline.y += dy
        partsNeedRecalculation = True
    End Sub
    ''' <summary>
    ''' When the hovered object is unchanged, a redraw is requested only for a part with a selected
    ''' line; a new object triggers redraw and rewrite and hides the Bresse and Clapeyron panels.
    ''' </summary>
    Sub ChangeSelection()
        If ReferenceEquals(prevclosestobj, closestObject) Then
            'nothing changes
            If TypeOf closestObject Is ConstructionPart Then
                If DirectCast(closestObject, ConstructionPart).myline.selectedline > 0 Then
                    redrawIsNeeded = True
                End If
            End If

        Else
            'new object is selected
            redrawIsNeeded = True
            prevclosestobj = closestObject
            rewriteIsNeeded = True
            Bresse.HideBressePanel()
            Clapeyron.HideClapeyronPanel()
        End If
    End Sub
    ''' <summary>
    ''' The current object is excluded and the hover search runs again, so the next nearest
    ''' overlapping object becomes the selection.
    ''' </summary>
    Sub CycleThroughObjects() 'when the user clicks, while another object is overlapping the same points
        If Not IsNothing(closestObject) Then
            excludedObjects.Add(closestObject)
            closestObject = Nothing
            CheckMouseHover()
        End If
    End Sub
#End Region

End Class

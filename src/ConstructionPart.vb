''' <summary>
''' Models one beam segment of the shared construction. It holds the segment's line geometry, the
''' objects attached along it at distances from its start, and a list of fields that split it at
''' each distinct object distance. Parts form a tree through parent, and a child's line always
''' starts at its parent's end point. Every Add* method appends to objects, records a change object
''' on the construction's panel, reorders where needed and ends in EndChange, which flags the
''' reactions for recalculation. InitializeFields seeds the first field from the rest of the tree
''' (AddParentToStartField walks up and into sibling subtrees), and the Draw methods read those
''' fields back as graphs and labels.
''' </summary>
Public Class ConstructionPart
    Inherits SelectableObject
    ''' <summary>
    ''' Nothing for the first part of the construction; otherwise the part at whose line end this
    ''' part's line starts, which Recalculate and the constructor keep in sync.
    ''' </summary>
    Public parent As ConstructionPart
    ''' <summary>
    ''' Kept in insertion order until OrderObjects sorts it by Distance; InitializeFields and
    ''' DrawDistances only open a new field or draw a label when a distance is greater than the one
    ''' before it.
    ''' </summary>
    Public objects As New List(Of ConstructionObject)
    Public myline As ConstructionPartLine
    Public a, z As Double
    ''' <summary>
    ''' Five string lists, indexes 0 to 4, each created empty in the constructor.
    ''' </summary>
    Dim Functies(4) As List(Of String)

    ''' <summary>
    ''' Rebuilt by InitializeFields: the first field starts at distance 0, each later one at a
    ''' distinct object distance, and the last normally ends at Size.
    ''' </summary>
    Public fields As New List(Of Field)

    ''' <summary>
    ''' Every part answers with the one global construction, whatever its parent is.
    ''' </summary>
    Public Overrides Function ParentConstr() As Construction
        Return DataManager.NTMConstr
    End Function

    Function dGraphics() As Graphics
        Return ParentConstr.DPanel.dgraphics
    End Function

    Public Overrides Function Line() As SelectableLine
        Return Me.myline
    End Function
    ''' <summary>
    ''' Size and Angle are stored only on myline, so the part and its drawn line cannot disagree.
    ''' </summary>
    Public Overrides Property Size As Double
        Get
            Return Me.myline.Size
        End Get
        Set(ByVal value As Double)
            Me.myline.Size = value
        End Set
    End Property
    Public Overrides Property Angle As Double
        Get
            Return Me.myline.angle
        End Get
        Set(ByVal value As Double)
            Me.myline.angle = value
        End Set
    End Property
    ''' <summary>
    ''' Matches by reference against the construction's part list; returns -1 for the first part
    ''' (parent is Nothing) or when the parent is not in the list.
    ''' </summary>
    Public Function GetParentNumber() As Integer
        For i = 0 To ParentConstr.Parts.Count - 1
            If ReferenceEquals(parent, ParentConstr.Parts(i)) = True Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns Nothing when there are fewer than two objects; the distributed-load methods call it
    ''' right after adding a pair, so it is then the first of that pair.
    ''' </summary>
    Public Function VoorlaatsteObject() As ConstructionObject
        If objects.Count > 1 Then
            Return objects(objects.Count - 2)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Enumerable.Last throws on an empty list; in this class it is only called right after an
    ''' object has been added.
    ''' </summary>
    Public Function LaatsteObject() As ConstructionObject
        Return objects.Last
    End Function

    ''' <summary>
    ''' The first part starts at the fixed point (300, 200); a child starts at its parent's end
    ''' point (X2, Y2).
    ''' </summary>
    Sub New(ByRef _parent As ConstructionPart)
        parent = _parent
        If IsNothing(parent) = True Then
            'eerste part van de constructie
            myline = New ConstructionPartLine(300, 200)

        Else
            'part is verbonden aan andere part
            myline = New ConstructionPartLine(parent.myline.X2, parent.myline.Y2)

            ' The parent's fields must be rebuilt first, because this part's InitializeFields
            ' reads the parent's last field through AddParentToStartField.
            parent.InitializeFields()
            InitializeFields()

        End If
        ' Starting offset for graphdy, which LeftMove shifts while a graph line is dragged.
        graphdy = 300
        ' Functies was declared with upper bound 4, so it holds five entries and each needs its
        ' own list.
        For i = 0 To 4
            Functies(i) = New List(Of String)
        Next
    End Sub

    ''' <summary>
    ''' Appends a new child part whose line begins at this part's end, so the new part is always
    ''' Parts.Last afterwards.
    ''' </summary>
    Public Sub AddPart()
        ParentConstr.Parts.Add(New ConstructionPart(Me))

        ' Every InklemmingEind on this part is changed to a scharnier support; ToList takes a
        ' snapshot, so the loop is unaffected if ChangeSteunpuntType alters objects.
        For Each obj In Me.objects.OfType(Of InklemmingEind)().ToList()
            ParentConstr.ChangeSteunpuntType(steunType.scharnier, obj)
        Next


        redrawIsNeeded = True
        ' The change is recorded with the part just created, which is the last entry of Parts.
        ParentConstr.DPanel.AddChange(New AddPartChange(ParentConstr.Parts.Last))

        Me.EndChange()
    End Sub

    ''' <summary>
    ''' Every add and remove path ends here, so the reactions are always flagged before the panel
    ''' closes the change.
    ''' </summary>
    Public Sub EndChange()
        reactionsNeedRecalculation = True
        ParentConstr.DPanel.EndChange()
    End Sub

    ''' <summary>
    ''' The construction does the removal; the flag makes the reactions be solved again without this
    ''' part.
    ''' </summary>
    Public Overrides Sub Remove()
        ParentConstr.Removepart(Me)
        reactionsNeedRecalculation = True
    End Sub

#Region "Add Objects"
    ''' <summary>
    ''' Menu handler: puts the roller at mid-span with angle 0, e.g. Size 6 puts it at distance 3.
    ''' </summary>
    Public Sub AddRolOplegging(ByVal sender As Object, ByVal e As EventArgs, Optional ByRef _Angle As Double = 0)
        Me.AddRolOplegging(Me.Size / 2, 0)
    End Sub

    ''' <summary>
    ''' FinishAddSteunpunt reads LaatsteObject, so it must follow the Add directly.
    ''' </summary>
    Public Sub AddRolOplegging(Optional ByVal _distance As Double = 0, Optional ByRef _Angle As Double = 0)
        objects.Add(New Rol(Me, _distance, _Angle))
        Me.FinishAddSteunpunt()
    End Sub


    ''' <summary>
    ''' Menu handler: puts the hinge support at mid-span and gives it the part's own angle.
    ''' </summary>
    Public Sub AddScharnieroplegging(ByVal sender As Object, ByVal e As EventArgs, Optional ByRef _Angle As Double = 0)
        Me.AddScharnieroplegging(Me.Size / 2, Me.Angle)
    End Sub
    Public Sub AddScharnieroplegging(Optional ByVal distance As Double = 0, Optional ByRef _Angle As Double = 0)
        objects.Add(New Scharnier(Me, distance, _Angle))
        Me.FinishAddSteunpunt()
    End Sub

    ''' <summary>
    ''' The clamp overloads take no distance; the InklemmingBegin and InklemmingEind constructors
    ''' get only the part.
    ''' </summary>
    Public Sub Addinklemmingbegin(ByVal sender As Object, ByVal e As System.EventArgs)
        Addinklemmingbegin()
    End Sub
    Public Sub Addinklemmingbegin()
        Me.objects.Add(New InklemmingBegin(Me))
        Me.FinishAddSteunpunt()
    End Sub
    Public Sub AddInklemmingEind(ByVal sender As Object, ByVal e As EventArgs)
        AddInklemmingEind()
    End Sub
    Public Sub AddInklemmingEind()
        Me.objects.Add(New InklemmingEind(Me))
        Me.FinishAddSteunpunt()
    End Sub


    ''' <summary>
    ''' Records the change for the object just added, reorders all supports of the construction and
    ''' resets the base moment point before closing the change.
    ''' </summary>
    Public Sub FinishAddSteunpunt()
        ParentConstr.DPanel.AddChange(New AddSteunChange(Me.LaatsteObject))
        ParentConstr.ReOrderSteunpunten()
        ParentConstr.SetBaseMPoint()
        FinishAddRemoveObject()
    End Sub

    ''' <summary>
    ''' Shared ending for every add and remove in this region.
    ''' </summary>
    Public Sub FinishAddRemoveObject()
        EndChange()
        reactionsNeedRecalculation = True
    End Sub

    ''' <summary>
    ''' Menu handler: a point load at mid-span, angle 90, size 10.
    ''' </summary>
    Public Sub AddPuntkracht(ByVal sender As Object, ByVal e As EventArgs)
        Me.AddPuntkracht(Me.Size / 2, 90, 10)
    End Sub
    ''' <summary>
    ''' Point loads are not supports, so no support reordering or base point reset happens here.
    ''' </summary>
    Public Sub AddPuntkracht(Optional ByVal distance As Double = 0, Optional ByVal angle As Double = 90, Optional ByVal size As Double = 10)
        objects.Add(New Puntkracht(Me, distance, angle, size))
        reactionsNeedRecalculation = True
        ParentConstr.DPanel.AddChange(New AddObjectChange(Me.LaatsteObject))
        FinishAddRemoveObject()
    End Sub
    Public Sub AddScharnierPunt(ByVal sender As Object, ByVal e As EventArgs)
        AddScharnierPunt(Me.Size / 2)
    End Sub
    ''' <summary>
    ''' Unlike the supports, the hinges are reordered after the change has been ended, and the
    ''' Reactiekrachten.FPStimer is switched off.
    ''' </summary>
    Public Sub AddScharnierPunt(Optional ByVal distance As Double = 0)
        objects.Add(New ScharnierPunt(Me, distance))
        ParentConstr.DPanel.AddChange(New AddObjectChange(Me.LaatsteObject))
        FinishAddRemoveObject()
        ParentConstr.ReOrderScharnieren()
        Reactiekrachten.FPStimer.Enabled = False
    End Sub
    ''' <summary>
    ''' Only rol and scharnier use _distance and _Angle; the clamp cases ignore them.
    ''' </summary>
    Public Sub AddSteunpunt(ByRef type As steunType, Optional ByRef _distance As Double = 0, Optional ByRef _Angle As Double = 0)
        Select Case type
            Case steunType.rol
                AddRolOplegging(_distance, _Angle)
            Case steunType.scharnier
                AddScharnieroplegging(_distance, _Angle)
            Case steunType.inklemmingbegin
                Addinklemmingbegin()
            Case steunType.inklemmingeind
                AddInklemmingEind()
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches on the type; each branch adds a linked pair of objects at both ends of the line.
    ''' </summary>
    Public Sub AddVerdeeld(ByRef type As VerdeeldType, Optional ByRef size1 As Double = 5, Optional ByVal size2 As Double = 0)
        Select Case type
            Case VerdeeldType.eigengewicht
                AddEigengewicht(size1, size2)
            Case VerdeeldType.loodrecht
                AddLoodrecht(size1, size2)
            Case VerdeeldType.mobiel
                AddMobiel(size1, size2)
        End Select
    End Sub
    ''' <summary>
    ''' Menu handler: equal sizes of 5 at both ends.
    ''' </summary>
    Public Sub AddEigengewicht(ByVal sender As Object, ByVal e As EventArgs)
        AddEigengewicht(5, 5)
    End Sub
    ''' <summary>
    ''' Adds one object at distance 0 with size1 and one at myline.Size with size2; e.g.
    ''' AddEigengewicht(5, 0) gives 5 at the start and 0 at the end, after which
    ''' FinalizeVerdeeldekrachten links the two.
    ''' </summary>
    Public Sub AddEigengewicht(Optional ByRef size1 As Double = 5, Optional ByVal size2 As Double = 0)
        objects.Add(New Eigengewicht(Me, 0, size1))
        objects.Add(New Eigengewicht(Me, myline.Size, size2))
        Me.FinalizeVerdeeldekrachten()
    End Sub

    ''' <summary>
    ''' Pasting rebuilds the pair from the copied object's begin and end sizes, always across the
    ''' full length of this part.
    ''' </summary>
    Public Sub AddEigengewicht(ByRef copiedobject As PuntkrachtVerdeeld)
        AddEigengewicht(copiedobject.BeginKracht.Size, copiedobject.EindKracht.Size)
    End Sub

    Public Sub AddLoodrecht(ByVal sender As Object, ByVal e As EventArgs)
        Me.AddLoodrecht(5, 5)
    End Sub
    Public Sub AddLoodrecht(Optional ByRef size1 As Double = 5, Optional ByVal size2 As Double = 0)
        objects.Add(New Loodrecht(Me, 0, size1))
        objects.Add(New Loodrecht(Me, myline.Size, size2))
        Me.FinalizeVerdeeldekrachten()
    End Sub
    Public Sub AddLoodrecht(ByRef copiedobject As PuntkrachtVerdeeld)
        AddLoodrecht(copiedobject.BeginKracht.Size, copiedobject.EindKracht.Size)
    End Sub

    Public Sub AddMobiel(ByVal sender As Object, ByVal e As EventArgs)
        Me.AddMobiel(5, 5)
    End Sub
    ''' <summary>
    ''' After linking, both arrows get the smaller of the line's two end Y values, so the pair is
    ''' drawn at a common height at the top of the line on screen.
    ''' </summary>
    Public Sub AddMobiel(Optional ByRef size1 As Double = 5, Optional ByVal size2 As Double = 0)
        objects.Add(New Mobiel(Me, 0, size1))
        objects.Add(New Mobiel(Me, myline.Size, size2))
        Me.FinalizeVerdeeldekrachten()
        DirectCast(Me.LaatsteObject, Mobiel).myArrow.y = Math.Min(Me.myline.Y1, Me.myline.Y2)
        DirectCast(Me.VoorlaatsteObject, Mobiel).myArrow.y = DirectCast(Me.LaatsteObject, Mobiel).myArrow.y
    End Sub

    Public Sub AddMobiel(ByRef copiedobject As PuntkrachtVerdeeld)
        AddMobiel(copiedobject.BeginKracht.Size, copiedobject.EindKracht.Size)
    End Sub
    ''' <summary>
    ''' Assumes the last two objects are the pair just added: each gets the other as
    ''' anderePuntkracht, and two changes are recorded in add order.
    ''' </summary>
    Public Sub FinalizeVerdeeldekrachten()
        DirectCast(Me.VoorlaatsteObject, PuntkrachtVerdeeld).anderePuntkracht = objects.Last
        DirectCast(objects.Last, PuntkrachtVerdeeld).anderePuntkracht = VoorlaatsteObject()

        ParentConstr.DPanel.AddChange(New AddObjectChange(Me.VoorlaatsteObject))
        ParentConstr.DPanel.AddChange(New AddObjectChange(Me.LaatsteObject))

        Me.FinishAddRemoveObject()
        reactionsNeedRecalculation = True
    End Sub

    ''' <summary>
    ''' The change is recorded before removal; hinges and supports are then renumbered, and the base
    ''' moment point is reset only while at least one support remains.
    ''' </summary>
    Public Overridable Sub RemoveObject(ByVal obj As ConstructionObject)
        ParentConstr.DPanel.AddChange(New RemoveObjectChange(obj))
        objects.Remove(obj)
        ParentConstr.ReOrderScharnieren()
        ParentConstr.ReOrderSteunpunten()
        If ParentConstr.SteunpuntCount() <> 0 Then
            ParentConstr.SetBaseMPoint()
        End If
    End Sub
#End Region

    'get copied object to make this object a copy of the copied object 
    Sub PasteObject()
        ' The copied object pastes itself into this part, whatever its type.
        DataManager.copiedobject.Paste(Me)
    End Sub
    ''' <summary>
    ''' Copies this part as a new child of p with the same Size and Angle, then pastes each object
    ''' into the new part by setting it as DataManager.copiedobject in turn.
    ''' </summary>
    Public Overrides Sub Paste(ByRef p As ConstructionPart)
        p.AddPart()
        ParentConstr.Parts.Last.Size = Me.Size
        ParentConstr.Parts.Last.Angle = Me.Angle
        For Each obj In objects
            DataManager.copiedobject = obj
            DataManager.copiedobject.Paste(ParentConstr.Parts.Last)
        Next
        ' Restores the part as the copied object, so another paste copies the whole part again.
        DataManager.copiedobject = Me
    End Sub
    'indien er in de tweede helft van deze part een inklemming zou zitten --> onlogich
    Public Sub MirrorIfNecessary()
        ' Only the first InklemmingEind is removed; Exit For leaves the loop right after Remove,
        ' so the enumeration does not continue over a list that has changed.
        If objects.OfType(Of InklemmingEind)().Count > 0 Then
            For Each obj In objects.OfType(Of InklemmingEind)()
                obj.Remove()
                Exit For
            Next
            ' The start moves to the old end before the angle turns by 180, so the new end lands
            ' on the old start; e.g. start (300,200), angle 0, end (400,200) becomes start
            ' (400,200), angle 180.
            myline.x = myline.X2()
            myline.y = myline.Y2()
            angle += 180
            If angle >= 360 Then
                angle -= 360
            End If
            ' Distances are measured from the new start, so each becomes Size minus the old value;
            ' e.g. with Size 6 an object at 1.5 moves to 4.5.
            For Each obj In objects
                obj.Distance = size - obj.distance
            Next
            partsNeedRecalculation = True
            Me.Addinklemmingbegin()
            Recalculate()

            ' The notice is shown only when checkBresse is both checked and visible.
            If Reactiekrachten.checkBresse.Checked And Reactiekrachten.checkBresse.Visible = True Then
                MsgBox("Het start- en eindpunt van deze balk werd gewisseld zodat de inklemming het beginpunt van de constructie blijft.")
            End If

        End If
    End Sub
    ''' <summary>
    ''' The part counts as grabbed by its end blip while the cursor is close to it.
    ''' </summary>
    Public Overrides Function BlipIsActive() As Boolean
        Return Me.myline.closeToEndblip
    End Function
    ''' <summary>
    ''' The part's context menu is built only when the click is not on the end blip.
    ''' </summary>
    Public Overrides Sub RightClick()
        MyBase.RightClick()
        If BlipIsActive() = False Then
            ParentConstr.GenerateRightClickPart(Me)
        End If
    End Sub

    ''' <summary>
    ''' selectedline 0 is the beam itself; any other value is one of the graph lines drawn beside
    ''' it.
    ''' </summary>
    Public Overrides Sub LeftMove()
        If Me.myline.selectedline = 0 Then
            If Me.BlipIsActive = True Then
                Resize()
                ' Objects that were at or beyond the new size when the drag began are placed at
                ' the end, so an object pulled in by shrinking follows the end back out up to its
                ' old distance.
                For Each obj In Me.objects
                    If obj.oldDistance >= Me.Size Then
                        obj.Distance = Me.Size
                    End If
                Next

                ParentConstr.hasChanged = True
            Else
                ' Dragging the beam away from the blip moves the whole construction by the mouse
                ' step since the previous position.
                ParentConstr.MoveAll(Mouse.X - ParentConstr.DPanel.prevX, Mouse.Y - ParentConstr.DPanel.prevY)
            End If

            needsmove = True
        Else
            ' The pixel step is divided by the scale of the selected graph line, so graphdx and
            ' graphdy are kept in that scale rather than in pixels.
            graphdx += (Mouse.X - ParentConstr.DPanel.prevX) / ParentConstr.DPanel.Scaledbl(myline.selectedline)
            graphdy += (Mouse.Y - ParentConstr.DPanel.prevY) / ParentConstr.DPanel.Scaledbl(myline.selectedline)
        End If
        redrawIsNeeded = True
    End Sub

    Public Sub MoveChildren()
        ParentConstr.RecalculateChildren(Me)
    End Sub
    ''' <summary>
    ''' Size, angle and distance changes are recorded only when the drag started on the blip,
    ''' matching the snapshot taken in LeftClick.
    ''' </summary>
    Public Overrides Sub LeftMouseUp()
        If Me.BlipIsActive Then
            SaveSizeChanges()
        End If
    End Sub
    ''' <summary>
    ''' Records one change per object whose distance moved during the drag, an angle change if the
    ''' angle differs, and a size change if the size differs.
    ''' </summary>
    Sub SaveSizeChanges()
        'Steunpunten
        For Each obj In Me.objects
            ' Compares against the oldDistance, oldangle and oldsize values saved in LeftClick, so
            ' it gives correct results only after that click.
            If obj.oldDistance <> obj.Distance Then
                obj.Dpanel.AddChange(New DistanceChange(obj, obj.oldDistance, obj.distance))
            End If
        Next
        If oldangle <> Me.Angle Then
            ParentConstr.DPanel.AddChange(New AngleChange(Me, oldangle, Angle))
        End If
        If oldsize <> Me.size Then
            ParentConstr.DPanel.AddChange(New SizeChange(Me, oldsize, Me.size))
        End If
    End Sub
    ''' <summary>
    ''' A right-button drag on the blip can only change the angle, so only an angle change is
    ''' recorded.
    ''' </summary>
    Public Overrides Sub RightMouseUp()
        If BlipIsActive() = True Then
            If angle <> oldangle Then
                ParentConstr.DPanel.AddChange(New AngleChange(Me, oldangle, angle))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the starting angle, size and object distances before a blip drag, for SaveSizeChanges
    ''' and LeftMove.
    ''' </summary>
    Public Overrides Sub LeftClick()
        If Me.BlipIsActive Then
            Me.oldangle = Me.angle
            For Each obj In Me.objects
                obj.oldDistance = obj.distance
            Next
            Me.oldsize = Me.size
        End If
    End Sub

    ''' <summary>
    ''' newsize can be negative when the mouse is behind the start, so objects are clamped to its
    ''' absolute value; e.g. -2 moves every object beyond 2 to 2.
    ''' </summary>
    Public Overrides Sub Resize(ByVal newsize As Double)
        MyBase.Resize(newsize)
        For Each obj In objects.Where(Function(x) x.distance > Math.Abs(newsize))
            obj.Distance = Math.Abs(newsize)
        Next
        partsNeedRecalculation = True
    End Sub
    ''' <summary>
    ''' zorgt voor dat de beweging van de blip wordt weergegeven
    ''' </summary>
    Public Overrides Sub Resize()
        ' Projects the mouse onto the line: the distance from the start times the cosine of the
        ' mouse's angle to the line gives the length along it, and dividing by the scale of one
        ' unit turns pixels into units; e.g. 100 px at 60° gives 50 px, which at 25 px per unit is
        ' 2.
        Resize(Me.Snap(MyMath.DistanceBetweenPoints(Mouse, Me.Line.Startpoint) * Math.Cos(Me.Line.GetAngleRADFromBeginOfLineToPoint(Mouse.X, Mouse.Y)) / Me.ScaleConstr(1)))
    End Sub
    ''' <summary>
    ''' Ctrl snaps to 0.5 steps and Ctrl+Alt to whole numbers; e.g. 2.3 gives 2.5 or 2, and because
    ''' Math.Round rounds halves to even, 2.25 gives 2.0 with Ctrl.
    ''' </summary>
    Public Overrides Function Snap(ByRef value As Double)
        If CTRL() = True Then
            If ALT() = True Then
                Return Math.Round(value)
            Else
                Return 0.5 * Math.Round(value / 0.5)
            End If
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' After the turn the point-load arrows are recomputed, and child parts are moved to follow the
    ''' new end point.
    ''' </summary>
    Public Overrides Sub RotateObject(ByRef a As Double)
        MyBase.RotateObject(a)
        RecalculateArrows()
        ParentConstr.RecalculateChildren(Me)
    End Sub
    Sub OrderObjects()
        ' OrderBy is a stable sort, so objects at equal distances keep their insertion order.
        objects = objects.OrderBy(Function(obj) obj.Distance).ToList
        ' Counts the Steunpunt objects on all parts that come before this one in Parts; e.g.
        ' earlier parts with 1 and 2 supports give 3.
        counter(0) = ParentConstr.Parts.TakeWhile(Function(p) p IsNot Me).Sum(Function(p) p.objects.OfType(Of Steunpunt).Count)
        For Each obj In objects.OfType(Of Steunpunt)()
            obj.orderNumber = DataManager.Count(0)
        Next
    End Sub

    ''' <summary>
    ''' A child snaps its start to its parent's current end; the first part keeps its own position.
    ''' </summary>
    Sub Recalculate()
        If IsNothing(parent) = False Then
            myline.x = parent.myline.X2
            myline.y = parent.myline.Y2
        End If
        RecalculateArrows()
    End Sub
    ''' <summary>
    ''' Only Puntkracht objects are recalculated.
    ''' </summary>
    Sub RecalculateArrows()
        For Each obj In objects.OfType(Of Puntkracht)()
            obj.Recalculate()
        Next
    End Sub
    ''' <summary>
    ''' Serialises the part as "c;parent index;angle;size;", e.g. a child of part 0 at 30 with size
    ''' 4 gives "c;0;30;4;" and the first part gives "c;-1;...".
    ''' </summary>
    Public Overrides Function GetProperties() As String
        Return "c;" & GetParentNumber() & ";" & angle & ";" & size & ";"
    End Function

    ''' <summary>
    ''' Draws a short stick at the line's midpoint, 40 scaled units perpendicular to the line, with
    ''' a 12-unit circle at its tip and an arrow across it at 25 units; all GDI objects are disposed
    ''' at the end.
    ''' </summary>
    Sub DrawWaarnemer()
        Dim kleur As Brush = New SolidBrush(Settings.constructionColor)
        Dim p1 As New Pen(kleur, Me.Scale(3))
        Dim p2 As New Pen(kleur, Me.Scale(2))
        p1.EndCap = Drawing2D.LineCap.ArrowAnchor
        Me.dGraphics.DrawLine(p2, CSng(myline.MiddleX),
                              CSng(myline.MiddleY), CSng(myline.MiddleX - Me.Scale(40) * Math.Sin(myline.AngleRAD)),
                              CSng(myline.MiddleY - Me.Scale(40) * Math.Cos(myline.AngleRAD)))
        Me.dGraphics.DrawEllipse(p2, New RectangleF(myline.MiddleX - Me.Scale(40) * Math.Sin(myline.AngleRAD) - Me.Scale(6),
                              myline.MiddleY - Me.Scale(40) * Math.Cos(myline.AngleRAD) - Me.Scale(6), Me.Scale(12), Me.Scale(12)))

        Me.dGraphics.DrawLine(p1, New PointF(myline.MiddleX - Me.Scale(25) * Math.Sin(myline.AngleRAD) - Me.Scale(15) * Math.Cos(myline.AngleRAD),
                              myline.MiddleY - Me.Scale(25) * Math.Cos(myline.AngleRAD) + Me.Scale(15) * Math.Sin(myline.AngleRAD)),
                              New PointF(myline.MiddleX - Me.Scale(25) * Math.Sin(myline.AngleRAD) + Me.Scale(20) * Math.Cos(myline.AngleRAD),
                              myline.MiddleY - Me.Scale(25) * Math.Cos(myline.AngleRAD) - Me.Scale(20) * Math.Sin(myline.AngleRAD)))
        p1.Dispose()
        p2.Dispose()
        kleur.Dispose()
    End Sub

    ''' <summary>
    ''' Nothing is drawn unless CheckLines is ticked, and values are added only when the
    ''' construction has a solution.
    ''' </summary>
    Sub DrawGraphs()
        If Reactiekrachten.CheckLines.Checked = True Then
            DrawWaarnemer()
            If ParentConstr.hasSolution = True Then
                If fields.Count = 0 Then MsgBox("error")

                DrawGraphValues(0.0, MyMath.R3(fields.First.Nx(0)), 0, 0.0, ParentConstr.maxima(0))
                DrawGraphValues(0.0, MyMath.R3(fields.First.Vx(0)), 1, 0.0, ParentConstr.maxima(0))
                DrawGraphValues(0.0, MyMath.R3(fields.First.Mx), 2, 0.0, ParentConstr.maxima(0))

                For Each field In fields
                    For i = 0 To 2
                        field.DrawGraph(myline, i, Me.ScaleConstr(field.startDistance), Me.ScaleConstr(field.EndDistance))
                    Next

                    ' The extreme value is evaluated from the field's cubic coefficients at
                    ' maxMDist, measured from the field start, and it also raises
                    ' ParentConstr.maxima(2).
                    If field.DetermineMaxM() = True Then
                        Dim maxM As Double = ValueAtX(field.maxMDist, 0, field.MCoeffx(0), field.MCoeffx(1), field.MCoeffx(2), field.MCoeffx(3), 0, 0)
                        ParentConstr.DPanel.DrawstringAtAngleDist("max @" & MyMath.R3((field.startDistance + field.maxMDist)) & "m:" & vbCrLf & MyMath.R3(maxM) & Settings.Unit(2), MyMath.GetPointAtDistanceAndAngleFromPoint(myline.lines(2).Startpoint, myline.AngleRAD, Me.ScaleConstr(field.startDistance + field.maxMDist)), myline.AngleRAD() + (Math.PI / 2) * Settings.PosUp(2), ScaleLine(maxM), Settings.graphColors(2), 0, 0, False)
                        ParentConstr.maxima(2) = Math.Max(Math.Abs(maxM), ParentConstr.maxima(2))
                    End If
                Next

                ' At each inner boundary the previous field's end value and the next field's start
                ' value are drawn at the same distance, which shows any jump between them.
                For i = 1 To fields.Count - 1
                    DrawGraphValues(MyMath.R3(fields(i - 1).EndNValue), MyMath.R3(fields(i).Nx(0)), 0, ScaleConstr(fields(i).startDistance), ParentConstr.maxima(0))
                    DrawGraphValues(MyMath.R3(fields(i - 1).EndVValue), MyMath.R3(fields(i).Vx(0)), 1, ScaleConstr(fields(i).startDistance), ParentConstr.maxima(1))
                    DrawGraphValues(MyMath.R3(fields(i - 1).EndMValue), MyMath.R3(fields(i).Mx), 2, ScaleConstr(fields(i).startDistance), ParentConstr.maxima(2))
                Next

                ' At the end of the part each graph is closed from the last field's end value back
                ' to 0 at Size.
                DrawGraphValues(MyMath.R3(fields.Last.EndNValue), 0, 0, ScaleConstr(Me.size), ParentConstr.maxima(0))
                DrawGraphValues(MyMath.R3(fields.Last.EndVValue), 0, 1, ScaleConstr(Me.size), ParentConstr.maxima(1))
                DrawGraphValues(MyMath.R3(fields.Last.EndMValue), 0, 2, ScaleConstr(Me.size), ParentConstr.maxima(2))

            End If
        End If
    End Sub
    ''' <summary>
    ''' Labels only the values that are not 0, but always draws the short segment between the two
    ''' values; e.g. 0 and 12 draws only the label "12" plus a line from the axis up to 12.
    ''' </summary>
    Sub DrawGraphValues(ByRef startvalue As Double, ByRef endvalue As Double, ByRef line As Integer, ByRef distance As Double, ByRef constrMax As Double)
        'kijk of de kracht op een andere waarde wordt berekent dan 0
        'zo ja, tekst weergeven
        If startvalue <> 0 Then
            ParentConstr.DPanel.DrawstringAtAngleDist(startvalue & Settings.Unit(line), MyMath.GetPointAtDistanceAndAngleFromPoint(myline.lines(line).Startpoint, myline.AngleRAD, distance), myline.AngleRAD() + (Math.PI / 2) * Settings.PosUp(line), ScaleLine(startvalue), Settings.graphColors(line), 0, 0, False)
        End If
        If endvalue <> 0 Then
            ParentConstr.DPanel.DrawstringAtAngleDist(endvalue & Settings.Unit(line), MyMath.GetPointAtDistanceAndAngleFromPoint(myline.lines(line).Startpoint, myline.AngleRAD, distance), myline.AngleRAD() + (Math.PI / 2) * Settings.PosUp(line), ScaleLine(endvalue), Settings.graphColors(line), 0, 0, False)
        End If
        'Kleine lijn tussen begin en eindwaarde van de kracht
        ParentConstr.DPanel.DrawLine(Settings.graphColors(line), MyMath.GetCoord(myline.lines(line).Startpoint, distance, ScaleLine(startvalue) * Settings.PosUp(line), myline.AngleRAD), MyMath.GetCoord(myline.lines(line).Startpoint, distance, ScaleLine(endvalue) * Settings.PosUp(line), myline.AngleRAD), 1)

    End Sub

    ''' <summary>
    ''' Graph index 4 is drawn for each field, over its own start and end distance.
    ''' </summary>
    Sub DrawVervorming()
        For Each field In fields
            field.DrawGraph(myline, 4, Me.ScaleConstr(field.startDistance), Me.ScaleConstr(field.EndDistance))
        Next
    End Sub
    ''' <summary>
    ''' tekent alle objecten van dit constructieonderdeel
    ''' </summary>
    Sub DrawObjects()
        For Each obj As ConstructionObject In objects
            obj.Draw()
        Next
    End Sub

    ''' <summary>
    ''' tekent alle afstandlijnetjes tussen de objecten en in de uiteinden van de lijn
    ''' </summary>
    Sub DrawDistances()
        For i = 0 To objects.Count - 1
            If i = 0 Then 'eerste getal van startpunt naar het eerste object
                If objects.First.distance > 0 Then _
                    ParentConstr.DPanel.DrawstringAtAngleDist(MyMath.R3(objects.First.distance) & "m", myline.Startpoint, myline.AngleRAD(), Me.ScaleConstr(objects(i).Distance / 2), Settings.distanceColor, 0, -20)
            Else
                If objects(i).Distance > objects(i - 1).Distance Then
                    ParentConstr.DPanel.DrawstringAtAngleDist(MyMath.R3(objects(i).Distance - objects(i - 1).Distance) & "m", myline.Startpoint, myline.AngleRAD(), Me.ScaleConstr((objects(i).Distance + objects(i - 1).Distance) / 2), Settings.distanceColor, 0, -20)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' tekent de afstand tussen het laatste object dat aan deze part is toegekent, en eind punt van de lijn
    ''' indien er geen objecten aan deze part zijn toegekent wordt de ganse moment eraan gezet
    ''' </summary>
    Sub DrawExtraDistances()
        ' Example: Size 6 with the last object at 4 gives "2m" at distance 5.
        If objects.Count = 0 Then
            ParentConstr.DPanel.DrawstringAtAngleDist(MyMath.R3(size) & "m", myline.Startpoint, myline.AngleRAD(), Me.ScaleConstr(Me.size / 2), Settings.distanceColor)
        Else
            If objects.Last.distance < size() Then
                ParentConstr.DPanel.DrawstringAtAngleDist(MyMath.R3(size - objects.Last.distance) & "m", myline.Startpoint, myline.AngleRAD(), Me.ScaleConstr((objects.Last.distance + Me.size) / 2), Settings.distanceColor)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Drawing order is line, angle label, objects, graphs, deformation, then distance labels, so
    ''' the labels are drawn last.
    ''' </summary>
    Public Overrides Sub Draw()
        ' The highlighted line and the Clapeyron panel appear only when this part is the closest
        ' object and the beam itself, not a graph line, is selected.
        If ReferenceEquals(closestObject, Me) = True And Me.myline.selectedline = 0 Then
            myline.DrawHighlighted()
            ShowClapeyronGebiedenIfNecessary()
        Else
            myline.Draw()
        End If

        'afbeelden van drietal onnauwkeurigheid
        If angle Mod 90 <> 0 Then
            ParentConstr.DPanel.DrawAngleValue(myline.angle, myline.Startpoint)
        End If
        DrawObjects()
        DrawGraphs()
        ' The deformation is drawn only when CheckVervorming is ticked, a solution exists and the
        ' checkbox text is green.
        If Reactiekrachten.CheckVervorming.Checked = True And DataManager.NTMConstr.hasSolution = True And Reactiekrachten.CheckVervorming.ForeColor = Color.Green Then
            DrawVervorming()
        End If
        DrawDistances()
        DrawExtraDistances()

    End Sub

    Sub ShowClapeyronGebiedenIfNecessary()
        ' Needs a Clapeyron solution with both calculation checkboxes ticked and visible, and no
        ' green, ticked Bresse mode unless the closest object is a part.
        If DataManager.ClapeyronHasSolution And Reactiekrachten.Checkberekeningen.Checked = True And Reactiekrachten.checkClapeyron.Checked = True And Reactiekrachten.checkClapeyron.Visible = True And Not (Reactiekrachten.checkBresse.Checked = True And Reactiekrachten.checkBresse.ForeColor = Color.Green And Not (TypeOf closestObject Is ConstructionPart)) Then
            If clapeyronDPanel.Visible = False And ReferenceEquals(closestObject, Me) = True Then
                ShowClapeyronPanel(ParentConstr.DPanel)
            End If
            If clapeyronDPanel.needsUpdate = True Then
                DrawClapeyronGebieden(30)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the support list, one area between each pair of neighbouring supports (n supports
    ''' give n-1 areas) and one moment per support, flagged for the first and last.
    ''' </summary>
    Sub InitiateClapeyron()
        needsInitiation = False
        sps.Clear()
        momenten.Clear()
        areas.Clear()
        'eerst maak je de verschillende aan elkaar rakende gebieden aan
        For Each obj In objects.OfType(Of Steunpunt)
            obj.AddClapSP(sps)
        Next
        For i = 0 To sps.Count - 2
            areas.Add(New Area(i, sps(i)))
        Next
        For i = 0 To sps.Count - 1
            momenten.Add(New ClapMoment(sps(i), (i = 0) Or (i = sps.Count - 1)))
        Next

        'vervolgens gaan we alleen de puntkrachten toevoegen aan de gebieden
        Dim areaIndex As Integer
        For Each obj In objects.OfType(Of Puntkracht)
            obj.AddToClapArea(areaIndex)
        Next

        Dim index As Integer
        ' A moment gets its value where a field starts exactly at a support's distance; a
        ' FictionalRol at that distance advances the index first, so the value goes to the
        ' following entry.
        For Each field In DataManager.NTMConstr.Parts.First.fields
            If index < sps.Count - 1 Then
                If field.startDistance = sps(index).Distance Then
                    If TypeOf sps(index) Is FictionalRol Then
                        index += 1

                    End If
                    momenten(index).size = field.Mx
                    index += 1
                End If
            End If

        Next
        ' The last reached support gets the last field's end value when it lies beyond that
        ' field's start.
        If sps(index).Distance > fields.Last.startDistance Then
            momenten(index).size = fields.Last.EndMValue
        End If

    End Sub

    ''' <summary>
    ''' starty is passed by reference, so whatever value the cases leave in it becomes the panel
    ''' height; with fewer than three entries in sps no case is drawn.
    ''' </summary>
    Sub DrawClapeyronGebieden(ByRef starty As Integer)
        clapeyronDPanel.needsUpdate = False
        clapeyronDPanel.ClearDrawing()
        clapeyronDPanel.DrawStringFixedSize("Methode van Clapeyron", New Rectangle(10, 0, 300, 20), Color.Yellow)
        clapeyronDPanel.ShowPanel(ParentConstr.DPanel)
        For i = 0 To sps.Count - 3
            sps(i).DrawClapeyronCase(i, starty)
        Next
        clapeyronDPanel.Width = myline.DeltaxOnScreen() + 300
        clapeyronDPanel.Height = starty
        clapeyronDPanel.Render()
    End Sub
    ''' <summary>
    ''' Returns the first field whose EndDistance is at least dist; e.g. fields ending at 2, 5 and 8
    ''' give the second for 3, while 9 runs past the end and the Catch returns the first field.
    ''' </summary>
    Function GetFieldAtDistance(ByRef dist As Double) As Field
        Try
            Dim index As Integer
            While fields(index).EndDistance < dist
                index += 1
            End While
            Return fields(index)
        Catch
            Return fields(0)
        End Try
    End Function

    ''' <summary>
    ''' Example with Size 6 and objects at 0, 2, 2, 6: the object at 0 goes to field [0,2], both
    ''' objects at 2 go to field [2,6], and the one at 6 ends the loop before it is added to any
    ''' field.
    ''' </summary>
    Sub InitializeFields()
        Dim lastXvalue As Double = 0
        Dim index As Integer = 0
        fields.Clear()
        fields.Add(New Field(0))
        ' A child seeds its first field from the rest of the tree; the first part uses the
        ' construction's c1 and c2.
        If Not IsNothing(parent) = True Then
            parent.AddParentToStartField(fields.Last, Me, Me)
        Else
            fields.First.ax = ParentConstr.c1
            fields.First.zx = ParentConstr.c2
        End If
        For index = 0 To objects.Count - 1
            If objects(index).distance > lastXvalue Then
                lastXvalue = objects(index).distance
                fields.Last.EndDistance = lastXvalue
                If objects(index).distance < myline.size Then
                    fields.Add(New Field(lastXvalue, fields.Last))
                Else
                    ' An object at or beyond the line's size stops the build, so later objects are
                    ' not added and the last EndDistance stays at that object's distance.
                    Return
                End If
            End If
            objects(index).AddToField(fields.Last)
        Next
        fields.Last.EndDistance = size
    End Sub

    ''' <summary>
    ''' The part being built is passed along, so each object can add itself relative to that part.
    ''' </summary>
    Sub AddObjectsToStartField(ByRef f As Field, ByRef part As ConstructionPart)
        For Each obj In objects
            obj.AddToStartField(f, part)
        Next
    End Sub
    ''' <summary>
    ''' Walks up from a child: each ancestor with the same angle as part copies its last field's end
    ''' values into f, so the one nearest the root wins; any other angle marks the construction as
    ''' not in one line.
    ''' </summary>
    Sub AddParentToStartField(ByRef f As Field, ByRef sourceChild As ConstructionPart, ByRef part As ConstructionPart)
        If Angle = part.Angle Then
            f.ax = fields.Last.EndaValue
            f.zx = fields.Last.EndzValue
        Else
            ParentConstr.AllPartsInOneLine = False
        End If
        AddObjectsToStartField(f, part)
        ' Sibling subtrees are added except the one the walk came from, so f collects every object
        ' in the tree outside the starting part and its own children.
        For Each childpart In ParentConstr.Parts.Where(Function(x) ReferenceEquals(x.parent, Me) = True)
            If ReferenceEquals(sourceChild, childpart) = False Then
                childpart.AddChildrenToStartField(f, part)
            End If
        Next

        If Not IsNothing(parent) = True Then
            parent.AddParentToStartField(f, Me, part)
        End If
    End Sub
    ''' <summary>
    ''' Adds this part's objects and, recursively, those of every descendant.
    ''' </summary>
    Sub AddChildrenToStartField(ByRef f As Field, ByRef part As ConstructionPart)
        AddObjectsToStartField(f, part)
        For Each childpart In ParentConstr.Parts.Where(Function(x) ReferenceEquals(x.parent, Me) = True)
            childpart.AddChildrenToStartField(f, part)
        Next
    End Sub

    ''' <summary>
    ''' Each object adds its own entries; this part only delegates.
    ''' </summary>
    Sub AddToMatrix()
        For Each obj In objects
            obj.AddToMatrix()
        Next
    End Sub
    ''' <summary>
    ''' collects the equations of al objects and puts them in the array: staticEquations
    ''' </summary>
    ''' <param name="baseMPoint">nessessary to determine torque value in baseMoint</param>
    Sub AppendTostaticEquations(ByRef baseMPoint As Steunpunt)
        ' highlightCounter is 1 while the closest object appends its equations and 2 afterwards;
        ' it is left unchanged when that object is not on this part.
        For Each obj In objects
            If ReferenceEquals(obj, closestObject) Then
                highlightCounter = 1
                obj.AppendToStaticEquations(baseMPoint)
                highlightCounter = 2
            Else
                obj.AppendToStaticEquations(baseMPoint)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Same traversal as the start-field methods, applied to a hinge point's matrix: up through the
    ''' ancestors and into every branch except the one already visited.
    ''' </summary>
    Sub AddObjectsToScharnierMatrix(ByRef scharnier As ScharnierPunt)
        For Each obj In objects
            obj.AddToScharnierMatrix(scharnier)
        Next
    End Sub
    Sub AddParentToScharnierMatrix(ByRef scharnier As ScharnierPunt, ByRef sourceChild As ConstructionPart)
        AddObjectsToScharnierMatrix(scharnier)
        For Each childpart In ParentConstr.Parts.Where(Function(x) ReferenceEquals(x.parent, Me) = True)
            If ReferenceEquals(sourceChild, childpart) = False Then
                childpart.AddChildrenToScharnierMatrix(scharnier)
            End If
        Next
        If Not IsNothing(parent) = True Then
            parent.AddParentToScharnierMatrix(scharnier, Me)
        End If
    End Sub
    Sub AddChildrenToScharnierMatrix(ByRef scharnier As ScharnierPunt)
        AddObjectsToScharnierMatrix(scharnier)
        For Each childpart In ParentConstr.Parts.Where(Function(x) ReferenceEquals(x.parent, Me) = True)
            childpart.AddChildrenToScharnierMatrix(scharnier)
        Next
    End Sub


    ''' <summary>
    ''' True when this part or any descendant holds a Steunpunt; the search stops at the first one
    ''' found.
    ''' </summary>
    Function ChildrenHaveASteunpunt()
        If objects.OfType(Of Steunpunt).Count > 0 Then Return True

        For Each childpart In ParentConstr.Parts.Where(Function(x) ReferenceEquals(x.parent, Me) = True)
            If childpart.ChildrenHaveASteunpunt Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Raises each entry of constrmax to the largest absolute start value and rounded end value
    ''' over all fields; the extreme value found inside a field goes straight to
    ''' ParentConstr.maxima(2).
    ''' </summary>
    Sub GetMax(ByRef constrmax() As Double)
        For Each field In fields
            constrmax(0) = Math.Max(Math.Abs(field.Nx(0)), constrmax(0))
            constrmax(1) = Math.Max(Math.Abs(field.Vx(0)), constrmax(1))
            constrmax(2) = Math.Max(Math.Abs(field.Mx), constrmax(2))

            If field.DetermineMaxM() = True Then
                Dim maxM As Double = ValueAtX(field.maxMDist, 0, field.MCoeffx(0), field.MCoeffx(1), field.MCoeffx(2), field.MCoeffx(3), 0, 0)
                ParentConstr.maxima(2) = Math.Max(Math.Abs(maxM), ParentConstr.maxima(2))
            End If

            constrmax(0) = Math.Max(Math.Abs(MyMath.R3(field.EndNValue)), constrmax(0))
            constrmax(1) = Math.Max(Math.Abs(MyMath.R3(field.EndVValue)), constrmax(1))
            constrmax(2) = Math.Max(Math.Abs(MyMath.R3(field.EndMValue)), constrmax(2))
        Next
    End Sub

    ''' <summary>
    ''' Scans every part of the construction for one whose parent is this part, by reference.
    ''' </summary>
    Public Function HasChildren() As Boolean
        For Each p In ParentConstr.Parts
            If ReferenceEquals(p.parent, Me) = True Then
                Return True
            End If
        Next
        Return False
    End Function

End Class

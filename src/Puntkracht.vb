''' <summary>
''' Models a point force that sits on a construction part at a distance along it and is drawn as an
''' arrow. The arrow's angle and size are the force's direction and magnitude, and the arrow always
''' follows the point given by X() and Y(). The force contributes to the equilibrium and hinge
''' matrices, to the Bresse type cases (TG1, TG3, TG5) and to the Clapeyron support areas. It also
''' feeds the N, T, M, a and z values along the part, and the start fields. Draw shows the value,
''' and when the force is the closest object with calculations checked it also shows components,
''' type cases and Clapeyron areas. Resultante and PartialResultante reuse all of this with a
''' Resultanteline as arrow.
''' </summary>
Public Class Puntkracht
    Inherits ConstructionObject
    ''' <summary>
    ''' Angle and Size read and write this arrow directly, so it must exist before either property
    ''' is used; the constructor creates it right after the base call.
    ''' </summary>
    Public myArrow As ArrowLine
    ''' <summary>
    ''' Cleared and refilled on every DrawTypegevallen call, so it only holds the cases from the
    ''' latest drawing.
    ''' </summary>
    Public Typegevallen As New List(Of Typegeval)
    ''' <summary>
    ''' Always reads "kN"; assigned values are discarded.
    ''' </summary>
    Public Overridable Property eenheid As String
        Get
            Return "kN"
        End Get
        Set(value As String)

        End Set
    End Property
    Public Overrides Property Angle As Double
        Get
            Return myArrow.angle
        End Get
        Set(value As Double)
            myArrow.angle = value
        End Set
    End Property
    Public Overrides Property Distance As Double
        Get
            Return myDistance
        End Get
        Set(value As Double)
            ' The value is stored before Recalculate runs, because Recalculate reads the new
            ' position through X() and Y().
            myDistance = value
            Me.Recalculate()
        End Set
    End Property
    Public Overrides Property Size As Double
        Get
            Return myArrow.Size
        End Get
        Set(value As Double)
            myArrow.Size = value
        End Set
    End Property
    ''' <summary>
    ''' Each value is followed by a semicolon and formatted with the current culture. Example: angle
    ''' 90, distance 2, size 10 gives "p;90;2;10;".
    ''' </summary>
    Public Overrides Function GetProperties() As String
        Dim str As String = "p;"
        str += Angle & ";"
        str += Distance & ";"
        str += Size & ";"
        Return str
    End Function
    Public Overrides Function Line() As SelectableLine
        Return myArrow
    End Function
    Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, Optional angle As Double = 90, Optional size As Double = 0)
        MyBase.New(_parent, distance)
        ' X() and Y() can be used here because the base constructor has already received the
        ' parent and the distance.
        myArrow = New ArrowLine(X(), Y(), angle, size)
        needsInitiation = True
    End Sub
    ''' <summary>
    ''' Moves the arrow and both component lines to the application point, so the components are
    ''' drawn from the same origin as the force.
    ''' </summary>
    Public Overridable Sub Recalculate()
        myArrow.x = X()
        myArrow.y = Y()
        myArrow.hComp.x = myArrow.x
        myArrow.vComp.x = myArrow.x
        myArrow.hComp.y = myArrow.y
        myArrow.vComp.y = myArrow.y
    End Sub
    ''' <summary>
    ''' Moment at the first support caused by a force on the left overhang. Example: Size 10 at
    ''' distance 1 with the first support at 3 gives -10*(3-1) = -20.
    ''' </summary>
    Overridable Function GetUitkragingLinks(ByRef enddistance As Double) As Decimal
        Return -Size * (enddistance - Distance)
    End Function
    ''' <summary>
    ''' Mirror case for the right overhang. Example: Size 10 at 7 with the last support at 5 gives
    ''' -10*(7-5) = -20.
    ''' </summary>
    Overridable Function GetUitkragingRechts(ByRef startdistance As Double) As Decimal
        Return -Size * (Distance - startdistance)
    End Function
    Overridable Sub AddToBresseMatrixTG12(ByRef vbMatrixPosition As Integer)
        ' Adds -F*L³/48 with L the parent's size into row 3, column 4. Example: YComp 10 and L 2
        ' give -10*8/48 ≈ -1.667.
        matrix(3)(4) += CDec(-Line.YComp * parent.Size ^ 3 / 48)
    End Sub
    Overridable Sub AddToBresseEquationTG12()
        If Me Is closestObject Then highlightCounter += 1
        ' Written form of the term above: the text uses the absolute force and the sign travels
        ' separately as Line.YComp.
        Dim s As String = R3(Math.Abs(Line.YComp)) & "*" & R3(parent.Size) & "^3/48"
        AppendToWrittenEquation(s, 3, Line.YComp)
    End Sub
    Overridable Sub AddToBresseEquationTG345()
        If Me Is closestObject Then highlightCounter += 1
        Dim F As Double = Line.YComp
        Dim s As String
        ' Picks the terms by whether the force lies beyond spafstand. Example: F 10, spafstand 4,
        ' distance 5 writes "10kN*(4m)³/3" and "(10kN*1m)*(4m)²/2".
        If Distance > spafstand Then
            s = Math.Abs(R3(F)) & "kN*(" & R3(spafstand) & "m)³/3"
            AppendToWrittenEquation(s, 3, F)
            s = "(" & Math.Abs(R3(F)) & "kN*" & R3(Distance - spafstand) & "m)*(" & R3(spafstand) & "m)²/2"
            AppendToWrittenEquation(s, 3, F)
        Else
            ' Force inside spafstand: the cube and square use its own distance, and the second
            ' term is multiplied by the remaining length spafstand - Distance.
            s = Math.Abs(R3(F)) & "kN*(" & R3(Distance) & "m)³/3"
            AppendToWrittenEquation(s, 3, F)
            s = Math.Abs(R3(F)) & "kN*(" & R3(Distance) & "m)²/2 * " & R3(spafstand - Distance) & "m"
            AppendToWrittenEquation(s, 3, F)
        End If
    End Sub
    Overridable Sub AddToClapArea(ByRef areaIndex As Integer)
        ' Steps past a FictionalRol so the search starts from a real support; areaIndex is ByRef,
        ' so the caller gets the advanced index back.
        If TypeOf sps(areaIndex) Is FictionalRol Then areaIndex += 1
        ' Forces outside the outer supports join no area; they add an overhang moment to the first
        ' or last moment instead.
        If Distance < sps.First.Distance Then
            ''further to the left than the first rol.
            momenten.First.Size += GetUitkragingLinks(sps.First.Distance)
        ElseIf Distance > sps.Last.Distance Then
            ''further to the right than the last rol
            momenten.Last.Size += GetUitkragingRechts(sps.Last.Distance)
        Else
            ' Walks right until the next support is at or beyond the force, so a force exactly on
            ' a support joins the area ending there. Example: supports 0, 4, 8 and distance 6 stop
            ' at index 1.
            While Distance > sps(areaIndex + 1).Distance
                areaIndex += 1
            End While
            areas(areaIndex).pks.Add(Me)
        End If
    End Sub
    Overridable Function IsHighLighted() As Boolean
        Return closestObject Is Me
    End Function
    ''' <summary>
    ''' Uses vComp.Size unrounded, while ClapeyronValue rounds the same -F*L³/4 through R3.
    ''' </summary>
    Function ClapeyronText(ByRef a As Area) As String
        Return "-" & myArrow.vComp.Size & "kN/m*(" & a.Size & "m)³/4"
    End Function
    Function ClapeyronTextToLeft(ByRef a As Area) As String
        Return "-" & vtxt & "*" & R3(Distance - a.StartDistance) & "m*((" & a.Size & "m)²-(" & R3(Distance - a.StartDistance) & "m)²)/" & a.Size & "m"
    End Function
    Function ClapeyronTextToRight(ByRef a As Area) As String
        ' Arm measured back from the area end. Example: start 0, L 4, distance 1 gives 3m.
        Return "-" & vtxt & "*" & R3(a.StartDistance + a.Size - Distance) & "m*((" & a.Size & "m)²-(" & R3(a.StartDistance + a.Size - Distance) & "m)²)/" & a.Size & "m"
    End Function
    Function ClapeyronValue(ByRef a As Area) As Double
        Return -R3(myArrow.vComp.Size * a.Size ^ 3 / 4)
    End Function
    Function ClapeyronValueToLeft(ByRef a As Area) As Double
        ' -F*a*(L²-a²)/L with a measured from the area start, negative like ClapeyronValue and
        ' the texts. Example: F 10, a 1, L 4 gives -10*1*15/4 = -37.5.
        Return -R3(myArrow.vComp.Size * (Distance - a.StartDistance) * (a.Size ^ 2 - (Distance - a.StartDistance) ^ 2) / (a.Size))
    End Function
    ''' <summary>
    ''' -F*b*(L²-b²)/L with b measured from the area end. Example: F 10, start 0, L 4, distance 1
    ''' gives b 3 and -10*3*7/4 = -52.5.
    ''' </summary>
    Function ClapeyronValueToRight(ByRef a As Area) As Double
        Return -R3(myArrow.vComp.Size * (a.StartDistance + a.Size - Distance) * (a.Size ^ 2 - (a.Size + a.StartDistance - Distance) ^ 2) / (a.Size))
    End Function
    ''' <summary>
    ''' The support sp lies left of the force, so the dimension shows Distance - sp.Distance. Screen
    ''' x values are made panel-relative by subtracting the panel's Left.
    ''' </summary>
    Overridable Sub DrawClapeyronLeft(ByRef offset As Integer, ByRef starty As Integer, ByRef extray As Integer, ByRef sp As Steunpunt)
        myArrow.DrawOnPopup(clapeyronDPanel, starty)
        React__v04._00.Draw.DrawstringAtAngleDist(clapeyronDPanel, Math.Abs(R3(Size)) & eenheid, New Point(X - offset, starty), AngleRAD, ScaleObj(Size), Settings.forceColor, 0, 0, False)
        Dim x2 As Integer = X() - clapeyronDPanel.Left
        Dim x1 As Integer = sp.X() - clapeyronDPanel.Left
        DrawDistance(x2, x1, starty - extray, Distance - sp.Distance)
    End Sub
    ''' <summary>
    ''' Same drawing for a support on the right, so the dimension shows sp.Distance - Distance.
    ''' </summary>
    Overridable Sub DrawClapeyronRight(ByRef offset As Integer, ByRef starty As Integer, ByRef extray As Integer, ByRef sp As Steunpunt)
        myArrow.DrawOnPopup(clapeyronDPanel, starty)
        React__v04._00.Draw.DrawstringAtAngleDist(clapeyronDPanel, Math.Abs(R3(Size)) & eenheid, New Point(X - offset, starty), AngleRAD, ScaleObj(Size), Settings.forceColor, 0, 0, False)
        Dim x2 As Integer = X() - clapeyronDPanel.Left
        Dim x1 As Integer = sp.X() - clapeyronDPanel.Left
        DrawDistance(x2, x1, starty - extray, sp.Distance - Distance)
    End Sub
    Sub DrawDistance(ByRef xs As Integer, ByRef xe As Integer, ByRef starty As Integer, ByRef dist As Double)
        With clapeyronDPanel
            ' The line is drawn 20 pixels above starty and its label sits 35 pixels above, centred
            ' minus 10, in the colour of the construction's helper distance pen.
            .DrawDistanceLine(New Point(xs, starty - 20), New Point(xe, starty - 20), ParentConstr.DPanel.hulpDistPen.Color, dist, 0, (xs + xe) / 2 - 10, starty - 35, False)
        End With
    End Sub
    Overridable Sub DrawValue(ByRef c As Color, ByRef value As String)
        React__v04._00.Draw.DrawstringAtAngleDist(ParentConstr.DPanel, value, myArrow.Startpoint, AngleRAD, ScaleObj(Size), c, 0, 0, False)
    End Sub
    Overrides Sub Draw()
        ' Only the closest object gets the highlight colour and, with calculations checked, the
        ' components and calculation popups.
        If Me Is closestObject Then
            myArrow.DrawHighlighted()
            Me.DrawValue(selectionColor, Math.Abs(R3(Size)) & eenheid)
            If Reactiekrachten.Checkberekeningen.Checked Then
                DrawComponents()
                ShowTypegevallenIfNecessary()
                ShowClapeyronGebiedenIfNecessary()
            End If
        Else
            myArrow.Draw()
            Me.DrawValue(forceColor, Math.Abs(R3(Size)) & eenheid)
        End If
    End Sub
    ''' <summary>
    ''' TG3 is always built on the first InklemmingBegin; First raises InvalidOperationException
    ''' when the part has none.
    ''' </summary>
    Overridable Sub CreateTypegevallenInklemming(ByRef inklemmingleft As Boolean)
        Typegevallen.Clear()
        If Distance <= spafstand Then
            Typegevallen.Add(New TG3(Me, parent.objects.OfType(Of InklemmingBegin)().First))
        Else
            Typegevallen.Add(New TG3(Me, parent.objects.OfType(Of InklemmingBegin).First))
            ' Beyond spafstand a TG5 is added with a moment at spafstand of
            ' -YComp*(xDistanceToBasePoint - spafstand). Example: YComp 10, x 5, spafstand 4 gives
            ' -10.
            Typegevallen.Add(New TG5(New TGMoment(parent, spafstand, -myArrow.YComp * (xDistanceToBasePoint - spafstand), inklemmingleft), parent.objects.OfType(Of InklemmingBegin).First))
        End If


    End Sub
    Overrides Sub DrawTypegevallen(ByRef starty As Integer)
        If parent.objects.OfType(Of Inklemming)().Count > 0 Then
            ' The comparison Angle = 0 is passed as the inklemmingleft flag.
            CreateTypegevallenInklemming(Angle = 0)
        Else
            Typegevallen.Clear()
            ' Has room for three supports in the order they appear in parent.objects; unused slots
            ' stay Nothing.
            Dim sps(2) As Steunpunt
            Dim spcounter As Integer = 0
            For i As Integer = 0 To parent.objects.Count - 1
                If TypeOf parent.objects(i) Is Steunpunt Then
                    sps(spcounter) = parent.objects(i)
                    spcounter += 1
                End If
            Next
            CreateTypegeval12(sps)
        End If
        MyBase.DrawTypegevallen(starty)
        ' The width comes from the first type case's line on a horizontal part, so Typegevallen
        ' must not be empty here; 300 pixels is extra margin.
        If parent.Angle = 0 Then
            bresseDPanel.Width = Math.Abs(Typegevallen.First.myLine.DeltaxOnScreen) + 300
        Else
            bresseDPanel.Width = Math.Abs(parent.myline.DeltaxOnScreen) + 300
        End If
        For Each tg As Typegeval In Typegevallen
            tg.Draw(starty)
        Next
        ' Set after the drawing loop, so it uses whatever value starty has once the type cases are
        ' drawn.
        bresseDPanel.Height = starty + 30
        bresseDPanel.Render()
    End Sub
    Overridable Sub CreateTypegeval12(ByRef sps() As Steunpunt)
        Typegevallen.Add(New TG1(sps, Me))
    End Sub
    Sub DrawComponents()
        myArrow.hComp.DrawComp(GetWrittenHComponent(), yDistanceToBasePoint)
        myArrow.vComp.DrawComp(GetWrittenVComponent(), xDistanceToBasePoint)
    End Sub
    Overrides Sub AppendToStaticEquations(ByRef sp As Steunpunt)
        ' Forces whose rounded size is zero add nothing to the written equations.
        If Math.Abs(R3(Size)) > 0 Then
            htxt = GetWrittenHComponent()
            vtxt = GetWrittenVComponent()
            ' Lever arms are absolute; MHSign and MVSign carry the moment signs, and the vertical
            ' one is negated.
            Dim hs As String = htxt & " * " & Math.Abs(yDistanceToPoint(sp.Y())) & "m"
            Dim vs As String = vtxt & " * " & Math.Abs(xDistanceToPoint(sp.X())) & "m"

            ' Row 0 is the horizontal sum, row 1 the vertical sum and row 2 the moment about sp.
            AppendToWrittenEquation(htxt, 0, HSign)
            AppendToWrittenEquation(vtxt, 1, VSign)
            AppendToWrittenEquation(hs, 2, MHSign(sp))
            AppendToWrittenEquation(vs, 2, -MVSign(sp))
        End If
    End Sub
    Overrides Function CheckMouseCloserToObject(ByRef minDistance As Double) As Boolean
        Return myArrow.CheckMouseCloserToLine(minDistance)
    End Function
    Overrides Function NValueAtX(ByRef x As Double)

        ' The force angle is turned by π/2 before splitting into normal and tangential parts;
        ' AddToField uses the unturned angle.
        Return ValueAtX(x, Distance, MyMath.NComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0, 0, 0)
    End Function
    Overrides Function TValueAtX(ByRef x As Double)
        ' T, M, a and z pass the same negated tangential part, each in a different argument slot
        ' of ValueAtX, which selects the quantity.
        Return ValueAtX(x, Distance, -MyMath.TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0, 0, 0)
    End Function
    Overrides Function MValueAtX(ByRef x As Double)
        Return ValueAtX(x, Distance, 0, -MyMath.TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0, 0)
    End Function
    Overrides Function aValueAtX(ByRef x As Double)
        Return ValueAtX(x, Distance, 0, 0, -MyMath.TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0)
    End Function
    Overrides Function zValueAtX(ByRef x As Double)
        Return ValueAtX(x, Distance, 0, 0, 0, -MyMath.TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0)
    End Function
    Overrides Sub AddToMatrix()
        ' Loads go to the last column: force components are subtracted and the moment about the
        ' base point is added.
        matrix(0)(LastColumn) -= myArrow.XComp
        matrix(1)(LastColumn) -= myArrow.YComp
        matrix(2)(LastColumn) += myArrow.Moment(xDistanceToBasePoint, yDistanceToBasePoint)
    End Sub
    Overrides Sub AddToScharnierMatrix(ByRef s As ScharnierPunt)
        ' Moment about the hinge, -X*dy + Y*dx, subtracted in the hinge's own matrix row.
        matrix(s.MatrixLine)(LastColumn) -= -myArrow.XComp * yDistanceToPoint(s.Y) + myArrow.YComp * xDistanceToPoint(s.X)
    End Sub
    Overrides Sub LeftMove()
        ' Dragging near the end blip resizes the force; otherwise the whole force moves to the
        ' closest part.
        If BlipIsActive() Then
            '' move the blip
            Resize()
        Else
            MoveToClosestPart()

        End If
    End Sub
    Overrides Sub RightClick()
        If BlipIsActive() Then
            ' Stores the angle before a blip rotation.
            oldangle = Angle
        Else
            ParentConstr().DPanel.myCustomContextMenu.GenerateRightClickForce(Me)
        End If
    End Sub
    Overrides Function BlipIsActive() As Boolean
        Return myArrow.closeToEndblip
    End Function
    Overrides Sub AddToField(ByRef f As Field)
        f.Nx(0) += MyMath.NComp(Size, parent.myline.AngleRAD, AngleRAD)
        f.Vx(0) += MyMath.TComp(Size, parent.myline.AngleRAD, AngleRAD)
    End Sub
    Overrides Sub AddToStartField(ByRef f As Field, ByRef part As ConstructionPart)
        f.Nx(0) += MyMath.NComp(Size, part.myline.AngleRAD, AngleRAD)
        f.Vx(0) += MyMath.TComp(Size, part.myline.AngleRAD, AngleRAD)
        ' Unlike AddToField, this also adds the moment about the start point of the given part's
        ' line.
        f.Mx += myArrow.Moment(xDistanceToPoint(part.myline.x), yDistanceToPoint(part.myline.y))
    End Sub
    Overrides Sub Paste(ByRef target As ConstructionPart)
        ' A new force is created on the target with the copied force's angle and size, at the
        ' distance the target's line reports.
        target.AddPuntkracht(target.Line.DistanceOnLine(False), copiedobject.Angle, copiedobject.Size)
    End Sub

End Class
Public Class Resultante
    Inherits Puntkracht
    Sub New(ByRef _parent As ConstructionPart)
        MyBase.New(_parent, 0)
        ' Replaces the arrow the Puntkracht constructor built with a Resultanteline at 90 degrees
        ' and size 0.
        myArrow = New Resultanteline(X(), Y(), 90, 0)
    End Sub
    Overrides Property Angle As Double
        Get
            Return myArrow.angle
        End Get
        Set(value As Double)
            myArrow.angle = value
        End Set
    End Property
    Overrides Sub Draw()
        ' Always drawn plainly with its components, with no value label and no highlighting.
        myArrow.Draw()
        DrawComponents()
    End Sub
End Class
Public Class PartialResultante
    Inherits Resultante
    ''' <summary>
    ''' Text returned by WrittenSize in place of a computed size.
    ''' </summary>
    Public ws As String

    Overrides Function WrittenSize() As String
        Return ws
    End Function

    Overrides Property Angle As Double
        Get
            Return myArrow.angle
        End Get
        Set(value As Double)
            myArrow.angle = value
        End Set
    End Property

    Sub New(ByRef parent As ConstructionPart, ByRef _angle As Double, ByRef _distance As Double, ByRef _size As Double, ByRef wSize As String)
        MyBase.New(parent)
        ' The arrow already exists from the base constructors, so Angle and Size can write to it;
        ' the Distance setter repositions it, and the final Recalculate repeats this after Size is
        ' set.
        Angle = _angle
        Distance = _distance
        Size = _size
        ws = wSize
        Recalculate()
    End Sub
End Class

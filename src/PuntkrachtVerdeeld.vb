' A distributed load on a construction part, held as two linked endpoint objects of this class,
' each pointing at the other through anderePuntkracht. The endpoint with the smaller Distance acts
' as the begin point, and most whole-load work runs only on it so nothing is counted twice: the
' connection line, static equations, Bresse terms, restraint cases and Clapeyron areas. Each
' endpoint keeps a Resultante R that GetResultante rebuilds from both sizes, so a trapezoid splits
' into a rectangle and a triangle. Hinge equations cut the load by swapping the partner for a
' temporary Eigengewicht and then restoring it. Callers must link both partners before any method
' reading anderePuntkracht runs, and must refresh R with GetResultante before R is used in
' equations.
Imports React__v04._00.Draw

Public MustInherit Class PuntkrachtVerdeeld
    Inherits Puntkracht

    ''' <summary>
    ''' The angle passed to the base is fixed at 90. anderePuntkracht is not assigned here, so the
    ''' two endpoints must be linked afterwards.
    ''' </summary>
    Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, ByRef size As Double)
        MyBase.New(_parent, distance, 90, size)
        R = New Resultante(parent)
        R.Angle = Angle
    End Sub

    ''' <summary>
    ''' The setter ignores its value, so the unit is always kN/m.
    ''' </summary>
    Public Overrides Property eenheid() As String
        Get
            Return "kN/m"
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public R As Resultante
    Public anderePuntkracht As PuntkrachtVerdeeld

    Public MustOverride Function Type() As VerdeeldType

    ''' <summary>
    ''' The begin point adds its own intensity at index 1 and the slope at index 2. The end point
    ''' subtracts its intensity and, because DistanceVerdeeld is negative there, adds the opposite
    ''' slope. With 2 kN/m at the begin and 5 kN/m 3 m further on, the begin adds 2 and 1, and the
    ''' end adds -5 and (5-2)/(-3) = -1.
    ''' </summary>
    Public Overrides Sub AddToField(ByRef f As Field)
        If IsBeginKracht() Then
            f.Nx(1) += MyMath.NComp(Size, parent.myline.AngleRAD, AngleRAD)
            f.Vx(1) += MyMath.TComp(Size, parent.myline.AngleRAD, AngleRAD)

            f.Nx(2) += MyMath.NComp((anderePuntkracht.Size - Size), parent.myline.AngleRAD, AngleRAD) / DistanceVerdeeld()
            f.Vx(2) += MyMath.TComp((anderePuntkracht.Size - Size), parent.myline.AngleRAD, AngleRAD) / DistanceVerdeeld()
        Else
            f.Nx(1) -= MyMath.NComp(Size, parent.myline.AngleRAD, AngleRAD)
            f.Vx(1) -= MyMath.TComp(Size, parent.myline.AngleRAD, AngleRAD)

            f.Nx(2) += MyMath.NComp(Size - anderePuntkracht.Size, parent.myline.AngleRAD, AngleRAD) / DistanceVerdeeld()
            f.Vx(2) += MyMath.TComp(Size - anderePuntkracht.Size, parent.myline.AngleRAD, AngleRAD) / DistanceVerdeeld()
        End If
    End Sub
    ''' <summary>
    ''' R's angle is copied after the base recalculation so the resultant follows this endpoint.
    ''' </summary>
    Public Overrides Sub Recalculate()
        MyBase.Recalculate()

        R.Recalculate()
        R.Angle = Angle
    End Sub

    ''' <summary>
    ''' Uses the resultant rather than the endpoint intensity, and takes its moment about the start
    ''' point of the given part's line.
    ''' </summary>
    Public Overrides Sub AddToStartField(ByRef f As Field, ByRef part As ConstructionPart)
        f.Nx(0) += MyMath.NComp(R.Size, part.myline.AngleRAD, AngleRAD)
        f.Vx(0) += MyMath.TComp(R.Size, part.myline.AngleRAD, AngleRAD)
        f.Mx += R.myArrow.Moment(R.xDistanceToPoint(part.myline.x), (R.yDistanceToPoint(part.myline.y)))
    End Sub

    ''' <summary>
    ''' Both endpoints are removed, and the flags are set before FinishAddRemoveObject so the parent
    ''' finishes with the whole load gone.
    ''' </summary>
    Public Overrides Sub Remove()
        parent.RemoveObject(Me)
        parent.RemoveObject(anderePuntkracht)
        Clapeyron.needsInitiation = True
        DataManager.reactionsNeedRecalculation = True
        parent.FinishAddRemoveObject()
    End Sub

    ''' <summary>
    ''' Left empty because Angle is fixed at 90.
    ''' </summary>
    Public Overrides Sub RotateObject(ByRef a As Double)
    End Sub

    Public Overrides Sub CreateTypegeval12(ByRef sps() As Steunpunt)
        Typegevallen.Add(New TG2(sps, Me))
    End Sub

    ''' <summary>
    ''' With equal distances both endpoints answer True.
    ''' </summary>
    Public Function IsBeginKracht() As Boolean
        Return Distance <= anderePuntkracht.Distance
    End Function
    Public Function BeginKracht() As PuntkrachtVerdeeld
        If IsBeginKracht() Then
            Return Me
        Else
            Return anderePuntkracht
        End If
    End Function
    Public Function EindKracht() As PuntkrachtVerdeeld
        If IsBeginKracht() Then
            Return anderePuntkracht
        Else
            Return Me
        End If
    End Function

    ''' <summary>
    ''' Always 90, and the setter ignores its value.
    ''' </summary>
    Public Overrides Property Angle() As Double
        Get
            Return 90
        End Get
        Set(ByVal value As Double)
        End Set
    End Property



    ''' <summary>
    ''' Only this endpoint is resized. LeftMove copies the size to the partner when Shift is held.
    ''' </summary>
    Public Overrides Sub Resize(newsize As Double)
        Line.Size = Snap(newsize)
        DataManager.reactionsNeedRecalculation = True
    End Sub
    Public Overrides Function CheckClosestPart() As ConstructionPart
        parent.myline.OrientMouseToLine()
        Return parent
    End Function
    ''' <summary>
    ''' Left empty. DrawClapeyron draws the load between two given supports instead.
    ''' </summary>
    Public Overrides Sub DrawClapeyronLeft(ByRef offset As Integer, ByRef starty As Integer, ByRef extray As Integer, ByRef sp As Steunpunt)

    End Sub
    Public Overrides Sub DrawClapeyronRight(ByRef offset As Integer, ByRef starty As Integer, ByRef extray As Integer, ByRef sp As Steunpunt)

    End Sub
    ''' <summary>
    ''' Both supports get the same arrow and label, so the load is drawn as uniform at this
    ''' endpoint's intensity. A line joins the arrow tips and the band between them is hatched.
    ''' </summary>
    Public Sub DrawClapeyron(ByRef offset As Integer, ByRef starty As Integer, ByRef sp As Steunpunt, ByRef sp2 As Steunpunt)
        DataManager.clapeyronDPanel.DrawArrow(Settings.forceColor, New Point(sp.X - offset, starty), Size, AngleRAD)
        DataManager.clapeyronDPanel.DrawArrow(Settings.forceColor, New Point(sp2.X - offset, starty), Size, AngleRAD)

        DataManager.clapeyronDPanel.DrawstringAtAngleDist(Math.Abs(MyMath.R3(Size)) & eenheid, New Point(sp.X - offset, starty), AngleRAD, ScaleObj(Size), Settings.forceColor, , , False)
        DataManager.clapeyronDPanel.DrawstringAtAngleDist(Math.Abs(MyMath.R3(Size)) & eenheid, New Point(sp2.X - offset, starty), AngleRAD, ScaleObj(Size), Settings.forceColor, , , False)

        DataManager.clapeyronDPanel.DrawLine(Settings.forceColor, New Point(sp.X - offset, starty + myArrow.DeltayOnScreen), New Point(sp2.X - offset, starty + myArrow.DeltayOnScreen), DataManager.clapeyronDPanel.ArrowThickness)

        DataManager.clapeyronDPanel.HatchArea(Settings.forceColor, New Point(sp.X - offset, starty), New Point(sp.X - offset, starty + myArrow.DeltayOnScreen), New Point(sp2.X - offset, starty), New Point(sp2.X - offset, starty + myArrow.DeltayOnScreen))
    End Sub
    ''' <summary>
    ''' Selecting either endpoint highlights the pair. Only the begin point draws the connection
    ''' line, so it is not drawn twice.
    ''' </summary>
    Public Overrides Sub Draw()


        If (DataManager.closestObject Is Me) Or (DataManager.closestObject Is anderePuntkracht) Then
            myArrow.DrawHighlighted()
            DrawValue(Settings.selectionColor, Math.Abs(MyMath.R3(Size)) & eenheid)
            If IsBeginKracht() Then DrawConnectionLine(Settings.selectionColor)

            ' When calculations are shown, both resultants are drawn with their written sizes, and
            ' the restraint cases are shown through the begin point.
            If Reactiekrachten.Checkberekeningen.Checked Then
                R.Draw()
                R.DrawValue(Settings.compColor, WrittenSize())
                anderePuntkracht.R.Draw()
                anderePuntkracht.R.DrawValue(Settings.compColor, anderePuntkracht.WrittenSize())

                BeginKracht.ShowTypegevallenIfNecessary()

                ShowClapeyronGebiedenIfNecessary()

            End If

        Else
            myArrow.Draw()
            DrawValue(Settings.forceColor, Math.Abs(MyMath.R3(Size)) & eenheid)
            If IsBeginKracht() Then DrawConnectionLine(Settings.forceColor)
        End If

    End Sub
    ''' <summary>
    ''' Only the begin point rebuilds the list, and it clears it first.
    ''' </summary>
    Public Overrides Sub CreateTypegevallenInklemming(ByRef inklemmingOnTheLeft As Boolean)
        If IsBeginKracht() Then

            Typegevallen.Clear()

            If Distance < Bresse.spafstand Then
                Typegevallen.Add(New TG4(anderePuntkracht, parent.objects.OfType(Of InklemmingBegin).First))
                If Distance > 0 Then
                    ' The sign is flipped only for this TG4 and restored at once, so the two
                    ' multiplications must stay paired.
                    Size *= -1
                    Typegevallen.Add(New TG4(Me, parent.objects.OfType(Of InklemmingBegin).First))
                    Size *= -1
                End If
                If anderePuntkracht.Distance > Bresse.spafstand Then
                    ' The stretch past spafstand is taken as uniform at the begin intensity. With
                    ' Size 2, spafstand 4 and the end at 6, the force is (6-4)*2 = 4 and the
                    ' moment is 2^2*2/2 = 4.
                    Typegevallen.Add(New TG3(New Puntkracht(parent, Bresse.spafstand, Angle, (anderePuntkracht.Distance - Bresse.spafstand) * Size), parent.objects.OfType(Of InklemmingBegin).First))
                    Typegevallen.Add(New TG5(New TGMoment(parent, Bresse.spafstand, (anderePuntkracht.Distance - Bresse.spafstand) ^ 2 * Size / 2, inklemmingOnTheLeft), parent.objects.OfType(Of InklemmingBegin).First))
                End If
            Else
                ' ResultRect - ResultTriangle equals (Size + partner Size) * L / 2, the whole
                ' trapezoid. With 2 and 4 over 3 m: 6 - (-3) = 9.
                Typegevallen.Add(New TG3(New Puntkracht(parent, Bresse.spafstand, Angle, ResultRect() - ResultTriangle()), parent.objects.OfType(Of InklemmingBegin).First))
                ' The trapezoid is taken as two triangles: Size peaking at the begin, with its
                ' centroid at Distance + L/3, and the partner's Size peaking at the end, with its
                ' centroid at Distance + 2L/3. Lever arms are measured from spafstand. With 2 and
                ' 4 kN/m, Distance 5, L 3 and spafstand 4: 6 + 18 = 24.
                Typegevallen.Add(New TG5(New TGMoment(parent, Bresse.spafstand, (Size * DistanceVerdeeld() * (-Bresse.spafstand + Distance + DistanceVerdeeld() / 3)) / 2 + (anderePuntkracht.Size * DistanceVerdeeld() * (-Bresse.spafstand + Distance + DistanceVerdeeld() * 2 / 3)) / 2, inklemmingOnTheLeft), parent.objects.OfType(Of InklemmingBegin).First))
            End If

        End If
    End Sub
    Public Overrides Function IsHighLighted() As Boolean
        Return (DataManager.closestObject Is Me) Or (anderePuntkracht Is DataManager.closestObject)
    End Function
    ''' <summary>
    ''' The line joins the arrow endpoints, and the hatched band runs between the two arrows.
    ''' </summary>
    Public Overridable Sub DrawConnectionLine(ByRef color As Color)
        ParentConstr.DPanel.DrawLine(color, BeginKracht.myArrow.Endpoint, EindKracht.myArrow.Endpoint, ParentConstr.DPanel.ArrowThickness())
        ParentConstr.DPanel.HatchArea(color, BeginKracht.myArrow.Startpoint, BeginKracht.myArrow.Endpoint, EindKracht.myArrow.Startpoint, EindKracht.myArrow.Endpoint)
    End Sub

    ''' <summary>
    ''' Both endpoints pass the same slope, taken from end minus begin. The end point negates its
    ''' terms so that its contribution offsets the begin point's.
    ''' </summary>
    Public Overrides Function NValueAtX(ByRef x As Double)
        If IsBeginKracht() Then
            Return (MyMath.ValueAtX(x, Distance, 0, NComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), NComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0))
        Else
            Return (MyMath.ValueAtX(x, Distance, 0, -NComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), -NComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0))
        End If
    End Function
    Public Overrides Function TValueAtX(ByRef x As Double)
        If IsBeginKracht() Then
            Return (MyMath.ValueAtX(x, Distance, 0, -TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), -TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0))
        Else
            Return (MyMath.ValueAtX(x, Distance, 0, +TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), +TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0, 0))
        End If
    End Function
    ''' <summary>
    ''' M, a and z pass the same two terms one, two and three slots further along than N and T.
    ''' </summary>
    Public Overrides Function MValueAtX(ByRef x As Double)
        If IsBeginKracht() Then
            Return (MyMath.ValueAtX(x, Distance, 0, 0, -TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), -TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0))
        Else
            Return (MyMath.ValueAtX(x, Distance, 0, 0, +TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), +TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0, 0))
        End If
    End Function

    Public Overrides Function aValueAtX(ByRef x As Double)
        If IsBeginKracht() Then
            Return (MyMath.ValueAtX(x, Distance, 0, 0, 0, -TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), -TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0))
        Else
            Return (MyMath.ValueAtX(x, Distance, 0, 0, 0, +TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), +TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2), 0))
        End If
    End Function

    Public Overrides Function zValueAtX(ByRef x As Double)
        If IsBeginKracht() Then
            Return (MyMath.ValueAtX(x, Distance, 0, 0, 0, 0, -TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), -TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2)))
        Else
            Return (MyMath.ValueAtX(x, Distance, 0, 0, 0, 0, +TComp(Size, parent.myline.AngleRAD, AngleRAD + Math.PI / 2), +TComp((EindKracht.Size - Size) / (EindKracht.Distance - BeginKracht.Distance), parent.myline.AngleRAD, AngleRAD + Math.PI / 2)))
        End If
    End Function

    ''' <summary>
    ''' Positive on the begin point and negative on the end point. Callers that need a length take
    ''' the absolute value.
    ''' </summary>
    Public Overridable Function DistanceVerdeeld() As Double
        Return anderePuntkracht.Distance - Distance
    End Function
    Public Overridable Function DistanceVerdeeldToScharnier(ByRef scharnier As ScharnierPunt) As Double
        Return scharnier.Distance - Distance
    End Function

    ''' <summary>
    ''' The endpoint with the smaller intensity holds the rectangle at its own intensity, at
    ''' mid-span. The larger one holds the excess triangle, a third of the way from itself. For 2
    ''' kN/m at 1 m and 5 kN/m at 4 m, the begin gives 6 at 2.5 and the end gives 4.5 at 3. With
    ''' equal sizes the begin takes the rectangle and the end gets a zero triangle.
    ''' </summary>
    Public Sub GetResultante()
        If IsBeginKracht() Then
            If Size <= anderePuntkracht.Size Then
                R.Distance = Distance + DistanceVerdeeld() / 2
                R.Size = ResultRect()
            Else
                R.Distance = Distance + DistanceVerdeeld() / 3
                R.Size = ResultTriangle()
            End If
        Else
            If anderePuntkracht.Size > Size Then
                R.Distance = Distance + DistanceVerdeeld() / 2
                R.Size = ResultRect()
            Else
                R.Distance = Distance + DistanceVerdeeld() / 3
                R.Size = ResultTriangle()
            End If
        End If

        R.Recalculate()
    End Sub

    Public Overrides Function HSign() As Integer
        Return Math.Sign(R3(myArrow.XComp))
    End Function
    Public Overrides Function VSign() As Integer
        Return Math.Sign(R3(myArrow.YComp))
    End Function

    ''' <summary>
    ''' Measures from the resultant's position, not from the endpoint.
    ''' </summary>
    Public Overrides Function MHSign(ByRef baseMPoint As Object) As Integer
        Return Math.Sign(R3(R.myArrow.XComp * (R.Y - baseMPoint.y)))
    End Function
    Public Overrides Function MVSign(ByRef baseMPoint As Object) As Integer
        Return Math.Sign(R3(R.myArrow.YComp * (R.X - baseMPoint.X)))
    End Function
    ''' <summary>
    ''' R is rebuilt first, since sizes or positions may have changed since it was last computed.
    ''' </summary>
    Public Overrides Sub AddToMatrix()
        GetResultante()
        R.AddToMatrix()
    End Sub

    ''' <summary>
    ''' Lets the begin point run the base implementation on its partner, whose own override would
    ''' skip.
    ''' </summary>
    Public Sub MyBaseAppendToStaticEquations(ByRef baseMpoint As Steunpunt)
        MyBase.AppendToStaticEquations(baseMpoint)
    End Sub
    ''' <summary>
    ''' highlightCounter is set to 1 before and 2 after, bracketing the terms this load writes. The
    ''' partner's terms are skipped when sizes are equal because its triangle is zero.
    ''' </summary>
    Public Overrides Sub AppendToStaticEquations(ByRef baseMPoint As Steunpunt)
        If (DataManager.closestObject Is anderePuntkracht) Or (DataManager.closestObject Is Me) Then DataManager.highlightCounter = 1
        If IsBeginKracht() Then
            MyBase.AppendToStaticEquations(baseMPoint)
            If anderePuntkracht.Size <> Size Then
                anderePuntkracht.MyBaseAppendToStaticEquations(baseMPoint)
            End If
        End If
        If (DataManager.closestObject Is anderePuntkracht) Or (DataManager.closestObject Is Me) Then DataManager.highlightCounter = 2
    End Sub
    ''' <summary>
    ''' On the same part, only the endpoint lying before the hinge splits a straddling load. An
    ''' endpoint lying exactly at the hinge adds nothing. Loads on other parts use the whole
    ''' resultant.
    ''' </summary>
    Public Overrides Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)
        If parent Is scharnier.parent Then
            If Distance < scharnier.Distance Then

                If anderePuntkracht.Distance < scharnier.Distance Then
                    R.AddToScharnierMatrix(scharnier)
                Else
                    AddToScharnierMatrixPartial(scharnier)
                End If

            ElseIf scharnier.Distance < Distance Then

                If scharnier.Distance < anderePuntkracht.Distance Then
                    R.AddToScharnierMatrix(scharnier)
                End If

            End If
        Else
            R.AddToScharnierMatrix(scharnier)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the matrix version, both endpoints of a straddling load take the partial path, each
    ''' writing its own side of the hinge.
    ''' </summary>
    Public Overrides Sub AppendToMomentEquation(ByRef scharnier As Object, ByRef volgnr As Object)

        If (DataManager.closestObject Is anderePuntkracht) Or (DataManager.closestObject Is Me) Then DataManager.highlightCounter = 1

        If parent Is scharnier.parent Then
            If scharnier.Distance > Distance Then
                If anderePuntkracht.Distance <= scharnier.Distance Then
                    R.AppendToMomentEquation(scharnier, volgnr)
                Else
                    AppendToScharnierEquationPartial(scharnier, volgnr)
                End If
            ElseIf scharnier.Distance <= Distance Then
                If anderePuntkracht.Distance >= scharnier.Distance Then
                    R.AppendToMomentEquation(scharnier, volgnr)
                Else
                    AppendToScharnierEquationPartial(scharnier, volgnr)
                End If
            End If
        Else
            R.AppendToMomentEquation(scharnier, volgnr)
        End If
        If (DataManager.closestObject Is anderePuntkracht) Or (DataManager.closestObject Is Me) Then DataManager.highlightCounter = 2
    End Sub

    ''' <summary>
    ''' a is used as the intensity at the hinge. Each side becomes a rectangle at the smaller
    ''' intensity plus a triangle of the difference. With 2 kN/m at 0, 5 kN/m at 3 and the hinge at
    ''' 1, a = 3: the left gives 2 and 0.5, the right gives 6 and 2, totalling (2+5)*3/2 = 10.5.
    ''' </summary>
    Private Sub AddToScharnierMatrixPartial(ByRef scharnier As ScharnierPunt)
        Dim a As Double = MyMath.Interpolate(Size, anderePuntkracht.Size, Distance, anderePuntkracht.Distance, scharnier.Distance)
        If Size <= a Then
            scharnier.Resultantes.Add(New PartialResultante(parent, Angle, (Distance + scharnier.Distance) / 2, (scharnier.Distance - Distance) * Size, MyMath.R3(Size) & "kN/m*" & MyMath.R3(scharnier.Distance - Distance) & "m"))
            scharnier.Resultantes.Last.AddToScharnierMatrix(scharnier)
            If Size < a Then
                scharnier.Resultantes.Add(New PartialResultante(parent, Angle, Distance + (scharnier.Distance - Distance) * 2 / 3, ((scharnier.Distance - Distance) * (a - Size)) / 2, MyMath.R3(a - Size) & "kN/m*" & MyMath.R3(scharnier.Distance - Distance) & "m/2"))
                scharnier.Resultantes.Last.AddToScharnierMatrix(scharnier)
            End If
        Else
            scharnier.Resultantes.Add(New PartialResultante(parent, Angle, (Distance + scharnier.Distance) / 2, (scharnier.Distance - Distance) * a, MyMath.R3(a) & "kN/m*" & MyMath.R3(scharnier.Distance - Distance) & "m"))
            scharnier.Resultantes.Last.AddToScharnierMatrix(scharnier)
            scharnier.Resultantes.Add(New PartialResultante(parent, Angle, Distance + (scharnier.Distance - Distance) / 3, ((scharnier.Distance - Distance) * (Size - a)) / 2, MyMath.R3(Size - a) & "kN/m*" & MyMath.R3(scharnier.Distance - Distance) & "m/2"))
            scharnier.Resultantes.Last.AddToScharnierMatrix(scharnier)
        End If
        ' The pieces right of the hinge are only added to scharnier.Resultantes, without an
        ' AddToScharnierMatrix call.
        If a <= anderePuntkracht.Size Then
            scharnier.Resultantes.Add(New PartialResultante(parent, Angle, (anderePuntkracht.Distance + scharnier.Distance) / 2, (anderePuntkracht.Distance - scharnier.Distance) * a, MyMath.R3(a) & "kN/m*" & MyMath.R3(anderePuntkracht.Distance - scharnier.Distance) & "m"))
            If a < anderePuntkracht.Size Then
                scharnier.Resultantes.Add(New PartialResultante(parent, Angle, scharnier.Distance + (anderePuntkracht.Distance - scharnier.Distance) * 2 / 3, ((anderePuntkracht.Distance - scharnier.Distance) * (anderePuntkracht.Size - a)) / 2, MyMath.R3(anderePuntkracht.Size - a) & "kN/m*" & MyMath.R3(anderePuntkracht.Distance - scharnier.Distance) & "m/2"))
            End If
        Else
            scharnier.Resultantes.Add(New PartialResultante(parent, Angle, (anderePuntkracht.Distance + scharnier.Distance) / 2, (anderePuntkracht.Distance - scharnier.Distance) * anderePuntkracht.Size, MyMath.R3(anderePuntkracht.Size) & "kN/m*" & MyMath.R3(anderePuntkracht.Distance - scharnier.Distance) & "m"))
            scharnier.Resultantes.Add(New PartialResultante(parent, Angle, scharnier.Distance + (anderePuntkracht.Distance - scharnier.Distance) / 3, ((anderePuntkracht.Distance - scharnier.Distance) * (a - anderePuntkracht.Size)) / 2, MyMath.R3(a - anderePuntkracht.Size) & "kN/m*" & MyMath.R3(anderePuntkracht.Distance - scharnier.Distance) & "m/2"))
        End If
    End Sub

    ''' <summary>
    ''' Called on the temporary partner, which must rebuild its R before the base writes it.
    ''' </summary>
    Private Sub MyBaseAppendToScharnierEquation(ByRef scharnier As ConstructionObject, ByRef volgnr As Integer)
        GetResultante()

        MyBase.AppendToMomentEquation(scharnier, volgnr)
    End Sub

    ''' <summary>
    ''' The real partner is replaced, so callers must keep it and restore it afterwards.
    ''' </summary>
    Public Overridable Sub TemporaryMoveForce(ByRef reference As ConstructionObject)
        Dim a As Double = MyMath.Interpolate(Size, anderePuntkracht.Size, Distance, anderePuntkracht.Distance, reference.Distance)
        anderePuntkracht = New Eigengewicht(parent, reference.Distance, a)
        CommonTemporaryMoveForce()
    End Sub
    ''' <summary>
    ''' Both resultants are rebuilt because each one reads the other endpoint.
    ''' </summary>
    Public Sub CommonTemporaryMoveForce()
        anderePuntkracht.anderePuntkracht = Me
        GetResultante()
        anderePuntkracht.GetResultante()
    End Sub

    ''' <summary>
    ''' The partner is swapped for a temporary Eigengewicht at the hinge, so the base code sees only
    ''' the stretch between this end and the hinge. The partner is put back afterwards and R,
    ''' which the shortened load changed, is computed again for the whole load.
    ''' </summary>
    Private Sub AppendToScharnierEquationPartial(ByRef scharnier As Object, ByRef volgnr As Object)

        Dim savedPartner As PuntkrachtVerdeeld = anderePuntkracht
        Dim savedR As Resultante = R

        TemporaryMoveForce(scharnier)

        MyBase.AppendToMomentEquation(scharnier, volgnr)

        ' The temporary partner writes its own resultant over the shortened stretch.
        anderePuntkracht.MyBaseAppendToScharnierEquation(scharnier, volgnr)
        anderePuntkracht = savedPartner
        R = savedR
        GetResultante()
    End Sub
    ''' <summary>
    ''' The counter is incremented here rather than set. Only the begin point writes the term, using
    ''' its own vertical component as the intensity and the part's Size as the length.
    ''' </summary>
    Public Overrides Sub AddToBresseEquationTG12()

        If (DataManager.closestObject Is Me) Or (anderePuntkracht Is DataManager.closestObject) Then DataManager.highlightCounter += 1

        If IsBeginKracht() Then
            DataManager.AppendToWrittenEquation("5 * " & Math.Abs(MyMath.R3(Line.YComp)) & " * " & MyMath.R3(parent.Size) & "^4 / 384", 3, Line.YComp)
        End If

    End Sub

    ''' <summary>
    ''' The load is treated as uniform at the begin intensity s. The terms are written as for a load
    ''' from 0 to f, and when d &gt; 0 the stretch from 0 to d is taken off with the sign -s.
    ''' </summary>
    Public Overrides Sub AddToBresseEquationTG345()

        If IsBeginKracht() Then

            If (DataManager.closestObject Is Me) Or (anderePuntkracht Is DataManager.closestObject) Then DataManager.highlightCounter += 1

            Dim d As Double = Distance
            Dim f As Double = EindKracht().Distance
            Dim s As Double = Line.YComp

            ' Past spafstand, the rest of the load, of length f - spafstand, is written as a force
            ' and as a moment term.
            If d < Bresse.spafstand Then
                If f >= Bresse.spafstand Then

                    DataManager.AppendToWrittenEquation(Math.Abs(MyMath.R3(s)) & "kN/m*(" & MyMath.R3(Bresse.spafstand) & "m)^4 / 8", 3, s)

                    'statischemomenten

                    DataManager.AppendToWrittenEquation("(" & Math.Abs(s) & "kN/m*" & MyMath.R3(f - Bresse.spafstand) & "m)*(" & MyMath.R3(Bresse.spafstand) & "m)³/3", 3, s)
                    DataManager.AppendToWrittenEquation("(" & Math.Abs(s) & "kN/m*" & MyMath.R3(f - Bresse.spafstand) & "m*" & MyMath.R3(f - Bresse.spafstand) & "m/2) * (" & MyMath.R3(Bresse.spafstand) & "m)²/2", 3, s)

                Else
                    DataManager.AppendToWrittenEquation(Math.Abs(MyMath.R3(s)) & "kN/m*(" & MyMath.R3(f) & "m)^4 / 8", 3, s)

                End If
            End If

            If f < Bresse.spafstand Then

                DataManager.AppendToWrittenEquation(Math.Abs(MyMath.R3(s)) & "kN/m*(" & MyMath.R3(f) & "m)³/6 * " & MyMath.R3(Bresse.spafstand - f) & "m", 3, s)
            End If

            If d > 0 Then
                If d < Bresse.spafstand Then
                    DataManager.AppendToWrittenEquation(Math.Abs(MyMath.R3(s)) & "kN/m*(" & MyMath.R3(d) & "m)^4/8", 3, -s)
                    DataManager.AppendToWrittenEquation(Math.Abs(MyMath.R3(s)) & "kN/m*(" & MyMath.R3(d) & "m)³/6 * " & MyMath.R3(Bresse.spafstand - d) & "m", 3, -s)
                Else
                    DataManager.AppendToWrittenEquation("(" & Math.Abs(s) & "kN/m*" & MyMath.R3(f - d) & "m)*(" & MyMath.R3(Bresse.spafstand) & "m)³/3", 3, s)
                    DataManager.AppendToWrittenEquation("(" & Math.Abs(s) & "kN/m*" & MyMath.R3(f - d) & "m*" & MyMath.R3((f + d) / 2 - Bresse.spafstand) & "m) * (" & MyMath.R3(Bresse.spafstand) & "m)²/2", 3, s)
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Measures to the resultant's position using the same rule as GetResultante, on screen
    ''' coordinates divided by ScaleConstr(1), and returns an absolute value.
    ''' </summary>
    Public Overrides Function xDistanceToPoint(ByRef xb As Double) As Double
        If IsBeginKracht() Then
            If Size <= anderePuntkracht.Size Then
                Return Math.Abs(MyMath.R3(((anderePuntkracht.X + X) / 2 - xb) / ScaleConstr(1)))
            Else
                Return Math.Abs(MyMath.R3(((anderePuntkracht.X - X) / 3 + X - xb) / ScaleConstr(1)))
            End If
        Else
            If anderePuntkracht.Size > Size Then
                Return Math.Abs(MyMath.R3(((+anderePuntkracht.X + X) / 2 - xb) / ScaleConstr(1)))
            Else
                Return Math.Abs(MyMath.R3(((X - (X - anderePuntkracht.X) / 3) - xb) / ScaleConstr(1)))
            End If
        End If

    End Function
    Public Overrides Function yDistanceToPoint(ByRef yb As Double) As Double
        If IsBeginKracht() Then
            If Size <= anderePuntkracht.Size Then
                Return Math.Abs(MyMath.R3(((anderePuntkracht.Y + Y) / 2 - yb) / ScaleConstr(1)))
            Else
                Return Math.Abs(MyMath.R3(((anderePuntkracht.Y - Y) / 3 + Y - yb) / ScaleConstr(1)))
            End If
        Else
            If anderePuntkracht.Size > Size Then
                Return Math.Abs(MyMath.R3(((anderePuntkracht.Y - Y) / 2 + Y - yb) / ScaleConstr(1)))
            Else
                Return Math.Abs(MyMath.R3(((Y - (Y - anderePuntkracht.Y) / 3) - yb) / ScaleConstr(1)))
            End If
        End If
    End Function
    ''' <summary>
    ''' Matches GetResultante: a rectangle is written as intensity*length, and a triangle as
    ''' difference*length/2.
    ''' </summary>
    Public Overrides Function WrittenSize() As String
        If IsBeginKracht() Then
            If Size <= anderePuntkracht.Size Then
                Return MyMath.R3(Size) & "kN/m*" & Math.Abs(MyMath.R3(anderePuntkracht.Distance - Distance)) & "m"
            Else
                Return MyMath.R3(Size - anderePuntkracht.Size) & "kN/m*" & Math.Abs(MyMath.R3(anderePuntkracht.Distance - Distance)) & "m/2"
            End If
        Else
            If anderePuntkracht.Size > Size Then
                Return MyMath.R3(Size) & "kN/m*" & Math.Abs(MyMath.R3(anderePuntkracht.Distance - Distance)) & "m"
            Else
                Return MyMath.R3(Size - anderePuntkracht.Size) & "kN/m*" & Math.Abs(Math.Round(anderePuntkracht.Distance - Distance, 5)) & "m/2"
            End If
        End If
    End Function
    ''' <summary>
    ''' Math.Abs makes this usable from either endpoint.
    ''' </summary>
    Private Function ResultRect() As Double
        Return Size * Math.Abs(DistanceVerdeeld())
    End Function
    Private Function ResultTriangle() As Double
        Return ((Size - anderePuntkracht.Size) * Math.Abs(DistanceVerdeeld())) / 2
    End Function
    ''' <summary>
    ''' With Shift held, the partner takes this endpoint's size, which makes the load uniform.
    ''' </summary>
    Public Overrides Sub LeftMove()
        MyBase.LeftMove()
        If BlipIsActive() And DataManager.Shift() Then
            anderePuntkracht.Resize(Size)
        End If
    End Sub

    ''' <summary>
    ''' This gives the moment at endDistance from a load to its left, with a negative sign, and only
    ''' the begin point answers. When the load ends before endDistance, the resultants of both ends
    ''' are used with their lever arms. Otherwise the stretch from Distance is taken as uniform at
    ''' this intensity: Size 2 over 3 m gives -9.
    ''' </summary>
    Public Overrides Function GetUitkragingLinks(ByRef endDistance As Double) As Decimal
        If IsBeginKracht() Then
            If EindKracht.Distance < endDistance Then
                ' For 2 kN/m at 0 and 5 kN/m at 3, with endDistance 4: -(6*2.5) - (4.5*2) = -24.
                Return -R.Size * (endDistance - R.Distance) - EindKracht.R.Size * (endDistance - EindKracht.R.Distance)
            Else
                Return -Size * (endDistance - Distance) ^ 2 / 2
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' This mirrors GetUitkragingLinks for a load to the right of startDistance. Only the end point
    ''' answers, and the sign is negative as well.
    ''' </summary>
    Public Overrides Function GetUitkragingRechts(ByRef startDistance As Double) As Decimal
        If Not IsBeginKracht() Then
            If BeginKracht.Distance > startDistance Then
                ' The partner's resultant is added through BeginKracht, mirroring
                ' GetUitkragingLinks.
                Return -R.Size * (R.Distance - startDistance) - BeginKracht.R.Size * (BeginKracht.R.Distance - startDistance)
            Else
                Return -Size * (Distance - startDistance) ^ 2 / 2
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The load joins every real area whose start support lies from Distance up to before its end.
    ''' A part before the first support or past the last one adds its overhang moment to the first
    ''' or last moment.
    ''' </summary>
    Public Overrides Sub AddToClapArea(ByRef areaIndex As Integer)
        If IsBeginKracht() Then
            ' A load starting left of the first support also runs the base handling.
            If Distance < Clapeyron.sps.First.Distance Then MyBase.AddToClapArea(areaIndex)
            For k = 0 To Clapeyron.areas.Count - 1
                ' areas(k) is matched with sps(k), so each area starts at that support.
                If Distance <= Clapeyron.sps(k).Distance And EindKracht.Distance > Clapeyron.sps(k).Distance And Not TypeOf Clapeyron.sps(k) Is FictionalRol Then Clapeyron.areas(k).pks.Add(Me)
            Next
            ' The overhang past the last support is added by the end point, measured from that
            ' support.
            If EindKracht.Distance > Clapeyron.sps.Last.Distance Then Clapeyron.momenten.Last.Size += EindKracht.GetUitkragingRechts(Clapeyron.sps.Last.Distance)
        End If
    End Sub

End Class

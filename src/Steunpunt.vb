' Shared behaviour for a support point on a construction part. Each support owns one LReaction,
' whose unknown is added to ParentConstr.unknowns on creation and removed on Remove. For the
' solver, the support adds that reaction's coefficients into the shared matrix rows (horizontal,
' vertical, moment about the base point, hinge rows and C1/C2 rows). It also writes equation text
' from the same components and signs. Once ParentConstr has a solution, Draw shows the reaction.
' When the support is hovered with calculations checked, Draw also shows the case and Clapeyron
' drawings, which lay out support triples at a running vertical position.
Imports System.Drawing.Drawing2D

Public MustInherit Class Steunpunt
    Inherits ConstructionObject

    Public LReact As LReaction
    Public orderNumber As Integer

    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double)
        MyBase.New(_parent, distance)
        LReact = New LReaction(Me)
        ParentConstr.unknowns.Add(LReact.unknown)
        ' orderNumber drives Name(), and a value of 2 enables the case drawing in Draw.
        orderNumber = Count(0)
    End Sub
    Public Overridable Sub addUnknowns()
        ParentConstr.unknowns.Add(LReact.unknown)
    End Sub

    Public Overridable Function HasHorizReaction() As Boolean
        ' Only angles that are odd multiples of 90 count, such as 90 and 270; 0 and 180 do not.
        If Angle Mod 90 = 0 And Angle Mod 180 <> 0 Then
            Return True
        End If
        Return False
    End Function
    Public Overrides Sub Remove()
        MyBase.Remove()
        ParentConstr.unknowns.Remove(LReact.unknown)
    End Sub
    Public Overrides Sub RightMove()
        ' The 90 degrees is added after snapping, and because 90 is a multiple of both 5 and 15,
        ' the result stays on the snap grid.
        RotateObject(SnapAngle(GetAngleRADBetweenPoints(CInt(X), CInt(Y), Mouse.X, Mouse.Y) * 180 / Math.PI) + 90)
        ParentConstr.hasChanged = True
        reactionsNeedRecalculation = True

    End Sub
    Public Overrides Function CheckMouseCloserToObject(ByRef MaxDistance As Double) As Boolean
        ' Measures from a point that GetCoord derives from the support position, an offset of
        ' -ScaleSP(6) and AngleRAD, rather than from (X, Y) itself.
        Dim midden = MyMath.GetCoord(CInt(X), CInt(Y), 0, 0 - dPanel.ScaleSP(6), AngleRAD)
        Dim newDist = DistanceBetweenPoints(midden, Mouse)
        ' MaxDistance is ByRef and only ever shrinks, so a caller passing the same variable across
        ' all objects ends with the nearest one reporting True last.
        If newDist < MaxDistance Then
            MaxDistance = newDist
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub AppendToStaticEquations(ByRef sp As Steunpunt)
        htxt = LReact.GetWrittenHComponent
        vtxt = LReact.GetWrittenVComponent
        ' Each component is multiplied by its lever arm: the horizontal part by the vertical
        ' distance and the vertical part by the horizontal distance, both taken as absolute values
        ' in metres.
        Dim hval As String = htxt & " * " & System.Math.Abs(yDistanceToPoint(sp.Y)) & "m"
        Dim vval As String = vtxt & " * " & System.Math.Abs(xDistanceToPoint(sp.X)) & "m"
        ' Equation 0 collects horizontal terms, 1 vertical terms and 2 moments about sp. The
        ' vertical moment's sign is negated.
        AppendToWrittenEquation(htxt, 0, LReact.HSign)
        AppendToWrittenEquation(vtxt, 1, LReact.VSign)
        AppendToWrittenEquation(hval, 2, LReact.MHSign(sp))
        AppendToWrittenEquation(vval, 2, 0 - LReact.MVSign(sp))
    End Sub
    Public Overrides Sub AppendToMomentEquation(ByRef s, ByRef volgnr)
        htxt = LReact.GetWrittenHComponent
        vtxt = LReact.GetWrittenVComponent
        Dim hval As String = htxt & " * " & System.Math.Abs(yDistanceToPoint(s.Y)) & "m"
        Dim vval As String = vtxt & " * " & System.Math.Abs(xDistanceToPoint(s.X)) & "m"
        ' Unlike AppendToStaticEquations, this skips a component whose written text is empty, so a
        ' missing direction adds no term.
        If htxt <> "" Then
            AppendToWrittenEquation(hval, volgnr, MHLSign(s))
        End If
        If vtxt <> "" Then
            AppendToWrittenEquation(vval, volgnr, 0 - MVLSign(s))
        End If
    End Sub

    Public Function MHLSign(ByRef baseMPoint) As Integer
        Dim temp As Integer = Math.Sign(R3(LReact.XComp * (Y - baseMPoint.y)))
        ' A zero product means the reaction passes through the point. It falls back to +1.
        If temp = 0 Then temp = 1
        Return temp
    End Function
    Public Function MVLSign(ByRef baseMPoint) As Integer
        ' Same as MHLSign but for the vertical component, whose lever is the horizontal offset.
        Dim temp As Integer = Math.Sign(R3(LReact.YComp * (X - baseMPoint.x)))
        If temp = 0 Then temp = 1
        Return temp
    End Function

    Public Overridable Function Name() As String
        ' Maps orderNumber to a lowercase letter via character codes, so 1 gives "a" and 2 gives
        ' "b".
        Return Chr(96 + orderNumber)
    End Function

    Public Overridable Sub DrawReactions()
        LReact.Draw()
        LReact.DrawValue(Color.Orange, "kN")
        ' The component breakdown appears only for the hovered support, only with calculations
        ' checked, and never for the base moment point, where both lever arms would be zero.
        If Object.ReferenceEquals(closestObject, Me) And Reactiekrachten.Checkberekeningen.Checked And Not Object.ReferenceEquals(Me, ParentConstr.baseMPoint) Then
            LReact.hComp.DrawComp(LReact.GetWrittenHComponent, yDistanceToBasePoint)
            LReact.vComp.DrawComp(LReact.GetWrittenVComponent, xDistanceToBasePoint)
        End If
    End Sub
    Public Overrides Sub LeftMove()
        ' Dragging a support moves it onto the nearest part instead of moving the whole
        ' construction.
        MoveToClosestPart()
    End Sub
    Public Overrides Sub AddToField(ByRef f As Field)
        ' Splits the reaction into normal and transverse parts relative to the parent line and
        ' adds them to the first Nx and Vx entries.
        f.Nx(0) += NComp(LReact.Size, parent.myline.AngleRAD, LReact.AngleRAD)
        f.Vx(0) += TComp(LReact.Size, parent.myline.AngleRAD, LReact.AngleRAD)

    End Sub
    Public Overrides Sub AddToStartField(ByRef f As Field, ByRef part As ConstructionPart)
        f.Nx(0) += NComp(LReact.Size, part.myline.AngleRAD, LReact.AngleRAD)
        f.Vx(0) += TComp(LReact.Size, part.myline.AngleRAD, LReact.AngleRAD)
        ' The start field also receives the reaction's moment about the given part's line origin.
        f.Mx += LReact.Moment(xDistanceToPoint(part.myline.x), yDistanceToPoint(part.myline.y))
    End Sub
    Public Function Stift() As Pen
        ' A new Pen is made on each call and handed to the caller.
        Dim pen As New Pen(constructionColor, dPanel.SPThickness)
        If Object.ReferenceEquals(closestObject, Me) Then
            pen.Color = selectionColor
        End If
        Return pen
    End Function

    Public Overridable Sub DrawSteunpunt(ByRef dpanel As myPanel, ByRef c As Color, ByRef startx As Integer, ByRef starty As Integer, Optional ByVal tekst As String = "")
        DrawRol(dpanel, c, startx, starty, AngleRAD, "")
    End Sub
    Public Overrides Sub Draw()
        If Object.ReferenceEquals(closestObject, Me) Then
            DrawSteunpunt(ParentConstr.DPanel, selectionColor, X, Y)
            If Reactiekrachten.Checkberekeningen.Checked Then
                ' Case drawings need either a fixed support (Inklemming) on the parent part or
                ' this support being number 2.
                If parent.objects.OfType(Of Inklemming)().Count > 0 Or orderNumber = 2 Then
                    ShowTypegevallenIfNecessary()
                End If
                ShowClapeyronGebiedenIfNecessary()

            End If
        Else
            DrawSteunpunt(ParentConstr.DPanel, constructionColor, X, Y)
        End If
        If ParentConstr.hasSolution Then
            DrawReactions()
        End If
    End Sub
    Public Overrides Sub AddToMatrix()
        ' Rows 0, 1 and 2 are the horizontal, vertical and moment equilibrium rows. The column is
        ' the reaction's unknown number, and += lets several objects share a cell.
        matrix(0)(LReact.unknown.ListNumber) += LReact.HorComp
        matrix(1)(LReact.unknown.ListNumber) += LReact.VertComp

        matrix(2)(LReact.unknown.ListNumber) += LReact.ReactionMoment(xDistanceToBasePoint, yDistanceToBasePoint)
    End Sub
    Public Overrides Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)
        ' Adds one entry to the hinge's own row: the reaction's moment about the hinge position.
        matrix(scharnier.MatrixLine())(LReact.unknown.ListNumber) += LReact.ReactionMoment(xDistanceToPoint(scharnier.X), yDistanceToPoint(scharnier.Y))

    End Sub
    Public Overrides Sub AddToC1C2Matrix(ByRef row As Integer, ByRef col As Integer, ByRef unknownCount As Integer, ByRef scharniercount As Integer)
        ' Fills this support's row with Distance and 1 as the coefficients of the two integration
        ' constants. The last column gets the negated end value of the first field ending at
        ' Distance.
        matrix(row)(unknownCount) = Distance
        matrix(row)(unknownCount + 1) = 1
        For Each fd In parent.fields
            If fd.EndDistance = Distance Then
                matrix(row)(matrix(0).Count - 1) = -fd.EndzValue
                Exit For
            End If
        Next

        ' Every later row gets this support's Distance in column col. When a later support runs
        ' its own pass, it reads that entry as a position and turns it into a power term of the
        ' distance difference.
        For i = row + 1 To matrix.Count - 1
            matrix(i)(col) = Distance
        Next
        For i = 0 To col - 1
            If matrix(1)(i) = 0 And matrix(0)(i) = 0 Then
                ' Each earlier column holds a position p. For example, with Distance 4, p 1,
                ' matrix(1)(i) 2 and angle 0, the cubic branch gives -(3^3)/6*2*1 = -9.
                matrix(row)(i) = 0 - (((Distance - matrix(row)(i)) ^ 2) / 2 * matrix(1)(1) * Math.Cos(ToRAD(parent.Angle)))
            Else
                matrix(row)(i) = 0 - (((Distance - matrix(row)(i)) ^ 3) / 6 * matrix(1)(i) * Math.Cos(ToRAD(parent.Angle)))

            End If
        Next
        For i = unknownCount + 2 To matrix(0).Count - 2
            If matrix(row)(i) > 0 Then
                matrix(row)(i) = Distance - matrix(row)(i)
            End If

        Next
        ' row and col are ByRef, so the next support fills the next row and column.
        row += 1
        col += 1

    End Sub
    Public Overrides Sub RightClick()

        dPanel.myCustomContextMenu.GenerateRightClickSteunpunt(Me)
    End Sub

    Public Overridable Sub AddNamesToMatrix(ByRef t As String)
        ' Appends "L" plus the name, then pads with spaces to a multiple of 15 characters. For
        ' example, an empty t becomes "La" plus 13 spaces.
        t &= "L" & Name()

        While t.Length Mod 15 <> 0
            t &= " "
        End While
    End Sub
    Public Overridable Function ClapeyronGrade() As Integer
        Return 1
    End Function
    Public Overridable Sub AddClapSP(ByRef clapSPS As List(Of Rol))
        sps.Add(Me)
    End Sub
    Public Overridable Sub DrawClapeyronCase(ByRef index As Integer, ByRef starty As Integer)


        Dim offset = 30
        ' Me acts as the left support of the first span, so the code requires sps to reach index +
        ' 2 and areas to reach index + 1. starty is ByRef and moves down past the content above,
        ' the drawing and the content below.
        areas(index).HighestAbove(offset)
        areas(index + 1).HighestAbove(offset)
        starty += offset
        DrawClapLine(sps(index + 1), starty)


        sps(index + 1).DrawClapLine(sps(index + 2), starty)

        For i = index To index + 2
            sps(i).DrawSteunpunt(clapeyronDPanel, constructionColor, sps(i).X - clapeyronDPanel.Left, starty, "M" & sps(i).Name)
            momenten(i).DrawClapMoment(i - index, starty)

        Next
        offset = 0

        For Each p As PuntkrachtVerdeeld In areas(index).pks.OfType(Of PuntkrachtVerdeeld)()
            p.DrawClapeyron(clapeyronDPanel.Left, starty, Me, sps(index + 1))
        Next
        For Each p As PuntkrachtVerdeeld In areas(index + 1).pks.OfType(Of PuntkrachtVerdeeld)()
            p.DrawClapeyron(clapeyronDPanel.Left, starty, sps(index + 1), sps(index + 2))
        Next
        ' Point loads stack 20 pixels apart, measured from the left support for the first span and
        ' from the right support for the second.
        For Each p As Puntkracht In areas(index).pks
            p.DrawClapeyronLeft(clapeyronDPanel.Left, starty, offset, sps(index))
            offset += 20

        Next
        offset = 0

        For Each p As Puntkracht In areas(index + 1).pks
            p.DrawClapeyronRight(clapeyronDPanel.Left, starty, offset, sps(index + 2))

            offset += 20
        Next
        offset = 30

        areas(index).HighestBelow(offset)
        areas(index + 1).HighestBelow(offset)
        starty += offset + 30

    End Sub

    Sub DrawDefinitiveClapLine(ByRef nextsp As Steunpunt, ByRef starty As Integer)
        DrawConstrLine(clapeyronDPanel, constructionColor, New Point(X - clapeyronDPanel.Left, starty), New Point(nextsp.X - clapeyronDPanel.Left, starty))
        ' Labels the span with the distance between the two supports, placed about halfway along
        ' the line.
        DrawstringAtAngleDist(clapeyronDPanel, R3(nextsp.Distance - Distance) & "m", New Point(X - clapeyronDPanel.Left, starty), 0, (nextsp.X - X) / 2 - 10, distanceColor, 0, 0, False)
    End Sub
    Public Overridable Sub DrawClapLine(ByRef nextSP As Steunpunt, ByRef starty As Integer)


        If TypeOf nextSP Is FictionalRol Then
            ' solidpen is switched to Dot only for a span that ends at a FictionalRol and is reset
            ' to Solid afterwards, so later drawing with it is not dotted.
            solidpen.DashStyle = DashStyle.Dot
            DrawDefinitiveClapLine(nextSP, starty)
            solidpen.DashStyle = DashStyle.Solid
        Else
            DrawDefinitiveClapLine(nextSP, starty)
        End If


    End Sub
End Class

''' <summary>
''' Scharnier: lijn waaruit verticale en horizontale reactie kan bestaan
''' </summary>
Public Class Scharnier
    Inherits Rol

    ''' <summary>
    ''' Second reaction next to the inherited LReact. Its unknown is added in the constructor and in
    ''' addUnknowns, and removed again in Remove.
    ''' </summary>
    Public EReact As EReaction

#Region "steunpunteigenschappen"

    ''' <summary>
    ''' True, so the hinge is treated as able to carry a horizontal reaction, unlike the roller.
    ''' </summary>
    Public Overrides Function HasHorizReaction() As Boolean
        Return True
    End Function

#End Region

#Region "objecteigenschappen"

    ''' <summary>
    ''' A separate backing field from Rol's private one. The constructor sets both, and this setter
    ''' applies the same single 360 reduction.
    ''' </summary>
    Private myAngle As Double
    Public Overrides Property Angle As Double
        Get
            Return myAngle
        End Get
        Set(ByVal value As Double)
            If value < 360 Then
                myAngle = value
            Else 'Schilfouten vermijden
                myAngle = value - 360
            End If
        End Set
    End Property

#End Region

#Region "initialisatie"

    Public Sub New(ByRef _parent As ConstructionPart, ByRef _distance As Double, Optional ByRef _angle As Double = 0)
        MyBase.New(_parent, _distance, _angle)
        myAngle = _angle
        ' After the base constructor has registered the roller's part, EReact is created and its
        ' unknown appended. Each hinge therefore adds one more unknown to ParentConstr.unknowns.
        EReact = New EReaction(Me)
        ParentConstr.unknowns.Add(EReact.unknown)
    End Sub

#End Region

#Region "opbouw structuur"

    Public Overrides Sub addUnknowns()
        MyBase.addUnknowns()
        ' Appended after the base unknowns, in the same order the constructor uses.
        ParentConstr.unknowns.Add(EReact.unknown)
    End Sub

    Public Overrides Sub AppendToStaticEquations(ByRef sp As Steunpunt)
        MyBase.AppendToStaticEquations(sp)
        htxt = EReact.GetWrittenHComponent
        vtxt = EReact.GetWrittenVComponent

        ' Lever arms are written as absolute distances in m. The sign is supplied separately: row
        ' 0 takes the horizontal term, row 1 the vertical term, and row 2 both moment terms. The
        ' vertical moment sign is negated.
        Dim str1 As String = htxt & " * " & Math.Abs(yDistanceToPoint(sp.Y)) & "m"
        Dim str2 As String = vtxt & " * " & Math.Abs(xDistanceToPoint(sp.X)) & "m"
        DataManager.AppendToWrittenEquation(htxt, 0, EReact.HSign)
        DataManager.AppendToWrittenEquation(vtxt, 1, EReact.VSign)
        DataManager.AppendToWrittenEquation(str1, 2, EReact.MHSign(sp))
        DataManager.AppendToWrittenEquation(str2, 2, -EReact.MVSign(sp))
    End Sub

    Public Overrides Sub AppendToMomentEquation(ByRef s As Object, ByRef volgnr As Object)
        MyBase.AppendToMomentEquation(s, volgnr)
        htxt = EReact.GetWrittenHComponent
        vtxt = EReact.GetWrittenVComponent

        Dim str1 As String = htxt & " * " & Math.Abs(yDistanceToPoint(s.Y)) & "m"
        Dim str2 As String = vtxt & " * " & Math.Abs(xDistanceToPoint(s.X)) & "m"
        ' Components whose written text is empty are left out of the moment equation.
        If htxt <> "" Then
            DataManager.AppendToWrittenEquation(str1, volgnr, EReact.MHSign(s))
        End If
        If vtxt <> "" Then
            DataManager.AppendToWrittenEquation(str2, volgnr, -EReact.MVSign(s))
        End If
    End Sub

#End Region

#Region "berekenen"

    Public Function MHESign(ByRef baseMPoint) As Integer
        ' Only the sign of the product is kept. A zero result becomes 1.
        MHESign = Math.Sign(EReact.XComp * (Y() - baseMPoint.y))
        If MHESign = 0 Then MHESign = 1
    End Function

    Public Function MVESign(ByRef baseMPoint) As Integer
        ' Sign of the vertical component times the horizontal offset from the base point. With
        ' YComp 3, X 2 and base x 5, Sign(-9) gives -1. A zero product gives 1.
        MVESign = Math.Sign(EReact.YComp * (X() - baseMPoint.x))
        If MVESign = 0 Then MVESign = 1
    End Function

#End Region

#Region "Tekenen"

    Public Overrides Sub DrawReactions()
        MyBase.DrawReactions()
        EReact.Draw()
        EReact.DrawValue(Color.Orange, "kN")

        ' Calculation details are drawn only when this hinge is the closest object, the check box
        ' is ticked, and the hinge is not itself the base moment point.
        If closestObject Is Me And Reactiekrachten.Checkberekeningen.Checked And Not ReferenceEquals(Me, ParentConstr.baseMPoint) Then
            EReact.hComp.DrawComp(GetWrittenHComponent, yDistanceToBasePoint)
            EReact.vComp.DrawComp(GetWrittenVComponent, xDistanceToBasePoint)
        End If
    End Sub

    Public Overrides Sub DrawSteunpunt(ByRef dpanel As myPanel, ByRef c As Color, ByRef startx As Integer, ByRef starty As Integer, Optional ByVal tekst As String = "")
        React__v04._00.Draw.DrawScharnier(dpanel, c, startx, starty, AngleRAD, "")
    End Sub

#End Region

#Region "Momentenlijndiagram"

    Public Overrides Function NValueAtX(ByRef x As Double) As Object
        ' The roller's term is added to EReact's term. EReact is resolved at the line angle plus
        ' 90°, that is, perpendicular to it.
        NValueAtX = MyMath.ValueAtX(x, Distance, MyMath.NComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD)) + _
                    MyMath.ValueAtX(x, Distance, MyMath.NComp(EReact.unknown.value, parent.myline.AngleRAD + Math.PI / 2, AngleRAD))
    End Function
    Public Overrides Function TValueAtX(ByRef x As Double) As Object
        ' Unlike the LReact term, the EReact tangential term is not negated. The same pattern
        ' holds in the M, a and z diagrams below.
        TValueAtX = MyMath.ValueAtX(x, Distance, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD)) + _
                    MyMath.ValueAtX(x, Distance, MyMath.TComp(EReact.unknown.value, parent.myline.AngleRAD + Math.PI / 2, AngleRAD))
    End Function
    Public Overrides Function MValueAtX(ByRef x As Double) As Object
        MValueAtX = MyMath.ValueAtX(x, Distance, 0, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD)) + _
                    MyMath.ValueAtX(x, Distance, 0, MyMath.TComp(EReact.unknown.value, parent.myline.AngleRAD + Math.PI / 2, AngleRAD))
    End Function

    Public Overrides Function aValueAtX(ByRef x As Double) As Object
        aValueAtX = MyMath.ValueAtX(x, Distance, 0, 0, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD)) + _
                    MyMath.ValueAtX(x, Distance, 0, 0, MyMath.TComp(EReact.unknown.value, parent.myline.AngleRAD + Math.PI / 2, AngleRAD))
    End Function
    Public Overrides Function zValueAtX(ByRef x As Double) As Object
        zValueAtX = MyMath.ValueAtX(x, Distance, 0, 0, 0, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD)) + _
                    MyMath.ValueAtX(x, Distance, 0, 0, 0, MyMath.TComp(EReact.unknown.value, parent.myline.AngleRAD + Math.PI / 2, AngleRAD))
    End Function

#End Region

#Region "Berekenen"

    Public Overrides Sub AddToMatrix()
        MyBase.AddToMatrix()
        ' The coefficients are added into EReact's own column. Row 0 is horizontal equilibrium,
        ' row 1 vertical, and row 2 the moment about the base point using the base-point
        ' distances.
        matrix(0)(EReact.unknown.ListNumber) += EReact.HorComp
        matrix(1)(EReact.unknown.ListNumber) += EReact.VertComp
        matrix(2)(EReact.unknown.ListNumber) += EReact.ReactionMoment(xDistanceToBasePoint, yDistanceToBasePoint)
    End Sub

    Public Overrides Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)
        MyBase.AddToScharnierMatrix(scharnier)
        ' In the row of the given ScharnierPunt, EReact's moment is taken about that hinge point
        ' instead of the base point.
        matrix(scharnier.MatrixLine)(EReact.unknown.ListNumber) += EReact.ReactionMoment(xDistanceToPoint(scharnier.X), yDistanceToPoint(scharnier.Y))
    End Sub

    Public Overrides Sub AddToField(ByRef f As Field)
        MyBase.AddToField(f)
        ' EReact's size is resolved against this part's line and added to the first normal and
        ' shear values of the field.
        f.Nx(0) += MyMath.NComp(EReact.Size, parent.myline.AngleRAD, EReact.AngleRAD)
        f.Vx(0) += MyMath.TComp(EReact.Size, parent.myline.AngleRAD, EReact.AngleRAD)
    End Sub

    Public Overrides Sub AddToStartField(ByRef f As Field, ByRef part As ConstructionPart)
        MyBase.AddToStartField(f, part)
        f.Nx(0) += MyMath.NComp(EReact.Size, part.myline.AngleRAD, EReact.AngleRAD)
        f.Vx(0) += MyMath.TComp(EReact.Size, part.myline.AngleRAD, EReact.AngleRAD)
        ' For a field starting on another part, that part's line angle is used. EReact's moment
        ' about that part's line start is also added to Mx.
        f.Mx += EReact.Moment(xDistanceToPoint(part.myline.x), yDistanceToPoint(part.myline.y))
    End Sub

#End Region

#Region "toevoegen via klasse"

    Public Overrides Function GetProperties() As String
        ' Same layout as the roller, with "s" as the type marker.
        Return "s;" & Angle & ";" & Distance & ";"
    End Function

#End Region

#Region "verwijderen"

    Public Overrides Sub Remove()
        MyBase.Remove()
        ' Removes the extra unknown that the constructor and addUnknowns added.
        ParentConstr.unknowns.Remove(EReact.unknown)
    End Sub

#End Region

#Region "uitvoer berekeningen"

    Public Overrides Sub AddNamesToMatrix(ByRef t As String)
        MyBase.AddNamesToMatrix(t)
        ' Appends "E" plus the name, then pads with spaces to a multiple of 15 characters. For
        ' example, a length of 17 grows to 30.
        t &= "E" & Me.Name
        Do Until t.Length Mod 15 = 0
            t &= " "
        Loop
    End Sub

    Public Overrides Sub AddToC1C2Matrix(ByRef row As Integer, ByRef col As Integer, ByRef unknownCount As Integer, ByRef scharniercount As Integer)
        MyBase.AddToC1C2Matrix(row, col, unknownCount, scharniercount)
        ' After the base call has filled its columns, column col gets Distance from row down to
        ' the last row. col then advances so the next column is free.
        For i = row To matrix.Count - 1
            matrix(i)(col) = Distance
        Next
        col += 1
    End Sub

#End Region

    Public Overrides Sub Paste(ByRef target As ConstructionPart)
        target.AddScharnieroplegging(target.Line.DistanceOnLine(False), 0)
        target.objects.Last.Angle = Angle
    End Sub
End Class


Public MustInherit Class Inklemming
    Inherits Scharnier

#Region "myunknown"

    ''' <summary>
    ''' Moment reaction. Its unknown is the third one this support registers, after the roller's and
    ''' EReact's.
    ''' </summary>
    Public MReact As ReactionMoment
#End Region

    Public Sub New(ByRef _parent As ConstructionPart, ByRef _distance As Double)
        ' No angle is passed, so a fixed support always starts with angle 0.
        MyBase.New(_parent, _distance)
        MReact = New ReactionMoment(Me)
        ParentConstr.unknowns.Add(MReact.myUnknown)
    End Sub

#Region "opbouw van structuur"

    Public Overrides Sub addUnknowns()
        MyBase.addUnknowns()
        ParentConstr.unknowns.Add(MReact.myUnknown)
    End Sub

    Public Overrides Sub DrawSteunpunt(ByRef dpanel As myPanel, ByRef c As Color, ByRef startx As Integer, ByRef starty As Integer, Optional ByVal tekst As String = "")
        React__v04._00.Draw.DrawInklemming(dpanel, c, startx, starty, AngleRAD, "")
    End Sub

    Public Overrides Sub AppendToStaticEquations(ByRef sp As Steunpunt)
        MyBase.AppendToStaticEquations(sp)

        ' The reaction moment appears in the moment equation (row 2), signed by the current value
        ' of its unknown.
        DataManager.AppendToWrittenEquation("M" & Name, 2, Math.Sign(MReact.myUnknown.value))
    End Sub

    Public Overrides Sub AppendToMomentEquation(ByRef s As Object, ByRef volgnr As Object)
        MyBase.AppendToMomentEquation(s, volgnr)
        DataManager.AppendToWrittenEquation("M" & Name, volgnr, Math.Sign(MReact.myUnknown.value))
    End Sub

#End Region

#Region "berekenen"

    Public Overrides Sub AddToMatrix()
        MyBase.AddToMatrix()
        ' Assigned, not added: the moment column holds exactly -1 whatever was there before.
        matrix(2)(MReact.myUnknown.ListNumber) = -1

    End Sub

    ''' <summary>
    ''' Empty override, so base RightMove behaviour does not run for fixed supports.
    ''' </summary>
    Public Overrides Sub RightMove()

    End Sub

    Public Overrides Sub AddToField(ByRef f As Field)
        MyBase.AddToField(f)
        ' Replaces any Mx set earlier with the reaction moment, whereas AddToStartField below adds
        ' to Mx.
        f.Mx = MReact.myUnknown.value
    End Sub
    Public Overrides Sub AddToStartField(ByRef f As Field, ByRef part As ConstructionPart)
        MyBase.AddToStartField(f, part)
        f.Mx += MReact.myUnknown.value
    End Sub

#End Region

#Region "Tekenen"

    Public Overrides Sub DrawReactions()
        MyBase.DrawReactions()

        MReact.Draw()
    End Sub

#End Region

#Region "verwijderen"

    Public Overrides Sub Remove()
        MyBase.Remove()
        ParentConstr.unknowns.Remove(MReact.myUnknown)
    End Sub

#End Region

#Region "uitvoer berekeningen"

    Public Overrides Sub AddToC1C2Matrix(ByRef row As Integer, ByRef col As Integer, ByRef unknownCount As Integer, ByRef scharniercount As Integer)
        MyBase.AddToC1C2Matrix(row, col, unknownCount, scharniercount)
        ' One more column after the hinge's own, again filled with Distance from row downward.
        For i = row To matrix.Count - 1
            matrix(i)(col) = Distance
        Next
        col += 1
    End Sub

    Public Overrides Sub AddNamesToMatrix(ByRef t As String)
        MyBase.AddNamesToMatrix(t)
        ' Appends "M" plus the name, padded like the hinge header to a multiple of 15 characters.
        t &= "M" & Me.Name
        Do Until t.Length Mod 15 = 0
            t &= " "
        Loop
    End Sub

    Public Overrides Function ClapeyronGrade() As Integer
        ' Returns 2, whereas Rol and Scharnier do not override this.
        Return 2
    End Function

#End Region

End Class

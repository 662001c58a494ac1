''' <summary>
''' Rol: kan geen horizontale reactie hebben
''' </summary>
Public Class Rol
    Inherits Steunpunt

    ''' <summary>
    ''' Backing field for Angle. The constructor writes it directly, so an initial angle skips the
    ''' reduction in the setter.
    ''' </summary>
    Private myAngle As Double
    Public Overrides Property Angle As Double
        Get
            Return myAngle
        End Get
        Set(ByVal value As Double)
            ' A value of 360 or more is reduced by 360 once: 360 becomes 0 and 370 becomes 10.
            ' Values below 360, negative ones included, are stored as given.
            If value < 360 Then
                myAngle = value
            Else 'Schilfouten vermijden
                myAngle = value - 360
            End If
        End Set
    End Property

    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, Optional ByRef _angle As Double = 0)
        MyBase.New(_parent, distance)
        myAngle = _angle
    End Sub

#Region "tekenen"

    Public Overrides Function GetProperties() As String
        ' Serialized as "r;angle;distance;". For example, angle 90 at distance 2.5 gives
        ' "r;90;2.5;". The leading "r" sets it apart from the hinge's "s".
        Return "r;" & Angle & ";" & Distance & ";"
    End Function

#End Region

#Region "berekenen"

    Public Overrides Function NValueAtX(ByRef x As Double) As Object
        ' The reaction value LReact.unknown.value is resolved against this part's line angle and
        ' the support angle. The normal component goes to MyMath.ValueAtX at Distance.
        NValueAtX = MyMath.ValueAtX(x, Distance, MyMath.NComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD))
    End Function
    Public Overrides Function TValueAtX(ByRef x As Double) As Object
        TValueAtX = MyMath.ValueAtX(x, Distance, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD))
    End Function
    Public Overrides Function MValueAtX(ByRef x As Double) As Object
        ' The M, a and z diagrams all use the same negated tangential component. Each passes it
        ' one argument position further along in MyMath.ValueAtX.
        MValueAtX = MyMath.ValueAtX(x, Distance, 0, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD))
    End Function
    Public Overrides Function aValueAtX(ByRef x As Double) As Object
        aValueAtX = MyMath.ValueAtX(x, Distance, 0, 0, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD))
    End Function
    Public Overrides Function zValueAtX(ByRef x As Double) As Object
        zValueAtX = MyMath.ValueAtX(x, Distance, 0, 0, 0, -MyMath.TComp(LReact.unknown.value, parent.myline.AngleRAD, AngleRAD))
    End Function
#End Region

    Public Overrides Sub DrawTypegevallen(ByRef starty As Integer)
        Dim tg As Typegeval
        ' Any Inklemming on the part gives a TG3, built from this roller and the first
        ' InklemmingBegin. Without one, only the support with orderNumber 2 builds a TG1.
        ' Otherwise tg stays Nothing and only the base drawing runs.
        If parent.objects.OfType(Of Inklemming).Count > 0 Then
            tg = New TG3(Me, parent.objects.OfType(Of InklemmingBegin).First)
        ElseIf orderNumber = 2 Then
            ' Three slots (indices 0 to 2), filled in list order with the part's Steunpunt
            ' objects. j starts at 0.
            Dim steunpunten(2) As Steunpunt
            Dim j As Integer
            For i = 0 To parent.objects.Count - 1
                If TypeOf parent.objects.Item(i) Is Steunpunt Then
                    steunpunten(j) = parent.objects(i)
                    j += 1
                End If
            Next i
            tg = New TG1(steunpunten)
        End If
        ' The base drawing runs first, so starty has already moved down when tg is drawn below it.
        MyBase.DrawTypegevallen(starty)
        If Not IsNothing(tg) Then
            tg.Draw(starty)
            bresseDPanel.Height = starty
            ' A part with angle 0 takes its width from the typegeval line. Any other angle takes
            ' it from the part's own line. A 300 margin is added in both cases.
            If parent.Angle = 0 Then
                bresseDPanel.Width = Math.Abs(tg.myLine.DeltaxOnScreen) + 300
            Else
                bresseDPanel.Width = Math.Abs(parent.myline.DeltaxOnScreen) + 300
            End If
            bresseDPanel.Render()
        End If
    End Sub

#Region "berekenen"

    Public Overrides Sub Paste(ByRef target As ConstructionPart)
        target.AddRolOplegging(target.Line.DistanceOnLine(False), 0)
        ' Assumes AddRolOplegging appended the new support as the last object. Only then does the
        ' angle reach the pasted copy.
        target.objects.Last.Angle = Angle
    End Sub

#End Region

End Class

''' <summary>
''' Fictionalrol: enkel om bres te berekenen
''' </summary>
Public Class FictionalRol
    Inherits Rol
    Public Sub New(ByRef _parent As ConstructionPart, Optional ByRef _distance As Double = 0)
        MyBase.New(_parent, _distance)
    End Sub

    Public Overrides Function X() As Double
        If Distance = 0 Then
            ' Screen x sits half a unit outside the measured point along the line. At distance 0
            ' it lies 0.5 before the line start; at distance 4 it uses ScaleConstr(4.5).
            Return parent.myline.x + Math.Cos(parent.myline.AngleRAD) * dPanel.ScaleConstr(-0.5)
        Else
            Return parent.myline.x + Math.Cos(parent.myline.AngleRAD) * dPanel.ScaleConstr(Distance + 0.5)
        End If
    End Function

    Public Overrides Sub DrawClapLine(ByRef nextSP As Steunpunt, ByRef starty As Integer)
        ' The pen is shared, so it is made dotted only for this call and set back to solid
        ' afterwards.
        React__v04._00.Draw.solidpen.DashStyle = Drawing2D.DashStyle.Dot
        DrawDefinitiveClapLine(nextSP, starty)
        React__v04._00.Draw.solidpen.DashStyle = Drawing2D.DashStyle.Solid 'herstel
    End Sub

    Public Overrides Function Name() As String
        ' Lowercase letter from orderNumber plus a prime. Chr(96 + 2) is "b", so order 2 gives
        ' "b'".
        Name = Chr(96 + orderNumber) & "'"
    End Function

End Class

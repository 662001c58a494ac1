''' <summary>
''' Line objects drawn on the construction panels: a plain construction line, graph lines that hang
''' off a parent construction line, and support reactions. A GraphLine takes its size and angle from
''' its parent, and it offsets its start by its index times graphdx and graphdy. DrawLineValue then
''' projects a field value at a given distance as a dashed line perpendicular to the graph line, and
''' adds the value to the tooltip text. A Reaction sits on a Steunpunt and reads its size from its
''' Unknown, so the arrow, the components, the moments and the sign helpers all follow whatever
''' value that Unknown holds. LReaction and EReaction differ only in their direction: LReaction is
''' turned 90° from the support's angle, while EReaction uses that angle as it is. The two also
''' differ in how they name oblique reactions and place value labels.
''' </summary>
Public Class TGLine
    Inherits ConstructionLine
    Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef _size As Double)
        MyBase.New(x1, y1)
        Size = _size
    End Sub
    Public Overrides Sub Draw()
        React__v04._00.Draw.DrawConstrLine(bresseDPanel, constructionColor, Startpoint, Endpoint)
    End Sub
End Class
Public Class GraphLine
    Inherits SelectableLine
    ''' <summary>
    ''' The constructor receives a Line and converts it implicitly to ConstructionLine.
    ''' </summary>
    Public parent As ConstructionLine
    ''' <summary>
    ''' PosUp, names and Unit are read at index - 1, so index must be at least 1.
    ''' </summary>
    Public index As Integer
    Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef i As Integer, ByRef _parent As Line)
        MyBase.New(x1, y1)
        parent = _parent
        Me.index = i
    End Sub
#Region "Control"
    Public Overrides Sub DrawHighlighted()
        React__v04._00.Draw.DrawConstrLine(NTMConstr.DPanel, selectionColor, Startpoint, Endpoint)
    End Sub

#End Region
#Region "Position"
    Public Overrides Function ScaleGraph(value As Double) As Double
        Return NTMConstr.DPanel.ScaleLine(value)
    End Function
    Public Overrides Sub Draw()
        DrawLine(NTMConstr.DPanel, MyColor, CInt(X1()), CInt(Y1()), CInt(X2()), CInt(Y2()), NTMConstr.DPanel.ConstructionThickness)
        ' A "+" and a "-" are placed 20 scaled units from the midpoint, on opposite perpendicular
        ' sides. The sign of PosUp(index - 1) decides which side gets the "+".
        DrawstringAtAngleDist(NTMConstr.DPanel, "+", midpoint, AngleRAD() + (PosUp(index - 1) * Math.PI / 2), NTMConstr.DPanel.OverallScale(20), constructionColor, 0, 0, True)
        DrawstringAtAngleDist(NTMConstr.DPanel, "-", midpoint, AngleRAD() - (PosUp(index - 1) * Math.PI / 2), NTMConstr.DPanel.OverallScale(20), constructionColor, 0, 0, True)
    End Sub
    Public Overrides Function DeltaxOnScreen() As Integer
        Return CInt(NTMConstr.DPanel.ScaleConstr(XComp))
    End Function
    Public Overrides Function DeltayOnScreen() As Integer
        Return CInt(NTMConstr.DPanel.ScaleConstr(YComp))
    End Function
    Public Overrides Function X1() As Double
        ' The start point is the parent's start, shifted by index times graphdx (and graphdy for
        ' Y1), scaled to the panel. This keeps successive graph lines apart.
        Return parent.X1 + (NTMConstr.DPanel.OverallScale(graphdx * (index)))
    End Function
    Public Overrides Function Y1() As Double
        Return parent.Y1 + (NTMConstr.DPanel.OverallScale(graphdy * (index)))
    End Function
    Public Overrides Function CheckMouseCloserToLine(ByRef minDistance As Double) As Double
        OrientMouseToLine()
        Dim distance As Double = MouseDistanceFromLine()
        ' minDistance is passed by reference. A closer line lowers it and returns -1, so one
        ' running minimum can be shared across several lines.
        If distance < minDistance Then
            minDistance = distance
            Return -1
        End If
        Return 0
    End Function
    Public Overrides Function MouseDistanceFromLine() As Double
        ' When the mouse lies beyond either end, 5000 is returned so the line never wins.
        ' Otherwise the perpendicular distance is the sine of angleBegin times the distance from
        ' the start.
        If Not (LiesLeft() Or LiesRight()) Then
            Return Math.Abs((Math.Sin(angleBegin))) * DistanceBetweenPoints(CInt(X1), CInt(Y1), Mouse.X, Mouse.Y)
        Else
            Return 5000
        End If
    End Function
    Public Sub DrawLineValue(ByRef f As Field, dist As Double)
        Dim value As Double = f.ValueAtDist(dist, index - 1)
        ' The tooltip gets the unclipped value, rounded to three decimals, even when the drawn
        ' line is clipped below.
        tooltipText &= names(index - 1) & " = " & R3(value) & Unit(index - 1) & vbNewLine
        dist = NTMConstr.DPanel.ScaleConstr(dist)
        ' A value that rounds to 0 at one decimal is marked with a circle instead of a line.
        If R1(value) = 0 Then
            DrawCircle(NTMConstr.DPanel, NVMValuesColor, GetPointAtDistanceAndAngleFromPoint(Startpoint, AngleRAD, dist), CInt(NTMConstr.DPanel.OverallScale(15)), 0)
        ElseIf Math.Abs(value) < 10000 Then
            DrawDashedLine(NTMConstr.DPanel, NVMValuesColor, GetPointAtDistanceAndAngleFromPoint(Startpoint, AngleRAD, dist), GetCoord(X1, Y1, CInt(dist), NTMConstr.DPanel.ScaleLine(value) * PosUp(index - 1), AngleRAD), 2)
        Else
            ' Values of 10000 or more in size are drawn at ±10000. For example, -25000 is drawn
            ' with the length of -10000.
            DrawDashedLine(NTMConstr.DPanel, NVMValuesColor, GetPointAtDistanceAndAngleFromPoint(Startpoint, AngleRAD, dist), GetCoord(X1, Y1, CInt(dist), NTMConstr.DPanel.ScaleLine(Math.Sign(value) * 10000) * PosUp(index - 1), AngleRAD), 2)
        End If
    End Sub

    Public Overrides Function X2() As Double
        Return X1() + DeltaxOnScreen()
    End Function

    Public Overrides Function Y2() As Double
        Return Y1() + DeltayOnScreen()
    End Function

    Public Overrides Property Size As Double
        Get
            ' The setter is empty, so Size and angle always follow the parent; assignments have no
            ' effect.
            Return parent.Size
        End Get
        Set(value As Double)

        End Set
    End Property
    Public Overrides Property angle As Double
        Get
            Return parent.myangle
        End Get
        Set(value As Double)

        End Set
    End Property

#End Region
End Class
''' <summary>
''' Size reads unknown.value, so a value stored in the Unknown changes the arrow, its components and
''' its moments at once. Assigning Size does nothing.
''' </summary>
Public Class Reaction
    Inherits ArrowLine
    Public parent As Steunpunt
    Public unknown As Unknown
    Sub New(ByRef _parent As Steunpunt)
        MyBase.New(_parent.X, _parent.Y)
        parent = _parent
        unknown = New Unknown(Me)
        vComp = New VertComponentLine(Me)
        hComp = New HorizComponentLine(Me)
    End Sub
    Public Overrides Property Size As Double
        Get
            Return unknown.value
        End Get
        Set(value As Double)
        End Set
    End Property
    Public Overrides Function XComp() As Double
        ' Exact vertical and horizontal angles in degrees return exactly 0, instead of the tiny
        ' remainder that cos or sin would leave.
        If angle = 90 Or angle = 270 Then
            Return 0
        Else
            Return Math.Cos(AngleRAD()) * Size
        End If
    End Function

    Public Overrides Function YComp() As Double
        If angle Mod 180 = 0 Then
            Return 0
        Else
            Return -Math.Sin(AngleRAD()) * Size
        End If
    End Function

    Public Overrides Function Moment(ByRef dx As Double, ByRef dy As Double) As Double
        ' The moment of the components about an offset (dx, dy). For example, XComp 10, YComp 0
        ' and dy 2 give -20.
        Return -XComp() * dy - YComp() * dx
    End Function
    Public Overrides Function X1() As Double
        Return parent.X
    End Function

    Public Overrides Function Y1() As Double
        Return parent.Y
    End Function
    ''' <summary>
    ''' Bereken de horizontale component van een reactie van een steunpunt aan zijn eindpunt
    ''' </summary>
    Public Function HorComp() As Double
        ' Same direction tests as XComp and YComp, but without Size. These are the unit
        ' components, so HorComp times Size equals XComp.
        If angle = 90 Or angle = 270 Then
            Return 0
        Else
            Return Math.Cos(AngleRAD())
        End If
    End Function
    ''' <summary>
    ''' Bereken de verticale component van een reactie van een steunpunt aan zijn eindpunt
    ''' </summary>
    Public Function VertComp() As Double
        If angle Mod 180 = 0 Then
            Return 0
        Else
            Return -Math.Sin(AngleRAD())
        End If
    End Function
    Public Overridable Function ReactionMoment(ByRef dx As Double, ByRef dy As Double) As Double
        ' Combines the unit components with the offsets. Unlike Moment, the dx term is added here
        ' rather than subtracted.
        Return -HorComp() * dy + VertComp() * dx
    End Function
    Function HSign() As Integer
        ' A reaction that rounds to zero still reports 1, unless it has no horizontal direction at
        ' all. Otherwise the sign of the rounded component.
        If R3(Size) = 0 Then
            If angle = 90 Or angle = 270 Then Return 0
            Return 1
        Else
            Return Math.Sign(R3(XComp))
        End If
    End Function
    Function VSign() As Integer
        ' Same rule as HSign for the vertical part: a zero-size reaction gives 0 only when it is
        ' horizontal, and 1 otherwise.
        If R3(Size) = 0 Then
            If angle = 0 Or angle = 180 Then Return 0
            Return 1
        Else
            Return Math.Sign(R3(YComp))
        End If
    End Function
    ''' <summary>
    ''' baseMPoint is untyped, so .y is resolved at run time; only the sign is returned.
    ''' </summary>
    Function MHSign(ByRef baseMPoint) As Integer
        Return Math.Sign(R3(XComp() * (Y1() - baseMPoint.y)))
    End Function
    Function MVSign(ByRef baseMPoint) As Integer
        ' The vertical counterpart of MHSign: the sign of the rounded YComp times the x offset
        ' from baseMPoint.x, also resolved at run time.
        Return Math.Sign(R3(YComp() * (X1() - baseMPoint.x)))
    End Function


    Public Overrides Sub Draw()
        React__v04._00.Draw.DrawArrow(NTMConstr.DPanel, reactionColor, CInt(X1()), CInt(Y1()), CInt(X2()), CInt(Y2()))
    End Sub
    Public Overridable Function Name() As String
        ' Multiples of 180 get "H" and the remaining multiples of 90 get "V". For example, 90 Mod
        ' 180 is 90 and 90 Mod 90 is 0, which gives V; 45 gives "R1" plus the support's name.
        If angle Mod 180 = 0 Then
            Return "H" & parent.Name
        ElseIf angle Mod 90 = 0 Then
            Return "V" & parent.Name
        Else
            Return "R1" & parent.Name
        End If
    End Function
    Function GetWrittenHComponent() As String
        ' The result is formula text. For example, an angle of 150 folds to 30 and gives
        ' Name()*cos(30°), while a vertical reaction gives an empty string.
        Dim xAxisAngle = AngleToXAxis(angle)
        If xAxisAngle = 90 Then
            Return ""
        ElseIf xAxisAngle = 0 Then
            Return Name()
        Else
            Return Name() & "*cos(" & R3(xAxisAngle) & "°)"
        End If
    End Function
    Function GetWrittenVComponent() As String
        Dim xAxisAngle = AngleToXAxis(angle)
        ' Mirrors GetWrittenHComponent: a vertical reaction gives just its name, a horizontal one
        ' an empty string, and anything else the sine form.
        If xAxisAngle = 90 Then
            Return Name()
        ElseIf xAxisAngle = 0 Then
            Return ""
        Else
            Return Name() & "*sin(" & R3(xAxisAngle) & "°)"
        End If
    End Function
    Public Overrides Function MyColor() As Color
        Return reactionColor
    End Function

End Class
Public Class LReaction
    Inherits Reaction
    Sub New(ByRef _parent As Steunpunt)
        MyBase.New(_parent)
    End Sub

    Public Overrides Property angle As Double
        Get
            ' The direction is turned 90° back from the support and wrapped into 0–360. A support
            ' at 120 gives 30, and one at 30 gives 300.
            If parent.Angle >= 90 Then
                Return parent.Angle - 90
            Else
                Return parent.Angle + 270
            End If
        End Get
        Set(value As Double)

        End Set
    End Property
    Sub DrawValue(ByRef c As Color, ByRef eenheid As String)
        Dim text = Name() & "=" & Math.Abs(R3(Size)) & eenheid
        ' A positive value is labelled at the arrow tip. A zero or negative value puts the label
        ' the opposite way, turning by π up or down depending on the angle, with the distance
        ' taken from -Size.
        If Size > 0 Then
            DrawstringAtAngleDist(NTMConstr.DPanel, text, Startpoint, AngleRAD, ScaleObj(Size), reactionColor, 0, 0, False)
        ElseIf angle < 180 Then
            DrawstringAtAngleDist(NTMConstr.DPanel, text, Startpoint, AngleRAD + Math.PI, ScaleObj(-Size), reactionColor, 0, 0, False)
        Else
            DrawstringAtAngleDist(NTMConstr.DPanel, text, Startpoint, AngleRAD - Math.PI, ScaleObj(-Size), reactionColor, 0, 0, False)
        End If
    End Sub
End Class
Public Class EReaction
    Inherits Reaction
    Sub New(ByRef _parent As Steunpunt)
        MyBase.New(_parent)
    End Sub
    Public Overrides Property angle As Double
        Get
            ' The reaction points along the support's own angle, which it reads live.
            Return parent.Angle
        End Get
        Set(value As Double)


        End Set
    End Property


    Public Overrides Function Name() As String
        If angle Mod 180 = 0 Then
            Return "H" & parent.Name
        ElseIf angle Mod 90 = 0 Then
            Return "V" & parent.Name
        Else
            ' The same naming as Reaction.Name, except that oblique reactions are prefixed "R2".
            Return "R2" & parent.Name
        End If
    End Function
    Sub DrawValue(ByRef c As Color, ByRef eenheid As String)
        Dim text = Name() & "=" & Math.Abs(R3(Size)) & eenheid
        ' The label is always placed along AngleRAD at ScaleObj(Size), with no flip for negative
        ' values.
        DrawstringAtAngleDist(NTMConstr.DPanel, text, Startpoint, AngleRAD, ScaleObj(Size), reactionColor, 0, 0, False)
    End Sub
End Class

''' <summary>
''' Three kinds of moment that differ in where they sit, what they serialize and where they are
''' drawn. SelectableMoment is placed at a distance along its parent, writes an "m;distance;size;"
''' record and is drawn along the angle of the parent's line. TGMoment takes its position from the
''' second end point of its myline field and is drawn on bresseDPanel, turned opposite the parent's
''' angle. ClapMoment is tied to a Steunpunt and shows that support's moment on clapeyronDPanel as a
''' labelled arc with arrowheads, in one of three layouts.
''' </summary>
Public Class SelectableMoment
    Inherits Moment
    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, ByRef s As Double)
        MyBase.New(_parent, distance)
        Size = s
    End Sub
    Public Overrides Function GetProperties() As String
        ' Every field is followed by a semicolon, including the last, so a distance of 2.5 and a
        ' size of 10 give "m;2.5;10;".
        Return "m;" & Distance & ";" & Size & ";"
    End Function
    Public Overrides Sub Draw()
        DrawMoment(dPanel, Size, parent.myline.AngleRAD, Settings.reactionColor, Y, "")
    End Sub

End Class
Public Class TGMoment
    Inherits Moment
    ''' <summary>
    ''' X, Y and Draw read this line, but the constructor never sets it, so it must be assigned
    ''' before any of them is called.
    ''' </summary>
    Public myline As TGLine
    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, ByRef s As Double, ByRef inklemmingleft As Boolean)
        MyBase.New(_parent, distance)
        Size = s
    End Sub
    Public Overrides Function X() As Double
        ' The moment sits at the line's second end point (X2, Y2), not at the distance given to
        ' the base constructor.
        Return myline.X2
    End Function
    Public Overrides Function Y() As Double
        Return myline.Y2
    End Function
    Public Overrides Function GetProperties() As String
        Return ""
    End Function
    Public Overrides Sub Draw()
        ' Adding 180 turns the drawing to face opposite the parent's angle, and it is drawn in the
        ' force colour with no label.
        DrawMoment(bresseDPanel, Size, parent.Angle + 180, Settings.forceColor, Y, "")
    End Sub
End Class
Public Class ClapMoment
    Inherits Moment
    ''' <summary>
    ''' The support whose position, parent, distance and name define this moment.
    ''' </summary>
    Dim sp As Steunpunt
    Public beginOrEnd As Boolean
    Public Sub New(ByRef _sp As Steunpunt, ByRef _beginOrEnd As Boolean)
        MyBase.New(_sp.parent, _sp.Distance)
        sp = _sp
        beginOrEnd = _beginOrEnd
    End Sub
    Public Overrides Function X() As Double
        ' Subtracting the panel's Left and Top turns the support's coordinates into coordinates
        ' local to clapeyronDPanel: a support at X 400 on a panel with Left 150 is drawn at 250.
        Return sp.X - clapeyronDPanel.Left
    End Function
    Public Overrides Function Y() As Double
        Return sp.Y - clapeyronDPanel.Top
    End Function
    Public Overrides Function GetProperties() As String
        Return ""
    End Function
    Function Name() As String
        Return "M" & sp.Name
    End Function
    Function ValueText() As String
        Return R3(Size) & "kNm"
    End Function
    Function EquationText() As String
        ' At a begin or end support the equation shows the numeric value. Elsewhere it shows the
        ' symbolic name: "M" followed by the support's name.
        If beginOrEnd Then
            Return ValueText()
        Else
            Return Name()
        End If
    End Function
    ''' <summary>
    ''' The index picks the layout. 0 draws only the left arc, with the label shifted 150 left. 1
    ''' draws both arcs, with the label shifted 40 left. 2 draws only the right arc, with the label
    ''' unshifted. Every other index draws nothing. starty is the vertical baseline shared by the
    ''' label and the arcs.
    ''' </summary>
    Sub DrawClapMoment(ByRef index As Integer, ByRef starty As Integer)
        Dim text = Name() & "=" & ValueText()
        Const Losseruimte As Integer = 20

        Dim basePoint As Point
        basePoint = New Point(X(), starty)
        Const BoogDiameter As Integer = 100
        Dim p As New Pen(Color.Pink)
        Select Case index
            Case 0
                React__v04._00.Draw.DrawstringVarSize(clapeyronDPanel, text, MovePoint(basePoint, -150, 0), True, False, Color.Pink)
                ' The rectangle starts Losseruimte left of X and is BoogDiameter wide, so at unit
                ' scale its centre is X+30. The 150 to 210 degree arc then passes 20 left of the
                ' support.
                clapeyronDPanel.dgraphics.DrawArc(p, New Rectangle(X() - Scale(Losseruimte), starty - Scale(BoogDiameter / 2), Scale(BoogDiameter), Scale(BoogDiameter)), 150, 60)
                ' The arrowhead is placed 35 scaled units from the baseline point and drawn at the
                ' upper end of the left arc.
                basePoint = GetPointAtDistanceAndAngleFromPoint(basePoint, ToRAD(100), Scale(35))
                React__v04._00.Draw.DrawTriangle(clapeyronDPanel, basePoint, ToRAD(-125), Color.Pink, ParentConstr.DPanel.ArrowHeadSize * 2 / 3)
            Case 1
                React__v04._00.Draw.DrawstringVarSize(clapeyronDPanel, text, MovePoint(basePoint, -40, 0), True, False, Color.Pink)
                clapeyronDPanel.dgraphics.DrawArc(p, New Rectangle(X() - Scale(Losseruimte), starty - Scale(BoogDiameter / 2), Scale(BoogDiameter), Scale(BoogDiameter)), 150, 60)
                React__v04._00.Draw.DrawTriangle(clapeyronDPanel, GetPointAtDistanceAndAngleFromPoint(basePoint, ToRAD(100), Scale(35)), ToRAD(-125), Color.Pink, ParentConstr.DPanel.ArrowHeadSize * 2 / 3)
                ' This rectangle starts BoogDiameter - Losseruimte = 80 left of X, so at unit
                ' scale its centre is X-30. The 330 to 390 degree arc therefore passes 20 right of
                ' the support, mirroring the left arc.
                clapeyronDPanel.dgraphics.DrawArc(p, New Rectangle(X() + Scale(-BoogDiameter + Losseruimte), starty - Scale(BoogDiameter / 2), Scale(BoogDiameter), Scale(BoogDiameter)), 330, 60)
                React__v04._00.Draw.DrawTriangle(clapeyronDPanel, GetPointAtDistanceAndAngleFromPoint(basePoint, ToRAD(80), Scale(35)), ToRAD(305), Color.Pink, ParentConstr.DPanel.ArrowHeadSize * 2 / 3)
            Case 2
                React__v04._00.Draw.DrawstringVarSize(clapeyronDPanel, text, MovePoint(basePoint, 0, 0), True, False, Color.Pink)
                clapeyronDPanel.dgraphics.DrawArc(p, New Rectangle(X() + Scale(-BoogDiameter + Losseruimte), starty - Scale(BoogDiameter / 2), Scale(BoogDiameter), Scale(BoogDiameter)), 330, 60)
                React__v04._00.Draw.DrawTriangle(clapeyronDPanel, GetPointAtDistanceAndAngleFromPoint(basePoint, ToRAD(80), Scale(35)), ToRAD(305), Color.Pink, ParentConstr.DPanel.ArrowHeadSize * 2 / 3)
        End Select
        ' The pen is disposed here because a new one is created on every call.
        p.Dispose()
    End Sub


End Class

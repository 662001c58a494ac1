''' <summary>
''' Draws a distributed load on a bar segment as a begin arrow, an end arrow and a hatched area
''' between them, plus the deflection curve under it. CreateLines must run before anything reads
''' beginF, eindF or dist. If the load stops short of the span, Draw adds the straight continuation
''' through DrawKwispel. ymax, yTekst, KwispelTekst and AddToTGEquation turn the same load and
''' distance into a value and into equation text.
''' </summary>
Public Class TG4
    Inherits TG34
    ''' <summary>
    ''' Arrow at the start of the segment.
    ''' </summary>
    Public beginF As ArrowLine
    ''' <summary>
    ''' Arrow at the end of the load, clamped to the bar end.
    ''' </summary>
    Public eindF As ArrowLine
    ''' <summary>
    ''' Loaded length, never more than the bar length.
    ''' </summary>
    Public dist As Double
    Public Sub New(ByRef Q As PuntkrachtVerdeeld, ByRef inkl As InklemmingBegin)
        MyBase.New(Q.parent, inkl)
        CreateLines(Q) 'CreateFline zet Q ook uiteraard correct
        myText = MyMath.R3(eindF.Size) & "kN/m"
    End Sub
    Public Sub CreateLines(ByRef Q As PuntkrachtVerdeeld)
        beginF = CreateFline(Q)
        beginF.x = myLine.x
        eindF = CreateFline(Q)
        If myLine.angle = 0 Then
            ' A bar at angle 0 runs to the right, so the end arrow may not pass X2. Example: x
            ' 100, X2 300, arrow at 350 gives 300.
            eindF.x = Math.Min(eindF.x, myLine.X2())
        Else
            eindF.x = Math.Max(eindF.x, myLine.X2())
        End If
        ' Example: a load distance of 5 on a bar of length 3 gives dist = 3.
        dist = Math.Min(Q.Distance, myLine.Size)
    End Sub
    ''' <summary>
    ''' Returns the sign of the deflection: downward arrows give -1 on a bar at angle 0, and the
    ''' sign flips for the other orientation.
    ''' </summary>
    Public Overrides Function posup() As Integer 'zelfde als de vervorming van de staaf
        If myLine.angle = 0 Then
            If eindF.angle > 180 Then 'Naar onder gericht
                Return -1
            Else
                Return 1
            End If
        Else
            If eindF.angle > 180 Then 'Naar onder gericht
                Return 1
            Else
                Return -1
            End If
        End If
    End Function
    Public Overrides Sub Draw(ByRef dy As Integer)
        'Move down an amount dy
        MyBase.Draw(dy)
        Dim k As Double
        ' Moves the bar down far enough for either the upward arrows or the scaled maximum
        ' deflection to fit.
        If beginF.YComp < 0 Then
            dy -= beginF.DeltayOnScreen()
        Else
            dy += ymaxScaled()
        End If
        myLine.y += dy
        MyBase.Draw()
        beginF.y = myLine.y
        eindF.y = myLine.y
        beginF.Draw(DataManager.bresseDPanel)
        eindF.Draw(DataManager.bresseDPanel)
        React__v04._00.Draw.DrawstringAtAngleDist(DataManager.bresseDPanel, myText, beginF.Startpoint.MovePoint(0, -Math.Sin(ToRAD(beginF.angle)) * 10), beginF.AngleRAD(), ScaleObj(beginF.Size), Settings.forceColor, 0, 0, False)
        React__v04._00.Draw.DrawstringAtAngleDist(DataManager.bresseDPanel, myText, eindF.Startpoint.MovePoint(0, -Math.Sin(ToRAD(eindF.angle)) * 10), eindF.AngleRAD(), ScaleObj(eindF.Size), Settings.forceColor, 0, 0, False)

        React__v04._00.Draw.DrawLine(DataManager.bresseDPanel, Settings.forceColor, beginF.Endpoint, eindF.Endpoint, DataManager.bresseDPanel.ArrowThickness())
        React__v04._00.Draw.HatchArea(DataManager.bresseDPanel, Settings.graphColors(4), beginF.Startpoint, beginF.Endpoint, eindF.Startpoint, eindF.Endpoint)
        ' k is passed here and then used as the curve's end value by DrawYAtX and DrawKwispel. The
        ' curve spans from the bar start to the end arrow.
        React__v04._00.Draw.DrawCurve(DataManager.bresseDPanel, Settings.graphColors(4), posup(), myLine, 0, Math.Abs(eindF.x - myLine.x), 0, 0, 0, -ScaleVervorming(beginF.Size) * dist ^ 2 / 2, ScaleVervorming(beginF.Size) * dist, -ScaleVervorming(beginF.Size), 0, k, dy, ScaleVervorming(1))
        DrawYAtX(k * posup(), eindF.Startpoint)
        ' When the load stops short of the span, the unloaded rest is drawn as a straight
        ' continuation and the label gets +K.
        If dist < Bresse.spafstand Then
            DrawKwispel(k, eindF, dist, posup, dy)
            React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "TG4+K", New Point(10, myLine.y - 10), True, False, Color.Yellow)
        Else
            React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "TG4", New Point(10, myLine.y - 10), True, False, Color.Yellow)
        End If
        ' Moves dy past the arrow height, when it is positive, plus a 20-pixel gap for the next
        ' drawing.
        dy += Math.Max(beginF.DeltayOnScreen, 0) + 20
    End Sub
    ''' <param name="endvalue">The end value of the previous curve, returns its endvalue</param>
    ''' <param name="FLine">The arrowline of the deactivation</param>
    ''' <param name="dist">The distance</param>
    ''' <param name="posup">The upwards factor: 1 - up   -1 - down</param>
    Public Overrides Sub DrawKwispel(ByRef endvalue As Double, ByRef Fline As ArrowLine, ByRef dist As Double, ByRef posup As Integer, ByRef highestY As Integer)
        ' Draws a dashed line at the end-value height from the load end to the bar end. The
        ' continuation curve and a vertical y-line follow at the bar end, and highestY grows to
        ' the lowest screen point reached.
        Dim p1, p2 As Point
        p1 = Fline.Startpoint.MovePoint(0, -DataManager.bresseDPanel.ScaleVervorming(endvalue))
        p2 = p1.MovePoint(myLine.X2 - Fline.X1, 0)
        React__v04._00.Draw.DrawDashedLine(DataManager.bresseDPanel, Settings.graphColors(4), p1, p2)
        React__v04._00.Draw.DrawCurve(DataManager.bresseDPanel, Settings.graphColors(4), posup, myLine, Math.Abs(Fline.X1 - myLine.X1), ScaleConstr(myLine.Size), Math.Abs(Fline.X1 - myLine.X1), endvalue, -ScaleVervorming(eindF.Size) * dist ^ 3 / 6, 0, 0, 0, 0, endvalue, highestY, ScaleVervorming(1))
        p1 = p2
        p2 = myLine.Endpoint.MovePoint(0, -DataManager.bresseDPanel.ScaleVervorming(endvalue))
        DrawYLine(p1, p2)
        DrawKwispelTekst(p1, p2)
        highestY = Math.Max(p2.Y, highestY)
    End Sub
    Public Overrides Function yTekst() As String
        Return MyMath.R3(eindF.Size) & " * " & MyMath.R3(dist) & "^4 / 8"
    End Function
    Public Overrides Function KwispelTekst() As String
        Return "(" & MyMath.R3(eindF.Size) & " * " & MyMath.R3(dist) & "³ / 6) * " & MyMath.R3(myLine.Size - dist)
    End Function
    Public Overrides Function ymax() As Double
        ' Example: size 2, dist 3, bar 5 gives 2·81/8 + 2·27/6·2 = 20.25 + 18, so -38.25. The
        ' second term vanishes when dist equals the bar length.
        Return -(eindF.Size * dist ^ 4 / 8 + eindF.Size * dist ^ 3 / 6 * (myLine.Size - dist))
    End Function
    Public Overrides Sub AddToTGEquation()
        'Linear part
        DataManager.AppendToWrittenEquation("+" & yTekst, 3, beginF.Size * posup())
        ' The continuation term is written only in the same case in which Draw draws it.
        If dist < Bresse.spafstand Then
            'Kwispelparabool
            DataManager.AppendToWrittenEquation("+" & KwispelTekst, 3, beginF.Size * posup())
        End If
    End Sub
End Class

''' <summary>
''' Draws deflection diagrams for beam load cases and builds their written formulas. TG2 shows a
''' distributed load as two end arrows joined by a hatched band, with a curve split at midspan. TG3
''' shows a point force, or a force built from a support, on a beam with a clamp symbol, and adds a
''' tail when the load sits short of the span. The TG345 base supplies the beam line, the clamp
''' drawing and the y-label helpers, which take their text from the overridable yTekst and
''' KwispelTekst. Drawing passes a ByRef offset dy through each case so that successive diagrams
''' stack downward.
''' </summary>
Public Class TG2
    Inherits TG12
    Public eindF As ArrowLine
    ''' <summary>
    ''' The base constructor gets Q's parent, CreateLines needs Q and its paired force, and sps
    ''' keeps the supports array that was passed in.
    ''' </summary>
    Public Sub New(ByRef s() As Steunpunt, ByRef Q As PuntkrachtVerdeeld)
        MyBase.New(Q.parent)
        CreateLines(Q)
        sps = s
    End Sub

    Sub CreateLines(ByRef Q As PuntkrachtVerdeeld)
        ' Fline and eindF are the two end arrows of the load, and DrawSpecial joins and hatches
        ' between them, so both must be set before drawing.
        Fline = CreateFline(Q)
        eindF = CreateFline(Q.anderePuntkracht)
        myText = Q.Size & "kN/m"
    End Sub


    ''' <summary>
    ''' Gives 5·q·L⁴/384, with q as the arrow size and L as the beam length, which is the midspan
    ''' value for a uniformly loaded simply supported beam; for q = 2 and L = 4 this is 2560/384 ≈
    ''' 6.67.
    ''' </summary>
    Public Overrides Function ymax() As Double
        Return 5 * Fline.Size * (myLine.Size ^ 4) / 384
    End Function

    ''' <summary>
    ''' Must stay in step with ymax, because this string is the written form of that same formula.
    ''' </summary>
    Public Overrides Function yTekst() As String
        Return "5*" & Fline.Size & "*" & myLine.Size & "^4/384"
    End Function
    ''' <summary>
    ''' Both arrows are placed on the current offset dy first, so the labels, joining line and hatch
    ''' share one baseline.
    ''' </summary>
    Public Overrides Sub DrawSpecial(ByRef dy As Integer)
        Fline.y = dy
        eindF.y = dy

        Fline.Draw(DataManager.bresseDPanel)
        eindF.Draw(DataManager.bresseDPanel)

        React__v04._00.Draw.DrawstringAtAngleDist(DataManager.bresseDPanel, myText, MyMath.MovePoint(Fline.Startpoint(), 0, -Math.Sin(MyMath.ToRAD(Fline.angle)) * 10), Fline.AngleRAD(), ScaleObj(Fline.Size), Settings.forceColor)
        React__v04._00.Draw.DrawstringAtAngleDist(DataManager.bresseDPanel, myText, MyMath.MovePoint(eindF.Startpoint(), 0, -Math.Sin(MyMath.ToRAD(eindF.angle)) * 10), eindF.AngleRAD(), ScaleObj(eindF.Size), Settings.forceColor)

        React__v04._00.Draw.DrawLine(DataManager.bresseDPanel, Settings.forceColor, Fline.Endpoint(), eindF.Endpoint(), DataManager.bresseDPanel.ArrowThickness)

        React__v04._00.Draw.HatchArea(DataManager.bresseDPanel, Settings.forceColor, Fline.Startpoint(), Fline.Endpoint(), eindF.Startpoint(), eindF.Endpoint())


        ' The curve is drawn in two halves, from 0 to half the screen width and from half to full,
        ' with identical coefficients, and the midspan marker is drawn between them.
        React__v04._00.Draw.DrawCurve(DataManager.bresseDPanel, Settings.graphColors(4), 1, myLine, 0, myLine.DeltaxOnScreen / 2, 0, 0, -ScaleVervorming(Fline.Size) * myLine.Size ^ 3 / 24, 0, ScaleVervorming(Fline.Size) * myLine.Size / 2, -ScaleVervorming(Fline.Size), 0, 0, dy, ScaleVervorming(1))

        DrawYAtX(0, New Point(myLine.MiddleX, myLine.MiddleY))

        React__v04._00.Draw.DrawCurve(DataManager.bresseDPanel, Settings.graphColors(4), 1, myLine, myLine.DeltaxOnScreen / 2, myLine.DeltaxOnScreen, 0, 0, -ScaleVervorming(Fline.Size) * myLine.Size ^ 3 / 24, 0, ScaleVervorming(Fline.Size) * myLine.Size / 2, -ScaleVervorming(Fline.Size), 0, 0, dy, ScaleVervorming(1))

        React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "TG2", New Point(10, myLine.y - 10), True, False, Color.Yellow)
        ' Advances dy past this diagram by the arrow's vertical screen extent, clipped at 0, plus
        ' a 20-pixel gap.
        dy = dy + Math.Max(Fline.DeltayOnScreen, 0) + 20

    End Sub
End Class

Public MustInherit Class TG345
    Inherits Typegeval
    Private myInkl As InklemmingBegin
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Starts the beam line at the part's left x relative to the panel, at y 0, with length
    ''' Bresse.spafstand; Draw uses myInkl, which only this constructor assigns.
    ''' </summary>
    Public Sub New(ByRef p As ConstructionPart, ByRef inkl As InklemmingBegin)
        myLine = New TGLine(p.myline.X1 - DataManager.bresseDPanel.Left, 0, Bresse.spafstand)
        myLine.angle = p.Angle
        myInkl = inkl
    End Sub
    ''' <summary>
    ''' Angle 0 is read as the clamp being on the left, and posup turns that into the +1 or -1 sign
    ''' that TG3 passes to DrawCurve.
    ''' </summary>
    Function InklemmingOnTheLeft() As Boolean
        Return myLine.angle = 0
    End Function

    Overridable Function posup() As Integer
        If InklemmingOnTheLeft() Then Return 1 Else Return -1
    End Function

    ''' <summary>
    ''' Call this only after myLine.y holds its final value, because the clamp symbol is placed at
    ''' myLine.y.
    ''' </summary>
    Public Overrides Sub Draw()
        MyBase.Draw()
        myInkl.DrawSteunpunt(DataManager.bresseDPanel, Settings.constructionColor, myInkl.X - DataManager.bresseDPanel.Left, myLine.y)

    End Sub

    ''' <summary>
    ''' Moves the start point by the negated scaled value, draws the marker line, and places the
    ''' yTekst label 5 px to its right and 10 px above its vertical middle.
    ''' </summary>
    Sub DrawYAtX(ByRef value As Double, ByRef startpoint As Point)
        Dim newpoint As Point = MyMath.MovePoint(startpoint, 0, -DataManager.bresseDPanel.ScaleVervorming(value))
        DrawYLine(startpoint, newpoint)
        React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "y=" & yTekst, New Point(newpoint.X + 5, -10 + (newpoint.Y + startpoint.Y) / 2), True, False, Color.Yellow)
    End Sub

    ''' <summary>
    ''' Empty by default; TG3 overrides it to draw the tail past the load, and that override may
    ''' raise highestY.
    ''' </summary>
    Public Overridable Sub DrawKwispel(ByRef endvalue As Double, ByRef Fline As ArrowLine, ByRef dist As Double, ByRef posup As Integer, ByRef highestY As Integer)

    End Sub
    Sub DrawKwispelTekst(ByRef startpoint As Point, ByRef endpoint As Point)
        React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "y=" & KwispelTekst, New Point(endpoint.X + 5, -10 + (endpoint.Y + startpoint.Y) / 2), True, False, Color.Yellow)
    End Sub
    ''' <summary>
    ''' These defaults give empty label text, and subclasses override them with their formula
    ''' strings.
    ''' </summary>
    Overridable Function yTekst() As String
        Return ""
    End Function
    Overridable Function KwispelTekst() As String
        Return ""
    End Function
End Class

Public MustInherit Class TG34
    Inherits TG345
    Public Sub New()
    End Sub
    Public Sub New(ByRef p As ConstructionPart, ByRef inkl As InklemmingBegin)
        MyBase.New(p, inkl)
    End Sub
End Class
Public Class TG3
    Inherits TG34
    Public Fline As ArrowLine
    Public dist As Double
    Public Sub New()
    End Sub
    ''' <summary>
    ''' A load beyond the span is clamped to it: for a span of 5 and a distance of 7, dist becomes 5
    ''' and the arrow moves to the beam end, so no tail is drawn.
    ''' </summary>
    Public Sub New(ByRef force As Puntkracht, ByRef inkl As InklemmingBegin)
        MyBase.New(force.parent, inkl)
        Fline = CreateFline(force)


        If force.Distance <= Bresse.spafstand Then
            dist = force.Distance
        Else
            dist = Bresse.spafstand
            Fline.x = myLine.X2
        End If
    End Sub
    ''' <summary>
    ''' Builds a point force at the support's distance, turned 90 degrees from the support's angle
    ''' and sized by its LReact; dist is the full span, so no tail follows.
    ''' </summary>
    Public Sub New(ByRef sp As Steunpunt, ByRef inkl As InklemmingBegin)
        MyBase.New(sp.parent, inkl)
        Fline = CreateFline(New Puntkracht(sp.parent, sp.Distance, sp.Angle - 90, sp.LReact.Size))
        myText = "Vb"
        dist = Bresse.spafstand
    End Sub

    Public Overrides Sub Draw(ByRef dy As Integer)
        MyBase.Draw(dy)
        ' Reserves room for the larger of the arrow's negated vertical extent and ymaxScaled,
        ' never below 0, before moving the beam down; the following MyBase.Draw() then draws the
        ' clamp at the new y.
        dy = dy + Math.Max(0, Math.Max(-Fline.DeltayOnScreen, ymaxScaled))
        myLine.y += dy
        MyBase.Draw()

        Fline.y = myLine.y
        Fline.Draw(DataManager.bresseDPanel)

        React__v04._00.Draw.DrawstringAtAngleDist(DataManager.bresseDPanel, myText, MyMath.MovePoint(Fline.Startpoint(), 0, -Math.Sin(MyMath.ToRAD(Fline.angle)) * 10), Fline.AngleRAD(), ScaleObj(Fline.Size), Settings.forceColor)

        ' The curve runs only from the clamp to the load point's screen distance, and DrawKwispel
        ' covers the rest of the span.
        React__v04._00.Draw.DrawCurve(DataManager.bresseDPanel, Settings.graphColors(4), posup, myLine, 0, Math.Abs(Fline.X1 - myLine.X1), 0, 0, 0, -Fline.Size * dist, Fline.Size, 0, 0, 0, dy, ScaleVervorming(1))

        If dist < Bresse.spafstand Then
            DrawYAtX(0, Fline.Startpoint)
            ' dy is passed as highestY, so the tail's lowest point can push the next diagram
            ' further down.
            DrawKwispel(0, Fline, dist, posup, dy)
            React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "TG3+K", New Point(10, myLine.y - 10), True, False, Color.Yellow)
        Else
            React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "TG3", New Point(10, myLine.y - 10), True, False, Color.Yellow)
            DrawYAtX(0, Fline.Startpoint)
        End If
        dy = dy + Math.Max(Fline.DeltayOnScreen, 0) + 20
    End Sub
    Overrides Sub DrawKwispel(ByRef endvalue As Double, ByRef Fline As ArrowLine, ByRef dist As Double, ByRef posup As Integer, ByRef highestY As Integer)
        ' A dashed reference line at the load point's deflection runs to the beam end, and the
        ' tail curve and end marker are drawn relative to it.
        Dim startpoint As Point = MyMath.MovePoint(Fline.Startpoint, 0, -DataManager.bresseDPanel.ScaleVervorming(endvalue))
        Dim endpoint As Point = MyMath.MovePoint(startpoint, myLine.X2 - Fline.X1, 0)
        React__v04._00.Draw.DrawDashedLine(DataManager.bresseDPanel, Color.Yellow, startpoint, endpoint)


        React__v04._00.Draw.DrawCurve(DataManager.bresseDPanel, Settings.graphColors(4), posup, myLine, Math.Abs(Fline.X1 - myLine.X1), ScaleConstr(myLine.Size), Math.Abs(Fline.X1 - myLine.X1), endvalue, -Math.Tan(Fline.Size * dist ^ 2 / (Formulas.EI() * 2)) * Formulas.EI(), 0, 0, 0, 0, endvalue, highestY, ScaleVervorming(1))

        startpoint = endpoint
        endpoint = myLine.Endpoint
        endpoint = MyMath.MovePoint(endpoint, 0, -DataManager.bresseDPanel.ScaleVervorming(endvalue))
        DrawYLine(startpoint, endpoint)
        DrawKwispelTekst(startpoint, endpoint)
        ' highestY is ByRef, so the caller's dy grows to at least the marker's end y.
        highestY = Math.Max(endpoint.Y, highestY)
    End Sub
    Public Overrides Function yTekst() As String
        ' When the closest object is a support, the force is written as the symbol Vb instead of
        ' its size.
        If TypeOf DataManager.closestObject Is Steunpunt Then
            Return "Vb * " & MyMath.R3(dist) & "³ / 3"
        Else
            Return MyMath.R3(Fline.Size) & " * " & MyMath.R3(dist) & "³ / 3"
        End If
    End Function
    Public Overrides Function ymax() As Double

        ' Negates F·a³/3 plus the tail term tan(F·a²/(2EI))·EI·(L − a); with a = L the tail term
        ' vanishes, so F = 3 and L = 2 give −8.
        Return -(Fline.Size * dist ^ 3 / 3 + Math.Tan(Fline.Size * (dist ^ 2 / (Formulas.EI() * 2))) * Formulas.EI() * (myLine.Size - dist))

    End Function

    Public Overrides Function KwispelTekst() As String
        Return "(" & MyMath.R3(Fline.Size) & " * " & MyMath.R3(dist) & "² / 2) * " & MyMath.R3(myLine.Size - dist)
    End Function
    Overrides Sub AddToTGEquation()
        DataManager.AppendToWrittenEquation("+" & yTekst, 3, Fline.Size)
        ' The tail term is appended only under the same dist < span test that Draw uses, which
        ' keeps the written equation matching the drawing.
        If dist < Bresse.spafstand Then DataManager.AppendToWrittenEquation("+" & KwispelTekst, 3, Fline.Size)
    End Sub
End Class

''' <summary>
''' Draws a beam case under a point force. The base constructor builds a TGLine from the
''' construction part, and Draw stacks each drawing below earlier ones by advancing the shared dy
''' offset, then lets the subclass fill in DrawSpecial. TG1 turns a point force, or the reaction at
''' the middle of three supports, into an arrow. It draws two curve pieces split at mid-span with a
''' yellow y label, and reports F·L³/48 as ymax. Fline and sps must be set by the subclass
''' constructor before Draw runs, since Draw reads both.
''' </summary>
Public MustInherit Class TG12
    Inherits Typegeval
    Public dist As Double
    Public sps(2) As Steunpunt
    Public Fline As ArrowLine
    Public Sub New(ByRef p As ConstructionPart)
        ' The line starts at x 100, y 0 with the part's length; Draw later shifts its y by the
        ' running offset.
        myLine = New TGLine(100, 0, p.Size)
        myLine.angle = p.Angle
    End Sub
    Public Overrides Sub Draw(ByRef dy As Integer)
        MyBase.Draw(dy)
        ' Adds the larger of the negated arrow height and the negated scaled ymax; e.g.
        ' DeltayOnScreen -40 and ymaxScaled 25 give max(40, -25) = 40, so dy grows by 40.
        dy += Math.Max(-Fline.DeltayOnScreen, -ymaxScaled)
        myLine.y += dy
        MyBase.Draw()
        ' Rollers go only under the first and third supports, at their X made relative to the
        ' panel's left edge.
        React__v04._00.Draw.DrawRol(bresseDPanel, Settings.constructionColor, sps(0).X - bresseDPanel.Left, myLine.y, NTMConstr.DPanel.ConstructionThickness, "")
        React__v04._00.Draw.DrawRol(bresseDPanel, Settings.constructionColor, sps(2).X - bresseDPanel.Left, myLine.y, NTMConstr.DPanel.ConstructionThickness, "")
        DrawSpecial(dy)
    End Sub
    Public Sub DrawYAtX(ByRef value As Double, ByRef startpoint As Point)
        Dim endpoint As Point
        endpoint = MovePoint(startpoint, 0, -bresseDPanel.ScaleVervorming(value))
        DrawYLine(startpoint, endpoint)
        React__v04._00.Draw.DrawstringVarSize(bresseDPanel, "y=" & yTekst(), New Point(endpoint.X + 5, -10 + (endpoint.Y + startpoint.Y) / 2), True, False, Color.Yellow)
    End Sub
    Public Sub DrawKwispelTekst(ByRef startpoint As Point, ByRef endpoint As Point)
        React__v04._00.Draw.DrawstringVarSize(bresseDPanel, "y=" & KwispelTekst(), New Point(endpoint.X + 5, -10 + (endpoint.Y + startpoint.Y) / 2), True, False, Color.Yellow)
    End Sub
    Public MustOverride Sub DrawSpecial(ByRef dy As Integer)
    Public Overridable Function yTekst() As String
        Return ""
    End Function
    Public Overridable Function KwispelTekst() As String
        Return ""
    End Function
End Class
Public Class TG1
    Inherits TG12
    Public Sub New(ByRef s As Steunpunt(), ByRef F As Puntkracht)
        MyBase.New(F.parent)
        Fline = CreateFline(F)
        sps = s
    End Sub
    Public Sub New(ByRef s As Steunpunt())
        MyBase.New(s(0).parent)
        ' Turns the middle support's reaction into a point force at its distance, with its angle
        ' turned by -90 degrees and the reaction's size.
        Fline = CreateFline(New Puntkracht(s(1).parent, s(1).Distance, s(1).Angle - 90, s(1).LReact.Size))
        ' Set after CreateFline, which writes myText, so the label stays Vb.
        myText = "Vb"
        sps = s
    End Sub
    Public Overrides Function yTekst() As String
        ' For myText Vb and a length of 4 this gives Vb*4³/48, the text form of what ymax returns.
        Return myText & "*" & myLine.Size & "³/48"
    End Function
    Public Overrides Sub DrawSpecial(ByRef dy As Integer)
        Dim yValue As Double
        ' The arrow was built at y 0, so it is moved here to the offset Draw has reached.
        Fline.y = dy
        Fline.Draw(bresseDPanel)
        React__v04._00.Draw.DrawstringAtAngleDist(bresseDPanel, myText, MovePoint(Fline.Startpoint, 0, -Math.Sin(ToRAD(Fline.angle)) * 10), Fline.AngleRAD, ScaleObj(Fline.Size), Settings.forceColor, 0, 0, False)
        React__v04._00.Draw.DrawCurve(bresseDPanel, Settings.graphColors(4), 1, myLine, 0, (myLine.DeltaxOnScreen / 2), 0, 0, (-ScaleVervorming(Fline.Size) * myLine.Size ^ 2 / 8), 0, ScaleVervorming(Fline.Size), 0, 0, yValue, dy, ScaleVervorming(1))
        ' yValue is still 0 when the first curve call receives it; DrawYAtX then draws the y
        ' marker up from the arrow's start point.
        DrawYAtX(yValue, Fline.Startpoint)
        ' The second curve covers the right half, starting at half the on-screen length.
        React__v04._00.Draw.DrawCurve(bresseDPanel, Settings.graphColors(4), 1, myLine, (myLine.DeltaxOnScreen / 2), myLine.DeltaxOnScreen, (myLine.DeltaxOnScreen / 2), (-ScaleVervorming(Fline.Size) * myLine.Size ^ 3 / 24), 0, (ScaleVervorming(Fline.Size) * myLine.Size / 2), -ScaleVervorming(Fline.Size), 0, 0, yValue, dy, ScaleVervorming(1))
        React__v04._00.Draw.DrawstringVarSize(bresseDPanel, "TG1", New Point(10, myLine.y - 10), True, False, Color.Yellow)
        ' Reserves room below: an arrow DeltayOnScreen of 30 adds 50, and a negative one adds only
        ' the 20 px gap.
        dy += Math.Max(Fline.DeltayOnScreen, 0) + 20
    End Sub
    Public Overrides Function ymax() As Double
        ' E.g. F 10 and length 2 give 10·8/48 ≈ 1.67, which TG12.Draw scales through ymaxScaled.
        Return (Fline.Size * myLine.Size ^ 3 / 48)
    End Function
End Class

''' <summary>
''' Draws the deflection caused by the concentrated moment M over the whole segment. The constructor
''' ties M to this segment's line before anything is drawn.
''' </summary>
Public Class TG5
    Inherits TG345
    Public M As TGMoment
    Public Sub New(_M As TGMoment, ByRef inkl As InklemmingBegin)
        MyBase.New(_M.parent, inkl)
        M = _M
        M.myline = myLine
        myText = M.Size & "kNm"
    End Sub
    Public Function Mposup() As Integer
        ' The curve's sign depends on which side the clamping is on.
        If InklemmingOnTheLeft() Then Return -1 Else Return 1
    End Function
    Public Overrides Sub Draw(ByRef dy As Integer)
        MyBase.Draw(dy)
        Dim k As Double
        ' Reserves at least 30 pixels, or more when the scaled deflection is larger.
        dy += Math.Max(30, -ymaxScaled() * posup)
        myLine.y += dy
        MyBase.Draw()
        'draw curve voor dit stuk
        k = 0
        React__v04._00.Draw.DrawCurve(DataManager.bresseDPanel, Settings.graphColors(4), posup, myLine, 0, Math.Abs(myLine.X2 - myLine.X1), 0, 0, 0, Mposup() * M.Size / 2, 0, 0, 0, k, dy, ScaleVervorming(1))
        React__v04._00.Draw.DrawstringVarSize(DataManager.bresseDPanel, "TG5", New Point(10, myLine.y - 10), True, False, Color.Yellow)
        DrawMoment()
        DrawYAtX(k, myLine.Endpoint)
        dy += 20
        DataManager.bresseDPanel.Render()
    End Sub
    Public Overrides Function yTekst() As String
        Return MyMath.R3(M.Size) & " * " & MyMath.R3(myLine.Size) & "² / 2"
    End Function
    Public Overrides Function ymax() As Double
        ' Example: M 4 on a length of 3 gives 4·9/2 = 18.
        Return M.Size * myLine.Size ^ 2 / 2
    End Function
    Public Sub DrawMoment()
        M.Draw()
    End Sub
End Class

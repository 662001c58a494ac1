''' <summary>
''' Base for the drawn beam cases: it owns the beam line and its label text, and forwards scaling to
''' the shared panel so subclasses draw in screen units. Draw(dy) reads the shared Bresse.firstTG
''' flag, so the first case drawn while it is True clears it and gets no separator. Each later case
''' gets a plus sign at its line's middle and pushes dy down. ymax, TGleft and AddToTGEquation are
''' defaults for subclasses to override.
''' </summary>
Public MustInherit Class Typegeval
    Public myLine As TGLine
    Public myText As String
    Public Overridable Sub Draw(ByRef dy As Integer)
        If Bresse.firstTG Then
            Bresse.firstTG = False
        Else
            ' The gap is 0.2 in construction scale; the plus sign is centred 2·deltay below the
            ' old dy, and dy ends 4·deltay further down.
            Dim deltay As Integer = ScaleConstr(0.2)
            dy += deltay * 2
            React__v04._00.Draw.DrawLine(bresseDPanel, Color.YellowGreen, New Point(myLine.MiddleX - deltay, dy), New Point(myLine.MiddleX + deltay, dy), 2)
            React__v04._00.Draw.DrawLine(bresseDPanel, Color.YellowGreen, New Point(myLine.MiddleX, dy - deltay), New Point(myLine.MiddleX, dy + deltay), 2)
            dy += deltay * 2
        End If
    End Sub
    Public Overridable Sub Draw()
        myLine.Draw()
    End Sub
    Public Function ScaleObj(ByRef value As Double) As Double
        Return bresseDPanel.ScaleObj(value)
    End Function
    Public Function ScaleVervorming(ByRef value As Double) As Double
        Return bresseDPanel.ScaleVervorming(value)
    End Function
    Public Function ScaleConstr(ByRef value As Double) As Double
        Return bresseDPanel.ScaleConstr(value)
    End Function
    Public Sub DrawYLine(ByRef startpoint As Point, ByRef endpoint As Point)
        React__v04._00.Draw.DrawDashedLine(bresseDPanel, Color.Yellow, startpoint, endpoint)
        ' Short diagonal ticks, 5 px each way, mark both ends of the dashed line.
        React__v04._00.Draw.DrawDashedLine(bresseDPanel, Color.Yellow, MovePoint(startpoint, -5, +5), MovePoint(startpoint, +5, -5))
        React__v04._00.Draw.DrawDashedLine(bresseDPanel, Color.Yellow, MovePoint(endpoint, -5, +5), MovePoint(endpoint, +5, -5))
    End Sub
    Public Overridable Function TGleft() As Boolean
        Return False
    End Function
    Public Overridable Sub AddToTGEquation()
    End Sub
    Public Overridable Function ymax() As Double
        Return 0
    End Function
    Public Function ymaxScaled() As Integer
        Return bresseDPanel.ScaleVervorming(ymax)
    End Function
    Public Function CreateFline(ByRef force As Puntkracht) As ArrowLine
        ' Placed at the force's x relative to the panel's left edge and at the line's current y.
        Dim Fline As ArrowLine = New ArrowLine(force.myArrow.x - bresseDPanel.Left, myLine.y)
        Fline.Size = force.myArrow.vComp.Size
        Fline.angle = 90
        ' A vertical component at exactly 90 degrees keeps a positive size; any other angle stores
        ' the size as negative.
        If force.myArrow.vComp.angle = 90 Then
            Fline.Size = force.myArrow.vComp.Size
        Else
            Fline.Size = -force.myArrow.vComp.Size
        End If
        myText = force.GetWrittenVComponent
        Return Fline
    End Function
End Class

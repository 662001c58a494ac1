''' <summary>
''' A plain Line with no hover or selection logic. x, y and Size are in the calculator's units; it
''' draws as an arrow in AxisColor on the calculator's panel.
''' </summary>
Public Class AxisLine
    Inherits Line
    Public Sub New(ByRef x1 As Double, ByRef y1 As Double)

        MyBase.New(x1, y1)
    End Sub

    Public Overrides Sub Draw()
        With TraagheidsmomentForm
            Dim p As Point = .Scaledpoint(x, y)
            DrawArrow(.dPanel, AxisColor, p.X + .dPanel.OverallScale(DeltaxOnScreen), p.Y + .dPanel.OverallScale(DeltayOnScreen), p.X, p.Y)
        End With
    End Sub
End Class

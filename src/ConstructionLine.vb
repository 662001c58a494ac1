Public MustInherit Class ConstructionLine
    Inherits SelectableLine

    ''This is the construction this ConstructionLine belongs to.
    Public Shared parentConstr As Construction = NTMConstr
    Public Sub New(ByRef x1 As Double, ByRef y1 As Double)
        MyBase.new(x1, y1)
    End Sub

    ''Scales the graph value
    Public Overrides Function ScaleGraph(value As Double) As Double
        Return NTMConstr.DPanel.ScaleVervorming(value)
    End Function

    'We need to shift the DeltaxOnScreen according to the scale of the construction.
    Public Overrides Function DeltaxOnScreen() As Integer
        ' Here Size and XComp are in construction units, which ScaleConstr converts to pixels.
        Return CInt(NTMConstr.DPanel.ScaleConstr(XComp))
    End Function

    'We need to shift the DeltayOnScreen according to the scale of the construction.
    Public Overrides Function DeltayOnScreen() As Integer
        Return CInt(NTMConstr.DPanel.ScaleConstr(YComp))
    End Function

    Public Function ScaleObj(value As Double) As Double
        Return NTMConstr.DPanel.ScaleObj(value)
    End Function

    Public Function OverallScale(value As Double) As Double
        Return NTMConstr.DPanel.OverallScale(value)
    End Function

    ' Function checks if mouse is close enough to the endblip of this line.
    ' If mouse is close enough to the endblip, closetoEndblip=True
    ' It then changes redrawIsNeeded
    Public Overrides Function CheckMouseCloserToLine(ByRef minDistance As Double) As Double
        ' Returns -1 and lowers minDistance through ByRef when this line is closer than the best
        ' found so far. Otherwise it returns 0.
        OrientMouseToLine()

        Dim currentDistance = DistanceBetweenPoints(Mouse.X, Mouse.Y, X2, Y2)
        Dim formerValue As Boolean = closeToEndblip
        ' Near the end blip, the distance counts as 0, so the blip wins over any other line.
        ' redrawIsNeeded is set only when closeToEndblip actually changes.
        If currentDistance < OverallScale(hoverRadius) Then
            If Not formerValue Then
                closeToEndblip = True
                redrawIsNeeded = True
            End If
            currentDistance = 0
        Else
            If formerValue Then
                closeToEndblip = False
                redrawIsNeeded = True
            End If
            currentDistance = MouseDistanceFromLine()
            ' On an equal distance, the line checked earlier keeps the selection.
            If currentDistance >= minDistance Then
                Return 0
            End If
        End If
        minDistance = currentDistance
        Return -1
    End Function
End Class

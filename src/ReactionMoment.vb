Partial Public Class ReactionMoment
    Inherits Moment
    Private parentInkl As Inklemming
    Public myUnknown As Unknown


    Public Overrides Function GetProperties() As String
        Return ""
    End Function

    Public Overrides Sub Draw()
        ' The arc is oriented at parentInkl's angle plus 90 degrees and starts at this moment's Y.
        DrawMoment(dPanel, myUnknown.value, parentInkl.Angle + 90, Settings.reactionColor, Y, parentInkl.Name)
    End Sub
End Class

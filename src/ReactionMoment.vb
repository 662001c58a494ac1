''' <summary>
''' A moment placed at an Inklemming's part and distance that owns an MUnknown and draws that value
''' turned 90 degrees in the reaction colour.
''' </summary>
Public Class ReactionMoment
    Inherits Moment
    Private parentInkl As Inklemming
    Public myUnknown As Unknown

    Public Sub New(ByRef inkl As Inklemming)
        MyBase.New(inkl.parent, inkl.Distance)
        parentInkl = inkl
        myUnknown = New MUnknown(Me)
    End Sub

    Public Overrides Function GetProperties() As String
        Return ""
    End Function

    Public Overrides Sub Draw()
        DrawMoment(dPanel, myUnknown.value, parentInkl.Angle + 90, Settings.reactionColor, Y, parentInkl.Name)
    End Sub
End Class

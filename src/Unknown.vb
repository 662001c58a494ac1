''' <summary>
''' Holds one unknown's value in myvalue behind an overridable property. ListNumber returns its
''' position in the construction's list of unknowns.
''' </summary>
Public Class Unknown
    Public myvalue As Double
    Private parentReaction As Reaction
    Public Sub New()
    End Sub
    Public Sub New(ByRef r As Reaction)
        parentReaction = r
    End Sub
    Public Overridable Property value As Double
        Get
            Return myvalue
        End Get
        Set(value As Double)
            myvalue = value
        End Set
    End Property
    Public Function ListNumber() As Integer
        Return DataManager.NTMConstr.unknowns.IndexOf(Me)
    End Function
End Class

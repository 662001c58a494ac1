''' <summary>
''' Vakwerk is a Construction whose CreatePanel gives it a new VakwerkPanel bound to itself as its
''' DPanel.
''' </summary>
Public Class Vakwerk
    Inherits Construction
    Public Overrides Sub CreatePanel()
        DPanel = New VakwerkPanel(Me)
    End Sub

    Public Overrides Sub Save(ByRef file As IO.StreamWriter)

    End Sub

    Public Overrides Sub Open(ByRef file As IO.StreamReader)

    End Sub
    Public Overrides Sub CreateStartConstruction()


    End Sub

    Public Overrides Sub CreateConstruction(ByRef i As Integer)
    End Sub
End Class

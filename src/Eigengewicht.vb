''' <summary>
''' Distributed load of type eigengewicht; only its begin point serializes the pair, and pasting
''' passes the copied object to the target part.
''' </summary>
Public Class Eigengewicht
    Inherits PuntkrachtVerdeeld

    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, ByRef size As Double)
        MyBase.new(_parent, distance, size)
    End Sub

    Public Overrides Function Type() As VerdeeldType
        Return VerdeeldType.eigengewicht
    End Function

    Public Overrides Function GetProperties() As String
        If IsBeginKracht() Then
            ' Example: begin at 0 with size 2 and end at 4 with size 3 gives g;0;2;4;3;.
            Return "g" & ";" & Distance & ";" & Size & ";" & anderePuntkracht.Distance & ";" & anderePuntkracht.Size & ";"
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Sub Paste(ByRef target As ConstructionPart)
        target.AddEigengewicht(DataManager.copiedobject)
    End Sub
End Class

''' <summary>
''' Distributed load measured along the horizontal projection of its parent line: distances are
''' scaled by the absolute cosine of the line angle, the arrow sits at the smaller line y, and the
''' written size shows that projection.
''' </summary>
Public Class Mobiel
    Inherits PuntkrachtVerdeeld

    Public Overrides Function Type() As VerdeeldType
        Return VerdeeldType.eigengewicht
    End Function

    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, ByRef size As Double)
        MyBase.new(_parent, distance, size)
    End Sub

    Public Overrides Sub Draw()
        MyBase.Draw()
    End Sub

    Public Overrides Sub Recalculate()
        MyBase.Recalculate()
        myArrow.y = Math.Min(parent.myline.Y1, parent.myline.Y2)
    End Sub

    Public Overrides Function GetProperties() As String
        If IsBeginKracht() Then
            Return "m" & ";" & Distance & ";" & Size & ";" & anderePuntkracht.Distance & ";" & anderePuntkracht.Size & ";"
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Function DistanceVerdeeld() As Double
        ' Signed span times |cos|: a 4 m span on a line at 60 degrees counts as 2 m, and a span
        ' running backwards gives a negative result.
        Return Math.Abs(Math.Cos(parent.myline.AngleRAD)) * (anderePuntkracht.Distance - Distance)
    End Function
    Public Overrides Function DistanceVerdeeldToScharnier(ByRef scharnier As ScharnierPunt) As Double
        ' Same projection, measured to the hinge's distance instead of to the other endpoint.
        Return Math.Abs(Math.Cos(parent.myline.AngleRAD)) * (scharnier.Distance - Distance)
    End Function
    Public Overrides Function WrittenSize() As String
        ' Parent angles that are multiples of 180 use the base text; other angles show load times
        ' span times the cosine.
        If parent.Angle Mod 180 = 0 Then
            Return MyBase.WrittenSize
        Else
            If IsBeginKracht() Then
                ' Equal or smaller sizes write the uniform part; a larger size writes the excess
                ' halved as a triangle, e.g. sizes 2 and 5 from 1 m to 4 m give 2kN/m* and
                ' (3m*cos(...°)).
                If Size <= anderePuntkracht.Size Then
                    Return R3(Size) & "kN/m*" & vbCrLf & "(" & Math.Abs(R3((anderePuntkracht.Distance - Distance))) & "m*cos(" & R3(AngleToXAxis(parent.Angle)) & "°))"
                Else
                    Return R3(Size - anderePuntkracht.Size) & "kN/m*" & vbCrLf & "(" & Math.Abs(R3((anderePuntkracht.Distance - Distance))) & "m*cos(" & R3(AngleToXAxis(parent.Angle)) & "°))/2"
                End If
            Else
                If anderePuntkracht.Size > Size Then
                    Return R3(Size) & "kN/m*" & vbCrLf & "(" & Math.Abs(R3((anderePuntkracht.Distance - Distance))) & "m*cos(" & R3(AngleToXAxis(parent.Angle)) & "°))"
                Else
                    Return R3(Size - anderePuntkracht.Size) & "kN/m*" & vbCrLf & "(" & Math.Abs(Math.Round((anderePuntkracht.Distance - Distance), 5)) & "m*cos(" & R3(AngleToXAxis(parent.Angle)) & "°))/2"
                End If
            End If
        End If
    End Function

    Public Overrides Sub Paste(ByRef target As ConstructionPart)
        target.AddMobiel(DataManager.copiedobject)
    End Sub
End Class

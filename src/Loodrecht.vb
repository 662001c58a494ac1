''' <summary>
''' Distributed load kept perpendicular to its parent part: its angle is always derived from the
''' parent's, so assignments are ignored, and the constructor and Recalculate copy that angle onto
''' the shape and arrow.
''' </summary>
Public Class Loodrecht
    Inherits PuntkrachtVerdeeld

    Public Overrides Function Type() As VerdeeldType
        Return VerdeeldType.loodrecht
    End Function

    Public Overrides Property Angle As Double
        Get
            ' Adds 90 degrees, wrapped below 360: parent 300 gives 30, and parent 100 gives 190.
            If parent.Angle >= 270 Then
                Return parent.Angle - 270
            Else
                Return parent.Angle + 90
            End If
        End Get
        Set(value As Double)
            'constant angle
        End Set
    End Property

    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double, ByRef size As Double)
        MyBase.New(_parent, distance, size)
        If Angle >= 360 Then
            R.Angle = Angle - 360
            myArrow.angle = Angle - 360
        Else
            R.Angle = Angle
            myArrow.angle = Angle
        End If
    End Sub

    Public Overrides Sub Recalculate()
        MyBase.Recalculate()
        ' Uses parent.Angle + 90 without the getter's wrap, so a parent at 300 sets 390 here.
        myArrow.angle = parent.Angle + 90
    End Sub

    Public Overrides Function GetProperties() As String
        If IsBeginKracht() Then
            Return "l" & ";" & Distance & ";" & Size & ";" & anderePuntkracht.Distance & ";" & anderePuntkracht.Size & ";"
        Else
            Return Nothing
        End If
    End Function

    Public Overrides Sub Paste(ByRef target As ConstructionPart)
        target.AddLoodrecht(DataManager.copiedobject)
    End Sub
End Class

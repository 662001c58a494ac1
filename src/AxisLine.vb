''' <summary>
''' A plain Line with no hover or selection logic. It draws in the inherited constructionColor.
''' </summary>
Public Class AxisLine
    Inherits Line
    Public Sub New(ByRef x1 As Double, ByRef y1 As Double)

        MyBase.New(x1, y1)
    End Sub
End Class

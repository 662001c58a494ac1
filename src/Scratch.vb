Public MustInherit Class Change
    Public Overridable Sub Undo()
    End Sub
    Public Overridable Sub Redo()
    End Sub
    Public Overridable Function Description() As String
    End Function
End Class
Public Class ValueChange
    Inherits Change
End Class
Public Class Area
End Class
Public Class EndTotalCellRight
    Inherits CalculatedCell
End Class

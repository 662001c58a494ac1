''' <summary>
''' An unknown whose assigned value is also written into its Moment's Size, so the drawn moment
''' follows the solved value.
''' </summary>
Public Class MUnknown
    Inherits Unknown
    Private parentMoment As Moment
    Public Sub New(ByRef M As Moment)
        parentMoment = M
    End Sub
    Public Overrides Property value As Double
        Get
            Return myvalue
        End Get
        Set(value As Double)
            parentMoment.Size = value
            myvalue = value
        End Set
    End Property
End Class

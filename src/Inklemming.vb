''' <summary>
''' Two support ends of a ConstructionPart, one at the start and one at the end, each reporting an
''' angle turned 90 degrees from the part and a fixed position along it. The start end builds its N,
''' T, M, a and z values from the reaction unknowns LReact, EReact and MReact through
''' MyMath.ValueAtX. Both ends write their moment unknown into the shared MyMath.matrix with
''' opposite signs, add a row entry for the C1C2 system, and append a Rol and a FictionalRol pair to
''' the shared Clapeyron.sps list.
''' </summary>
Public Class InklemmingBegin
    Inherits Inklemming
    Public Sub New(ByRef _parent As ConstructionPart)
        MyBase.New(_parent, 0)
    End Sub
    ''' <summary>
    ''' The value functions work at Distance 0, and from T to M to a to z the moment and negated
    ''' EReact values move one coefficient slot to the right each time.
    ''' </summary>
    Public Overrides Function NValueAtX(ByRef x As Double) As Object
        Return MyMath.ValueAtX(x, Distance, LReact.unknown.value, 0, 0, 0, 0, 0)
    End Function
    Public Overrides Function TValueAtX(ByRef x As Double) As Object
        Return MyMath.ValueAtX(x, Distance, -EReact.unknown.value, 0, 0, 0, 0, 0)
    End Function
    Public Overrides Function MValueAtX(ByRef x As Double) As Object
        Return MyMath.ValueAtX(x, Distance, MReact.myUnknown.value, -EReact.unknown.value, 0, 0, 0, 0)
    End Function
    Public Overrides Function aValueAtX(ByRef x As Double) As Object
        Return MyMath.ValueAtX(x, Distance, 0, MReact.myUnknown.value, -EReact.unknown.value, 0, 0, 0)
    End Function
    Public Overrides Function zValueAtX(ByRef x As Double) As Object
        Return MyMath.ValueAtX(x, Distance, 0, 0, MReact.myUnknown.value, -EReact.unknown.value, 0, 0)
    End Function


    ''' <summary>
    ''' The setter discards any value, so Angle always follows the parent.
    ''' </summary>
    Public Overrides Property Angle As Double
        Get
            Return parent.Angle - 90
        End Get
        Set(value As Double)

        End Set
    End Property
    Public Overrides Property Distance As Double
        Get
            Return 0
        End Get
        Set(value As Double)

        End Set
    End Property
    Public Overrides Function GetProperties() As String
        Return "b;" & Angle & ";" & Distance & ";"
    End Function
    ''' <summary>
    ''' This writes -1 in the moment unknown's column of the hinge row, where the end support writes
    ''' +1.
    ''' </summary>
    Public Overrides Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)
        MyBase.AddToScharnierMatrix(scharnier)
        MyMath.matrix(scharnier.MatrixLine())(MReact.myUnknown.ListNumber()) = -1
    End Sub
    Public Overrides Sub AddToC1C2Matrix(ByRef row As Integer, ByRef col As Integer, ByRef unknownCount As Integer, ByRef scharniercount As Integer)
        ' After the base class has run, column unknownCount of the last matrix row gets 1.
        MyBase.AddToC1C2Matrix(row, col, unknownCount, scharniercount)
        MyMath.matrix(MyMath.matrix.Count - 1)(unknownCount) = 1
    End Sub
    ''' <summary>
    ''' A FictionalRol is appended first, then a Rol at position 0, both tagged with this
    ''' orderNumber; the end support appends the pair in reverse order at Distance.
    ''' </summary>
    Public Overrides Sub AddClapSP(ByRef clapSPS As List(Of Rol))
        Clapeyron.sps.Add(New FictionalRol(parent))
        Clapeyron.sps.Last.orderNumber = orderNumber
        Clapeyron.sps.Add(New Rol(parent, 0, 0))
        Clapeyron.sps.Last.orderNumber = orderNumber

    End Sub
End Class


Public Class InklemmingEind
    Inherits Inklemming
    Public Sub New(ByRef _parent As ConstructionPart)
        MyBase.New(_parent, _parent.Size)
    End Sub
    Public Overrides Property Angle As Double
        Get
            Return parent.Angle + 90
        End Get
        Set(value As Double)

        End Set
    End Property
    Public Overrides Property Distance As Double
        Get
            ' Distance comes from myline.Size(), while the constructor passed _parent.Size.
            Return parent.myline.Size()
        End Get
        Set(value As Double)

        End Set
    End Property
    Public Overrides Function GetProperties() As String
        Return "e;" & Angle & ";" & Distance & ";"
    End Function
    Public Overrides Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)
        MyBase.AddToScharnierMatrix(scharnier)
        MyMath.matrix(scharnier.MatrixLine())(MReact.myUnknown.ListNumber()) = 1
    End Sub
    Public Overrides Sub AddToC1C2Matrix(ByRef row As Integer, ByRef col As Integer, ByRef unknownCount As Integer, ByRef scharniercount As Integer)
        MyBase.AddToC1C2Matrix(row, col, unknownCount, scharniercount)
        MyMath.matrix(MyMath.matrix.Count - 1)(unknownCount) = 1
        ' The last column holds the right-hand side: the negated EndaValue of the parent's last
        ' field.
        MyMath.matrix(MyMath.matrix.Count - 1)(MyMath.matrix(0).Count - 1) = -parent.fields.Last().EndaValue()


        ' This runs only when unknownCount is at least 4, and it covers every unknown column
        ' except the last three; matrix row `row` supplies positions and row 1 supplies weights.
        For p = 0 To unknownCount - 4
            ' Example: Distance 4, row entry 1, row 1 (vertical) entry 3 gives -(4-1)^2/2*3 = -13.5.
            MyMath.matrix(MyMath.matrix.Count - 1)(p) = -(Distance() - MyMath.matrix(row)(p)) ^ 2 / 2 * MyMath.matrix(1)(p)
        Next


        ' The final three unknown columns are forced to 0, overwriting anything the base call
        ' wrote there.
        For p = unknownCount - 3 To unknownCount - 1
            MyMath.matrix(MyMath.matrix.Count - 1)(p) = 0
        Next
    End Sub
    Public Overrides Sub AddClapSP(ByRef clapSPS As List(Of Rol))
        Clapeyron.sps.Add(New Rol(parent, Distance, 0)) : Clapeyron.sps.Last.orderNumber = orderNumber
        Clapeyron.sps.Add(New FictionalRol(parent, Distance)) : Clapeyron.sps.Last.orderNumber = orderNumber


    End Sub
End Class

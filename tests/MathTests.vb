Public Class MathTests
    Private Shared Sub SetMatrix(ParamArray rows As Decimal()())
        matrix.Clear()
        For Each r In rows
            matrix.Add(r.ToList())
        Next
    End Sub

    <Fact>
    Public Sub TryToSolveMatrix_SolvesAndSwapsAZeroPivot()
        ' 2x + y = 5 and x + 3y = 10 give x = 1, y = 3 by hand.
        SetMatrix({2D, 1D, 5D}, {1D, 3D, 10D})
        Assert.True(TryToSolveMatrix())
        Assert.Equal(1D, Math.Round(matrix(0)(2), 10))
        Assert.Equal(3D, Math.Round(matrix(1)(2), 10))
        ' y = 3 and x = 2, written with a zero first pivot.
        SetMatrix({0D, 1D, 3D}, {1D, 0D, 2D})
        Assert.True(TryToSolveMatrix())
        Assert.Equal(2D, matrix(0)(2))
        Assert.Equal(3D, matrix(1)(2))
    End Sub

    <Fact>
    Public Sub StringToDouble_ReadsCommaOrPointWithTheSignAndALoneMinus()
        Assert.Equal(12.25, StringToDouble("12,25"), 10)
        Assert.Equal(12.25, StringToDouble("12.25"), 10)
        Assert.Equal(-2.5, StringToDouble("-2,5"), 10)
        Assert.Equal(-0.5, StringToDouble("-0.5"), 10)
        Assert.Equal(0.0, StringToDouble("-"))
        Assert.Equal(0.0, StringToDouble(""))
    End Sub

    <Fact>
    Public Sub MaxMDistance_FindsWhereTheShearIsZero()
        ' V = 2 - x with a quadratic term that rounds to zero: zero at 2 m of 5 m.
        Assert.Equal(2.0, MaxMDistance(0.0001, -1, 2, 5), 10)
        ' Load rising from 0 to 6 kN/m over 6 m: V = 6 - x²/2 is zero at 6/√3 m.
        Dim f As New Field(0)
        f.EndDistance = 6
        f.Vx(0) = 6
        f.Vx(2) = -1
        Assert.True(f.DetermineMaxM())
        Assert.Equal(6 / Math.Sqrt(3), f.maxMDist, 10)
    End Sub
End Class

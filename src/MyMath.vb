''' <summary>
''' Numeric helpers for the rest of the program: plane geometry on integer points, polynomial
''' evaluation, lenient parsing of text to numbers, and one module-level matrix that is solved by
''' Gaussian elimination. The matrix is shared state. CreateEmptyMatrix or AddRowToMatrix sizes it
''' from NTMConstr.UnknownCount, other code fills in the coefficients, TryToSolveMatrix overwrites
''' the last column with the solution, and ResultIsInfinity then scans that column. The geometry
''' functions use one angle convention: radians measured from the x axis, with the y term negated.
''' Because of this, GetAngleRADBetweenPoints, GetPointAtDistanceAndAngleFromPoint and GetCoord
''' agree with each other.
''' </summary>
Module MyMath
    ''' <summary>
    ''' Euclidean distance. The ^ operator works in Double, so the squares are not done in Integer
    ''' arithmetic. For example, (0,0) to (3,4) gives 5.
    ''' </summary>
    Public Function DistanceBetweenPoints(ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer) As Double
        Return (Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2))
    End Function
    Public Function DistanceBetweenPoints(ByRef p1 As Point, ByRef p2 As Point) As Double
        Return (DistanceBetweenPoints(p1.X, p1.Y, p2.X, p2.Y))
    End Function
    ''' <summary>
    ''' Rows of Decimal coefficients. The last column of each row holds the right-hand side, and
    ''' after a successful TryToSolveMatrix it holds the solved values.
    ''' </summary>
    Public matrix As New List(Of List(Of Decimal))
    <System.Diagnostics.DebuggerStepThrough()>
    Public Function LastColumn() As Integer
        ' This assumes the matrix has at least one row, so it must be called after
        ' CreateEmptyMatrix or AddRowToMatrix.
        Return matrix(0).Count - 1
    End Function
    Public Function IntegratedFunction(ByRef x As Double, ByRef coeffx0 As Double, ByRef coeffx1 As Double, ByRef coeffx2 As Double, ByRef coeffx3 As Double, ByRef coeffx4 As Double, ByRef coeffx5 As Double) As Double
        ' Each term n is divided by n!, like a Taylor term. For example, x=2 with coeffx2=3
        ' contributes 3*4/2 = 6, where FiveGradeFunction would give 12.
        Return coeffx0 + coeffx1 * x + coeffx2 * x ^ 2 / 2 + coeffx3 * x ^ 3 / 6 + coeffx4 * x ^ 4 / 24 + coeffx5 * x ^ 5 / 120
    End Function
    Public Function FiveGradeFunction(ByRef x As Double, ByRef coeffx0 As Double, ByRef coeffx1 As Double, ByRef coeffx2 As Double, ByRef coeffx3 As Double, ByRef coeffx4 As Double, ByRef coeffx5 As Double) As Double
        Return coeffx0 + coeffx1 * x + coeffx2 * x ^ 2 + coeffx3 * x ^ 3 + coeffx4 * x ^ 4 + coeffx5 * x ^ 5
    End Function
    Public Function StringToDouble(tekst As String) As Double
        Dim resultaat As Double
        ' A lone minus sign returns 0, so it never reaches CDbl, which throws on that text.
        If tekst = "-" Then Return 0
        ' Either "." or "," counts as the decimal separator, and only the first one found is used.
        ' The digits after it are divided by 10^count and take the number's sign, e.g. "12.25"
        ' adds 25/100 and "-2,5" gives -2 - 5/10.
        Dim teken = If(Left(tekst, 1) = "-", -1, 1)
        If InStr(tekst, ".") > 0 Then
            ' The integer part is taken together with the separator itself, for example "3." from
            ' "3.125", and is then converted implicitly to Double.
            resultaat = Left(tekst, InStr(tekst, "."))
            ' When the separator is the last character, as in "7.", no fraction is added.
            If Len(tekst) > InStr(tekst, ".") Then
                ' The fraction's length sets the divisor. For "3.125" the separator is at position
                ' 2 of 5, so the 3 digits "125" are divided by 10^3, which adds 0.125.
                resultaat += teken * CDbl(Right(tekst, tekst.Length - InStr(tekst, "."))) / (10 ^ (tekst.Length - InStr(tekst, ".")))
            End If
            Return resultaat
        ElseIf InStr(tekst, ",") > 0 Then
            resultaat = Left(tekst, InStr(tekst, ","))
            If Len(tekst) > InStr(tekst, ",") Then
                resultaat += teken * CDbl(Right(tekst, tekst.Length - InStr(tekst, ","))) / (10 ^ (tekst.Length - InStr(tekst, ",")))
            End If
            Return resultaat
        ElseIf Len(tekst) > 0 Then
            ' With no separator at all, the whole text goes to CDbl.
            Return CDbl(tekst)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Berekent voor welke waarde van x (enkel x1 zo verder van belang) de moment maximaal is
    ''' </summary>
    ''' <param name="x2">coefficient van x^2</param>
    ''' <param name="x1">coefficient van x</param>
    ''' <param name="x0">coefficient van x^0</param>
    ''' <param name="length">maximale afstand of dista</param>
    ''' <returns>0 als er geen maximum is op heel de lijn tussen 0 en dista</returns>
    Public Function MaxMDistance(ByRef x2 As Double, ByRef x1 As Double, ByRef x0 As Double, ByRef length As Double) As Double
        ' If the quadratic has two real roots but neither one passes the range checks below, this
        ' -1 is returned.
        Dim MaxMomentDist As Double = -1
        If Not x2 = 0 Then
            ' A coefficient that is nonzero but rounds to 0 at three decimals is treated as
            ' linear. The single root -x0/x1 is kept only when it lies strictly between 0.001 and
            ' length; otherwise the result is 0.
            If Math.Round(x2, 3) = 0 Then
                If -x0 / x1 > 0.001 And -x0 / x1 < length Then
                    Return -x0 / x1
                Else
                    Return 0
                End If
            End If
            ' The roots come from the discriminant. For example, x2=1, x1=-5, x0=6 gives D=1 and
            ' roots 3 and 2.
            Dim D = x1 ^ 2 - 4 * x2 * x0
            If D > 0 Then
                ' Each root is kept only if it is positive and rounds below the rounded length.
                If (-x1 + Math.Sqrt(D)) / (2 * x2) > 0 Then
                    If Math.Round((-x1 + Math.Sqrt(D)) / (2 * x2), 3) < Math.Round(length, 3) Then
                        MaxMomentDist = (-x1 + Math.Sqrt(D)) / (2 * x2)
                    End If
                End If
                ' The minus root is checked second, so it replaces the plus root when both
                ' qualify. In the example with length 10, the result is 2, not 3.
                If (-x1 - Math.Sqrt(D)) / (2 * x2) > 0 Then
                    If Math.Round((-x1 - Math.Sqrt(D)) / (2 * x2), 3) < Math.Round(length, 3) Then
                        MaxMomentDist = (-x1 - Math.Sqrt(D)) / (2 * x2)
                    End If
                End If
                Return MaxMomentDist
            Else
                ' A zero or negative discriminant returns 0.
                Return 0
            End If
        Else
            ' When x2 is exactly 0, the linear root is returned without any range check.
            Return -x0 / x1
        End If
    End Function
    Public Function GetAngleRADBetweenPoints(ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer) As Double
        ' The y difference is taken as y1 - y2, so with y increasing downwards an upward step
        ' counts as a positive angle. For example, (0,0) to (0,-10) gives π/2.
        Dim angle = Math.Atan2(y1 - y2, x2 - x1)
        ' Atan2 returns values in (-π, π]. Shifting the negative results puts every angle in [0,
        ' 2π).
        If angle < 0 Then angle += 2 * Math.PI
        Return angle
    End Function
    Public Function GetPointAtDistanceAndAngleFromPoint(ByRef Startpoint As Point, ByRef AngleRadToX As Double, ByRef Distance As Double) As Point
        Try
            ' The Double coordinates are converted implicitly to Integer. If building the point
            ' throws, for example when a coordinate does not fit in an Integer, the origin is
            ' returned instead.
            Return New Point(Startpoint.X + Math.Cos(AngleRadToX) * Distance, Startpoint.Y - Math.Sin(AngleRadToX) * Distance)
        Catch
            Return New Point(0,0)
        End Try
    End Function
    ''' <summary>
    ''' Bereken de coordinaten van een punt dat gelegen is volgens coordinaten (x, y) tov een gegeven startpunt en hoek
    ''' </summary>
    Public Function GetCoord(ByRef startpoint As Point, ByRef x As Integer, ByRef y As Integer, ByRef AngleRAD As Double) As Point
        Return GetCoord(startpoint.X, startpoint.Y, x, y, AngleRAD)
    End Function
    ''' <summary>
    ''' Bereken de coordinaten van een punt dat gelegen is volgens coordinaten (x, y) tov een gegeven startpunt en hoek
    ''' </summary>
    Public Function GetCoord(ByRef startx As Integer, ByRef starty As Integer, ByRef x As Integer, ByRef y As Integer, ByRef AngleRAD As Double) As Point
        ' Local x runs along the angle and local y runs perpendicular to it, and both screen
        ' offsets are negated in y. At angle 0 the result is (startx + x, starty - y).
        Return New Point(startx + x * Math.Cos(AngleRAD) - y * Math.Sin(AngleRAD), starty - x * Math.Sin(AngleRAD) - y * Math.Cos(AngleRAD))
    End Function
    Public Function ValueAtX(ByRef x As Double, ByRef startDistance As Double, ByRef x0Coeff As Double, Optional ByRef x1Coeff As Double = 0, Optional ByRef x2Coeff As Double = 0, Optional ByRef x3coeff As Double = 0, Optional ByRef x4coeff As Double = 0, Optional ByRef x5coeff As Double = 0)
        Dim value As Double
        value += x0Coeff
        ' Same terms as IntegratedFunction, but measured from startDistance. At x = startDistance
        ' only x0Coeff remains.
        value += x1Coeff * (x - startDistance)
        value += x2Coeff * (x - startDistance) ^ 2 / 2
        value += x3coeff * (x - startDistance) ^ 3 / 6
        value += x4coeff * (x - startDistance) ^ 4 / 24
        value += x5coeff * (x - startDistance) ^ 5 / 120
        Return value
    End Function
    Public Function NComp(ByRef length As Double, ByRef baseAngle As Double, ByRef angle As Double)
        ' NComp is the projection on the baseAngle direction, and TComp is the negated
        ' perpendicular part. With length 10, a difference of 0 gives 10 and 0; a difference of
        ' π/2 gives about 0 and -10.
        Return length * Math.Cos(angle - baseAngle)
    End Function
    Public Function TComp(ByRef length As Double, ByRef baseAngle As Double, ByRef angle As Double)
        Return -length * Math.Sin(angle - baseAngle)

    End Function
    Public Function ToRAD(angle As Double) As Double
        Return angle * Math.PI / 180
    End Function
    Public Function Interpolate(ByRef beginSize As Double, ByRef endSize As Double, ByRef beginDistance As Double, ByRef endDistance As Double, ByRef interpolationDistance As Double) As Double
        ' Linear interpolation. Sizes 2 to 6 over distances 0 to 4, read at distance 1, give 3.
        ' Equal begin and end distances divide by zero.
        Return beginSize + (endSize - beginSize) * (interpolationDistance - beginDistance) / (endDistance - beginDistance)
    End Function
    Sub CreateEmptyMatrix()
        matrix.Clear()
        ' Starts the matrix with three rows; more can be appended with AddRowToMatrix.
        For index = 0 To 2
            AddRowToMatrix()
        Next
    End Sub
    Sub AddRowToMatrix()
        Dim newRow As New List(Of Decimal)
        ' The loop bound is inclusive, so each row has UnknownCount + 1 cells: one per unknown
        ' plus the right-hand side.
        For index = 0 To NTMConstr.UnknownCount
            newRow.Add(0)
        Next
        matrix.Add(newRow)
    End Sub
    Function AngleToXAxis(angle As Double) As Double
        ' Folds an angle in degrees to the acute angle between the line and the x axis. For
        ' example, 135 gives 45, and -30 becomes 330 and then gives 30. Only one 360 is added, so
        ' inputs below -360 are not brought into range.
        If angle < 0 Then angle = angle + 360
        If angle < 90 Then
            Return angle
        ElseIf angle < 180 Then
            Return 180 - angle
        ElseIf angle < 270 Then
            Return angle - 180
        Else
            Return 360 - angle
        End If
    End Function
    Function TryToSolveMatrix() As Boolean
        Dim oldvalue As Double
        Dim lastRow As Integer = matrix.Count - 1
        Dim lastCol As Integer = matrix(0).Count - 1
        For column = 0 To lastRow - 1
            ' A pivot that is exactly zero is replaced by swapping in the first lower row whose
            ' entry in this column exceeds 1e-11 in absolute value.
            If matrix(column)(column) = 0 Then
                For row = column + 1 To lastRow
                    If Math.Abs(matrix(row)(column)) > 0.00000000001 Then
                        For col = 0 To lastCol
                            oldvalue = matrix(column)(col)
                            matrix(column)(col) = (matrix(row)(col))
                            matrix(row)(col) = oldvalue
                        Next
                        Exit For
                    End If
                Next
            End If
            ' If no usable pivot was found, the system is reported as unsolvable.
            If Math.Abs(matrix(column)(column)) > 0.00000000001 Then
                For row = column + 1 To lastRow
                    ' The columns run right to left so that the factor matrix(row)(column) is
                    ' still unchanged while the other cells use it. That cell is cleared last.
                    For col = lastCol To column Step -1
                        If col = column Then
                            matrix(row)(col) = 0
                        Else
                            matrix(row)(col) -= matrix(column)(col) * (matrix(row)(column) / matrix(column)(column))
                        End If
                    Next
                Next
            Else
                Return False
            End If
        Next
        ' Back-substitution writes each solution into the last column in place. It expects one row
        ' per unknown, so lastCol = lastRow + 1.
        For row = lastRow To 0 Step -1
            oldvalue = matrix(row)(lastCol)
            For col = row + 1 To lastRow
                oldvalue -= matrix(row)(col) * matrix(col)(lastCol)
            Next
            ' The elimination loop never checks the last row's pivot, so a zero there is caught
            ' here. Before returning False, the matrix is printed through DebugForm.
            If matrix(row)(row) = 0 Then
                DebugForm.PrintMatrix(True)
                Return False
            Else
                matrix(row)(lastCol) = oldvalue / matrix(row)(row)
            End If
        Next
        Return True
    End Function
    Public Function IsBetween(value As Double, ByRef min As Double, ByRef max As Double) As Boolean
        ' Both bounds are inclusive.
        Return value >= min And value <= max
    End Function

    Function ResultIsInfinity() As Boolean
        For row = 0 To matrix.Count - 1
            ' Only the last, solved column is checked. The first infinite value sets errorMsg and
            ' stops the scan.
            If Double.IsInfinity(CDbl(matrix(row)(matrix(row).Count - 1))) Then
                errorMsg = "Eén of meerdere reactiekrachten dient oneindig groot te zijn om deze constructie in evenwicht te houden"
                Return True
            End If
        Next
        Return False
    End Function
    <Runtime.CompilerServices.Extension>
    Function MovePoint(ByRef p As Point, ByRef deltax As Integer, ByRef deltay As Integer) As Point
        Return New Point(p.X + deltax, p.Y + deltay)
    End Function
    Public Function R1(ByRef value As Double) As Double
        Return Math.Round(value, 1)
    End Function
    Public Function R3(ByVal value As Double) As Double
        Return Math.Round(value, 3)
    End Function
    ''' <summary>
    ''' brengt een hoek terug binnen 0 en 360°
    ''' </summary>
    Public Function Make360(ByRef value As Double) As Double
        ' In VB a True comparison converts to -1. So 370 gives 370 - 360 = 10, and -20 gives -20 +
        ' 360 = 340. Only one turn is removed.
        Return value + 360 * (value > 360) - 360 * (value < 0)
    End Function
End Module

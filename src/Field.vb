''' <summary>
''' One beam segment from startDistance to EndDistance. The M, a and z curves reuse the N/V
''' coefficients shifted up one power each, so only Nx, Vx, Mx, ax and zx are stored.
''' </summary>
Public Class Field
    Dim functieTxt(4) As String
    Public prevNValue, prevVValue, prevMvalue, prevAValue As Double
    Public Nx(2), Vx(2), Mx, ax, zx As Double
    Public startDistance, EndDistance, maxMDist As Double
    Public Function ScaleConstr(value As Double) As Double
        Return DataManager.NTMConstr.DPanel.ScaleConstr(value)
    End Function
    ''Returns the Mcoefficients for a given power of x^0 to x^3
    Public Function MCoeffx(ByRef xPow As Integer) As Double
        ' Power 0 is Mx and powers 1 to 3 are Vx(0) to Vx(2), so MCoeffx(2) returns Vx(1). Any
        ' other power gives 0.
        Select Case xPow
            Case 0
                Return Mx
            Case 1, 2, 3
                Return Vx(xPow - 1)
            Case Else
                Return 0
        End Select
    End Function

    ''Returns the acoefficients for a given power of x^0 to x^4
    Public Function aCoeffx(ByRef xPow As Integer) As Double
        Select Case xPow
            Case 0
                Return ax
            Case 1
                Return -Mx
            Case 2, 3, 4
                Return -Vx(xPow - 2)
            Case Else
                Return 0
        End Select
    End Function

    ''Returns the zcoefficients for a given power of x^0 to x^5
    Public Function zCoeffx(ByRef xPow As Integer) As Double
        Select Case xPow
            Case 0
                Return zx
            Case 1
                Return ax
            Case 2
                Return -Mx
            Case 3, 4, 5
                Return -Vx(xPow - 3)
            Case Else
                Return 0
        End Select
    End Function

    'Egy Field feltételezően homogén, vagyis teste átment Q~ és M~ értékből N-be és V-be.
    Public Sub New(ByRef _distance As Double)
        ' EndDistance stays 0 until it is set, so size() returns -startDistance until then.
        startDistance = _distance
    End Sub

    Public Function EndNValue() As Double
        Return ValueAtX(EndDistance, startDistance, Nx(0), Nx(1), Nx(2), 0, 0, 0)
    End Function


    Public Function EndVValue() As Double
        Return ValueAtX(EndDistance, startDistance, Vx(0), Vx(1), Vx(2), 0, 0, 0)
    End Function
    Public Function EndMValue() As Double
        Return ValueAtX(EndDistance, startDistance, Mx, Vx(0), Vx(1), Vx(2), 0, 0)
    End Function

    Public Function EndaValue() As Double
        Return ValueAtX(EndDistance, startDistance, ax, -Mx, -Vx(0), -Vx(1), -Vx(2), 0)
    End Function
    Public Function EndzValue() As Double
        Return ValueAtX(EndDistance, startDistance, zx, ax, -Mx, -Vx(0), -Vx(1), -Vx(2))
    End Function

    'X-es mérete a field-nek(m?)
    Public Function size() As Double
        Return EndDistance - startDistance
    End Function
    'The new Field gets the original last value of the last Field as it's first value.
    Public Sub New(ByRef _distance As Double, ByRef lastField As Field)
        ' The previous field's EndDistance must already be set, because its End...Value calls read
        ' it.
        startDistance = _distance
        Nx(0) = lastField.EndNValue 'end point(Neither boundary nor point load)
        ' Nx(2) carries over unchanged and Nx(1) advances by Nx(2) times the previous size. For
        ' example, Nx(1)=2, Nx(2)=0.5 and size 4 give 4.
        Nx(1) = lastField.Nx(1) + lastField.Nx(2) * lastField.size 'derivative of maingraph
        Nx(2) = lastField.Nx(2) 'second derivative of topgraph
        Vx(0) = lastField.EndVValue
        Vx(1) = lastField.Vx(1) + lastField.Vx(2) * lastField.size
        Vx(2) = lastField.Vx(2)
        Mx = lastField.EndMValue
        ax = lastField.EndaValue
        zx = lastField.EndzValue
    End Sub

    'i=0=>nx, i=1=>vx, i=2=>mx, i=3=>ax, i=4=>zx
    Public Function ValueAtDist(ByRef dist As Double, ByRef line As Integer) As Double

        ' An index outside 0 to 4 returns 0 instead of raising an error.
        Select Case line
            Case 0
                Return ValueAtX(dist, startDistance, Nx(0), Nx(1), Nx(2), 0, 0, 0)
            Case 1
                Return ValueAtX(dist, startDistance, Vx(0), Vx(1), Vx(2), 0, 0, 0)
            Case 2
                Return ValueAtX(dist, startDistance, MCoeffx(0), MCoeffx(1), MCoeffx(2), MCoeffx(3), 0, 0)
            Case 3
                Return ValueAtX(dist, startDistance, aCoeffx(0), aCoeffx(1), aCoeffx(2), aCoeffx(3), aCoeffx(4), 0)
            Case 4
                Return ValueAtX(dist, startDistance, zCoeffx(0), zCoeffx(1), zCoeffx(2), zCoeffx(3), zCoeffx(4), zCoeffx(5))
            Case Else
                Return 0
        End Select
    End Function

    'Draws Graph lines of Field class.
    Public Sub DrawGraph(ByRef myline As ConstructionPartLine, ByRef index As Integer, ByRef startpixel As Integer, ByRef endpixel As Integer)
        ' Index 3 has no branch and draws nothing. Index 4 scales with myline itself instead of
        ' myline.lines(index).
        Select Case index
            Case 0
                DrawCurve(DataManager.NTMConstr.DPanel, graphColors(0), PosUp(0), myline.lines(index), startpixel, endpixel,
                          ScaleConstr(startDistance), Nx(0), Nx(1), Nx(2), 0, 0, 0, 0, 0, myline.lines(index).ScaleGraph(1))
            Case 1
                DrawCurve(DataManager.NTMConstr.DPanel, graphColors(1), PosUp(1), myline.lines(index), startpixel, endpixel,
                          ScaleConstr(startDistance), Vx(0), Vx(1), Vx(2), 0, 0, 0, 0, 0, myline.lines(index).ScaleGraph(1))
            Case 2
                DrawCurve(DataManager.NTMConstr.DPanel, graphColors(2), PosUp(2), myline.lines(index), startpixel, endpixel,
                          ScaleConstr(startDistance), Mx, Vx(0), Vx(1), Vx(2), 0, 0, 0, 0, myline.lines(index).ScaleGraph(1))
            Case 3
            Case 4
                DrawCurve(DataManager.NTMConstr.DPanel, graphColors(4), PosUp(4), myline, startpixel, endpixel,
                          ScaleConstr(startDistance), zx, ax, -Mx, -Vx(0), -Vx(1), -Vx(2), 0, 0, myline.ScaleGraph(1))
        End Select
    End Sub

    Public Function DetermineMaxM() As Boolean
        ' MCoeffx(2) is Vx(1). When it and Vx(2) are zero, the shear is constant and this method
        ' reports no maximum and resets maxMDist.
        If MCoeffx(2) = 0 And Vx(2) = 0 Then
            maxMDist = 0
            Return False
        End If

        ' Vx(2) is passed halved.
        Dim foundMaxDist As Double = MaxMDistance(Vx(2) / 2, Vx(1), Vx(0), size)

        If foundMaxDist < 0 Then
            maxMDist = 0
            Return False
        End If
        ' A maximum past the end of the field returns False but leaves the previous maxMDist in
        ' place.
        If foundMaxDist > size() Then
            Return False
        End If
        maxMDist = foundMaxDist
        Return True
    End Function
End Class

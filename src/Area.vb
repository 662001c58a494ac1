''' <summary>
''' One span of the Clapeyron method, from sps(index) to sps(index + 1), with the loads in it. Area
''' index and the next one give the three-moment equation around support index + 1.
''' </summary>
Public Class Area
    Public index As Integer
    Public startSP As Steunpunt
    Public pks As New List(Of Puntkracht)
    Public equation As String

    Public Sub New(ByVal i As Integer, ByVal sp As Steunpunt)
        index = i
        startSP = sp
    End Sub

    Public Function StartDistance() As Double
        Return startSP.Distance
    End Function

    Public Function Size() As Double
        Return R3(sps(index + 1).Distance - StartDistance())
    End Function

    ''' <summary>
    ''' M(i)*L1 + 2*M(i+1)*(L1+L2) + M(i+2)*L2 = the load terms of this span (from the left support)
    ''' and of the next span (from the right support).
    ''' </summary>
    Public Sub BuildBaseClapeyronEquation()
        Dim nextArea As Area = areas(index + 1)
        equation = momenten(index).EquationText & "*" & Size() & "m + 2*" & momenten(index + 1).EquationText & "*(" & Size() & "m+" & nextArea.Size & "m) + " & momenten(index + 2).EquationText & "*" & nextArea.Size & "m ="
        For Each p In pks
            If TypeOf p Is PuntkrachtVerdeeld Then equation &= " " & p.ClapeyronText(Me) Else equation &= " " & p.ClapeyronTextToLeft(Me)
        Next
        For Each p In nextArea.pks
            If TypeOf p Is PuntkrachtVerdeeld Then equation &= " " & p.ClapeyronText(nextArea) Else equation &= " " & p.ClapeyronTextToRight(nextArea)
        Next
        If pks.Count + nextArea.pks.Count = 0 Then equation &= " 0"
    End Sub

    ''' <summary>
    ''' The same equation in numbers, with the known end moments taken to the right side.
    ''' </summary>
    Public Function ShortEquation(ByRef i As Integer) As String
        Dim coeffs() As Double = {Size(), 2 * (Size() + areas(i + 1).Size), areas(i + 1).Size}
        Dim rhs As Double
        Dim lhs As String = ""
        For Each p In pks
            If TypeOf p Is PuntkrachtVerdeeld Then rhs += p.ClapeyronValue(Me) Else rhs += p.ClapeyronValueToLeft(Me)
        Next
        For Each p In areas(i + 1).pks
            If TypeOf p Is PuntkrachtVerdeeld Then rhs += p.ClapeyronValue(areas(i + 1)) Else rhs += p.ClapeyronValueToRight(areas(i + 1))
        Next
        For j = 0 To 2
            If momenten(i + j).beginOrEnd Then
                rhs -= coeffs(j) * momenten(i + j).Size
            ElseIf coeffs(j) <> 0 Then
                If lhs <> "" Then lhs &= " + "
                lhs &= R3(coeffs(j)) & "*" & momenten(i + j).Name
            End If
        Next
        Return lhs & " = " & R3(rhs)
    End Function

    ''' <summary>
    ''' Raises offset to the height the span's drawing reaches above the beam: the load arrows and
    ''' the stacked distance labels of its point loads.
    ''' </summary>
    Public Sub HighestAbove(ByRef offset As Integer)
        For Each p In pks
            offset = Math.Max(offset, -p.myArrow.DeltayOnScreen + 20)
        Next
        offset = Math.Max(offset, 20 * pks.Count + 30)
    End Sub

    ''' <summary>
    ''' Raises offset to the depth the span's drawing reaches below the beam: upward load arrows.
    ''' </summary>
    Public Sub HighestBelow(ByRef offset As Integer)
        For Each p In pks
            offset = Math.Max(offset, p.myArrow.DeltayOnScreen + 20)
        Next
    End Sub
End Class

Public Class ClapeyronPopUpPanel
    Inherits PopUpPanel
    Public Sub New(ByRef parentPanel As ConstructionPanel)
        MyBase.New(parentPanel)
    End Sub

    ''' <summary>
    ''' Drawn only while the Clapeyron checkbox on the main form is ticked; otherwise this does
    ''' nothing.
    ''' </summary>
    Public Overrides Sub Render()
        If Reactiekrachten.checkClapeyron.Checked Then
            MyBase.Render()

        End If
    End Sub


    Public Overrides Sub ShowPanel(ByRef dpanel As ConstructionPanel)
        'first check to see and what the first and last object is, 
        'to check to see if they aren't overlapping
        'in case they do overlap move this panel

        'firs check if a left or right inklemming is present
        If TypeOf (NTMConstr.Parts.First.objects.First) Is InklemmingBegin Then
            'check to see if the object is fully horizontal
            If sps.First.parent.Angle = 0 Then
                clapeyronDPanel.Left = NTMConstr.Parts.First.myline.X1 - ScaleConstr(0.5) - 100
                clapeyronDPanel.Width = NTMConstr.Parts.First.myline.X2 - clapeyronDPanel.Left + 100
            Else
                ' On a sloped first part the width follows its on-screen horizontal span plus 200
                ' pixels of margin.
                clapeyronDPanel.Width = NTMConstr.Parts.First.myline.DeltaxOnScreen + 200
                clapeyronDPanel.Left = NTMConstr.Parts.First.myline.X2 - 100
            End If
        ElseIf TypeOf (NTMConstr.Parts.First.objects.Last) Is InklemmingEind Then
            'check to see if the object is fully horizontal
            If sps.First.parent.Angle = 0 Then
                clapeyronDPanel.Left = NTMConstr.Parts.First.myline.X1 - 100
                clapeyronDPanel.Width = NTMConstr.Parts.First.myline.X2 - clapeyronDPanel.Left + ScaleConstr(0.5) + 100
            Else
                clapeyronDPanel.Left = NTMConstr.Parts.First.myline.X2 - ScaleConstr(0.5) - 100
            End If
        Else
            ' With no clamped end, the panel spans the first part with 100 pixels on each side; X1
            ' = 300 and X2 = 700 give Left 200 and Width 600.
            clapeyronDPanel.Left = NTMConstr.Parts.First.myline.X1 - 100
            clapeyronDPanel.Width = NTMConstr.Parts.First.myline.X2 - clapeyronDPanel.Left + 100
        End If

        ' The base call comes last so it uses the position and width set above.
        MyBase.ShowPanel(dpanel)
    End Sub
End Class

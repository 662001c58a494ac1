Partial Public Class Formulas
    Inherits System.Windows.Forms.Form

    Private Sub ShowprofileData(ByRef j As Integer)

        'gegevens van het profiel
        EG = profielen.Rows(j).Item(1)
        profielEG.Text = "Eigengewicht = " & EG & "kg/m"

        A = profielen.Rows(j).Item(2) / 100
        TA.Text = A

        h = profielen.Rows(j).Item(3) / 10
        profielhoogte.Text = "hoogte = " & h & "cm"

        b = profielen.Rows(j).Item(4) / 10
        profielbreedte.Text = "breedte = " & b & "cm"

        l = profielen.Rows(j).Item(5) / 10
        profiellijf.Text = "dikte lijf = " & l & "cm"

        f = profielen.Rows(j).Item(6) / 10
        profielflens.Text = "dikte flens = " & f & "cm"

        I = profielen.Rows(j).Item(7)
        TI.Text = I

        W = profielen.Rows(j).Item(8)
        TW.Text = W
    End Sub
    Private Sub ShowMaterial(ByRef j As Integer)
        TG.Text = materialen.Rows(j).Item(1)
        TE.Text = materialen.Rows(j).Item(2)


        TSigma.Text = materialen.Rows(j).Item(3)
        TTau.Text = materialen.Rows(j).Item(4)
    End Sub

    Private Sub TabControl2_TabIndexChanged(sender As Object, e As EventArgs)
        UpdateTabControl2()
    End Sub

    Private Sub UpdateTabControl2()
        If TabControl2.SelectedIndex = 0 Then
            GroupBox4.Visible = True
            RTBTensionCalculations.Hide()
        Else
            GroupBox4.Visible = False
            RTBTensionCalculations.Show()
        End If
        CalculateTensions()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        TSigma.Text = "16"
    End Sub


End Class

Public Class Activationform
    ''' <summary>
    ''' Registers the code and mail address; on success RegisterActivationKey closes this form and
    ''' continues loading.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        RegisterActivationKey(code.Text, email.Text)
    End Sub
End Class

Public Class Activationform
    ''' <summary>
    ''' Registers the code and mail address; on success RegisterActivationKey closes this form and
    ''' continues loading.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        RegisterActivationKey(code.Text, email.Text)
    End Sub
    ''' <summary>
    ''' Closed without a registration, the main form is still hidden: the program ends.
    ''' </summary>
    Private Sub Activationform_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If Not Reactiekrachten.Visible Then CloseReact()
    End Sub
End Class

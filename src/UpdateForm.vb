''' <summary>
''' A dialog whose button closes it and whose link label launches, through Process.Start, whatever
''' its own text holds.
''' </summary>
Public Class UpdateForm
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start(LinkLabel1.Text)
    End Sub
End Class

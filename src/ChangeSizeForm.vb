' A dialog edits the offset, width and height of the shape selected in TraagheidsmomentForm.
' Loading hooks the text-changed handler of each NumericTextBox, disables the main form and keeps
' the dialog on top. Closing by any route re-enables the main form, flags it as changed and
' refreshes it. The undo button reloads the boxes from the selected shape.
Imports System.Windows.Forms

Public Class ChangeSizeForm

    Public obj As SelectableObject

    Public Overridable Sub ChangeSizeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each v As NumericTextBox In Me.Controls.OfType(Of NumericTextBox)()
            v.AddTextChangedHandler()
        Next
        TraagheidsmomentForm.Enabled = False
        Me.TopMost = True
        LoadObject(TraagheidsmomentForm.selectedShape)
    End Sub

    Public Sub Makeallvisible()
        TOffset.Visible = True
        TWidth.Visible = True
        Label3.Visible = True
        Label1.Visible = True
    End Sub

    ''' <summary>
    ''' The three values go into the boxes as text. Offset and width are made visible first, and
    ''' height is filled without that step.
    ''' </summary>
    Public Overridable Sub LoadObject(ByRef _shape As Shape)

        Makeallvisible()
        TOffset.Text = _shape.offset
        TWidth.Text = _shape.width
        THeight.Text = _shape.height

    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancButton.Click
        Me.Close()
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        TraagheidsmomentForm.Enabled = True
        Me.Close()
    End Sub

    Private Sub ChangeSizeForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        TraagheidsmomentForm.Enabled = True
        ' The boxes change the shape while typing, so the drawing and the tables follow on closing.
        TraagheidsmomentForm.isChanged = True
        TraagheidsmomentForm.UpdateUI()
    End Sub

    Private Sub undobutton_Click(sender As Object, e As EventArgs) Handles undobutton.Click
        ' Puts the selected shape's current values back into the boxes.
        LoadObject(TraagheidsmomentForm.selectedShape)
    End Sub
End Class

Public Class ChangeSizeFormRect
    Inherits ChangeSizeForm

    ''' <summary>
    ''' There is no Handles clause here, because the base method's Handles MyBase.Load already calls
    ''' this override through virtual dispatch.
    ''' </summary>
    Public Overrides Sub ChangeSizeForm_Load(sender As Object, e As EventArgs)
        MyBase.ChangeSizeForm_Load(sender, e)
    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DebugForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        tb = New RichTextBox
        SuspendLayout()
        '
        'tb
        '
        tb.Dock = DockStyle.Fill
        tb.Font = New Font("Cascadia Code", 7.8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        tb.Location = New Point(0, 0)
        tb.Name = "tb"
        tb.Size = New Size(800, 450)
        tb.TabIndex = 0
        tb.Text = ""
        '
        'DebugForm
        '
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(800, 450)
        Controls.Add(tb)
        Name = "DebugForm"
        Text = "DebugForm"
        TopMost = True
        ResumeLayout(False)
    End Sub

    Friend WithEvents tb As RichTextBox
End Class

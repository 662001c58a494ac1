<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Activationform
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.code = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.email = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Activatiecode:"
        '
        'code
        '
        Me.code.Location = New System.Drawing.Point(130, 17)
        Me.code.MaxLength = 8
        Me.code.Name = "code"
        Me.code.Size = New System.Drawing.Size(200, 20)
        Me.code.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Geef je mailadres in:"
        '
        'email
        '
        Me.email.Location = New System.Drawing.Point(130, 47)
        Me.email.Name = "email"
        Me.email.Size = New System.Drawing.Size(200, 20)
        Me.email.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(230, 80)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 30)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Registreren"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Activationform
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 125)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.email)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.code)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Activationform"
        Me.Text = "Activatie vereist"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents code As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents email As TextBox
    Friend WithEvents Button1 As Button
End Class

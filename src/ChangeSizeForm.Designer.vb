<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeSizeForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChangeSizeForm))
        Me.ongeldig = New System.Windows.Forms.Label()
        Me.CancButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TWidth = New React__v04._00.WidthTextbox()
        Me.THeight = New React__v04._00.HeightTextbox()
        Me.TOffset = New React__v04._00.OffsetTextbox()
        Me.undobutton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ongeldig
        '
        Me.ongeldig.AutoSize = True
        Me.ongeldig.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ongeldig.ForeColor = System.Drawing.Color.Red
        Me.ongeldig.Location = New System.Drawing.Point(12, 103)
        Me.ongeldig.Name = "ongeldig"
        Me.ongeldig.Size = New System.Drawing.Size(54, 16)
        Me.ongeldig.TabIndex = 25
        Me.ongeldig.Text = "Label6"
        Me.ongeldig.Visible = False
        '
        'CancButton
        '
        Me.CancButton.Location = New System.Drawing.Point(191, 133)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(118, 23)
        Me.CancButton.TabIndex = 24
        Me.CancButton.Text = "Annuleren"
        Me.CancButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(315, 133)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 23
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(260, 16)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Verschuiving tegenover aanliggende vorm"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Hoogte (Verticaal)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 16)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Breedte (Horizontaal)"
        '
        'TWidth
        '
        Me.TWidth.Location = New System.Drawing.Point(290, 15)
        Me.TWidth.Name = "TWidth"
        Me.TWidth.Size = New System.Drawing.Size(100, 22)
        Me.TWidth.TabIndex = 30
        '
        'THeight
        '
        Me.THeight.Location = New System.Drawing.Point(290, 43)
        Me.THeight.Name = "THeight"
        Me.THeight.Size = New System.Drawing.Size(100, 22)
        Me.THeight.TabIndex = 31
        '
        'TOffset
        '
        Me.TOffset.Location = New System.Drawing.Point(290, 73)
        Me.TOffset.Name = "TOffset"
        Me.TOffset.Size = New System.Drawing.Size(99, 22)
        Me.TOffset.TabIndex = 32
        '
        'undobutton
        '
        Me.undobutton.Location = New System.Drawing.Point(15, 133)
        Me.undobutton.Name = "undobutton"
        Me.undobutton.Size = New System.Drawing.Size(170, 23)
        Me.undobutton.TabIndex = 33
        Me.undobutton.Text = "Waarden terugzetten"
        Me.undobutton.UseVisualStyleBackColor = True
        '
        'ChangeSizeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 179)
        Me.Controls.Add(Me.undobutton)
        Me.Controls.Add(Me.TOffset)
        Me.Controls.Add(Me.THeight)
        Me.Controls.Add(Me.TWidth)
        Me.Controls.Add(Me.ongeldig)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ChangeSizeForm"
        Me.Text = "Wijzig gegevens"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ongeldig As System.Windows.Forms.Label
    Friend WithEvents CancButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TWidth As WidthTextbox
    Friend WithEvents THeight As HeightTextbox
    Friend WithEvents TOffset As OffsetTextbox
    Friend WithEvents undobutton As System.Windows.Forms.Button
End Class

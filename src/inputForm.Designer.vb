<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InputForm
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InputForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancButton = New System.Windows.Forms.Button()
        Me.ongeldig = New System.Windows.Forms.Label()
        Me.TDistance2 = New React__v04._00.DistanceTextBox()
        Me.TDistance = New React__v04._00.DistanceTextBox()
        Me.TSize2 = New React__v04._00.InputFormTextBox()
        Me.TSize = New React__v04._00.InputFormTextBox()
        Me.TAngle = New React__v04._00.InputFormTextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(255, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Hoek in graden tov x-as (in tegenwijzerzin)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Grootte van object"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Afstand tov begin balk"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Afstand tov begin balk"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Grootte van object"
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(330, 187)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 6
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CancButton
        '
        Me.CancButton.Location = New System.Drawing.Point(206, 187)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(118, 23)
        Me.CancButton.TabIndex = 7
        Me.CancButton.Text = "Annuleren"
        Me.CancButton.UseVisualStyleBackColor = True
        '
        'ongeldig
        '
        Me.ongeldig.AutoSize = True
        Me.ongeldig.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ongeldig.ForeColor = System.Drawing.Color.Red
        Me.ongeldig.Location = New System.Drawing.Point(12, 157)
        Me.ongeldig.Name = "ongeldig"
        Me.ongeldig.Size = New System.Drawing.Size(54, 16)
        Me.ongeldig.TabIndex = 12
        Me.ongeldig.Text = "Label6"
        Me.ongeldig.Visible = False
        '
        'TDistance2
        '
        Me.TDistance2.Location = New System.Drawing.Point(290, 120)
        Me.TDistance2.Name = "TDistance2"
        Me.TDistance2.Size = New System.Drawing.Size(100, 22)
        Me.TDistance2.TabIndex = 5
        '
        'TDistance
        '
        Me.TDistance.Location = New System.Drawing.Point(290, 93)
        Me.TDistance.Name = "TDistance"
        Me.TDistance.Size = New System.Drawing.Size(100, 22)
        Me.TDistance.TabIndex = 4
        '
        'TSize2
        '
        Me.TSize2.Location = New System.Drawing.Point(290, 65)
        Me.TSize2.Name = "TSize2"
        Me.TSize2.Size = New System.Drawing.Size(100, 22)
        Me.TSize2.TabIndex = 3
        '
        'TSize
        '
        Me.TSize.Location = New System.Drawing.Point(290, 37)
        Me.TSize.Name = "TSize"
        Me.TSize.Size = New System.Drawing.Size(100, 22)
        Me.TSize.TabIndex = 2
        '
        'TAngle
        '
        Me.TAngle.Location = New System.Drawing.Point(290, 9)
        Me.TAngle.Name = "TAngle"
        Me.TAngle.Size = New System.Drawing.Size(100, 22)
        Me.TAngle.TabIndex = 1
        '
        'InputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 222)
        Me.Controls.Add(Me.TDistance2)
        Me.Controls.Add(Me.TDistance)
        Me.Controls.Add(Me.TSize2)
        Me.Controls.Add(Me.TSize)
        Me.Controls.Add(Me.TAngle)
        Me.Controls.Add(Me.ongeldig)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InputForm"
        Me.Text = "Gegevens wijzigen"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
	Friend WithEvents Label4 As Label
	Friend WithEvents Label5 As Label
	Friend WithEvents OKButton As Button
	Friend WithEvents CancButton As Button
	Friend WithEvents ongeldig As Label
	Friend WithEvents TAngle As InputFormTextBox
	Friend WithEvents TSize As InputFormTextBox
	Friend WithEvents TSize2 As InputFormTextBox
	Friend WithEvents TDistance As DistanceTextBox
	Friend WithEvents TDistance2 As DistanceTextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TraagheidsmomentForm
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
        Me.dPanel = New React__v04._00.IPanel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TableTabs = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GxTable1 = New React__v04._00.GxTable()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GyTable1 = New React__v04._00.GyTable()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.IxTable1 = New React__v04._00.IxTable()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.IyTable1 = New React__v04._00.IyTable()
        Me.dPanel.SuspendLayout()
        Me.TableTabs.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.GxTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.GyTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.IxTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.IyTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dPanel
        '
        Me.dPanel.BackColor = System.Drawing.Color.Black
        Me.dPanel.Controls.Add(Me.CheckBox1)
        Me.dPanel.Controls.Add(Me.TableTabs)
        Me.dPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dPanel.Location = New System.Drawing.Point(0, 0)
        Me.dPanel.Name = "dPanel"
        Me.dPanel.Size = New System.Drawing.Size(1274, 714)
        Me.dPanel.TabIndex = 3
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.ForeColor = System.Drawing.Color.White
        Me.CheckBox1.Location = New System.Drawing.Point(3, 3)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(147, 20)
        Me.CheckBox1.TabIndex = 9
        Me.CheckBox1.Text = "Toon berekeningen"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'TableTabs
        '
        Me.TableTabs.Controls.Add(Me.TabPage1)
        Me.TableTabs.Controls.Add(Me.TabPage2)
        Me.TableTabs.Controls.Add(Me.TabPage3)
        Me.TableTabs.Controls.Add(Me.TabPage4)
        Me.TableTabs.Location = New System.Drawing.Point(532, 382)
        Me.TableTabs.Name = "TableTabs"
        Me.TableTabs.SelectedIndex = 0
        Me.TableTabs.Size = New System.Drawing.Size(730, 320)
        Me.TableTabs.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GxTable1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(722, 291)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Xz"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GxTable1
        '
        Me.GxTable1.Axis = "x"
        Me.GxTable1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GxTable1.DistAxis = "y"
        Me.GxTable1.Location = New System.Drawing.Point(20, 20)
        Me.GxTable1.Name = "GxTable1"
        Me.GxTable1.RowHeadersWidth = 51
        Me.GxTable1.RowTemplate.Height = 24
        Me.GxTable1.Size = New System.Drawing.Size(680, 250)
        Me.GxTable1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GyTable1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(722, 291)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Yz"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GyTable1
        '
        Me.GyTable1.Axis = "y"
        Me.GyTable1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GyTable1.DistAxis = "x"
        Me.GyTable1.Location = New System.Drawing.Point(20, 18)
        Me.GyTable1.Name = "GyTable1"
        Me.GyTable1.RowHeadersWidth = 51
        Me.GyTable1.RowTemplate.Height = 24
        Me.GyTable1.Size = New System.Drawing.Size(680, 250)
        Me.GyTable1.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.IxTable1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(722, 291)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "IXz"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'IxTable1
        '
        Me.IxTable1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.IxTable1.DistAxis = Nothing
        Me.IxTable1.Location = New System.Drawing.Point(20, 20)
        Me.IxTable1.Name = "IxTable1"
        Me.IxTable1.RowHeadersWidth = 51
        Me.IxTable1.RowTemplate.Height = 24
        Me.IxTable1.Size = New System.Drawing.Size(680, 250)
        Me.IxTable1.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.IyTable1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(722, 291)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "IYz"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'IyTable1
        '
        Me.IyTable1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.IyTable1.DistAxis = Nothing
        Me.IyTable1.Location = New System.Drawing.Point(20, 20)
        Me.IyTable1.Name = "IyTable1"
        Me.IyTable1.RowHeadersWidth = 51
        Me.IyTable1.RowTemplate.Height = 24
        Me.IyTable1.Size = New System.Drawing.Size(680, 250)
        Me.IyTable1.TabIndex = 0
        '
        'TraagheidsmomentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1274, 714)
        Me.Controls.Add(Me.dPanel)
        Me.Name = "TraagheidsmomentForm"
        Me.Text = "TraagheidsmomentForm"
        Me.TopMost = True
        Me.dPanel.ResumeLayout(False)
        Me.dPanel.PerformLayout()
        Me.TableTabs.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.GxTable1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.GyTable1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.IxTable1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.IyTable1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dPanel As IPanel
    Friend WithEvents TableTabs As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents GxTable1 As GxTable
    Friend WithEvents GyTable1 As GyTable
    Friend WithEvents IxTable1 As IxTable
    Friend WithEvents IyTable1 As IyTable
End Class

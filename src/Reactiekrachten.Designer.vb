<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reactiekrachten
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
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HerstartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.openBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenusaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.VoorbeeldenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Balk2SteunpuntenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KolomIngeklemdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DstructuurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LantaarnpaalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VastgoedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VastgoedAfdakHoutenBalkjeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VastgoedAfdakDwarsIprofielToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VastgoedAfdakLangsIprofielToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VastgoedAfdakKolomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VastgoedMuuropeningHoutenBalkenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VastgoedMuuropeningHEAprofielToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TutorialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabs = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.changeList = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckVervorming = New System.Windows.Forms.CheckBox()
        Me.Checkberekeningen = New System.Windows.Forms.CheckBox()
        Me.CheckLines = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckC1C2 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.checkClapeyron = New System.Windows.Forms.CheckBox()
        Me.checkBresse = New System.Windows.Forms.CheckBox()
        Me.checkScharnier = New System.Windows.Forms.CheckBox()
        Me.checkEvenwicht = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.email = New System.Windows.Forms.TextBox()
        Me.BackUpTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.CheckTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.FPStimer = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.tabs.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Transparent
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(961, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuToolStripMenuItem
        '
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HerstartToolStripMenuItem, Me.MenuOpen, Me.openBackup, Me.MenuSave, Me.MenusaveAs, Me.ToolStripSeparator2, Me.VoorbeeldenToolStripMenuItem})
        Me.MenuToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.MenuToolStripMenuItem.Text = "Menu"
        '
        'HerstartToolStripMenuItem
        '
        Me.HerstartToolStripMenuItem.Name = "HerstartToolStripMenuItem"
        Me.HerstartToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.HerstartToolStripMenuItem.Text = "Herstart"
        '
        'MenuOpen
        '
        Me.MenuOpen.Name = "MenuOpen"
        Me.MenuOpen.Size = New System.Drawing.Size(172, 22)
        Me.MenuOpen.Text = "Open..."
        '
        'openBackup
        '
        Me.openBackup.Enabled = False
        Me.openBackup.Name = "openBackup"
        Me.openBackup.Size = New System.Drawing.Size(172, 22)
        Me.openBackup.Text = "Open auto backup"
        '
        'MenuSave
        '
        Me.MenuSave.Name = "MenuSave"
        Me.MenuSave.Size = New System.Drawing.Size(172, 22)
        Me.MenuSave.Text = "Opslaan"
        '
        'MenusaveAs
        '
        Me.MenusaveAs.Name = "MenusaveAs"
        Me.MenusaveAs.Size = New System.Drawing.Size(172, 22)
        Me.MenusaveAs.Text = "Opslaan als..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(169, 6)
        '
        'VoorbeeldenToolStripMenuItem
        '
        Me.VoorbeeldenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Balk2SteunpuntenToolStripMenuItem, Me.KolomIngeklemdToolStripMenuItem, Me.DstructuurToolStripMenuItem, Me.LantaarnpaalToolStripMenuItem, Me.VastgoedToolStripMenuItem, Me.ToolStripMenuItem1, Me.VastgoedAfdakHoutenBalkjeToolStripMenuItem, Me.VastgoedAfdakDwarsIprofielToolStripMenuItem, Me.VastgoedAfdakLangsIprofielToolStripMenuItem, Me.VastgoedAfdakKolomToolStripMenuItem, Me.VastgoedMuuropeningHoutenBalkenToolStripMenuItem, Me.VastgoedMuuropeningHEAprofielToolStripMenuItem})
        Me.VoorbeeldenToolStripMenuItem.Name = "VoorbeeldenToolStripMenuItem"
        Me.VoorbeeldenToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.VoorbeeldenToolStripMenuItem.Text = "Voorbeelden"
        '
        'Balk2SteunpuntenToolStripMenuItem
        '
        Me.Balk2SteunpuntenToolStripMenuItem.Name = "Balk2SteunpuntenToolStripMenuItem"
        Me.Balk2SteunpuntenToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.Balk2SteunpuntenToolStripMenuItem.Text = "Balk 2 steunpunten"
        '
        'KolomIngeklemdToolStripMenuItem
        '
        Me.KolomIngeklemdToolStripMenuItem.Name = "KolomIngeklemdToolStripMenuItem"
        Me.KolomIngeklemdToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.KolomIngeklemdToolStripMenuItem.Text = "Kolom ingeklemd"
        '
        'DstructuurToolStripMenuItem
        '
        Me.DstructuurToolStripMenuItem.Name = "DstructuurToolStripMenuItem"
        Me.DstructuurToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.DstructuurToolStripMenuItem.Text = "2D-structuur"
        '
        'LantaarnpaalToolStripMenuItem
        '
        Me.LantaarnpaalToolStripMenuItem.Name = "LantaarnpaalToolStripMenuItem"
        Me.LantaarnpaalToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.LantaarnpaalToolStripMenuItem.Text = "Vastgoed: Lantaarnpaal"
        '
        'VastgoedToolStripMenuItem
        '
        Me.VastgoedToolStripMenuItem.Name = "VastgoedToolStripMenuItem"
        Me.VastgoedToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.VastgoedToolStripMenuItem.Text = "Vastgoed: Funderingsbalk"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(285, 22)
        Me.ToolStripMenuItem1.Text = "Vastgoed: Funderingsbalk alternatief"
        '
        'VastgoedAfdakHoutenBalkjeToolStripMenuItem
        '
        Me.VastgoedAfdakHoutenBalkjeToolStripMenuItem.Name = "VastgoedAfdakHoutenBalkjeToolStripMenuItem"
        Me.VastgoedAfdakHoutenBalkjeToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.VastgoedAfdakHoutenBalkjeToolStripMenuItem.Text = "Vastgoed: Afdak: houten balkje"
        '
        'VastgoedAfdakDwarsIprofielToolStripMenuItem
        '
        Me.VastgoedAfdakDwarsIprofielToolStripMenuItem.Name = "VastgoedAfdakDwarsIprofielToolStripMenuItem"
        Me.VastgoedAfdakDwarsIprofielToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.VastgoedAfdakDwarsIprofielToolStripMenuItem.Text = "Vastgoed: Afdak: Dwars I-profiel"
        '
        'VastgoedAfdakLangsIprofielToolStripMenuItem
        '
        Me.VastgoedAfdakLangsIprofielToolStripMenuItem.Name = "VastgoedAfdakLangsIprofielToolStripMenuItem"
        Me.VastgoedAfdakLangsIprofielToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.VastgoedAfdakLangsIprofielToolStripMenuItem.Text = "Vastgoed: Afdak: Langs I-profiel"
        '
        'VastgoedAfdakKolomToolStripMenuItem
        '
        Me.VastgoedAfdakKolomToolStripMenuItem.Name = "VastgoedAfdakKolomToolStripMenuItem"
        Me.VastgoedAfdakKolomToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.VastgoedAfdakKolomToolStripMenuItem.Text = "Vastgoed: Afdak: Kolom"
        '
        'VastgoedMuuropeningHoutenBalkenToolStripMenuItem
        '
        Me.VastgoedMuuropeningHoutenBalkenToolStripMenuItem.Name = "VastgoedMuuropeningHoutenBalkenToolStripMenuItem"
        Me.VastgoedMuuropeningHoutenBalkenToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.VastgoedMuuropeningHoutenBalkenToolStripMenuItem.Text = "Vastgoed: Muuropening: Houten balken"
        '
        'VastgoedMuuropeningHEAprofielToolStripMenuItem
        '
        Me.VastgoedMuuropeningHEAprofielToolStripMenuItem.Name = "VastgoedMuuropeningHEAprofielToolStripMenuItem"
        Me.VastgoedMuuropeningHEAprofielToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.VastgoedMuuropeningHEAprofielToolStripMenuItem.Text = "Vastgoed: Muuropening: HEA-profiel"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.BackColor = System.Drawing.Color.Transparent
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TutorialToolStripMenuItem})
        Me.HelpToolStripMenuItem.ForeColor = System.Drawing.Color.White
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'TutorialToolStripMenuItem
        '
        Me.TutorialToolStripMenuItem.Name = "TutorialToolStripMenuItem"
        Me.TutorialToolStripMenuItem.ShortcutKeyDisplayString = "F1"
        Me.TutorialToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.TutorialToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.TutorialToolStripMenuItem.Text = "Handleiding...  "
        '
        'tabs
        '
        Me.tabs.Controls.Add(Me.TabPage1)
        Me.tabs.Cursor = System.Windows.Forms.Cursors.Default
        Me.tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabs.Location = New System.Drawing.Point(0, 24)
        Me.tabs.Margin = New System.Windows.Forms.Padding(2)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(961, 666)
        Me.tabs.TabIndex = 14
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Black
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.changeList)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.email)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Size = New System.Drawing.Size(953, 640)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Reactiekrachten & NVM-lijnen"
        '
        'changeList
        '
        Me.changeList.FormattingEnabled = True
        Me.changeList.Location = New System.Drawing.Point(20, 312)
        Me.changeList.Margin = New System.Windows.Forms.Padding(2)
        Me.changeList.Name = "changeList"
        Me.changeList.Size = New System.Drawing.Size(234, 563)
        Me.changeList.TabIndex = 22
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckVervorming)
        Me.GroupBox3.Controls.Add(Me.Checkberekeningen)
        Me.GroupBox3.Controls.Add(Me.CheckLines)
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(20, 206)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(229, 100)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Toon:"
        '
        'CheckVervorming
        '
        Me.CheckVervorming.AutoSize = True
        Me.CheckVervorming.Location = New System.Drawing.Point(30, 69)
        Me.CheckVervorming.Name = "CheckVervorming"
        Me.CheckVervorming.Size = New System.Drawing.Size(96, 17)
        Me.CheckVervorming.TabIndex = 2
        Me.CheckVervorming.Text = "Vervormingslijn"
        Me.CheckVervorming.UseVisualStyleBackColor = True
        '
        'Checkberekeningen
        '
        Me.Checkberekeningen.AutoSize = True
        Me.Checkberekeningen.Location = New System.Drawing.Point(30, 46)
        Me.Checkberekeningen.Name = "Checkberekeningen"
        Me.Checkberekeningen.Size = New System.Drawing.Size(92, 17)
        Me.Checkberekeningen.TabIndex = 1
        Me.Checkberekeningen.Text = "Berekeningen"
        Me.Checkberekeningen.UseVisualStyleBackColor = True
        '
        'CheckLines
        '
        Me.CheckLines.AutoSize = True
        Me.CheckLines.Location = New System.Drawing.Point(30, 23)
        Me.CheckLines.Name = "CheckLines"
        Me.CheckLines.Size = New System.Drawing.Size(77, 17)
        Me.CheckLines.TabIndex = 0
        Me.CheckLines.Text = "NVM-lijnen"
        Me.CheckLines.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckC1C2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.checkClapeyron)
        Me.GroupBox2.Controls.Add(Me.checkBresse)
        Me.GroupBox2.Controls.Add(Me.checkScharnier)
        Me.GroupBox2.Controls.Add(Me.checkEvenwicht)
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(20, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(229, 194)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Berekeningsmethoden"
        '
        'CheckC1C2
        '
        Me.CheckC1C2.AutoSize = True
        Me.CheckC1C2.Checked = True
        Me.CheckC1C2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckC1C2.Location = New System.Drawing.Point(10, 171)
        Me.CheckC1C2.Name = "CheckC1C2"
        Me.CheckC1C2.Size = New System.Drawing.Size(187, 17)
        Me.CheckC1C2.TabIndex = 27
        Me.CheckC1C2.Text = "Andere (niet te kennen) methoden"
        Me.CheckC1C2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Hyperstatische constructies:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Statische constructies:"
        '
        'checkClapeyron
        '
        Me.checkClapeyron.AutoSize = True
        Me.checkClapeyron.Checked = True
        Me.checkClapeyron.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkClapeyron.Location = New System.Drawing.Point(25, 141)
        Me.checkClapeyron.Name = "checkClapeyron"
        Me.checkClapeyron.Size = New System.Drawing.Size(73, 17)
        Me.checkClapeyron.TabIndex = 25
        Me.checkClapeyron.Text = "Clapeyron"
        Me.checkClapeyron.UseVisualStyleBackColor = True
        '
        'checkBresse
        '
        Me.checkBresse.AutoSize = True
        Me.checkBresse.Checked = True
        Me.checkBresse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBresse.Location = New System.Drawing.Point(25, 116)
        Me.checkBresse.Name = "checkBresse"
        Me.checkBresse.Size = New System.Drawing.Size(121, 17)
        Me.checkBresse.TabIndex = 24
        Me.checkBresse.Text = "Superpositie/Bresse"
        Me.checkBresse.UseVisualStyleBackColor = True
        '
        'checkScharnier
        '
        Me.checkScharnier.AutoSize = True
        Me.checkScharnier.Checked = True
        Me.checkScharnier.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkScharnier.Location = New System.Drawing.Point(26, 67)
        Me.checkScharnier.Name = "checkScharnier"
        Me.checkScharnier.Size = New System.Drawing.Size(133, 17)
        Me.checkScharnier.TabIndex = 22
        Me.checkScharnier.Text = "Inwendige scharnieren"
        Me.checkScharnier.UseVisualStyleBackColor = True
        '
        'checkEvenwicht
        '
        Me.checkEvenwicht.AutoSize = True
        Me.checkEvenwicht.Checked = True
        Me.checkEvenwicht.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkEvenwicht.Location = New System.Drawing.Point(26, 43)
        Me.checkEvenwicht.Name = "checkEvenwicht"
        Me.checkEvenwicht.Size = New System.Drawing.Size(152, 17)
        Me.checkEvenwicht.TabIndex = 21
        Me.checkEvenwicht.Text = "3 Evenwichtsvoorwaarden"
        Me.checkEvenwicht.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(20, 52)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(165, 21)
        Me.ComboBox1.TabIndex = 15
        Me.ComboBox1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(20, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Geef je mailadres in:"
        Me.Label2.Visible = False
        '
        'email
        '
        Me.email.Location = New System.Drawing.Point(20, 25)
        Me.email.Name = "email"
        Me.email.Size = New System.Drawing.Size(165, 20)
        Me.email.TabIndex = 9
        Me.email.Text = "x@student.school.example"
        Me.email.Visible = False
        '
        'BackUpTimer
        '
        Me.BackUpTimer.Enabled = True
        Me.BackUpTimer.Interval = 10000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.undo
        Me.Button1.Location = New System.Drawing.Point(253, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 24)
        Me.Button1.TabIndex = 15
        Me.Button1.Tag = "Undo (CTRL+Z)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.redo
        Me.Button2.Location = New System.Drawing.Point(284, 15)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 24)
        Me.Button2.TabIndex = 16
        Me.Button2.Tag = "Undo (CTRL+Y)"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Reactiekrachten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(961, 690)
        Me.Controls.Add(Me.tabs)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(602, 402)
        Me.Name = "Reactiekrachten"
        Me.Text = "React!"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tabs.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents MenuToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HerstartToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MenuOpen As ToolStripMenuItem
    Friend WithEvents openBackup As ToolStripMenuItem
    Friend WithEvents MenuSave As ToolStripMenuItem
    Friend WithEvents MenusaveAs As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents VoorbeeldenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Balk2SteunpuntenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KolomIngeklemdToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DstructuurToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TutorialToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tabs As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents checkClapeyron As CheckBox
    Friend WithEvents checkBresse As CheckBox
    Friend WithEvents checkScharnier As CheckBox
    Friend WithEvents checkEvenwicht As CheckBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents email As TextBox
    Friend WithEvents BackUpTimer As Timer
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents CheckTooltip As ToolTip
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CheckLines As CheckBox
    Friend WithEvents Checkberekeningen As CheckBox
    Friend WithEvents CheckVervorming As CheckBox
    Friend WithEvents LantaarnpaalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VastgoedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VastgoedAfdakHoutenBalkjeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VastgoedAfdakDwarsIprofielToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VastgoedAfdakLangsIprofielToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VastgoedAfdakKolomToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckC1C2 As CheckBox
    Friend WithEvents VastgoedMuuropeningHoutenBalkenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VastgoedMuuropeningHEAprofielToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents FPStimer As Timer
    Friend WithEvents changeList As ListBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
End Class

Partial Class Formulas
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Formulas))
        Me.TabFuncties = New System.Windows.Forms.TabPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbFinal = New System.Windows.Forms.RichTextBox()
        Me.tbFunctions = New System.Windows.Forms.RichTextBox()
        Me.TabReactions = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabSpanningen = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Rechthoekgroup = New System.Windows.Forms.GroupBox()
        Me.LAresult = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LIResult = New System.Windows.Forms.Label()
        Me.LIberekening = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.labelx = New System.Windows.Forms.Label()
        Me.ProfielGroup = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.LabelS = New System.Windows.Forms.Label()
        Me.labelSE = New System.Windows.Forms.Label()
        Me.Labelb = New System.Windows.Forms.Label()
        Me.LabelbE = New System.Windows.Forms.Label()
        Me.profielEG = New System.Windows.Forms.Label()
        Me.profiellijf = New System.Windows.Forms.Label()
        Me.profielflens = New System.Windows.Forms.Label()
        Me.profielbreedte = New System.Windows.Forms.Label()
        Me.profielhoogte = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LabelOE = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ongeldig = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ProfielRadio = New System.Windows.Forms.RadioButton()
        Me.RechthoekRadio = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Radiobreedte = New System.Windows.Forms.RadioButton()
        Me.Radiohoogte = New System.Windows.Forms.RadioButton()
        Me.Radiodims = New System.Windows.Forms.RadioButton()
        Me.RadioKrachten = New System.Windows.Forms.RadioButton()
        Me.Radiospanning = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabEG = New System.Windows.Forms.TabPage()
        Me.EGEenheidLabel = New System.Windows.Forms.Label()
        Me.EGLabel = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.oLabel = New System.Windows.Forms.Label()
        Me.lLabel = New System.Windows.Forms.Label()
        Me.dLabel = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.ComboNoemer = New System.Windows.Forms.ComboBox()
        Me.OngeldigLabel2 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ComboTeller = New System.Windows.Forms.ComboBox()
        Me.THoogte = New React__v04._00.NumericTextBoxSpanningenForI()
        Me.TBasis = New React__v04._00.NumericTextBoxSpanningenForI()
        Me.TA = New React__v04._00.NumericTextBoxSpanningenForS()
        Me.TCY = New React__v04._00.NumericTextBoxSpanningenForS()
        Me.TCZ = New React__v04._00.NumericTextBoxSpanningenForS()
        Me.TBBuiten = New React__v04._00.NumericTextBoxSpanningenForS()
        Me.THBuiten = New React__v04._00.NumericTextBoxSpanningenForS()
        Me.Tb = New React__v04._00.NumericTextBoxSpanningen()
        Me.TS = New React__v04._00.NumericTextBoxSpanningen()
        Me.TW = New React__v04._00.NumericTextBoxSpanningen()
        Me.TI = New React__v04._00.NumericTextBoxSpanningen()
        Me.TAfst = New React__v04._00.NumericTextBoxSpanningen()
        Me.TTau = New React__v04._00.NumericTextBoxSpanningen()
        Me.TSigma = New React__v04._00.NumericTextBoxSpanningen()
        Me.TE = New React__v04._00.NumericTextBoxSpanningen()
        Me.TG = New React__v04._00.NumericTextBoxSpanningen()
        Me.EGCustomTB = New React__v04._00.numericTextBoxEG()
        Me.LoadRT = New React__v04._00.CustomRichTextbox()
        Me.RTGewichtberekening = New React__v04._00.CustomRichTextbox()
        Me.o2Text = New React__v04._00.NumericTextboxEigengewichten()
        Me.o1Text = New React__v04._00.NumericTextboxEigengewichten()
        Me.lText = New React__v04._00.NumericTextboxEigengewichten()
        Me.dTekst = New React__v04._00.NumericTextboxEigengewichten()
        Me.TabFuncties.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabSpanningen.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Rechthoekgroup.SuspendLayout()
        Me.ProfielGroup.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabEG.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabFuncties
        '
        Me.TabFuncties.Controls.Add(Me.Label18)
        Me.TabFuncties.Controls.Add(Me.tbFinal)
        Me.TabFuncties.Controls.Add(Me.tbFunctions)
        Me.TabFuncties.Location = New System.Drawing.Point(4, 22)
        Me.TabFuncties.Name = "TabFuncties"
        Me.TabFuncties.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabFuncties.Size = New System.Drawing.Size(1235, 525)
        Me.TabFuncties.TabIndex = 1
        Me.TabFuncties.Text = "Voorschriften NVM-lijnen"
        Me.TabFuncties.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label18.Location = New System.Drawing.Point(3, 509)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(294, 13)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "Opmerking: dit is leerstof voor studenten Industrieel Ingenieur"
        '
        'tbFinal
        '
        Me.tbFinal.BackColor = System.Drawing.Color.Black
        Me.tbFinal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFinal.Location = New System.Drawing.Point(3, 3)
        Me.tbFinal.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tbFinal.Name = "tbFinal"
        Me.tbFinal.Size = New System.Drawing.Size(1229, 519)
        Me.tbFinal.TabIndex = 26
        Me.tbFinal.Text = ""
        '
        'tbFunctions
        '
        Me.tbFunctions.BackColor = System.Drawing.Color.Black
        Me.tbFunctions.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFunctions.Location = New System.Drawing.Point(178, 62)
        Me.tbFunctions.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tbFunctions.Name = "tbFunctions"
        Me.tbFunctions.Size = New System.Drawing.Size(460, 448)
        Me.tbFunctions.TabIndex = 27
        Me.tbFunctions.Text = ""
        '
        'TabReactions
        '
        Me.TabReactions.Location = New System.Drawing.Point(4, 22)
        Me.TabReactions.Name = "TabReactions"
        Me.TabReactions.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabReactions.Size = New System.Drawing.Size(1235, 525)
        Me.TabReactions.TabIndex = 0
        Me.TabReactions.Text = "Reactiekrachten"
        Me.TabReactions.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabReactions)
        Me.TabControl1.Controls.Add(Me.TabSpanningen)
        Me.TabControl1.Controls.Add(Me.TabEG)
        Me.TabControl1.Controls.Add(Me.TabFuncties)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1243, 551)
        Me.TabControl1.TabIndex = 26
        '
        'TabSpanningen
        '
        Me.TabSpanningen.Controls.Add(Me.GroupBox4)
        Me.TabSpanningen.Controls.Add(Me.GroupBox1)
        Me.TabSpanningen.Controls.Add(Me.Panel1)
        Me.TabSpanningen.Location = New System.Drawing.Point(4, 22)
        Me.TabSpanningen.Name = "TabSpanningen"
        Me.TabSpanningen.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabSpanningen.Size = New System.Drawing.Size(1235, 525)
        Me.TabSpanningen.TabIndex = 2
        Me.TabSpanningen.Text = "Spanningen"
        Me.TabSpanningen.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LinkLabel2)
        Me.GroupBox4.Controls.Add(Me.Rechthoekgroup)
        Me.GroupBox4.Controls.Add(Me.ProfielGroup)
        Me.GroupBox4.Controls.Add(Me.TAfst)
        Me.GroupBox4.Controls.Add(Me.TTau)
        Me.GroupBox4.Controls.Add(Me.TSigma)
        Me.GroupBox4.Controls.Add(Me.TE)
        Me.GroupBox4.Controls.Add(Me.TG)
        Me.GroupBox4.Controls.Add(Me.LinkLabel1)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.ComboBox2)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.ongeldig)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 108)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(1138, 398)
        Me.GroupBox4.TabIndex = 29
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Gebruikte gegevens bij berekeningen:"
        Me.GroupBox4.Visible = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(22, 284)
        Me.LinkLabel2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(269, 13)
        Me.LinkLabel2.TabIndex = 96
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "https://skyciv.com/nl/free-moment-of-inertia-calculator/"
        '
        'Rechthoekgroup
        '
        Me.Rechthoekgroup.Controls.Add(Me.THoogte)
        Me.Rechthoekgroup.Controls.Add(Me.TBasis)
        Me.Rechthoekgroup.Controls.Add(Me.LAresult)
        Me.Rechthoekgroup.Controls.Add(Me.Label11)
        Me.Rechthoekgroup.Controls.Add(Me.Label10)
        Me.Rechthoekgroup.Controls.Add(Me.LIResult)
        Me.Rechthoekgroup.Controls.Add(Me.LIberekening)
        Me.Rechthoekgroup.Controls.Add(Me.Label9)
        Me.Rechthoekgroup.Controls.Add(Me.Label8)
        Me.Rechthoekgroup.Controls.Add(Me.Label6)
        Me.Rechthoekgroup.Controls.Add(Me.labelx)
        Me.Rechthoekgroup.Location = New System.Drawing.Point(174, 34)
        Me.Rechthoekgroup.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Rechthoekgroup.Name = "Rechthoekgroup"
        Me.Rechthoekgroup.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Rechthoekgroup.Size = New System.Drawing.Size(185, 168)
        Me.Rechthoekgroup.TabIndex = 95
        Me.Rechthoekgroup.TabStop = False
        '
        'LAresult
        '
        Me.LAresult.AutoSize = True
        Me.LAresult.Location = New System.Drawing.Point(45, 138)
        Me.LAresult.Name = "LAresult"
        Me.LAresult.Size = New System.Drawing.Size(32, 13)
        Me.LAresult.TabIndex = 24
        Me.LAresult.Text = "A=bh"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(124, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "cm"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(123, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "cm"
        '
        'LIResult
        '
        Me.LIResult.AutoSize = True
        Me.LIResult.Location = New System.Drawing.Point(45, 120)
        Me.LIResult.Name = "LIResult"
        Me.LIResult.Size = New System.Drawing.Size(54, 13)
        Me.LIResult.TabIndex = 21
        Me.LIResult.Text = "I = bh³/12"
        '
        'LIberekening
        '
        Me.LIberekening.AutoSize = True
        Me.LIberekening.Location = New System.Drawing.Point(45, 101)
        Me.LIberekening.Name = "LIberekening"
        Me.LIberekening.Size = New System.Drawing.Size(54, 13)
        Me.LIberekening.TabIndex = 20
        Me.LIberekening.Text = "I = bh³/12"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(45, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Hoogte"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(44, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Basis"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(45, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(141, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Traagheidsmoment = bh³/12"
        '
        'labelx
        '
        Me.labelx.AutoSize = True
        Me.labelx.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelx.Location = New System.Drawing.Point(3, 11)
        Me.labelx.Name = "labelx"
        Me.labelx.Size = New System.Drawing.Size(170, 13)
        Me.labelx.TabIndex = 11
        Me.labelx.Text = "Gegevens rechthoekige balk"
        '
        'ProfielGroup
        '
        Me.ProfielGroup.Controls.Add(Me.TA)
        Me.ProfielGroup.Controls.Add(Me.GroupBox5)
        Me.ProfielGroup.Controls.Add(Me.profielEG)
        Me.ProfielGroup.Controls.Add(Me.profiellijf)
        Me.ProfielGroup.Controls.Add(Me.profielflens)
        Me.ProfielGroup.Controls.Add(Me.profielbreedte)
        Me.ProfielGroup.Controls.Add(Me.profielhoogte)
        Me.ProfielGroup.Controls.Add(Me.ComboBox1)
        Me.ProfielGroup.Controls.Add(Me.TW)
        Me.ProfielGroup.Controls.Add(Me.Label2)
        Me.ProfielGroup.Controls.Add(Me.Label26)
        Me.ProfielGroup.Controls.Add(Me.TI)
        Me.ProfielGroup.Controls.Add(Me.Label23)
        Me.ProfielGroup.Controls.Add(Me.LabelOE)
        Me.ProfielGroup.Controls.Add(Me.Label22)
        Me.ProfielGroup.Controls.Add(Me.Label25)
        Me.ProfielGroup.Controls.Add(Me.Label24)
        Me.ProfielGroup.Location = New System.Drawing.Point(364, 33)
        Me.ProfielGroup.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProfielGroup.Name = "ProfielGroup"
        Me.ProfielGroup.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ProfielGroup.Size = New System.Drawing.Size(250, 297)
        Me.ProfielGroup.TabIndex = 94
        Me.ProfielGroup.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.TCY)
        Me.GroupBox5.Controls.Add(Me.TCZ)
        Me.GroupBox5.Controls.Add(Me.TBBuiten)
        Me.GroupBox5.Controls.Add(Me.THBuiten)
        Me.GroupBox5.Controls.Add(Me.Label30)
        Me.GroupBox5.Controls.Add(Me.Label31)
        Me.GroupBox5.Controls.Add(Me.Label32)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.Tb)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.TS)
        Me.GroupBox5.Controls.Add(Me.Label29)
        Me.GroupBox5.Controls.Add(Me.LabelS)
        Me.GroupBox5.Controls.Add(Me.labelSE)
        Me.GroupBox5.Controls.Add(Me.Labelb)
        Me.GroupBox5.Controls.Add(Me.LabelbE)
        Me.GroupBox5.Location = New System.Drawing.Point(29, 60)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox5.Size = New System.Drawing.Size(217, 113)
        Me.GroupBox5.TabIndex = 96
        Me.GroupBox5.TabStop = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(4, 41)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(51, 13)
        Me.Label30.TabIndex = 96
        Me.Label30.Text = "Centroidz"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(110, 41)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(51, 13)
        Me.Label31.TabIndex = 99
        Me.Label31.Text = "Centroidy"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(62, 58)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(21, 13)
        Me.Label32.TabIndex = 95
        Me.Label32.Text = "cm"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(170, 58)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(21, 13)
        Me.Label33.TabIndex = 98
        Me.Label33.Text = "cm"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(4, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 13)
        Me.Label7.TabIndex = 90
        Me.Label7.Text = "Buitenmaat hoogte"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(110, 7)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(99, 13)
        Me.Label28.TabIndex = 93
        Me.Label28.Text = "Buitenmaat breedte"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(63, 24)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(21, 13)
        Me.Label27.TabIndex = 89
        Me.Label27.Text = "cm"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(170, 24)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(21, 13)
        Me.Label29.TabIndex = 92
        Me.Label29.Text = "cm"
        '
        'LabelS
        '
        Me.LabelS.AutoSize = True
        Me.LabelS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelS.ForeColor = System.Drawing.Color.Black
        Me.LabelS.Location = New System.Drawing.Point(218, 58)
        Me.LabelS.Name = "LabelS"
        Me.LabelS.Size = New System.Drawing.Size(85, 13)
        Me.LabelS.TabIndex = 80
        Me.LabelS.Text = "Statisch moment"
        '
        'labelSE
        '
        Me.labelSE.AutoSize = True
        Me.labelSE.Location = New System.Drawing.Point(284, 75)
        Me.labelSE.Name = "labelSE"
        Me.labelSE.Size = New System.Drawing.Size(24, 13)
        Me.labelSE.TabIndex = 79
        Me.labelSE.Text = "cm³"
        '
        'Labelb
        '
        Me.Labelb.AutoSize = True
        Me.Labelb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Labelb.ForeColor = System.Drawing.Color.Black
        Me.Labelb.Location = New System.Drawing.Point(4, 76)
        Me.Labelb.Name = "Labelb"
        Me.Labelb.Size = New System.Drawing.Size(169, 13)
        Me.Labelb.TabIndex = 77
        Me.Labelb.Text = "Totale breedte materiaal in midden"
        '
        'LabelbE
        '
        Me.LabelbE.AutoSize = True
        Me.LabelbE.Location = New System.Drawing.Point(63, 93)
        Me.LabelbE.Name = "LabelbE"
        Me.LabelbE.Size = New System.Drawing.Size(21, 13)
        Me.LabelbE.TabIndex = 76
        Me.LabelbE.Text = "cm"
        '
        'profielEG
        '
        Me.profielEG.AutoSize = True
        Me.profielEG.Location = New System.Drawing.Point(33, 112)
        Me.profielEG.Name = "profielEG"
        Me.profielEG.Size = New System.Drawing.Size(39, 13)
        Me.profielEG.TabIndex = 35
        Me.profielEG.Text = "Label3"
        Me.profielEG.Visible = False
        '
        'profiellijf
        '
        Me.profiellijf.AutoSize = True
        Me.profiellijf.Location = New System.Drawing.Point(34, 86)
        Me.profiellijf.Name = "profiellijf"
        Me.profiellijf.Size = New System.Drawing.Size(39, 13)
        Me.profiellijf.TabIndex = 33
        Me.profiellijf.Text = "Label3"
        '
        'profielflens
        '
        Me.profielflens.AutoSize = True
        Me.profielflens.Location = New System.Drawing.Point(34, 99)
        Me.profielflens.Name = "profielflens"
        Me.profielflens.Size = New System.Drawing.Size(39, 13)
        Me.profielflens.TabIndex = 32
        Me.profielflens.Text = "Label3"
        '
        'profielbreedte
        '
        Me.profielbreedte.AutoSize = True
        Me.profielbreedte.Location = New System.Drawing.Point(34, 74)
        Me.profielbreedte.Name = "profielbreedte"
        Me.profielbreedte.Size = New System.Drawing.Size(39, 13)
        Me.profielbreedte.TabIndex = 29
        Me.profielbreedte.Text = "Label3"
        '
        'profielhoogte
        '
        Me.profielhoogte.AutoSize = True
        Me.profielhoogte.Location = New System.Drawing.Point(34, 60)
        Me.profielhoogte.Name = "profielhoogte"
        Me.profielhoogte.Size = New System.Drawing.Size(39, 13)
        Me.profielhoogte.TabIndex = 28
        Me.profielhoogte.Text = "Label3"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(37, 36)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Gegevens profiel"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(34, 177)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(102, 13)
        Me.Label26.TabIndex = 70
        Me.Label26.Text = "Area (=Oppervlakte)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(92, 270)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 13)
        Me.Label23.TabIndex = 72
        Me.Label23.Text = "cm³"
        '
        'LabelOE
        '
        Me.LabelOE.AutoSize = True
        Me.LabelOE.Location = New System.Drawing.Point(92, 197)
        Me.LabelOE.Name = "LabelOE"
        Me.LabelOE.Size = New System.Drawing.Size(24, 13)
        Me.LabelOE.TabIndex = 69
        Me.LabelOE.Text = "cm²"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(33, 250)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(204, 13)
        Me.Label22.TabIndex = 73
        Me.Label22.Text = "Grootste Szt of Syt (=Weerstandsmoment)"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(34, 211)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(186, 13)
        Me.Label25.TabIndex = 67
        Me.Label25.Text = "Grootste Iy of Iz (=Traagheidsmoment)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(92, 232)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(27, 13)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "cm4"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(22, 302)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Text = "Traagheidsmoment berekenen"
        Me.LinkLabel1.Size = New System.Drawing.Size(0, 13)
        Me.LinkLabel1.TabIndex = 74
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(89, 151)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(43, 13)
        Me.Label20.TabIndex = 61
        Me.Label20.Text = "kN/cm²"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(22, 132)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 13)
        Me.Label21.TabIndex = 59
        Me.Label21.Text = "E-modulus"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(22, 37)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(59, 13)
        Me.Label17.TabIndex = 58
        Me.Label17.Text = "Materiaal"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(24, 53)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox2.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(88, 112)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(37, 13)
        Me.Label15.TabIndex = 56
        Me.Label15.Text = "kN/m³"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(21, 93)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 13)
        Me.Label16.TabIndex = 54
        Me.Label16.Text = "Eigengewicht"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(87, 230)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 13)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "kN/cm²"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(20, 211)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(138, 13)
        Me.Label14.TabIndex = 51
        Me.Label14.Text = "Toelaatbare schuifspanning"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(87, 191)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 50
        Me.Label12.Text = "kN/cm²"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(64, 379)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "cm"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 359)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 13)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "Deze afstand kun je hier aanpassen:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 346)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(404, 13)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Daarnaast wordt de spanning nog berekend op een afstand vanaf het zwaartepunt. "
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(20, 333)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(455, 13)
        Me.Label19.TabIndex = 46
        Me.Label19.Text = "De schuifspanning wordt standaard berekend in het zwaartepunt (=max) en net onder " &
    "de flens. "
        '
        'ongeldig
        '
        Me.ongeldig.AutoSize = True
        Me.ongeldig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ongeldig.ForeColor = System.Drawing.Color.Red
        Me.ongeldig.Location = New System.Drawing.Point(172, 211)
        Me.ongeldig.Name = "ongeldig"
        Me.ongeldig.Size = New System.Drawing.Size(169, 13)
        Me.ongeldig.TabIndex = 25
        Me.ongeldig.Text = "Ongeldige waarde ingevoerd"
        Me.ongeldig.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 172)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Toelaatbare buigspanning"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Radiodims)
        Me.GroupBox1.Controls.Add(Me.RadioKrachten)
        Me.GroupBox1.Controls.Add(Me.Radiospanning)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox1.MinimumSize = New System.Drawing.Size(0, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(912, 67)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Welke waarde wil je berekenen?"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ProfielRadio)
        Me.GroupBox3.Controls.Add(Me.RechthoekRadio)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 17)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(204, 43)
        Me.GroupBox3.TabIndex = 27
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Doorsnede constructie"
        '
        'ProfielRadio
        '
        Me.ProfielRadio.AutoSize = True
        Me.ProfielRadio.Location = New System.Drawing.Point(121, 19)
        Me.ProfielRadio.Name = "ProfielRadio"
        Me.ProfielRadio.Size = New System.Drawing.Size(54, 17)
        Me.ProfielRadio.TabIndex = 1
        Me.ProfielRadio.Text = "Profiel"
        Me.ProfielRadio.UseVisualStyleBackColor = True
        '
        'RechthoekRadio
        '
        Me.RechthoekRadio.AutoSize = True
        Me.RechthoekRadio.Checked = True
        Me.RechthoekRadio.Location = New System.Drawing.Point(36, 19)
        Me.RechthoekRadio.Name = "RechthoekRadio"
        Me.RechthoekRadio.Size = New System.Drawing.Size(78, 17)
        Me.RechthoekRadio.TabIndex = 0
        Me.RechthoekRadio.TabStop = True
        Me.RechthoekRadio.Text = "Rechthoek"
        Me.RechthoekRadio.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Radiobreedte)
        Me.GroupBox2.Controls.Add(Me.Radiohoogte)
        Me.GroupBox2.Location = New System.Drawing.Point(403, 14)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(219, 43)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Voor rechthoeken: wat wil je berekenen?"
        Me.GroupBox2.Visible = False
        '
        'Radiobreedte
        '
        Me.Radiobreedte.AutoSize = True
        Me.Radiobreedte.Location = New System.Drawing.Point(121, 19)
        Me.Radiobreedte.Name = "Radiobreedte"
        Me.Radiobreedte.Size = New System.Drawing.Size(62, 17)
        Me.Radiobreedte.TabIndex = 1
        Me.Radiobreedte.Text = "Breedte"
        Me.Radiobreedte.UseVisualStyleBackColor = True
        '
        'Radiohoogte
        '
        Me.Radiohoogte.AutoSize = True
        Me.Radiohoogte.Checked = True
        Me.Radiohoogte.Location = New System.Drawing.Point(36, 19)
        Me.Radiohoogte.Name = "Radiohoogte"
        Me.Radiohoogte.Size = New System.Drawing.Size(60, 17)
        Me.Radiohoogte.TabIndex = 0
        Me.Radiohoogte.TabStop = True
        Me.Radiohoogte.Text = "Hoogte"
        Me.Radiohoogte.UseVisualStyleBackColor = True
        '
        'Radiodims
        '
        Me.Radiodims.AutoSize = True
        Me.Radiodims.Location = New System.Drawing.Point(229, 43)
        Me.Radiodims.Name = "Radiodims"
        Me.Radiodims.Size = New System.Drawing.Size(138, 17)
        Me.Radiodims.TabIndex = 2
        Me.Radiodims.Text = "Minimum dimensies balk"
        Me.Radiodims.UseVisualStyleBackColor = True
        '
        'RadioKrachten
        '
        Me.RadioKrachten.AutoSize = True
        Me.RadioKrachten.Location = New System.Drawing.Point(229, 28)
        Me.RadioKrachten.Name = "RadioKrachten"
        Me.RadioKrachten.Size = New System.Drawing.Size(170, 17)
        Me.RadioKrachten.TabIndex = 1
        Me.RadioKrachten.Text = "Maximaal toelaatbare krachten"
        Me.RadioKrachten.UseVisualStyleBackColor = True
        '
        'Radiospanning
        '
        Me.Radiospanning.AutoSize = True
        Me.Radiospanning.Checked = True
        Me.Radiospanning.Location = New System.Drawing.Point(229, 12)
        Me.Radiospanning.Name = "Radiospanning"
        Me.Radiospanning.Size = New System.Drawing.Size(115, 17)
        Me.Radiospanning.TabIndex = 0
        Me.Radiospanning.TabStop = True
        Me.Radiospanning.Text = "Maximale spanning"
        Me.Radiospanning.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1229, 99)
        Me.Panel1.TabIndex = 30
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Location = New System.Drawing.Point(7, 71)
        Me.TabControl2.MinimumSize = New System.Drawing.Size(0, 24)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(929, 24)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage5.Size = New System.Drawing.Size(921, 0)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "Gegevens balk"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage4.Size = New System.Drawing.Size(921, 0)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Samenvatting"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(921, 0)
        Me.TabPage6.TabIndex = 4
        Me.TabPage6.Text = "Detail normaalspanning"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage7.Size = New System.Drawing.Size(921, 0)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "Detail schuifspanning"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage8.Size = New System.Drawing.Size(921, 0)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "Detail buigspanning"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TabEG
        '
        Me.TabEG.AutoScroll = True
        Me.TabEG.Controls.Add(Me.EGCustomTB)
        Me.TabEG.Controls.Add(Me.EGEenheidLabel)
        Me.TabEG.Controls.Add(Me.EGLabel)
        Me.TabEG.Controls.Add(Me.Label50)
        Me.TabEG.Controls.Add(Me.Label49)
        Me.TabEG.Controls.Add(Me.oLabel)
        Me.TabEG.Controls.Add(Me.lLabel)
        Me.TabEG.Controls.Add(Me.dLabel)
        Me.TabEG.Controls.Add(Me.Label48)
        Me.TabEG.Controls.Add(Me.Label47)
        Me.TabEG.Controls.Add(Me.ComboNoemer)
        Me.TabEG.Controls.Add(Me.OngeldigLabel2)
        Me.TabEG.Controls.Add(Me.Label46)
        Me.TabEG.Controls.Add(Me.Label45)
        Me.TabEG.Controls.Add(Me.Label44)
        Me.TabEG.Controls.Add(Me.Label43)
        Me.TabEG.Controls.Add(Me.Label42)
        Me.TabEG.Controls.Add(Me.Label41)
        Me.TabEG.Controls.Add(Me.Label40)
        Me.TabEG.Controls.Add(Me.Label39)
        Me.TabEG.Controls.Add(Me.Label38)
        Me.TabEG.Controls.Add(Me.Label37)
        Me.TabEG.Controls.Add(Me.Label36)
        Me.TabEG.Controls.Add(Me.Label35)
        Me.TabEG.Controls.Add(Me.Label34)
        Me.TabEG.Controls.Add(Me.ComboTeller)
        Me.TabEG.Controls.Add(Me.LoadRT)
        Me.TabEG.Controls.Add(Me.RTGewichtberekening)
        Me.TabEG.Controls.Add(Me.o2Text)
        Me.TabEG.Controls.Add(Me.o1Text)
        Me.TabEG.Controls.Add(Me.lText)
        Me.TabEG.Controls.Add(Me.dTekst)
        Me.TabEG.Location = New System.Drawing.Point(4, 22)
        Me.TabEG.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TabEG.Name = "TabEG"
        Me.TabEG.Size = New System.Drawing.Size(1235, 525)
        Me.TabEG.TabIndex = 3
        Me.TabEG.Text = "Rekentool eigengewichten"
        Me.TabEG.UseVisualStyleBackColor = True
        '
        'EGEenheidLabel
        '
        Me.EGEenheidLabel.AutoSize = True
        Me.EGEenheidLabel.Location = New System.Drawing.Point(420, 143)
        Me.EGEenheidLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.EGEenheidLabel.Name = "EGEenheidLabel"
        Me.EGEenheidLabel.Size = New System.Drawing.Size(87, 13)
        Me.EGEenheidLabel.TabIndex = 38
        Me.EGEenheidLabel.Text = "EGEenheidLabel"
        '
        'EGLabel
        '
        Me.EGLabel.AutoSize = True
        Me.EGLabel.Location = New System.Drawing.Point(374, 143)
        Me.EGLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.EGLabel.Name = "EGLabel"
        Me.EGLabel.Size = New System.Drawing.Size(49, 13)
        Me.EGLabel.TabIndex = 37
        Me.EGLabel.Text = "Gewicht:"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(326, 143)
        Me.Label50.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(49, 13)
        Me.Label50.TabIndex = 36
        Me.Label50.Text = "Gewicht:"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(148, 375)
        Me.Label49.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(189, 13)
        Me.Label49.TabIndex = 35
        Me.Label49.Text = "Berekening gewicht per lopende meter"
        '
        'oLabel
        '
        Me.oLabel.AutoSize = True
        Me.oLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.oLabel.Location = New System.Drawing.Point(302, 245)
        Me.oLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.oLabel.Name = "oLabel"
        Me.oLabel.Size = New System.Drawing.Size(255, 13)
        Me.oLabel.TabIndex = 33
        Me.oLabel.Text = "Overspanningslengte overbodig bij gekozen eenheid"
        '
        'lLabel
        '
        Me.lLabel.AutoSize = True
        Me.lLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lLabel.Location = New System.Drawing.Point(170, 204)
        Me.lLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lLabel.Name = "lLabel"
        Me.lLabel.Size = New System.Drawing.Size(188, 13)
        Me.lLabel.TabIndex = 32
        Me.lLabel.Text = "Lengte overbodig bij gekozen eenheid"
        '
        'dLabel
        '
        Me.dLabel.AutoSize = True
        Me.dLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dLabel.Location = New System.Drawing.Point(152, 165)
        Me.dLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.dLabel.Name = "dLabel"
        Me.dLabel.Size = New System.Drawing.Size(180, 13)
        Me.dLabel.TabIndex = 31
        Me.dLabel.Text = "Dikte overbodig bij gekozen eenheid"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(150, 71)
        Me.Label48.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(161, 13)
        Me.Label48.TabIndex = 30
        Me.Label48.Text = "Omzetting gewicht naar kN en m"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!)
        Me.Label47.Location = New System.Drawing.Point(209, 32)
        Me.Label47.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(22, 31)
        Me.Label47.TabIndex = 29
        Me.Label47.Text = "/"
        '
        'ComboNoemer
        '
        Me.ComboNoemer.FormattingEnabled = True
        Me.ComboNoemer.Items.AddRange(New Object() {"", "mm", "mm²", "mm³", "cm", "cm²", "cm³", "m", "m²", "m³"})
        Me.ComboNoemer.Location = New System.Drawing.Point(229, 44)
        Me.ComboNoemer.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ComboNoemer.Name = "ComboNoemer"
        Me.ComboNoemer.Size = New System.Drawing.Size(37, 21)
        Me.ComboNoemer.TabIndex = 28
        '
        'OngeldigLabel2
        '
        Me.OngeldigLabel2.AutoSize = True
        Me.OngeldigLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OngeldigLabel2.ForeColor = System.Drawing.Color.Red
        Me.OngeldigLabel2.Location = New System.Drawing.Point(82, 341)
        Me.OngeldigLabel2.Name = "OngeldigLabel2"
        Me.OngeldigLabel2.Size = New System.Drawing.Size(169, 13)
        Me.OngeldigLabel2.TabIndex = 26
        Me.OngeldigLabel2.Text = "Ongeldige waarde ingevoerd"
        Me.OngeldigLabel2.Visible = False
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(257, 291)
        Me.Label46.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(15, 13)
        Me.Label46.TabIndex = 18
        Me.Label46.Text = "m"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(257, 267)
        Me.Label45.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(15, 13)
        Me.Label45.TabIndex = 17
        Me.Label45.Text = "m"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(162, 227)
        Me.Label44.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(15, 13)
        Me.Label44.TabIndex = 16
        Me.Label44.Text = "m"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(162, 186)
        Me.Label43.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(15, 13)
        Me.Label43.TabIndex = 15
        Me.Label43.Text = "m"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(82, 313)
        Me.Label42.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(472, 13)
        Me.Label42.TabIndex = 14
        Me.Label42.Text = "Let op: draagt vloer op twee draagbalken? Vul dan slechts de helft van de overspan" &
    "ningslengte in."
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(82, 288)
        Me.Label41.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(99, 13)
        Me.Label41.TabIndex = 13
        Me.Label41.Text = "Langs andere kant:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(82, 267)
        Me.Label40.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(84, 13)
        Me.Label40.TabIndex = 12
        Me.Label40.Text = "Langs ene kant:"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(80, 204)
        Me.Label39.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(90, 13)
        Me.Label39.TabIndex = 7
        Me.Label39.Text = "Lengte draagbalk"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(80, 245)
        Me.Label38.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(228, 13)
        Me.Label38.TabIndex = 6
        Me.Label38.Text = "Overspanningslengte (loodrecht op draagbalk)."
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(82, 165)
        Me.Label37.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(73, 13)
        Me.Label37.TabIndex = 5
        Me.Label37.Text = "Dikte/hoogte:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(166, 16)
        Me.Label36.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(46, 13)
        Me.Label36.TabIndex = 4
        Me.Label36.Text = "Eenheid"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(88, 16)
        Me.Label35.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(49, 13)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Gewicht:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(34, 16)
        Me.Label34.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 13)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Gegeven:"
        '
        'ComboTeller
        '
        Me.ComboTeller.FormattingEnabled = True
        Me.ComboTeller.Items.AddRange(New Object() {"kg", "N", "kN", "Pa", "MPa"})
        Me.ComboTeller.Location = New System.Drawing.Point(168, 32)
        Me.ComboTeller.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ComboTeller.Name = "ComboTeller"
        Me.ComboTeller.Size = New System.Drawing.Size(42, 21)
        Me.ComboTeller.TabIndex = 0
        '
        'THoogte
        '
        Me.THoogte.BackColor = System.Drawing.Color.White
        Me.THoogte.ForeColor = System.Drawing.Color.Black
        Me.THoogte.Location = New System.Drawing.Point(89, 57)
        Me.THoogte.Margin = New System.Windows.Forms.Padding(2)
        Me.THoogte.Name = "THoogte"
        Me.THoogte.Size = New System.Drawing.Size(34, 20)
        Me.THoogte.TabIndex = 83
        Me.THoogte.Text = "20"
        '
        'TBasis
        '
        Me.TBasis.BackColor = System.Drawing.Color.White
        Me.TBasis.ForeColor = System.Drawing.Color.Black
        Me.TBasis.Location = New System.Drawing.Point(89, 35)
        Me.TBasis.Margin = New System.Windows.Forms.Padding(2)
        Me.TBasis.Name = "TBasis"
        Me.TBasis.Size = New System.Drawing.Size(34, 20)
        Me.TBasis.TabIndex = 82
        Me.TBasis.Text = "5"
        '
        'TA
        '
        Me.TA.Location = New System.Drawing.Point(35, 193)
        Me.TA.Margin = New System.Windows.Forms.Padding(2)
        Me.TA.Name = "TA"
        Me.TA.Size = New System.Drawing.Size(57, 20)
        Me.TA.TabIndex = 97
        Me.TA.Text = "100"
        '
        'TCY
        '
        Me.TCY.Location = New System.Drawing.Point(112, 58)
        Me.TCY.Margin = New System.Windows.Forms.Padding(2)
        Me.TCY.Name = "TCY"
        Me.TCY.Size = New System.Drawing.Size(57, 20)
        Me.TCY.TabIndex = 97
        Me.TCY.Text = "5"
        '
        'TCZ
        '
        Me.TCZ.Location = New System.Drawing.Point(4, 58)
        Me.TCZ.Margin = New System.Windows.Forms.Padding(2)
        Me.TCZ.Name = "TCZ"
        Me.TCZ.Size = New System.Drawing.Size(57, 20)
        Me.TCZ.TabIndex = 98
        Me.TCZ.Text = "5"
        '
        'TBBuiten
        '
        Me.TBBuiten.Location = New System.Drawing.Point(112, 24)
        Me.TBBuiten.Margin = New System.Windows.Forms.Padding(2)
        Me.TBBuiten.Name = "TBBuiten"
        Me.TBBuiten.Size = New System.Drawing.Size(57, 20)
        Me.TBBuiten.TabIndex = 99
        Me.TBBuiten.Text = "10"
        '
        'THBuiten
        '
        Me.THBuiten.Location = New System.Drawing.Point(4, 22)
        Me.THBuiten.Margin = New System.Windows.Forms.Padding(2)
        Me.THBuiten.Name = "THBuiten"
        Me.THBuiten.Size = New System.Drawing.Size(57, 20)
        Me.THBuiten.TabIndex = 96
        Me.THBuiten.Text = "10"
        '
        'Tb
        '
        Me.Tb.BackColor = System.Drawing.Color.White
        Me.Tb.ForeColor = System.Drawing.Color.Black
        Me.Tb.Location = New System.Drawing.Point(6, 92)
        Me.Tb.Margin = New System.Windows.Forms.Padding(2)
        Me.Tb.Name = "Tb"
        Me.Tb.Size = New System.Drawing.Size(55, 20)
        Me.Tb.TabIndex = 85
        Me.Tb.Text = "1"
        '
        'TS
        '
        Me.TS.BackColor = System.Drawing.Color.White
        Me.TS.ForeColor = System.Drawing.Color.Black
        Me.TS.Location = New System.Drawing.Point(220, 72)
        Me.TS.Margin = New System.Windows.Forms.Padding(2)
        Me.TS.Name = "TS"
        Me.TS.Size = New System.Drawing.Size(55, 20)
        Me.TS.TabIndex = 84
        Me.TS.Text = "20"
        '
        'TW
        '
        Me.TW.BackColor = System.Drawing.Color.White
        Me.TW.ForeColor = System.Drawing.Color.Black
        Me.TW.Location = New System.Drawing.Point(36, 267)
        Me.TW.Margin = New System.Windows.Forms.Padding(2)
        Me.TW.Name = "TW"
        Me.TW.Size = New System.Drawing.Size(55, 20)
        Me.TW.TabIndex = 88
        Me.TW.Text = "1333"
        '
        'TI
        '
        Me.TI.BackColor = System.Drawing.Color.White
        Me.TI.ForeColor = System.Drawing.Color.Black
        Me.TI.Location = New System.Drawing.Point(36, 230)
        Me.TI.Margin = New System.Windows.Forms.Padding(2)
        Me.TI.Name = "TI"
        Me.TI.Size = New System.Drawing.Size(55, 20)
        Me.TI.TabIndex = 87
        Me.TI.Text = "10000"
        '
        'TAfst
        '
        Me.TAfst.BackColor = System.Drawing.Color.White
        Me.TAfst.ForeColor = System.Drawing.Color.Black
        Me.TAfst.Location = New System.Drawing.Point(22, 374)
        Me.TAfst.Margin = New System.Windows.Forms.Padding(2)
        Me.TAfst.Name = "TAfst"
        Me.TAfst.Size = New System.Drawing.Size(42, 20)
        Me.TAfst.TabIndex = 93
        Me.TAfst.Text = "3"
        '
        'TTau
        '
        Me.TTau.BackColor = System.Drawing.Color.White
        Me.TTau.ForeColor = System.Drawing.Color.Black
        Me.TTau.Location = New System.Drawing.Point(23, 228)
        Me.TTau.Margin = New System.Windows.Forms.Padding(2)
        Me.TTau.Name = "TTau"
        Me.TTau.Size = New System.Drawing.Size(55, 20)
        Me.TTau.TabIndex = 92
        Me.TTau.Text = "14"
        '
        'TSigma
        '
        Me.TSigma.BackColor = System.Drawing.Color.White
        Me.TSigma.ForeColor = System.Drawing.Color.Black
        Me.TSigma.Location = New System.Drawing.Point(24, 188)
        Me.TSigma.Margin = New System.Windows.Forms.Padding(2)
        Me.TSigma.Name = "TSigma"
        Me.TSigma.Size = New System.Drawing.Size(55, 20)
        Me.TSigma.TabIndex = 91
        Me.TSigma.Text = "16"
        '
        'TE
        '
        Me.TE.BackColor = System.Drawing.Color.White
        Me.TE.ForeColor = System.Drawing.Color.Black
        Me.TE.Location = New System.Drawing.Point(24, 148)
        Me.TE.Margin = New System.Windows.Forms.Padding(2)
        Me.TE.Name = "TE"
        Me.TE.Size = New System.Drawing.Size(55, 20)
        Me.TE.TabIndex = 90
        Me.TE.Text = "21000"
        '
        'TG
        '
        Me.TG.BackColor = System.Drawing.Color.White
        Me.TG.ForeColor = System.Drawing.Color.Black
        Me.TG.Location = New System.Drawing.Point(23, 109)
        Me.TG.Margin = New System.Windows.Forms.Padding(2)
        Me.TG.Name = "TG"
        Me.TG.Size = New System.Drawing.Size(55, 20)
        Me.TG.TabIndex = 89
        Me.TG.Text = "78"
        '
        'EGCustomTB
        '
        Me.EGCustomTB.Location = New System.Drawing.Point(91, 32)
        Me.EGCustomTB.Margin = New System.Windows.Forms.Padding(2)
        Me.EGCustomTB.Name = "EGCustomTB"
        Me.EGCustomTB.Size = New System.Drawing.Size(76, 20)
        Me.EGCustomTB.TabIndex = 39
        '
        'LoadRT
        '
        Me.LoadRT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.LoadRT.Location = New System.Drawing.Point(151, 391)
        Me.LoadRT.Margin = New System.Windows.Forms.Padding(2)
        Me.LoadRT.Name = "LoadRT"
        Me.LoadRT.ReadOnly = True
        Me.LoadRT.Size = New System.Drawing.Size(354, 133)
        Me.LoadRT.TabIndex = 34
        Me.LoadRT.Text = ""
        '
        'RTGewichtberekening
        '
        Me.RTGewichtberekening.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.RTGewichtberekening.Location = New System.Drawing.Point(151, 86)
        Me.RTGewichtberekening.Margin = New System.Windows.Forms.Padding(2)
        Me.RTGewichtberekening.Name = "RTGewichtberekening"
        Me.RTGewichtberekening.ReadOnly = True
        Me.RTGewichtberekening.Size = New System.Drawing.Size(354, 55)
        Me.RTGewichtberekening.TabIndex = 27
        Me.RTGewichtberekening.Text = ""
        '
        'o2Text
        '
        Me.o2Text.Location = New System.Drawing.Point(186, 286)
        Me.o2Text.Margin = New System.Windows.Forms.Padding(2)
        Me.o2Text.Name = "o2Text"
        Me.o2Text.Size = New System.Drawing.Size(68, 20)
        Me.o2Text.TabIndex = 11
        '
        'o1Text
        '
        Me.o1Text.Location = New System.Drawing.Point(186, 262)
        Me.o1Text.Margin = New System.Windows.Forms.Padding(2)
        Me.o1Text.Name = "o1Text"
        Me.o1Text.Size = New System.Drawing.Size(68, 20)
        Me.o1Text.TabIndex = 10
        '
        'lText
        '
        Me.lText.Location = New System.Drawing.Point(82, 224)
        Me.lText.Margin = New System.Windows.Forms.Padding(2)
        Me.lText.Name = "lText"
        Me.lText.Size = New System.Drawing.Size(76, 20)
        Me.lText.TabIndex = 9
        '
        'dTekst
        '
        Me.dTekst.Location = New System.Drawing.Point(82, 184)
        Me.dTekst.Margin = New System.Windows.Forms.Padding(2)
        Me.dTekst.Name = "dTekst"
        Me.dTekst.Size = New System.Drawing.Size(76, 20)
        Me.dTekst.TabIndex = 8
        '
        'Formulas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1243, 551)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(338, 47)
        Me.Name = "Formulas"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Formules"
        Me.TopMost = True
        Me.TabFuncties.ResumeLayout(False)
        Me.TabFuncties.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabSpanningen.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Rechthoekgroup.ResumeLayout(False)
        Me.Rechthoekgroup.PerformLayout()
        Me.ProfielGroup.ResumeLayout(False)
        Me.ProfielGroup.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabEG.ResumeLayout(False)
        Me.TabEG.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

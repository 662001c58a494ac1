<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Formulas
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Main calculation window, with tabs for support reactions, for stresses and section
    ''' properties, and for self-weights. The constructor reads the profile and material tables into
    ''' DataTables and fills the two combo boxes from them. It selects the start entries before any
    ''' event handler is joined, then joins the handlers and runs each calculation once so the form
    ''' opens with results. Reaction output comes from NTMConstr and is written into
    ''' RTBReactionCalculations: the caller first renders the equations and then calls
    ''' FinishEquations. EI combines the modulus box with either the rectangle result or the typed
    ''' moment of inertia.
    ''' </summary>
    Friend WithEvents TabFuncties As TabPage
    Friend WithEvents Label18 As Label
    Friend WithEvents tbFinal As RichTextBox
    Friend WithEvents tbFunctions As RichTextBox
    Friend WithEvents TabReactions As TabPage
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabSpanningen As TabPage
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TAfst As NumericTextBoxSpanningen
    Friend WithEvents TTau As NumericTextBoxSpanningen
    Friend WithEvents TSigma As NumericTextBoxSpanningen
    Friend WithEvents TE As NumericTextBoxSpanningen
    Friend WithEvents TG As NumericTextBoxSpanningen
    Friend WithEvents TW As NumericTextBoxSpanningen
    Friend WithEvents TI As NumericTextBoxSpanningen
    Friend WithEvents Tb As NumericTextBoxSpanningen
    Friend WithEvents THoogte As NumericTextBoxSpanningenForI
    Friend WithEvents TBasis As NumericTextBoxSpanningenForI
    Friend WithEvents Labelb As Label
    Friend WithEvents LabelbE As Label
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents LabelOE As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents profielEG As Label
    Friend WithEvents profiellijf As Label
    Friend WithEvents profielflens As Label
    Friend WithEvents profielbreedte As Label
    Friend WithEvents profielhoogte As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents ongeldig As Label
    Friend WithEvents LAresult As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents LIResult As Label
    Friend WithEvents LIberekening As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents labelx As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Radiobreedte As RadioButton
    Friend WithEvents Radiohoogte As RadioButton
    Friend WithEvents Radiodims As RadioButton
    Friend WithEvents RadioKrachten As RadioButton
    Friend WithEvents Radiospanning As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TabControl2 As TabControl
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents TabPage8 As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents ProfielRadio As RadioButton
    Friend WithEvents RechthoekRadio As RadioButton
    Friend WithEvents Rechthoekgroup As GroupBox
    Friend WithEvents ProfielGroup As GroupBox
    Friend WithEvents TS As NumericTextBoxSpanningen
    Friend WithEvents LabelS As Label
    Friend WithEvents labelSE As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents TA As NumericTextBoxSpanningenForS
    Friend WithEvents TCY As NumericTextBoxSpanningenForS
    Friend WithEvents TCZ As NumericTextBoxSpanningenForS
    Friend WithEvents TBBuiten As NumericTextBoxSpanningenForS
    Friend WithEvents THBuiten As NumericTextBoxSpanningenForS
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents TabEG As TabPage
    Friend WithEvents ComboTeller As ComboBox
    Friend WithEvents Label42 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents o2Text As NumericTextboxEigengewichten
    Friend WithEvents o1Text As NumericTextboxEigengewichten
    Friend WithEvents lText As NumericTextboxEigengewichten
    Friend WithEvents dTekst As NumericTextboxEigengewichten
    Friend WithEvents Label39 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents RTGewichtberekening As CustomRichTextbox
    Friend WithEvents OngeldigLabel2 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents ComboNoemer As ComboBox
    Friend WithEvents Label48 As Label
    Friend WithEvents dLabel As Label
    Friend WithEvents oLabel As Label
    Friend WithEvents lLabel As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents LoadRT As CustomRichTextbox
    Friend WithEvents EGEenheidLabel As Label
    Friend WithEvents EGLabel As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents EGCustomTB As numericTextBoxEG

    ''' <summary>
    ''' Public so other code can read the rectangle's section values. EI uses this field instead of
    ''' TI whenever RechthoekRadio is checked.
    ''' </summary>
    Public traagheidsmoment As Double 'Rechthoek
    Public oppervlakte As Double
    Public weerstandsmoment As Double

    ''' <summary>
    ''' Row n of profielen belongs to item n of ComboBox1, and row n of materialen to item n of
    ''' ComboBox2, because LeesTabel adds each row and its list item in the same step.
    ''' </summary>
    Dim profielen As DataTable 'Profielen
    Dim materialen As DataTable 'Materialen

    Public EG As Double 'Eigengewichten
    Public I As Double 'Eigengewichten
    Public b As Double 'Eigengewichten
    Public h As Double 'Eigengewichten
    Public f As Double 'Eigengewichten
    Public A As Double 'Eigengewichten
    Public l As Double 'Eigengewichten
    Public W As Double 'Eigengewichten

    Public specialb As Double ' Kan gebruikt worden als de breedte moet worden ingevuld door spanningen.
    Public specialA As Double ' Opp
    Public specialI As Double ' traagheidsmoment
    Public specialW As Double ' weerstandsmoment
    Public specialcz As Double ' StaalBalken op tortie
    Public specialcy As Double
    Public specialHBuiten As Double
    Public specialBBuiten As Double
    Public profiel As Integer

    ''' <summary>
    ''' Both text boxes are Nothing until the constructor creates them, so nothing may write to them
    ''' before New has run.
    ''' </summary>
    Public RTBReactionCalculations As BackGroundTextBox
    Public RTBTensionCalculations As BackGroundTextBox

    Dim gewicht As Double ' Rekentool eigengewichten: het gewicht omgezet naar kN en m
    Dim macht As Integer ' de macht van m in de noemer van dat gewicht

    ''' <summary>
    ''' Everything is set up here, because the examples set the lists before the form is ever
    ''' shown. Nothing here may reach the default instance (Formulas.…) while it is being created,
    ''' so no Text is changed after the handlers are joined.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Created after InitializeComponent because each one is placed on a tab page that the
        ' designer code creates.
        RTBReactionCalculations = New BackGroundTextBox(TabReactions)
        RTBTensionCalculations = New BackGroundTextBox(TabSpanningen)
        ' Docking goes in reverse z-order: in front, the text fills only what Panel1 leaves free.
        TabSpanningen.Controls(TabSpanningen.Controls.Count - 1).BringToFront()
        ' Each file must have a header line and at least one data row, or the SelectedIndex = 0
        ' below throws ArgumentOutOfRangeException.
        profielen = LeesTabel("profielen.csv", ComboBox1)
        materialen = LeesTabel("materialen.csv", ComboBox2)
        ' These selections come before the AddHandler lines, so the SelectedIndexChanged handlers
        ' do not run for them. Index 9 needs ComboNoemer to have at least ten items from the
        ' designer.
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ComboTeller.SelectedIndex = 0
        ComboNoemer.SelectedIndex = 9
        GroupBox4.Visible = True
        ' The tension text starts hidden.
        RTBTensionCalculations.Hide()
        AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        AddHandler ComboBox2.SelectedIndexChanged, AddressOf ComboBox2_SelectedIndexChanged
        AddHandler TabControl2.SelectedIndexChanged, AddressOf TabControl2_SelectedIndexChanged
        ' Changing either unit list reruns the custom self-weight box's handler, so that value
        ' follows both the numerator and the denominator choice.
        AddHandler ComboTeller.SelectedIndexChanged, AddressOf EGCustomTB.ExecuteChanges
        AddHandler ComboNoemer.SelectedIndexChanged, AddressOf EGCustomTB.ExecuteChanges
        ' All seven radio buttons share one handler, so any change of choice, whether stress,
        ' forces, dimensions, width, height, rectangle or profile, reruns the same update.
        For Each radio In New RadioButton() {Radiospanning, RadioKrachten, Radiodims, Radiobreedte, Radiohoogte, RechthoekRadio, ProfielRadio}
            AddHandler radio.CheckedChanged, AddressOf RadioButtons_Check
        Next
        ' The array is typed as the base NumericTextBox, so one loop reaches every derived box
        ' type. Each box starts reacting to typing only from here on, after all start values have
        ' been set.
        For Each tekstvak In New NumericTextBox() {TAfst, TTau, TSigma, TE, TG, TW, TI, Tb, TS, THoogte, TBasis, TA, TCY, TCZ, TBBuiten, THBuiten, dTekst, lText, o1Text, o2Text, EGCustomTB}
            tekstvak.AddTextChangedHandler()
        Next
        ' No handler has fired during setup, so these calls fill the result labels once, by hand,
        ' before the form is shown.
        RadioButtons_Check()
        CalculateI()
        CalculateS()
        ConvertEG()
        CalculateLoad()
    End Sub

    ''' <summary>
    ''' Reads a table that ships next to the program: the first line names the columns, every
    ''' further line is a row with its fields separated by ";" and "." as decimal point. Column 0
    ''' is the name the list shows, so list index = row index.
    ''' </summary>
    Private Function LeesTabel(ByVal bestand As String, ByVal lijst As ComboBox) As DataTable
        ' The invariant culture gives the table a fixed locale, so number parsing does not depend
        ' on the user's regional settings.
        Dim tabel As New DataTable With {.Locale = Globalization.CultureInfo.InvariantCulture}
        ' The path is built from the program's base directory, not the working directory. A
        ' missing file throws FileNotFoundException, and an empty file fails at regels(0).
        Dim regels() As String = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, bestand))
        For Each kolom In regels(0).Split(";"c)
            ' Only the first column is text (the display name). Every later column is Double, so a
            ' field that cannot be converted makes Rows.Add throw.
            tabel.Columns.Add(kolom, If(tabel.Columns.Count = 0, GetType(String), GetType(Double)))
        Next
        For Each regel In regels.Skip(1)
            ' Rows.Add returns the new DataRow, and Item(0) is its name, which becomes the list
            ' entry. A line with more fields than the header has columns throws an
            ' ArgumentException. A line with fewer fields leaves the remaining columns empty.
            lijst.Items.Add(tabel.Rows.Add(regel.Split(";"c)).Item(0))
        Next
        Return tabel
    End Function

    ''' <summary>
    ''' The static case: the three equilibrium equations, the hinge equations and the reactions.
    ''' </summary>
    Public Sub RenderEquations()
        ' Clearing first means a repeated call replaces the output instead of adding to it.
        RTBReactionCalculations.Clear()
        ' The equations must be built before RenderBaseEquations reads them by row number.
        NTMConstr.BuildStaticEquations()
        RenderBaseEquations()
    End Sub

    ''' <summary>
    ''' Writes the rows BuildStaticEquations filled: 0 H, 1 V, 2 M about baseMPoint, then per
    ''' hinge row orderNumber*2+1 (left of it) and orderNumber*2+2 (right of it).
    ''' </summary>
    Public Sub RenderBaseEquations()
        RTBReactionCalculations.AddText("BEREKENING REACTIEKRACHTEN" & vbNewLine, Color.Pink, True)
        RTBReactionCalculations.AddText("H-evenwicht:   ", Color.Pink)
        WriteEquation(0)
        RTBReactionCalculations.AddText(vbNewLine & "V-evenwicht:   ", Color.Pink)
        WriteEquation(1)
        RTBReactionCalculations.AddText(vbNewLine & "M-evenwicht rond " & NTMConstr.baseMPoint.Name & ":   ", Color.Pink)
        WriteEquation(2)
        ' The equation numbers come from orderNumber alone. For example, a hinge with orderNumber
        ' 1 uses rows 3 and 4, right after the moment row 2, and orderNumber 2 uses rows 5 and 6.
        For Each p In NTMConstr.Parts
            For Each s In p.objects.OfType(Of ScharnierPunt)
                RTBReactionCalculations.AddText(vbNewLine & "M-evenwicht links van scharnier " & s.Name & ":   ", Color.Pink)
                WriteEquation(s.orderNumber * 2 + 1)
                RTBReactionCalculations.AddText(vbNewLine & "M-evenwicht rechts van scharnier " & s.Name & ":   ", Color.Pink)
                WriteEquation(s.orderNumber * 2 + 2)
            Next
        Next
        RTBReactionCalculations.AddText(vbNewLine, Color.White)
        WriteReactions()
    End Sub

    ''' <summary>
    ''' Writes only when Clapeyron applies: the reactions that follow from its support moments.
    ''' </summary>
    Public Sub RenderClapeyronEquations()
        ' If there is no solution, nothing at all is written, not even the heading.
        If ClapeyronHasSolution() Then WriteReactions()
    End Sub

    ''' <summary>
    ''' Writes, for every support of every part, its reaction, a second reaction for a Scharnier,
    ''' and a clamping moment for an Inklemming. Both type checks run on their own, so one support
    ''' can add both lines.
    ''' </summary>
    Private Sub WriteReactions()
        RTBReactionCalculations.AddText(vbNewLine & "     => Reactiekrachten:" & vbNewLine, Color.Yellow)
        For Each p In NTMConstr.Parts
            For Each sp In p.objects.OfType(Of Steunpunt)
                ' Math.Abs drops the sign, so the printed value shows size only, not direction.
                RTBReactionCalculations.AddText("          " & sp.LReact.Name & " = " & Math.Abs(R3(sp.LReact.Size)) & "kN" & vbNewLine, Color.White)
                If TypeOf sp Is Scharnier Then RTBReactionCalculations.AddText("          " & CType(sp, Scharnier).EReact.Name & " = " & Math.Abs(R3(CType(sp, Scharnier).EReact.Size)) & "kN" & vbNewLine, Color.White)
                If TypeOf sp Is Inklemming Then RTBReactionCalculations.AddText("          M" & sp.Name & " = " & Math.Abs(R3(CType(sp, Inklemming).MReact.myUnknown.value)) & "kNm" & vbNewLine, Color.White)
            Next
        Next
    End Sub

    Public Sub FinishEquations()
        ' Called after one of the Render methods has written its text.
        RTBReactionCalculations.Ready()
    End Sub

    ''' <summary>
    ''' E (kN/cm²) times I (cm⁴), in kNm².
    ''' </summary>
    Public Function EI() As Double
        ' The division converts kN/cm² × cm⁴ = kN·cm² into kNm², since 1 m² = 10000 cm². For
        ' example, E = 21000 and I = 1000 give 21000000 / 10000 = 2100 kNm². CDbl reads the text
        ' in the current culture and throws InvalidCastException on an empty box.
        If RechthoekRadio.Checked Then Return CDbl(TE.Text) * traagheidsmoment / 10000
        ' Profile case: the moment of inertia is read from the TI text box.
        Return CDbl(TE.Text) * CDbl(TI.Text) / 10000
    End Function
End Class

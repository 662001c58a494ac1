' Holds program-wide drawing and display settings as module fields, and sets up the
' Reactiekrachten and Formulas forms at startup. LoadSettings fills the unit labels, graph colors,
' signs and shared pens, then runs one of four profiles: debug, hitech, the ".v" profile or the
' base profile. The profiles are layered: LoadHiTech calls LoadVastgoed, which calls LoadBouw
' first, so each later profile overrides the control states set before it. ShowFormulas and
' HideFormulas toggle the Formulas window, and the small functions supply text sizes, fonts and
' the save path.
Option Explicit On
Option Strict On


Module Settings

#Region "Colors, sizes & Fonts"


    Public debugtime As Boolean
    Public debug As Boolean = False
    Public debugundos As Boolean = False
    Public debugMatrix As Boolean
    Public showHyperstatic As Boolean = False
    Public displayHyperstatic As Boolean = True

    Public hitech As Boolean = False

    Public savePath As String

    Public backColor As Color = Color.Black
    Public hoverRadius As Integer = 10
    Public hatchOffset As Integer = 10

    Private baseTextSize As Integer = 10
    Public distanceColor As Color = Color.LightBlue
    Public hulpcolor As Color = Color.Pink
    Public ShapeDistColor As Color = Color.Green

    ''' <summary>
    ''' Two slots, indexed in SaveFile by the selected tab of Reactiekrachten.tabs, so a selected
    ''' index above 1 would be out of range.
    ''' </summary>
    Public fileName(1) As String
    ''' <summary>
    ''' Filled by LoadSettings in the same order as names: N, V, M, α and z get kN, kN, kNm, RAD and
    ''' mm.
    ''' </summary>
    Public Unit(4) As String
    Public graphColors(4) As Color
    Public graphdx As Integer
    Public graphdy As Integer

    Public compColor As Color = Color.LightBlue
    Public forceColor As Color = Color.Red
    Public reactionColor As Color = Color.Orange
    Public resultantecolor As Color = Color.LightBlue
    Public NVMValuesColor As Color = Color.Red

    Public baseShapeColor As Color = Color.Gray
    Public shapeColor As Color = Color.DimGray
    Public selectedShapeColor As Color = Color.LightGray
    Public connectionColor As Color = Color.Orange
    Public constructionColor As Color = Color.White
    Public constructionsecondairycolor As Color = Color.Black

    Public selectionColor As Color = Color.Cyan
    Public XAxisOnTop As Boolean = False
    Public AxisColor As Color = Color.White
    ''' <summary>
    ''' One sign per quantity, matching the names order; LoadSettings sets indices 0 and 1 to 1 and
    ''' indices 2 to 4 to -1.
    ''' </summary>
    Public PosUp(4) As Integer

    ''' <summary>
    ''' Right alignment is only applied inside LoadSettings, so text drawn with this format before
    ''' that call uses the default alignment.
    ''' </summary>
    Public alignRightFormat As New StringFormat(StringFormatFlags.NoClip)

    Public CIsAccessible As Boolean = True
    Public showInwScharnier As Boolean = True

    Public baseStift As Object = New Pen(Color.LightGray, 1)

    ''' <summary>
    ''' Not constant: LoadVastgoed replaces "V" at index 1 with "D".
    ''' </summary>
    Public names() As String = {"N", "V", "M", "α", "z"}

#End Region
#Region "Subs"

    ''' <summary>
    ''' Closing and then showing DebugForm reopens it even if it was already open. With debug set,
    ''' LoadSettings runs this instead of every other profile.
    ''' </summary>
    Public Sub LoadDebug()
        My.Forms.DebugForm.Close()
        debugtime = False
        My.Forms.DebugForm.Show()

        debugMatrix = True
        My.Forms.Reactiekrachten.CheckVervorming.Checked = True
        My.Forms.Reactiekrachten.checkBresse.Checked = True
        My.Forms.Reactiekrachten.checkClapeyron.Checked = True
        My.Forms.Reactiekrachten.CheckLines.Checked = True
    End Sub

    Public Sub LoadSettings()


        My.Forms.Formulas.TabFuncties.Visible = False
        graphdx = 0
        graphdy = 100
        For i = 0 To 4
            PosUp(i) = 1
        Next
        PosUp(2) = -1
        PosUp(3) = -1
        PosUp(4) = -1
        graphColors(0) = Color.LightGreen
        graphColors(1) = Color.LightBlue
        graphColors(2) = Color.Orange
        graphColors(4) = Color.Gray

        Unit(0) = "kN"
        Unit(1) = "kN"
        Unit(2) = "kNm"
        Unit(3) = "RAD"
        Unit(4) = "mm"

        alignRightFormat.Alignment = StringAlignment.Far


        ' With debug set, LoadDebug later closes this window and shows it again.
        If debug Or debugMatrix Then My.Forms.DebugForm.Show()


        dottedPen = New Pen(Color.White, 1) With {.DashStyle = Drawing2D.DashStyle.Dot}
        solidpen = New Pen(Color.White, 1)
        dashPen = New Pen(Color.LightBlue, 1) With {.DashStyle = Drawing2D.DashStyle.Dash}
        dashdotpen = New Pen(Color.White) With {.DashStyle = Drawing2D.DashStyle.DashDot}
        solidbrush = New SolidBrush(Color.White)


        If debug Then
            LoadDebug()

        Else
            If hitech Then
                LoadHiTech()
            Else
                ' InStr returns 0 when ".v" does not occur in License.versie, so any occurrence
                ' selects LoadVastgoed and everything else falls back to LoadBouw.
                If InStr(License.versie, ".v") > 0 Then
                    LoadVastgoed()
                Else
                    LoadBouw()
                End If
            End If
        End If

        If Not debugundos Then My.Forms.Reactiekrachten.changeList.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the full LoadVastgoed chain, then re-enables TabReactions, which LoadVastgoed disabled,
    ''' and shows CheckLines even when the date check in LoadVastgoed hid it.
    ''' </summary>
    Private Sub LoadHiTech()
        LoadVastgoed()
        My.Forms.Reactiekrachten.CheckLines.Visible = True
        My.Forms.Formulas.TabReactions.Enabled = True
        My.Forms.Formulas.TabSpanningen.Enabled = True
    End Sub


    Private Sub LoadVastgoed()

        ' LoadBouw runs first so the settings below override it. For example, GroupBox3.Top ends
        ' at 10 even when LoadBouw moved it to 130.
        LoadBouw()

        showInwScharnier = False

        My.Forms.Reactiekrachten.GroupBox2.Visible = False
        My.Forms.Reactiekrachten.GroupBox3.Visible = True
        My.Forms.Reactiekrachten.GroupBox3.Top = 10
        My.Forms.Reactiekrachten.GroupBox3.Left = 10
        My.Forms.Reactiekrachten.CheckLines.Text = "Inwendige krachten"
        My.Forms.Reactiekrachten.Checkberekeningen.Text = "Berekeningen"

        My.Forms.Formulas.TabControl1.SelectedIndex = 2
        My.Forms.Formulas.TabControl2.SelectedIndex = 0
        My.Forms.Formulas.Label3.Visible = False
        My.Forms.Formulas.Label4.Visible = False
        My.Forms.Formulas.Label5.Visible = False
        My.Forms.Formulas.Label19.Visible = False


        My.Forms.Formulas.TAfst.Visible = False

        My.Forms.Formulas.TabReactions.Enabled = False
        My.Forms.Formulas.TabFuncties.Enabled = False
        My.Forms.Formulas.TabSpanningen.Enabled = True

        My.Forms.Reactiekrachten.checkClapeyron.Checked = True
        My.Forms.Reactiekrachten.checkBresse.Checked = True

        My.Forms.Reactiekrachten.CheckLines.Visible = True
        My.Forms.Reactiekrachten.CheckVervorming.Visible = True


        names(1) = "D"

        ' Before a fixed date this hides CheckLines again, undoing the Visible = True set just
        ' above.
        If Now < #2/1/2026# Then My.Forms.Reactiekrachten.CheckLines.Visible = False
    End Sub

    Private Sub LoadBouw()

        My.Forms.Reactiekrachten.Label6.Visible = True

        ' After a fixed date both hyperstatic flags are forced on. Otherwise the four controls
        ' below follow whatever showHyperstatic currently holds.
        If Now > #3/1/2026# Then
            showHyperstatic = True
            displayHyperstatic = True
        End If

        My.Forms.Reactiekrachten.checkBresse.Visible = showHyperstatic
        My.Forms.Reactiekrachten.checkClapeyron.Visible = showHyperstatic
        My.Forms.Reactiekrachten.Label6.Visible = showHyperstatic
        My.Forms.Reactiekrachten.CheckC1C2.Visible = showHyperstatic

        ' With the hyperstatic controls hidden, GroupBox2 shrinks to 120 and GroupBox3 moves up to
        ' 130, which closes the gap they leave.
        If Not showHyperstatic Then
            My.Forms.Reactiekrachten.GroupBox2.Height = 120
            My.Forms.Reactiekrachten.GroupBox3.Top = 130
            My.Forms.Reactiekrachten.GroupBox3.Height = 90
        End If

        My.Forms.Reactiekrachten.checkClapeyron.Checked = True
        My.Forms.Reactiekrachten.checkBresse.Checked = True


        My.Forms.Formulas.Radiodims.Visible = False
        My.Forms.Formulas.RadioKrachten.Visible = False
        My.Forms.Formulas.Radiospanning.Visible = False
        My.Forms.Formulas.TabFuncties.Visible = False
    End Sub

    ''' <summary>
    ''' Does nothing unless Checkberekeningen is checked. rewriteIsNeeded is set before the window
    ''' is shown and CalculateTensions runs. Focus then returns to Reactiekrachten so the main form
    ''' keeps its input.
    ''' </summary>
    Public Sub ShowFormulas()

        If BerekeningenIsChecked() Then


            My.Forms.Formulas.WindowState = FormWindowState.Normal

            ' Sizes Formulas to a third of the main form's width and half its height. For example,
            ' 1200×800 gives 400×400, and the next line puts it in the bottom-right corner of
            ' NTMConstr.DPanel.
            My.Forms.Formulas.Size = New Size(CInt(My.Forms.Reactiekrachten.Width / 3), CInt(My.Forms.Reactiekrachten.Height / 2))
            My.Forms.Formulas.Location = New Point(NTMConstr.DPanel.Width - My.Forms.Formulas.Width, NTMConstr.DPanel.Height - My.Forms.Formulas.Height)

            rewriteIsNeeded = True

            My.Forms.Formulas.Show()
            My.Forms.Formulas.Visible = True
            My.Forms.Formulas.CalculateTensions()

            My.Forms.Reactiekrachten.Focus()
        End If
    End Sub

    Public Sub HideFormulas()
        My.Forms.Formulas.Hide()
    End Sub

#End Region

#Region "Functions"
    Public Function TextSize() As Integer
        Return baseTextSize
    End Function

    Public Function SmallTextSize() As Integer
        ' CInt rounds halves to the even integer, so 10 gives 5 but 5 would give 2.
        Return CInt(baseTextSize / 2)
    End Function

    Public Function Font(ByRef scaledTextSize As Double) As Font
        ' The size is clamped to at least 1 because Font rejects a size of 0. For example, 0.4
        ' rounds to 0 and becomes 1, while 1.5 rounds to 2.
        Return New Drawing.Font(FontFamily.GenericSansSerif, Math.Max(CInt(scaledTextSize), 1), FontStyle.Regular)
    End Function

    Private Function BerekeningenIsChecked() As Boolean
        Return My.Forms.Reactiekrachten.Checkberekeningen.Checked
    End Function

    Public Function SaveFile() As String
        ' Joins savePath and the file name for the selected tab with a forward slash.
        Return savePath & "/" & fileName(My.Forms.Reactiekrachten.tabs.SelectedIndex)
    End Function
#End Region

End Module

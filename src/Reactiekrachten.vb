' Drives the interactive drawing of a construction and the text of its reaction-force
' calculations. A background timer marshals onto the UI thread every 50 ms to run updateUI.
' updateUI works through the dirty flags partsNeedRecalculation, reactionsNeedRecalculation,
' redrawIsNeeded and rewriteIsNeeded in that order: recalculate parts, resolve, redraw, rewrite
' the formulas, then render. SetStatic, SetHyperStatic, SetScharnieren and SetUnstable colour the
' method checkboxes, and updateUI reads those colours to choose the text it writes: green means
' usable and checked, yellow usable but unchecked, red not usable. The menu, checkbox and button
' handlers mostly set flags, switch to the first tab, or forward to the current construction, its
' panel or the file helpers.
Partial Public Class Reactiekrachten
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread, which is why RedrawTimer_Tick
    ''' goes through Invoke. It stays Nothing when the license check fails, and FormClosing tests
    ''' for that.
    ''' </summary>
    Dim atimer As Timers.Timer
    Dim prevTime As Long
    ''' <summary>
    ''' Set by FormClosing so that RedrawTimer_Tick does not restart the timer after closing has
    ''' stopped it.
    ''' </summary>
    Dim isClosing As Boolean


    Private Sub Reactiekrachten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Without a passing license ContinueLoading never runs, so there is no redraw timer, no
        ' constructions and no embedded Formulas form.
        If CheckLicense() Then
            ContinueLoading()
        Else
        End If
    End Sub
    ''' <summary>
    ''' The Formulas lines at the end use NTMConstr.DPanel, so they must come after
    ''' CreateConstructions.
    ''' </summary>
    Public Sub ContinueLoading()


        LoadSettings()

        CreateConstructions()

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        atimer = New System.Timers.Timer(50) With {.Enabled = True}

        AddHandler atimer.Elapsed, AddressOf RedrawTimer_Tick

        ' Show creates the form's handle first. TopLevel must be False before Controls.Add,
        ' because a top-level form cannot be added to another control. Under Mono it must also be
        ' False before Show, or the hidden form's window stays over the drawing.
        Formulas.TopLevel = False
        Formulas.Show()
        NTMConstr.DPanel.Controls.Add(Formulas)
        ' Formulas stays hidden inside the drawing panel until the Checkberekeningen checkbox
        ' calls ShowFormulas.
        Formulas.Visible = False
    End Sub
    Private Sub Startdebug()
        DebugForm.Show()
    End Sub


#Region "Menustrip"
    Private Sub HerstartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HerstartToolStripMenuItem.Click
        ' Only the first tab can be restarted; on any other tab this item does nothing.
        Select Case tabs.SelectedIndex
            Case 0
                NTMConstr.CreateStartConstruction()
        End Select
    End Sub

    ''' <summary>
    ''' Each preset item first switches to tab 0, so CurrentConstr and RenderDrawing target
    ''' NTMConstr, and then builds the numbered preset in it.
    ''' </summary>
    Private Sub Balk2SteunpuntenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Balk2SteunpuntenToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(1)
    End Sub
    Private Sub KolomIngeklemdToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KolomIngeklemdToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(2)
    End Sub
    Private Sub DstructuurToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DstructuurToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(3)
    End Sub

    Private Sub TutorialToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TutorialToolStripMenuItem.Click
        Tutorial.Show()
    End Sub
#End Region

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub


#Region "Rendering"

    ''' <summary>
    ''' Handles both MouseEnter and Paint, so every repaint of the form also renders the drawing
    ''' panels.
    ''' </summary>
    Private Sub Reactiekrachten_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, Me.Paint

        RenderDrawing()
    End Sub
    ''' <summary>
    ''' Maps the selected tab to its construction: index 0 gives NTMConstr, 1 gives vakwerkConstr,
    ''' and any other index gives Nothing.
    ''' </summary>
    Function CurrentConstr() As Construction
        Select Case tabs.SelectedIndex
            Case 0
                Return NTMConstr
            Case 1
                Return vakwerkConstr
            Case Else
                Return Nothing

        End Select
    End Function



    ''' <summary>
    ''' On tab 0 the null checks allow a call before the constructions exist, and the Bresse and
    ''' Clapeyron panels render only while closestObject is set. Tab 1 renders vakwerkConstr's panel
    ''' with no checks.
    ''' </summary>
    Private Sub RenderDrawing()
        Select Case tabs.SelectedIndex
            Case 0
                If Not IsNothing(NTMConstr) Then
                    If Not IsNothing(NTMConstr.DPanel) Then
                        NTMConstr.DPanel.Render()
                        If Not IsNothing(closestObject) Then
                            bresseDPanel.Render()
                            clapeyronDPanel.Render()
                        End If
                    End If
                End If
            Case 1
                vakwerkConstr.DPanel.Render()
        End Select

    End Sub

#End Region

#Region "Closing"
    ''' <summary>
    ''' isClosing is set before Stop, so a tick already running sees it and does not restart the
    ''' timer. CheckIfChanged runs next, and any exception is swallowed so the form still closes.
    ''' </summary>
    Private Sub Reactiekrachten_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing


        Try
            If Not IsNothing(atimer) Then
                isClosing = True
                atimer.Stop()
                CheckIfChanged()

                RemoveHandler atimer.Elapsed, AddressOf RedrawTimer_Tick
            End If
        Catch

        End Try


    End Sub
#End Region

#Region "Save & Load"
    ''' <summary>
    ''' Writes straight to savePath only when a file already exists there; otherwise SaveAs lets the
    ''' user pick a path. hasChanged is cleared only if Save returns without throwing.
    ''' </summary>
    Sub MenuSave_Click(sender As Object, e As EventArgs) Handles MenuSave.Click

        If My.Computer.FileSystem.FileExists(savePath) Then
            Try
                Save(savePath, CurrentConstr())
                CurrentConstr().hasChanged = False
            Catch
                MsgBox("Het bestand kon niet opgeslagen worden", , "Opslaan mislukt")
            End Try
        Else
            SaveAs(CurrentConstr())
        End If

    End Sub

    Private Sub MenusaveAs_Click(sender As Object, e As EventArgs) Handles MenusaveAs.Click

        SaveAs(CurrentConstr())
    End Sub

    ''' <summary>
    ''' The file itself is read in OpenFileDialog1_FileOk, which fires inside ShowDialog only when
    ''' the user confirms. RememberMousePosition runs afterwards whether or not a file was chosen.
    ''' </summary>
    Private Sub MenuOpen_Click(sender As Object, e As EventArgs) Handles MenuOpen.Click
        OpenFileDialog1.DefaultExt = "*.react"
        OpenFileDialog1.Filter = "React bestanden|*.react"
        OpenFileDialog1.InitialDirectory = 0

        OpenFileDialog1.ShowDialog()
        NTMConstr.DPanel.RememberMousePosition()
    End Sub


    ''' <summary>
    ''' Every tick of BackUpTimer calls SaveBackup.
    ''' </summary>
    Private Sub BackUpTimer_Tick(sender As Object, e As EventArgs) Handles BackUpTimer.Tick
        SaveBackup()
    End Sub

    Private Sub openBackUp_Click(sender As Object, e As EventArgs) Handles openBackup.Click
        FileManager.OpenBackup()
    End Sub
#End Region

#Region "Settings"
    ''' <summary>
    ''' Marks reactions and drawing as dirty and calls updateUI directly. If the FPStimer throttle
    ''' is active, updateUI does nothing, but the flags stay set and the next redraw tick handles
    ''' them. RenderDrawing paints right away in either case.
    ''' </summary>
    Private Sub ControlClicked(sender As Object, e As EventArgs) Handles checkClapeyron.Click, CheckVervorming.Click, checkBresse.Click, checkEvenwicht.Click, checkScharnier.Click, CheckC1C2.Click, tabs.Click
        reactionsNeedRecalculation = True
        redrawIsNeeded = True
        updateUI()
        RenderDrawing()
    End Sub
    Private Sub Berekeningen_CheckedChanged(sender As Object, e As EventArgs) Handles Checkberekeningen.CheckedChanged


        If Checkberekeningen.Checked Then
            ShowFormulas()
        Else
            HideFormulas()
        End If

        RenderDrawing()

    End Sub
    ''' <summary>
    ''' FPStimer acts as a throttle: it is enabled here and disabled by its own tick, so at most one
    ''' pass runs per FPStimer interval. A call inside that window is skipped entirely, including
    ''' the final RenderDrawing.
    ''' </summary>
    Private Sub updateUI()
        If Not FPStimer.Enabled Then



            FPStimer.Enabled = True
            ' checkClapeyron_CheckedChanged sets this flag, and it forces both a redraw and a
            ' rewrite of the formulas.
            If partsNeedRecalculation Then
                NTMConstr.RecalculateParts()
                rewriteIsNeeded = True
                redrawIsNeeded = True
            End If


            ' Resolve runs after any parts recalculation, so it sees the updated parts.
            ' needsInitiation tells the rewrite step below to initiate the Clapeyron drawing for
            ' the new solution.
            If reactionsNeedRecalculation Then
                NTMConstr.Resolve()
                needsInitiation = True

                redrawIsNeeded = True
                rewriteIsNeeded = True
                reactionsNeedRecalculation = False
            End If
            ' The Clapeyron panel is shown only when needsmove is also set, while the Bresse panel
            ' is shown whenever it is visible.
            If redrawIsNeeded Then
                If bresseDPanel.Visible Then bresseDPanel.ShowPanel(NTMConstr.DPanel)
                If needsmove And clapeyronDPanel.Visible Then clapeyronDPanel.ShowPanel(NTMConstr.DPanel)
                NTMConstr.DPanel.ClearDrawing()
                NTMConstr.Draw()
            End If

            If rewriteIsNeeded Then

                ' Clapeyron areas are initiated and drawn only on the first part, and only after a
                ' resolve while the Clapeyron panel is visible.
                If needsInitiation And clapeyronDPanel.Visible Then

                    NTMConstr.Parts.First.InitiateClapeyron()

                    NTMConstr.Parts.First.DrawClapeyronGebieden(30)
                End If

                If Checkberekeningen.Checked Then

                    ' Example: a static construction with hinges, checkEvenwicht checked and
                    ' checkScharnier unchecked. SetStatic makes evenwicht green and scharnier
                    ' yellow, so the user gets the hint text instead of the equations.
                    If checkEvenwicht.ForeColor = Color.Green Then
                        If checkScharnier.ForeColor = Color.Yellow Then
                            'Via Scharnieren mogelijk
                            Formulas.RTBReactionCalculations.Clear()
                            Formulas.RTBReactionCalculations.AddText("Berekening mogelijk via methode inwendige scharnieren. Vink deze methode aan om de berekening te zien", Color.Yellow, False)
                        Else
                            Formulas.RenderEquations()
                        End If


                    ElseIf checkEvenwicht.ForeColor = Color.Yellow Then
                        Formulas.RTBReactionCalculations.Clear()
                        Formulas.RTBReactionCalculations.AddText("Berekening mogelijk via 3 evenwichtsvoorwaarden. Vink deze methode aan om de berekening te zien", Color.Yellow, False)
                    ElseIf checkClapeyron.ForeColor = Color.Green Or checkBresse.ForeColor = Color.Green Then



                        'Clapeyron wordt enkel getoond in sem2
                        Formulas.RTBReactionCalculations.Text = ""
                        ' A hidden checkBresse is the signal that superposition and Clapeyron
                        ' calculations are not shown, so only the notice is written.
                        If Not checkBresse.Visible Then
                            Formulas.RTBReactionCalculations.AddText("Berekening mogelijk via superpositie of Clapeyron. Deze berekening wordt pas in semester 2 weergegeven" & vbNewLine, Color.Yellow, False)

                        Else
                            ' The static equations are built first, and then the Bresse and
                            ' Clapeyron equations of the checked methods are appended. Base
                            ' equations are added only when evenwicht is green.
                            NTMConstr.BuildStaticEquations()
                            If checkBresse.Checked Then Bresse.RenderBresseEquations()
                            If checkClapeyron.Checked Then Clapeyron.RenderBaseClapeyronEquations()
                            Formulas.RTBReactionCalculations.AddText(vbNewLine, Color.Pink, True)
                            If checkEvenwicht.ForeColor = Color.Green Then Formulas.RenderBaseEquations()
                            If checkClapeyron.Checked Then Formulas.RenderClapeyronEquations()
                        End If
                    ElseIf Not (checkClapeyron.ForeColor = Color.Red And checkBresse.ForeColor = Color.Red) Then
                        ' Reached when neither method is green and not both are red, meaning at
                        ' least one is yellow; a hint is written for each yellow method.
                        Formulas.RTBReactionCalculations.Clear()

                        If checkBresse.ForeColor = Color.Yellow Then Formulas.RTBReactionCalculations.AddText("Berekening mogelijk via superpositie. Vink deze methode aan om de berekening te zien" & vbNewLine, Color.Yellow, False)
                        If checkClapeyron.ForeColor = Color.Yellow Then Formulas.RTBReactionCalculations.AddText("Berekening mogelijk via Clapeyron. Vink deze methode aan om de berekening te zien", Color.Yellow, False)

                    Else
                        ' Every method is red or unusable, so only the "not calculable" message is
                        ' written.
                        Formulas.RTBReactionCalculations.Clear()
                        Formulas.RTBReactionCalculations.AddText("Niet te berekenen met de methoden die gezien worden in deze cursus", Color.Red, False)
                    End If
                    ' Runs after every branch above, as long as the formulas are visible.
                    Formulas.FinishEquations()
                End If
                rewriteIsNeeded = False
            End If
            RenderDrawing()
        End If
    End Sub


    ''' <summary>
    ''' Runs off the UI thread. Stopping first prevents new ticks from queuing while Invoke blocks
    ''' until updateUI has finished on the UI thread. Exceptions from Invoke or from updateUI are
    ''' swallowed.
    ''' </summary>
    Private Sub RedrawTimer_Tick(sender As Object, e As EventArgs)
        atimer.Stop()

        Try
            Me.Invoke(New Action(Sub()
                                     updateUI()
                                 End Sub))
        Catch

        End Try

        ' Restarted only once updateUI is done, and not after closing has stopped it.
        If Not isClosing Then atimer.Start()


    End Sub

#End Region
#Region "BerichtUI"
    ''' <summary>
    ''' Static case: Bresse and Clapeyron become red. Evenwicht becomes green when checked and
    ''' yellow when not. Scharnier follows the same rule when scharnierCount is above 0 and is red
    ''' otherwise. When false is passed, nothing changes.
    ''' </summary>
    Public Sub SetStatic(ByRef isStatic As Boolean)
        If isStatic Then
            CheckTooltip.SetToolTip(checkClapeyron, "De constructie is statisch")
            CheckTooltip.SetToolTip(checkBresse, "De constructie is statisch")
            checkClapeyron.ForeColor = System.Drawing.Color.Red
            checkBresse.ForeColor = System.Drawing.Color.Red
            If checkEvenwicht.Checked Then
                checkEvenwicht.ForeColor = System.Drawing.Color.Green
            Else
                checkEvenwicht.ForeColor = System.Drawing.Color.Yellow
            End If

            If NTMConstr.scharnierCount > 0 Then
                If checkScharnier.Checked Then
                    checkScharnier.ForeColor = System.Drawing.Color.Green
                Else
                    checkScharnier.ForeColor = System.Drawing.Color.Yellow
                End If
            Else
                checkScharnier.ForeColor = Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns only the equilibrium and hinge methods red; the colours of Bresse and Clapeyron are
    ''' left as they were.
    ''' </summary>
    Public Sub SetHyperStatic(ByRef isHyperStatic As Boolean)
        If isHyperStatic Then
            CheckTooltip.SetToolTip(checkEvenwicht, "De constructie is hyperstatisch")
            CheckTooltip.SetToolTip(checkScharnier, "De constructie is hyperstatisch")
            checkEvenwicht.ForeColor = System.Drawing.Color.Red
            checkScharnier.ForeColor = System.Drawing.Color.Red
        End If


    End Sub
    ''' <summary>
    ''' Too many supports combined with hinges: both redundancy methods become red and scharnier
    ''' yellow. errorMsg quotes UnknownCount against the three equilibrium equations plus one per
    ''' hinge.
    ''' </summary>
    Public Sub SetHyperStaticNotCombinableWithScharnieren()
        CheckTooltip.SetToolTip(checkBresse, "De methode van superpositie kan niet gecombineerd worden met inwendige scharnieren")
        CheckTooltip.SetToolTip(checkClapeyron, "De methode van Clapeyron kan niet gecombineerd worden met inwendige scharnieren")
        checkBresse.ForeColor = System.Drawing.Color.Red
        checkClapeyron.ForeColor = System.Drawing.Color.Red
        checkScharnier.ForeColor = Color.Yellow
        errorMsg = "De constructie is hyperstatisch omdat er te veel steunpunten zijn: er zijn meer reactiekrachten (" & NTMConstr.UnknownCount & ") dan evenwichtsvoorwaarden (H, V en M-evenwicht + " & NTMConstr.scharnierCount & " M-evenwicht(en) rond scharnieren). Er kan geen oplossing gevonden worden."
    End Sub

    ''' <summary>
    ''' Sets scharnier green whether or not it is checked. With hinges present, plain equilibrium
    ''' becomes red; without hinges the two colours are swapped.
    ''' </summary>
    Public Sub SetScharnieren(ByRef hasScharnieren As Boolean)
        If hasScharnieren Then
            checkScharnier.ForeColor = System.Drawing.Color.Green
            checkEvenwicht.ForeColor = System.Drawing.Color.Red
            CheckTooltip.SetToolTip(checkEvenwicht, "Er zitten inwendige scharnieren in de constructie")
            CheckTooltip.SetToolTip(checkScharnier, "")
        Else
            checkScharnier.ForeColor = System.Drawing.Color.Red
            checkEvenwicht.ForeColor = System.Drawing.Color.Green
            CheckTooltip.SetToolTip(checkEvenwicht, "")
            CheckTooltip.SetToolTip(checkScharnier, "Er zitten geen inwendige scharnieren in de constructie")
        End If
    End Sub


    ''' <summary>
    ''' Both branches give the same colours, and only errorMsg differs: the hinge count is mentioned
    ''' when scharnierCount is above 0. The ByRef flag is only read.
    ''' </summary>
    Public Sub SetUnstable(ByRef isUnstable As Boolean)
        If isUnstable Then
            CheckTooltip.SetToolTip(checkBresse, "De constructie heeft te weinig steunpunten")
            CheckTooltip.SetToolTip(checkClapeyron, "De constructie heeft te weinig steunpunten")
            If NTMConstr.scharnierCount > 0 Then
                checkEvenwicht.ForeColor = System.Drawing.Color.Red
                checkScharnier.ForeColor = System.Drawing.Color.Red
                errorMsg = "De constructie is niet stabiel omdat er niet genoeg steunpunten of te weinig scharnieren zijn: er zijn minder reactiekrachten (" & NTMConstr.UnknownCount & ") dan evenwichtsvoorwaarden (H, V en M-evenwicht + " & NTMConstr.scharnierCount & " M-evenwicht(en) rond scharnieren). Er kan geen oplossing gevonden worden"
            Else
                checkEvenwicht.ForeColor = System.Drawing.Color.Red
                checkScharnier.ForeColor = System.Drawing.Color.Red
                errorMsg = "De constructie is niet stabiel omdat er niet genoeg steunpunten zijn: er zijn minder reactiekrachten (" & NTMConstr.UnknownCount & ") dan evenwichtsvoorwaarden (H, V en M-evenwicht). Er kan geen oplossing gevonden worden."
            End If
        End If
    End Sub
#End Region

    Private Sub Lines_CheckedChanged(sender As Object, e As EventArgs) Handles CheckLines.CheckedChanged
        redrawIsNeeded = True
    End Sub
    ''' <summary>
    ''' Deformation requires lines. Checking CheckLines fires Lines_CheckedChanged, which sets
    ''' redrawIsNeeded, but only if CheckLines was unchecked before.
    ''' </summary>
    Private Sub CheckVervorming_CheckedChanged(sender As Object, e As EventArgs) Handles CheckVervorming.CheckedChanged
        If CheckVervorming.Checked Then
            CheckLines.Checked = True
        End If
    End Sub
    Private Sub LantaarnpaalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LantaarnpaalToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(4)
    End Sub
    Private Sub VastgoedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VastgoedToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(5)
    End Sub
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(12)
    End Sub
    Private Sub VastgoedAfdakHoutenBalkjeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VastgoedAfdakHoutenBalkjeToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(6)
    End Sub

    Private Sub VastgoedAfdakDwarsIprofielToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VastgoedAfdakDwarsIprofielToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(7)
    End Sub

    Private Sub VastgoedAfdakLangsIprofielToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VastgoedAfdakLangsIprofielToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(8)
    End Sub

    Private Sub VastgoedAfdakKolomToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VastgoedAfdakKolomToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(9)
    End Sub

    Private Sub VastgoedMuuropeningHoutenBalkenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VastgoedMuuropeningHoutenBalkenToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(10)
    End Sub

    Private Sub VastgoedMuuropeningHEAprofielToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VastgoedMuuropeningHEAprofielToolStripMenuItem.Click
        tabs.SelectedIndex = 0
        NTMConstr.CreateConstruction(11)
    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Openfile(Me.OpenFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' Keeps the chosen path for later MenuSave calls and writes NTMConstr, whichever tab is
    ''' selected.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        savePath = SaveFileDialog1.FileName
        Try
            Save(savePath, NTMConstr)
            NTMConstr.hasChanged = False
        Catch
            MsgBox("Het bestand kon niet opgeslagen worden", , "Opslaan mislukt")
        End Try
    End Sub

    ''' <summary>
    ''' Mirroring happens only when the box becomes checked, never when it is unchecked.
    ''' </summary>
    Private Sub checkBresse_CheckedChanged(sender As Object, e As EventArgs) Handles checkBresse.CheckedChanged
        If checkBresse.Checked Then
            If Not IsNothing(NTMConstr) Then
                NTMConstr.Parts.First.MirrorIfNecessary()
            End If
        End If
    End Sub

    Private Sub CheckVervorming_Click(sender As Object, e As EventArgs) Handles CheckVervorming.Click

    End Sub

    Private Sub checkClapeyron_CheckedChanged(sender As Object, e As EventArgs) Handles checkClapeyron.CheckedChanged
        partsNeedRecalculation = True
    End Sub

    ''' <summary>
    ''' Together with checkEvenwicht_CheckedChanged this keeps the rule that scharnier checked
    ''' implies evenwicht checked.
    ''' </summary>
    Private Sub checkScharnier_CheckedChanged(sender As Object, e As EventArgs) Handles checkScharnier.CheckedChanged
        If checkScharnier.Checked Then
            checkEvenwicht.Checked = True
        End If
    End Sub

    Private Sub checkEvenwicht_CheckedChanged(sender As Object, e As EventArgs) Handles checkEvenwicht.CheckedChanged
        If Not checkEvenwicht.Checked Then
            checkScharnier.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Turns the throttle off after one interval, which lets updateUI run again.
    ''' </summary>
    Private Sub FPStimer_tick(sender As Object, e As EventArgs) Handles FPStimer.Tick
        FPStimer.Enabled = False
    End Sub

    ''' <summary>
    ''' Undo and redo act on the panel of the construction for the selected tab.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        CurrentConstr().DPanel.UndoChange()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        CurrentConstr().DPanel.RedoChange()

    End Sub
End Class

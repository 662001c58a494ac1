''' <summary>
''' Serves as the shared base for the full-size drawing panels, turning mouse and keyboard input
''' into actions on whatever object closestObject currently holds. Mouse handlers keep the shared
''' Mouse point current and pass clicks and releases to that object. Key handlers do one of three
''' things: edit that object, move the scaling highlight kept in currentScaleObj and redraw the
''' instruction text, or drive undo and redo. Edits live in the shared changes list: entries whose
''' index is still -1 count as pending until EndChange, called on mouse release, stamps them with
''' the next Change.currentIndex. Each group then undoes and redoes as one step.
''' </summary>
Public MustInherit Class Drawingpanel
    Inherits myPanel


    ''' <summary>
    ''' Cursor position saved by RememberMousePosition. MouseHasMoved compares the live Mouse point
    ''' against it, so the two must be called in that order.
    ''' </summary>
    Public prevX As Integer
    Public prevY As Integer
    Public rotationCursor As New Cursor(My.Resources.rotationIcon.Handle)
    Public myCustomContextMenu As New CustomContextMenu

    ''' <summary>
    ''' Tooltip bound to this panel. ShowTooltip and HideToolTip are thin wrappers over it.
    ''' </summary>
    Public toolTip As New CustomToolTip(Me)

    ''' <summary>
    ''' Filling the parent container makes the panel take all the space its host leaves free.
    ''' </summary>
    Public Sub New()
        Me.Dock = DockStyle.Fill
    End Sub

#Region "Mouse"

    Public Overloads Sub ShowTooltip(ByRef text As String)
        Me.toolTip.Show(text)
    End Sub

    Public Overloads Sub HideToolTip()
        Me.toolTip.Hide()
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        ' Taking focus on hover lets the key handlers below receive keystrokes without a click
        ' first.
        Me.Focus()
    End Sub

    Public Sub RememberMousePosition()
        prevX = Mouse.X
        prevY = Mouse.Y
    End Sub

    ''' <summary>
    ''' True when either coordinate differs from the saved one. Before any RememberMousePosition
    ''' call, both saved values are 0.
    ''' </summary>
    Public Function MouseHasMoved() As Boolean
        If Mouse.X = prevX And Mouse.Y = prevY Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function MiddleButtonIsPressed(ByRef e As MouseEventArgs) As Boolean
        Return (e.Button = Windows.Forms.MouseButtons.Middle)
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        ' Click handling is skipped entirely while a ContextMenuStrip is attached.
        If IsNothing(Me.ContextMenuStrip) Then

            If Not IsNothing(closestObject) Then
                Select Case e.Button
                    Case MouseButtons.Left
                        closestObject.LeftClick()
                    Case MouseButtons.Right
                        closestObject.RightClick()
                End Select
            Else
                ' With no object nearby, any button press only switches to the SizeAll cursor.
                Me.Cursor = Cursors.SizeAll
            End If

        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Keeps the shared Mouse point current. PopUpPanel.ShowPanel reads it to place itself
        ' below the cursor.
        Mouse = e.Location
    End Sub
    ''' <summary>
    ''' Called by the Space key. It does nothing here, so a derived panel must override it for Space
    ''' to have an effect.
    ''' </summary>
    Public Overridable Sub CycleThroughObjects()

    End Sub
#End Region

#Region "keyboard"

    ''' <summary>
    ''' Each line sits 15 pixels below the previous one, starting 10 pixels under GroupBox3 on the
    ''' Reactiekrachten form. For example, with GroupBox3 at top 20 and height 100, the first line
    ''' is drawn at y 130 and the second at 145. Colours come from GetColor, so the highlighted row
    ''' follows currentScaleObj and the modifier keys being held.
    ''' </summary>
    Public Sub DrawInstructions()

        Draw.DrawStringFixedSize(Me, "Om getallen af te ronden:", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 10, 400, 300), Color.LightBlue)

        Draw.DrawStringFixedSize(Me, "   CTRL ingedrukt: fijn afronden", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 25, 400, 300), GetColor(9))
        Draw.DrawStringFixedSize(Me, "   CTRL+ALT ingedrukt: grof afronden", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 40, 400, 300), GetColor(8))

        Draw.DrawStringFixedSize(Me, "Scroll met je muiswiel om in en uit te zoomen", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 55, 400, 300), GetColor(0))
        Draw.DrawStringFixedSize(Me, "   Geen toets ingedrukt - Alles verschalen", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 70, 400, 300), GetColor(0))
        Draw.DrawStringFixedSize(Me, "   1 - Dikte constructielijnen ", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 85, 400, 300), GetColor(1))
        Draw.DrawStringFixedSize(Me, "   2 - Grootte krachten ", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 100, 400, 300), GetColor(2))
        Draw.DrawStringFixedSize(Me, "   3 - Dikte krachten ", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 115, 400, 300), GetColor(3))
        Draw.DrawStringFixedSize(Me, "   4 - Tekst ", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 130, 400, 300), GetColor(4))
        Draw.DrawStringFixedSize(Me, "   5 - Steunpunten ", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 145, 400, 300), GetColor(5))
        Draw.DrawStringFixedSize(Me, "   6 - NVM-lijnen ", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 160, 400, 300), GetColor(6))
        Draw.DrawStringFixedSize(Me, "   7 - Vervormingslijnen ", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 175, 400, 300), GetColor(7))

        Draw.DrawStringFixedSize(Me, "Druk op de spatiebalk als je een object wil", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 190, 400, 300), GetColor(0))
        Draw.DrawStringFixedSize(Me, "   selecteren dat achter een ander object zit", New Rectangle(Reactiekrachten.GroupBox3.Left, Reactiekrachten.GroupBox3.Top + Reactiekrachten.GroupBox3.Height + 205, 400, 300), GetColor(0))

        redrawIsNeeded = False

    End Sub

    ''' <summary>
    ''' Row codes match the instruction lines: 9 is the CTRL line, 8 the CTRL+ALT line, 1 to 7 the
    ''' numbered lines and 0 the general ones. A row turns yellow when it equals currentScaleObj.
    ''' Rows 9 and 8 are also yellow while their modifier keys are held, which is checked live
    ''' through CTRL() and ALT().
    ''' </summary>
    Private Function GetColor(ByRef i As Integer) As Color
        If i = currentScaleObj Then Return Color.Yellow
        If i = 9 Then
            If CTRL() Then
                Return Color.Yellow
            End If
        ElseIf i = 8 Then
            If CTRL() And ALT() Then
                Return Color.Yellow
            End If
        End If
        Return Color.LightBlue
    End Function

    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        MyBase.OnKeyUp(e)

        ' Releasing a modifier or a number key resets the highlight. Releasing ALT while CTRL is
        ' still held goes back to the CTRL row.
        Select Case e.KeyCode
            Case Keys.ControlKey
                'ctrl
                currentScaleObj = -1
                DrawInstructions()
            Case Keys.Menu
                'Alt
                If CTRL() Then
                    currentScaleObj = 9
                Else
                    currentScaleObj = -1
                End If
                DrawInstructions()
            Case Keys.NumPad1 To Keys.NumPad7
                currentScaleObj = -1
                DrawInstructions()
            Case Keys.D1 To Keys.D7
                currentScaleObj = -1
                DrawInstructions()
        End Select

    End Sub

    ''' <summary>
    ''' Most letter keys act on closestObject. On a ConstructionPart they add an element, but only
    ''' while the first tab is selected. On a Steunpunt or PuntkrachtVerdeeld they change its type
    ''' through ParentConstr on any tab. When closestObject is Nothing every TypeOf test is False,
    ''' so these keys do nothing.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)

        Select Case e.KeyCode
            Case Keys.ControlKey
                'ctrl 
                currentScaleObj = 9
                DrawInstructions()
            Case Keys.Menu
                'Alt
                If CTRL() Then
                    currentScaleObj = 8
                    DrawInstructions()
                End If
            Case Keys.NumPad1 To Keys.NumPad7
                ' Keys 1 to 7 become currentScaleObj 1 to 7.
                currentScaleObj = e.KeyCode - Keys.NumPad0
                DrawInstructions()
            Case Keys.D1 To Keys.D7
                ' Same mapping for the top-row digits: D4 minus D0 gives 4.
                currentScaleObj = e.KeyCode - Keys.D0
                DrawInstructions()
            Case Keys.Enter
                If Not IsNothing(closestObject) Then
                    ' selectedobject is set together with opening InputForm. The form is shown
                    ' first and then loaded with the same object.
                    selectedobject = closestObject
                    InputForm.Show()
                    InputForm.LoadObject(closestObject)
                End If

            Case Keys.Space
                'Select the following object on the point of the closest object.
                CycleThroughObjects()
            Case Keys.Delete
                If Not IsNothing(closestObject) Then
                    closestObject.Remove()
                    ' Clearing the reference keeps later keys and clicks from acting on the
                    ' removed object.
                    closestObject = Nothing
                End If
                'Add parts and points
            Case Keys.B
                'inklemmingbegin
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    'Add inleming begin
                    DirectCast(closestObject, ConstructionPart).Addinklemmingbegin()
                elseif TypeOf closestObject Is Steunpunt then
                    ' On a support point the key changes the point's type through the parent
                    ' construction instead of adding something, and this branch ignores the
                    ' selected tab.
                    closestObject.ParentConstr.ChangeSteunpuntType(steunType.inklemmingbegin, closestObject)
                End If

            Case Keys.C
                If CTRL() Then
                    'copy
                    If Not IsNothing(closestObject) Then
                        ' Only records closestObject in copiedobject. Pasting happens under
                        ' Ctrl+V.
                        copiedobject = closestObject
                    End If
                Else
                    If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                        DirectCast(closestObject, ConstructionPart).AddPart()
                    End If
                End If

            Case Keys.E
                'inklemming eind
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    DirectCast(closestObject, ConstructionPart).AddInklemmingEind()
                elseif TypeOf closestObject Is Steunpunt then
                    closestObject.ParentConstr.ChangeSteunpuntType(steunType.inklemmingeind, closestObject)
                End If
            Case Keys.G
                'Eigengewicht
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    DirectCast(closestObject, ConstructionPart).AddEigengewicht(5, 5)
                ElseIf TypeOf closestObject Is PuntkrachtVerdeeld Then
                    closestObject.ParentConstr.ChangeVerdeeldType(VerdeeldType.eigengewicht, DirectCast(closestObject, PuntkrachtVerdeeld))
                End If
            Case Keys.I
                'Scharnierpunt
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    ' Places the new point at half of the part's Size.
                    DirectCast(closestObject, ConstructionPart).AddScharnierPunt(closestObject.Size / 2)
                End If
            Case Keys.L
                'loodrecht
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    DirectCast(closestObject, ConstructionPart).AddLoodrecht(5, 5)
                ElseIf TypeOf closestObject Is PuntkrachtVerdeeld Then
                    closestObject.ParentConstr.ChangeVerdeeldType(VerdeeldType.loodrecht, DirectCast(closestObject, PuntkrachtVerdeeld))
                End If
            Case Keys.M
                'Siso
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    DirectCast(closestObject, ConstructionPart).AddMobiel(2, 2)
                ElseIf TypeOf closestObject Is PuntkrachtVerdeeld Then
                    closestObject.ParentConstr.ChangeVerdeeldType(VerdeeldType.mobiel, DirectCast(closestObject, PuntkrachtVerdeeld))
                End If
            Case Keys.P
                'puntkracht
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    'puntkracht
                    DirectCast(closestObject, ConstructionPart).AddPuntkracht(closestObject.Size / 2, 90, 10)
                End If
            Case Keys.R
                'roloplegging
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    DirectCast(closestObject, ConstructionPart).AddRolOplegging(closestObject.Size / 2, 0)
                elseIf TypeOf closestObject Is Steunpunt then
                    closestObject.ParentConstr.ChangeSteunpuntType(steunType.rol, closestObject)
                End If
            Case Keys.S
                'scharnier oplegging
                If TypeOf closestObject Is ConstructionPart And Reactiekrachten.tabs.SelectedIndex = 0 Then
                    DirectCast(closestObject, ConstructionPart).AddScharnieroplegging(closestObject.Size / 2, 0)
                elseIf TypeOf closestObject Is Steunpunt then
                    closestObject.ParentConstr.ChangeSteunpuntType(steunType.scharnier, closestObject)
                End If
            Case Keys.V
                'plakken
                If CTRL() Then
                    'paste
                    If TypeOf closestObject Is ConstructionPart Then
                        ' Unlike the add keys, pasting is not limited to the first tab.
                        DirectCast(closestObject, ConstructionPart).PasteObject()
                    End If
                End If
            Case Keys.W
                ChangeColorScheme()
            Case Keys.Y
                'redo
                If CTRL() Then
                    RedoChange()
                End If
            Case Keys.Z
                'undo
                If CTRL() Then
                    UndoChange()
                End If
            Case Keys.Add, Keys.Oemplus
                ' Scale keys work on the first two tabs only. Dividing by 0.8 grows the value by a
                ' factor of 1.25 and multiplying by 0.8 reverses it, so 1.0 becomes 1.25 after '+'
                ' and 1.0 again after '-'. SHIFT picks the text scale instead of the object scale.
                If Reactiekrachten.tabs.SelectedIndex < 2 Then
                    If shift() Then
                        myTextScale /= 0.8
                    Else
                        myObjectsScale /= 0.8
                    End If

                    redrawIsNeeded = True
                    ' Both popup panels are flagged as well, so they pick up the new scale.
                    bresseDPanel.needsUpdate = True
                    clapeyronDPanel.needsUpdate = True

                End If
            Case Keys.Subtract, Keys.OemMinus
                If Reactiekrachten.tabs.SelectedIndex < 2 Then
                    If shift() Then
                        myTextScale *= 0.8
                    Else
                        myObjectsScale *= 0.8
                    End If

                    redrawIsNeeded = True
                    bresseDPanel.needsUpdate = True
                    clapeyronDPanel.needsUpdate = True

                End If
                
        End Select

    End Sub
#End Region

#Region "Changes"
    ''' <summary>
    ''' Resets the history. A currentIndex of -1 means nothing is left to undo, and the current
    ''' construction is marked as unchanged.
    ''' </summary>
    Public Sub ClearChanges()
        changes.Clear()
        Change.currentIndex = -1
        Reactiekrachten.changeList.Items.Clear()
        Reactiekrachten.CurrentConstr().hasChanged = False
    End Sub

    ''' <summary>
    ''' Appends a change to the history after trimming it. For example, with indices 0 to 5 and
    ''' currentIndex 3 after two undos, entries 4 and 5 are dropped before the new one is added, so
    ''' those undone steps can no longer be redone.
    ''' </summary>
    Public Sub AddChange(ByRef change As Change)
        If changes.Count > 0 Then
            'This deletes the first change when the list is too long.
            If changes.Last.index > 100 Then
                changes.RemoveAll(Function(x) x.index = 0)
                For Each c As Change In changes
                    c.index -= 1
                Next
                Change.currentIndex -= 1
            End If
            If changes.Last.index > Change.currentIndex Then
                'Deletes all changes after the undone actions
                changes.RemoveAll(Function(x) x.index > Change.currentIndex)
            End If
        End If

        changes.Add(change)
        ' Any recorded change marks the current construction as modified.
        Reactiekrachten.CurrentConstr().hasChanged = True

    End Sub

    ''' <summary>
    ''' Undoes every entry that shares currentIndex as one step, then moves the index back. At index
    ''' 3, all group-3 entries are undone and the index becomes 2. At -1 there is nothing to undo.
    ''' </summary>
    Public Sub UndoChange()

        If Change.currentIndex >= 0 Then
            For Each c As Change In changes.Where(Function(x) x.index = Change.currentIndex)
                c.Undo()
            Next
            Change.currentIndex -= 1
            SelectIndex()
            reactionsNeedRecalculation = True
        End If

    End Sub

    ''' <summary>
    ''' Mirrors UndoChange: it moves the index forward first and then redoes that whole group. With
    ''' index 2 and last index 5, the index becomes 3 and group 3 is redone.
    ''' </summary>
    Public Sub RedoChange()

        If changes.Count > 0 Then
            If changes.Last.index > Change.currentIndex Then
                Change.currentIndex += 1
                For Each c As Change In changes.Where(Function(x) x.index = Change.currentIndex)
                    c.Redo()
                Next
                SelectIndex()
            End If
            ' The recalculation flag is set whenever the history is non-empty, even when nothing
            ' was redone.
            reactionsNeedRecalculation = True
        End If

    End Sub

    ''' <summary>
    ''' Runs only in undo-debug mode. It selects the last list entry of the current group, so the
    ''' list box shows where the history stands.
    ''' </summary>
    Public Sub SelectIndex()
        If Settings.debugundos Then
            'Change the selected index in listbox
            If changes.Count > 0 Then
                If Change.currentIndex = changes.Last.index Then
                    'last index
                    Reactiekrachten.changeList.SelectedIndex = changes.Count - 1
                Else
                    'not last index
                    Dim i As Integer
                    ' Finds the first entry whose index exceeds currentIndex and selects the entry
                    ' before it. With indices 0,0,1,2 and currentIndex 0, the scan stops at
                    ' position 2 and selects position 1. With currentIndex -1 the result is -1,
                    ' which clears the list box selection.
                    While True
                        If changes(i).index > Change.currentIndex Then
                            Exit While
                        End If
                        i += 1
                    End While
                    Reactiekrachten.changeList.SelectedIndex = i - 1
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes a pending group: all entries with index -1 receive the next currentIndex, so changes
    ''' recorded during one gesture undo together. With no pending entries the index stays where it
    ''' is, so empty groups are never created.
    ''' </summary>
    Public Sub EndChange()
        If Not changes.Exists(Function(x) x.index = -1) Then Exit Sub

        Change.currentIndex += 1

        For Each c As Change In changes.Where(Function(x) x.index = -1)
            c.index = Change.currentIndex
        Next

        ' In undo-debug mode the list box is rebuilt from the whole history, with the newest entry
        ' selected.
        If Settings.debugundos Then
            Reactiekrachten.changeList.Items.Clear()
            For Each c As Change In changes
                Reactiekrachten.changeList.Items.Add(c.Description())
            Next
            Reactiekrachten.changeList.SelectedIndex = changes.Count - 1
        End If
    End Sub

#End Region

#Region "Mouse"

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)

        MyBase.OnMouseWheel(e)
        ' Updates the shared Mouse point from the wheel event. Both popup panels are then flagged
        ' for an update.
        Mouse.X = e.X
        Mouse.Y = e.Y
        bresseDPanel.needsUpdate = True
        clapeyronDPanel.needsUpdate = True
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        If Not IsNothing(closestObject) Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                closestObject.LeftMouseUp()
                ' EndChange runs after the object's release handler, so changes recorded between
                ' press and release are grouped under one undo step.
                EndChange()
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                closestObject.RightMouseUp()
                EndChange()
            End If
        End If
    End Sub

#End Region

End Class

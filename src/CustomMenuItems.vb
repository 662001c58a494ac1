''' <summary>
''' Context-menu items and text controls for the drawing panel: each menu item reads
''' DataManager.closestObject when built to pick its tick, image or enabled state, but its Click
''' handler acts on DataManager.selectedobject. Value items register a change with the panel's
''' DPanel through AddChange and EndChange, set the new value, raise recalculation flags and call
''' ChangeSelection. Type items hand the selected object to NTMConstr. BackGroundTextBox builds
''' formatted text off screen and Ready moves it as RTF into the visible FrontTextBox it places on
''' the tab page.
''' </summary>
Public Class AngleMenuItem
    Inherits CustomToolstripMenuItem
    Private angle As Double
    ''' <summary>
    ''' The menu text is the angle passed through MyMath.R3 plus a degree sign, while the field
    ''' keeps the unrounded value.
    ''' </summary>
    Public Sub New(ByRef _angle As Integer, ByRef pen As Pen)
        MyBase.New(MyMath.R3(_angle) & "°")

        angle = _angle
        If TypeOf (DataManager.closestObject) Is Steunpunt Then
            Image = CreateSteunpuntImage(angle, pen)
        Else
            Image = CreateImage(angle, pen)
        End If

        AddHandler Click, AddressOf ChangeAngle
    End Sub

    Public Sub ChangeAngle(sender As Object, e As EventArgs)
        ' The change is built from the current Angle before the assignment below, so it holds the
        ' old and new values; swapping the order would record the new angle twice.
        DataManager.selectedobject.ParentConstr.DPanel.AddChange(New AngleChange(DataManager.selectedobject, DataManager.selectedobject.Angle, angle))
        DataManager.selectedobject.ParentConstr.DPanel.EndChange()
        DataManager.selectedobject.Angle = angle

        DataManager.partsNeedRecalculation = True
        DataManager.reactionsNeedRecalculation = True
        DataManager.selectedobject.ParentConstr.ChangeSelection()
    End Sub
End Class
Public Class SizeMenuItem
    Inherits CustomToolstripMenuItem
    Private newSize As Double

    Public Sub New(ByRef _size As Double, ByRef eenheid As String)
        MyBase.New(_size & eenheid)
        Me.newSize = _size
        AddHandler Click, AddressOf ChangeSize
    End Sub

    Public Sub ChangeSize(sender As Object, e As EventArgs)
        If TypeOf (DataManager.selectedobject) Is ConstructionPart Then
            Dim part As ConstructionPart = DataManager.selectedobject
            ' The old size and every object's old distance are captured before Resize runs, so
            ' they hold the values from before this resize.
            part.oldSize = part.Size
            For Each o In part.objects
                o.oldDistance = o.Distance
            Next
            part.Resize(Me.newSize)
            part.SaveSizeChanges()
        Else
            ' Non-part objects get a plain SizeChange instead, again built before Size is
            ' overwritten.
            DataManager.selectedobject.ParentConstr.DPanel.AddChange(New SizeChange(DataManager.selectedobject, DataManager.selectedobject.Size, newSize))
            DataManager.selectedobject.Size = newSize
        End If
        DataManager.selectedobject.ParentConstr.DPanel.EndChange()
        ' Only the reactions flag is raised here, whereas AngleMenuItem also raises
        ' partsNeedRecalculation.
        DataManager.reactionsNeedRecalculation = True
        DataManager.selectedobject.ParentConstr.ChangeSelection()
    End Sub

End Class
Public Class DistanceMenuItem
    Inherits CustomToolstripMenuItem
    Private dist As Double

    Public Sub New(ByRef _dist As Double)
        MyBase.New(_dist & "m")
        dist = _dist
        AddHandler Click, AddressOf ChangeDistance
    End Sub

    Public Sub ChangeDistance(sender As Object, e As EventArgs)

        ' CType throws InvalidCastException if the selected object is not a ConstructionObject.
        DataManager.selectedobject.ParentConstr.DPanel.AddChange(New DistanceChange(DataManager.selectedobject, CType(DataManager.selectedobject, ConstructionObject).Distance, dist))
        DataManager.selectedobject.ParentConstr.DPanel.EndChange()
        CType(DataManager.selectedobject, ConstructionObject).Distance = dist


        DataManager.reactionsNeedRecalculation = True
        DataManager.selectedobject.ParentConstr.ChangeSelection()
    End Sub
End Class


Public Class ChangeVerdeeldToEigen
    Inherits CustomToolstripMenuItem
    Public Sub New()
        MyBase.New("Eigengewicht")
        If TypeOf (DataManager.closestObject) Is Eigengewicht Then Checked = True
        ' ShortcutKeyDisplayString only shows the letter beside the item; it binds no key by
        ' itself.
        ShortcutKeyDisplayString = "g"
        AddHandler Click, AddressOf ChangeType
    End Sub

    Public Sub ChangeType(sender As Object, e As EventArgs)
        DataManager.NTMConstr.ChangeVerdeeldType(VerdeeldType.eigengewicht, CType(DataManager.selectedobject, PuntkrachtVerdeeld))
    End Sub
End Class
Public Class ChangeVerdeeldToLoodrecht
    Inherits CustomToolstripMenuItem
    Public Sub New()
        MyBase.New("Loodrecht")
        If TypeOf (DataManager.closestObject) Is Loodrecht Then Me.Checked = True
        ShortcutKeyDisplayString = "l"
        AddHandler Click, AddressOf ChangeType
    End Sub

    Public Sub ChangeType(sender As Object, e As EventArgs)
        DataManager.NTMConstr.ChangeVerdeeldType(VerdeeldType.loodrecht, CType(DataManager.selectedobject, PuntkrachtVerdeeld))
    End Sub
End Class
Public Class ChangeVerdeeldToMobiel
    Inherits CustomToolstripMenuItem
    Public Sub New()
        MyBase.New("Mobiele/Nuttige last")
        If TypeOf (DataManager.closestObject) Is Mobiel Then Checked = True
        ShortcutKeyDisplayString = "m"
        AddHandler Click, AddressOf ChangeType
    End Sub

    Public Sub ChangeType(sender As Object, e As EventArgs)
        DataManager.NTMConstr.ChangeVerdeeldType(VerdeeldType.mobiel, CType(DataManager.selectedobject, PuntkrachtVerdeeld))
    End Sub
End Class


Public Class ChangeToRol
    Inherits CustomToolstripMenuItem
    Public Sub New()
        MyBase.New("Roloplegging")
        ' An object that also passes the Scharnier test is left unticked here, so it ticks the
        ' hinge item instead.
        If TypeOf (DataManager.closestObject) Is Rol And Not TypeOf (DataManager.closestObject) Is Scharnier Then
            Checked = True
        Else : Checked = False
        End If
        ShortcutKeyDisplayString = "r"
        AddHandler Click, AddressOf ChangeType
    End Sub

    Public Sub ChangeType(sender As Object, e As EventArgs)
        DataManager.NTMConstr.ChangeSteunpuntType(steunType.rol, DataManager.selectedobject)
    End Sub
End Class
Public Class ChangeToScharnier
    Inherits CustomToolstripMenuItem
    Public Sub New()
        MyBase.New("Scharnieroplegging")
        ' Likewise an object that also passes the Inklemming test does not tick the hinge item.
        If TypeOf (DataManager.closestObject) Is Scharnier And Not TypeOf (DataManager.closestObject) Is Inklemming Then
            Checked = True
        Else : Checked = False
        End If
        ShortcutKeyDisplayString = "s"
        AddHandler Click, AddressOf ChangeType
    End Sub

    Public Sub ChangeType(sender As Object, e As EventArgs)
        DataManager.NTMConstr.ChangeSteunpuntType(steunType.scharnier, DataManager.selectedobject)
    End Sub
End Class
Public Class ChangeToInklemmingbegin
    Inherits CustomToolstripMenuItem
    Public Sub New()
        MyBase.New("Inklemming begin balk")
        If TypeOf (DataManager.closestObject) Is InklemmingBegin Then
            Checked = True
        Else : Checked = False
        End If

        ShortcutKeyDisplayString = "b"
        ' Disabled whenever the closest object's parent itself has a parent.
        If Not IsNothing(CType(DataManager.closestObject, ConstructionObject).parent.parent) Then
            Me.Enabled = False
        End If
        AddHandler Click, AddressOf ChangeType
    End Sub

    Public Sub ChangeType(sender As Object, e As EventArgs)
        DataManager.NTMConstr.ChangeSteunpuntType(steunType.inklemmingbegin, DataManager.selectedobject)
    End Sub
End Class
Public Class ChangeToInklemmingeind
    Inherits CustomToolstripMenuItem
    Public Sub New()
        MyBase.New("Inklemming einde balk")
        If TypeOf (DataManager.closestObject) Is InklemmingEind Then
            Checked = True
        Else : Checked = False
        End If
        ' Disabled when the closest support's parent has children.
        If CType(DataManager.closestObject, Steunpunt).parent.HasChildren Then
            Me.Enabled = False
        End If

        ShortcutKeyDisplayString = "e"
        AddHandler Click, AddressOf ChangeType
    End Sub

    Public Sub ChangeType(sender As Object, e As EventArgs)
        DataManager.NTMConstr.ChangeSteunpuntType(steunType.inklemmingeind, DataManager.selectedobject)
    End Sub
End Class


Public Class CustomRichTextbox
    Inherits RichTextBox
    ''' <summary>
    ''' Superscript is 7 pt, titles 14 pt bold underlined, and ordinary text 12 pt.
    ''' </summary>
    Public superscriptfont As New Font(FontFamily.GenericSansSerif, 7, FontStyle.Regular)
    Public titlefont As New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold Or FontStyle.Underline)
    Public standardfont As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular)
    Public Sub New()
        Font = standardfont
    End Sub
End Class
Public Class BackGroundTextBox
    Inherits CustomRichTextbox
    Private frontTB As FrontTextBox
    Public Sub New(ByRef parentcontrol As TabPage)
        ' This box only composes text and stays hidden; the FrontTextBox it creates is what
        ' appears on the page.
        Visible = False
        frontTB = New FrontTextBox
        parentcontrol.Controls.Add(frontTB)
    End Sub

    ''' <summary>
    ''' Nothing text is skipped; a true title flag forces light green and the title font, ignoring
    ''' the given colour.
    ''' </summary>
    Public Sub AddText(ByVal text As String, ByRef Color As Color, Optional ByRef title As Boolean = False)
        If Not IsNothing(text) Then
            ' A zero-length selection at the end makes the following colour and font apply to the
            ' appended text only.
            SelectionStart = TextLength
            SelectionLength = 0
            If title Then
                SelectionFont = titlefont
                SelectionColor = Color.LightGreen
            Else
                SelectionColor = Color
            End If
            AppendText(text)
            ' Formatting is reset afterwards so the next append starts in the standard font and
            ' fore colour.
            SelectionColor = ForeColor
            SelectionFont = standardfont
        End If
    End Sub
    Public Sub AddTitle(ByVal text As String, ByRef color As Color)
        If Not IsNothing(text) Then
            SelectionStart = TextLength
            SelectionLength = 0
            SelectionColor = color
            SelectionFont = titlefont
            AppendText(text)
            SelectionColor = ForeColor
            SelectionFont = standardfont
        End If
    End Sub

    Public Sub SetSuperScripts()
        Dim index As Integer
        ' Each pass removes one caret and raises the single character after it. For "m^2", InStr
        ' gives 2, index 1; deleting the caret leaves "m2" and the one-character selection at
        ' index 1 covers "2", shifted up 10 pixels in the small font. The loop ends when no caret
        ' remains.
        While InStr(Text, "^") > 0
            index = InStr(Text, "^") - 1
            Me.Select(index, 1)
            SelectedText = ""
            SelectionLength = 1
            SelectionCharOffset = 10
            SelectionFont = superscriptfont
        End While
    End Sub
    Public Sub Ready()
        ' Clear and loading RTF can reset zoom, so it is read first and reapplied after both.
        Dim savedzoomfactor As Double = frontTB.ZoomFactor
        SetSuperScripts()
        SelectAll()
        Copy()
        frontTB.Clear()
        frontTB.ZoomFactor = savedzoomfactor
        ' Mono writes a character above 255 (σ, τ, ≤) as \' and its hex code, which it reads back
        ' as \'XX plus text; the \u form reads back right.
        Dim rtfText As String = Rtf
        For Each c In Text.Where(Function(ch) AscW(ch) > 255).Distinct()
            rtfText = rtfText.Replace("\'" & Hex(AscW(c)), "\u" & AscW(c) & "?")
        Next
        frontTB.Rtf = rtfText
        frontTB.Refresh()
        frontTB.Select(1, 0)
        frontTB.ZoomFactor = savedzoomfactor
        Reactiekrachten.CurrentConstr.DPanel.Focus()
        Try
            ' Clipboard access can throw when another process holds it, so any failure is ignored.
            Clipboard.Clear()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' These hide only the visible front box; the background box itself stays invisible.
    ''' </summary>
    Public Sub Hide()
        frontTB.Visible = False
    End Sub
    Public Sub Show()
        frontTB.Visible = True
    End Sub
End Class
Public Class FrontTextBox
    Inherits CustomRichTextbox

    Public Sub New()
        BackColor = Color.Black
        Dock = DockStyle.Fill
    End Sub
End Class

Public Class CustomToolTip
    Inherits ToolTip
    Private parent As Drawingpanel
    Public Sub New(ByRef parentPanel As Drawingpanel)
        parent = parentPanel
    End Sub
    Public Overloads Sub Show(ByRef text As String)
        Active = True
        ' The tip appears 20 pixels right of the stored mouse position, relative to the panel.
        MyBase.Show(text, parent, DataManager.Mouse.X + 20, DataManager.Mouse.Y)
    End Sub

    Public Overloads Sub Hide()
        ' Deactivating rather than calling the base Hide keeps the tip from showing until Show
        ' reactivates it.
        Active = False
    End Sub
End Class
Public Class EenheidListItem

    Public Sub New(ByRef Text As String)
    End Sub
End Class

''' <summary>
''' Builds a right-click menu in two phases: the Add methods and direct additions append items to a
''' private staging list, and Finish or FinishShapeMenu copies that list into the strip's own Items.
''' Each GenerateRightClick method runs the whole sequence for one kind of object, starting with
''' Clear so items from the previous menu do not carry over. The size, angle and force-size builders
''' read DataManager.closestObject for their captions, so they must run before Finish, which moves
''' that object into selectedobject and sets closestObject to Nothing. Handlers attached here, such
''' as RemoveObject and OpenInputform, then act on selectedobject.
''' </summary>
Public Class CustomContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Staging list: items collect here in the order the Add methods run and reach the visible
    ''' Items collection only when Finish or FinishShapeMenu copies them.
    ''' </summary>
    Private menuItems As New List(Of ToolStripItem)
    Private pen As Pen = New Pen(Brushes.Black, 4)

    Public Sub AddShapes()

        ' Submenu with one AddRectMenuItem for each of the four Side values, followed by an item
        ' that forwards to TraagheidsmomentForm.CutRect.
        Dim MenuItem As New ToolStripMenuItem("Rechthoek...")
        MenuItem.DropDownItems.Add(New AddRectMenuItem(Side.up))
        MenuItem.DropDownItems.Add(New AddRectMenuItem(Side.right))
        MenuItem.DropDownItems.Add(New AddRectMenuItem(Side.down))
        MenuItem.DropDownItems.Add(New AddRectMenuItem(Side.left))
        MenuItem.DropDownItems.Add(New CustomToolstripMenuItem("Uitknippen", Nothing, AddressOf CutRect, Nothing))
        menuItems.Add(MenuItem)
    End Sub

    Public Sub CutRect(ByVal sender As Object, ByVal e As EventArgs)
        TraagheidsmomentForm.CutRect()
    End Sub

    Public Sub AddConstructionSizes()

        Dim menuitem As New ToolStripMenuItem("Grootte")

        ' The caption shows the current size rounded to three decimals, so closestObject must
        ' already be set when this runs.
        menuitem.Text = "Grootte (nu: " & Math.Round(DataManager.closestObject.Size, 3) & "m)"

        ' Twenty choices from 0.5 to 10 m in steps of 0.5; for example i = 3 gives 2 m.
        For i = 0 To 19
            menuitem.DropDownItems.Add(New SizeMenuItem((i + 1) * 0.5, "m"))
        Next

        menuItems.Add(menuitem)
    End Sub

    Public Sub AddForceSizes()

        Dim menuitem As New ToolStripMenuItem("Grootte")

        menuitem.Text = "Grootte (nu: " & Math.Round(DataManager.closestObject.Size, 3) & "kN)"

        ' The first ten choices run from 0.5 to 5 kN in steps of 0.5; the last ten switch to steps
        ' of 5, where (i - 8) * 5 gives 10 kN at i = 10 and 55 kN at i = 19.
        For i = 0 To 19
            If i < 10 Then
                menuitem.DropDownItems.Add(New SizeMenuItem((i + 1) * 0.5, "kN"))
            Else
                menuitem.DropDownItems.Add(New SizeMenuItem((i - 8) * 5, "kN"))
            End If
        Next

        menuItems.Add(menuitem)
    End Sub

    Public Sub AddHoeken(ByRef p As Pen)

        Dim menuitem As New ToolStripMenuItem("Helling")
        Dim angle As Integer
        Dim add As Integer = 30

        menuitem.Text = "Helling tov horizontale (nu: " & Math.Round(DataManager.closestObject.Angle, 3) & "°)"

        ' add flips after each even i, so the steps run 30, 15, 15, 30, 30, 15, ... and the 17
        ' angles are 0, 30, 45, 60, 90, ... 330, 360: every multiple of 30 or 45 up to a full
        ' turn. The same Pen object goes to every item.
        For i = 0 To 16
            menuitem.DropDownItems.Add(New AngleMenuItem(angle, p))
            angle += add
            If i Mod 2 = 0 Then
                If add = 15 Then
                    add = 30
                Else
                    add = 15
                End If
            End If
        Next

        menuItems.Add(menuitem)
    End Sub

    Public Sub Clear()
        ' Empties both the visible Items and the staging list, so the next Generate call starts
        ' from nothing.
        Me.Items.Clear()
        menuItems.Clear()
    End Sub

    Public Sub AddSeparator()
        menuItems.Add(New ToolStripSeparator)
    End Sub

    Public Sub AddSteunpuntTypes(ByRef part As ConstructionPart)
        'steunpunten:
        Dim menuitem As New ToolStripMenuItem("Steunpunt toevoegen")
        ' VB lambdas cannot use a ByRef parameter, so the two lambdas capture this local copy,
        ' while the AddressOf items bind to part directly. Both lambdas pass 0 as the extra third
        ' argument.
        Dim targetPart As ConstructionPart = part
        menuitem.DropDownItems.Add(New CustomToolstripMenuItem("Roloplegging", Nothing, Sub(ByVal sender As Object, ByVal e As EventArgs) targetPart.AddRolOplegging(sender, e, 0), "r"))
        menuitem.DropDownItems.Add(New CustomToolstripMenuItem("Scharnieroplegging", Nothing, Sub(ByVal sender As Object, ByVal e As EventArgs) targetPart.AddScharnieroplegging(sender, e, 0), "s"))
        menuitem.DropDownItems.Add(New CustomToolstripMenuItem("Inklemming begin balk", Nothing, AddressOf part.Addinklemmingbegin, "b"))
        menuitem.DropDownItems.Add(New CustomToolstripMenuItem("Inklemming einde balk", Nothing, AddressOf part.AddInklemmingEind, "e"))
        menuItems.Add(menuitem)

    End Sub

    Public Sub AddVerdeeldTypes(ByRef part As ConstructionPart)
        'verdeeldlasttypes
        Dim menuitem As New ToolStripMenuItem("Verdeelde last toevoegen")
        menuitem.DropDownItems.Add(New CustomToolstripMenuItem("Eigengewicht", Nothing, AddressOf part.AddEigengewicht, "g"))
        menuitem.DropDownItems.Add(New CustomToolstripMenuItem("Loodrecht", Nothing, AddressOf part.AddLoodrecht, "l"))
        menuitem.DropDownItems.Add(New CustomToolstripMenuItem("Mobiele/Nuttige last", Nothing, AddressOf part.AddMobiel, "m"))
        menuItems.Add(menuitem)
    End Sub

    Public Sub AddChangeVerdeeldTypes()

        Dim menuitem As New ToolStripMenuItem("Wijzig type verdeelde last")
        menuitem.DropDownItems.Add(New ChangeVerdeeldToEigen)
        menuitem.DropDownItems.Add(New ChangeVerdeeldToLoodrecht)
        menuitem.DropDownItems.Add(New ChangeVerdeeldToMobiel)
        menuItems.Add(menuitem)
    End Sub

    Public Sub AddChangeSteunpuntTypes()

        Dim menuitem As New ToolStripMenuItem("Wijzig type steunpunt")
        menuitem.DropDownItems.Add(New ChangeToRol)
        menuitem.DropDownItems.Add(New ChangeToScharnier)
        menuitem.DropDownItems.Add(New ChangeToInklemmingbegin)
        menuitem.DropDownItems.Add(New ChangeToInklemmingeind)
        menuItems.Add(menuitem)
    End Sub

    Public Sub AddObjectsToPartMenu(ByRef part As ConstructionPart)

        AddSteunpuntTypes(part)

        menuItems.Add(New CustomToolstripMenuItem("Puntkracht toevoegen", Nothing, AddressOf part.AddPuntkracht, "p"))

        AddVerdeeldTypes(part)
        ' The internal-hinge item appears only when Settings.showInwScharnier is set.
        If Settings.showInwScharnier Then menuItems.Add(New CustomToolstripMenuItem("Inwendig scharnier toevoegen", Nothing, AddressOf part.AddScharnierPunt, "i"))
        ' ParentConstr() is evaluated while the menu is built, so the handler is bound to that
        ' construction's AddPart at this moment.
        menuItems.Add(New CustomToolstripMenuItem("Constructiedeel toevoegen", Nothing, AddressOf part.ParentConstr().AddPart, "c"))
    End Sub

    Public Sub AddRemovePart(ByRef part As ConstructionPart)
        menuItems.Add(New CustomToolstripMenuItem("Constructiedeel verwijderen", Nothing, AddressOf part.ParentConstr().Removepart, "p"))
        ' menuItems.Last is the item just added; ShortcutKeyDisplayString only sets the text shown
        ' beside it and does not bind the Delete key.
        DirectCast(menuItems.Last, ToolStripMenuItem).ShortcutKeyDisplayString = "Del"
    End Sub

    Public Sub AddDistances(ByVal obj As ConstructionObject)
        Dim menuitem As New ToolStripMenuItem("Afstand")
        Dim step_size As Double

        menuitem.Text = "Afstand tov begin balk (nu: " & Math.Round(obj.Distance, 3) & "m)"

        ' The step grows with the parent length: below 2 it is 0.1, below 5 it is 0.25, below 10
        ' it is 0.5, otherwise 1.
        If obj.parent.Size < 2 Then
            step_size = 0.1
        ElseIf obj.parent.Size < 5 Then
            step_size = 0.25
        ElseIf obj.parent.Size < 10 Then
            step_size = 0.5
        Else
            step_size = 1
        End If

        ' Up to twenty evenly spaced positions from 0 that stay strictly below the parent size.
        ' For example, size 3 uses step 0.25 and stops after 2.75 (twelve items), and size 30 uses
        ' step 1 and stops at 19.
        For i = 1 To 20
            If (i - 1) * step_size < obj.parent.Size Then
                menuitem.DropDownItems.Add(New DistanceMenuItem((i - 1) * step_size))
            Else
                Exit For
            End If
        Next

        ' The exact end position is always added last, so the end is offered even when the loop
        ' stopped short of it.
        menuitem.DropDownItems.Add(New DistanceMenuItem(obj.parent.Size))
        menuItems.Add(menuitem)
    End Sub

    Public Sub RemoveObject(ByVal sender As Object, ByVal e As EventArgs)
        ' selectedobject is the object Finish moved out of closestObject; the cast fails if it is
        ' not a ConstructionObject.
        DirectCast(selectedobject, ConstructionObject).Remove()
    End Sub

    ''' <summary>
    ''' The hinge moves as a distance menu item moves it: with a change record and a recalculation.
    ''' </summary>
    Public Sub ScharnierNaarBeginBalk(ByVal sender As Object, ByVal e As EventArgs)
        Call New DistanceMenuItem(0).ChangeDistance(sender, e)
    End Sub

    Public Sub ScharnierNaarEindeBalk(ByVal sender As Object, ByVal e As EventArgs)
        ' Passes the parent's Size as the distance, which is the end of the beam; selectedobject
        ' must be a ScharnierPunt for the cast to succeed.
        Call New DistanceMenuItem(DirectCast(selectedobject, ScharnierPunt).parent.Size).ChangeDistance(sender, e)
    End Sub


    Public Sub Finish()
        For Each item As ToolStripItem In menuItems
            Me.Items.Add(item)
        Next

        ' Handlers run after the menu is built, so the object under the cursor is kept in
        ' selectedobject and closestObject is cleared; the Add methods must have read
        ' closestObject before this point.
        selectedobject = closestObject
        closestObject = Nothing

        Me.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' Unlike Finish, this neither changes the selection nor shows the menu; displaying it is left
    ''' to the caller.
    ''' </summary>
    Public Sub FinishShapeMenu()
        For Each item As ToolStripItem In menuItems
            Me.Items.Add(item)
        Next

    End Sub

    Public Sub OpenInputform(ByVal sender As Object, ByVal e As EventArgs)
        InputForm.Show()
        InputForm.LoadObject(selectedobject)

    End Sub

    Public Sub AddInputForm()
        menuItems.Add(New CustomToolstripMenuItem("Gegevens invoeren...", Nothing, AddressOf OpenInputform, "Enter"))
    End Sub

    Public Sub GenerateRightClickScharnier(ByRef sc As ScharnierPunt)
        Clear()

        AddDistances(sc)
        ' menuItems.Last is the distance submenu AddDistances just added, so both hinge shortcuts
        ' join its list of positions.
        DirectCast(menuItems.Last, ToolStripMenuItem).DropDownItems.Add(New ToolStripMenuItem("Maak begin balk scharnierend", Nothing, AddressOf ScharnierNaarBeginBalk))
        DirectCast(menuItems.Last, ToolStripMenuItem).DropDownItems.Add(New ToolStripMenuItem("Maak einde balk scharnierend", Nothing, AddressOf ScharnierNaarEindeBalk))
        AddSeparator()
        AddInputForm()
        AddSeparator()
        'generate Menu for scharnierpunt
        menuItems.Add(New CustomToolstripMenuItem("Verwijder scharnier", Nothing, AddressOf RemoveObject, "Del"))
        Finish()
    End Sub

    Public Sub GenerateRightClickPartNTM(ByRef part As ConstructionPart)
        Clear()
        AddObjectsToPartMenu(part)
        AddSeparator()

        ' A width-4 black pen with a round start and an arrow at the end, handed to every angle
        ' choice.
        Dim p As Pen = New Pen(Brushes.Black, 4)
        p.StartCap = Drawing2D.LineCap.Round
        p.EndCap = Drawing2D.LineCap.ArrowAnchor

        AddHoeken(p)
        AddConstructionSizes()
        AddSeparator()
        AddInputForm()
        AddSeparator()
        AddRemovePart(part)


        Finish()

    End Sub

    Public Sub GenerateRightClickShape()

        Clear()
        AddShapes()
        menuItems.Add(New ToolStripMenuItem("Wijzig...", Nothing, AddressOf OpenChangeSize))
        menuItems.Add(New ToolStripMenuItem("Verwijder figuur", Nothing, AddressOf RemoveShape))
        DirectCast(menuItems.Last, ToolStripMenuItem).ShortcutKeyDisplayString = "Del"

        FinishShapeMenu()

    End Sub

    Public Sub OpenChangeSize(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSizeForm.Show()
    End Sub

    Public Sub RemoveShape(ByVal sender As Object, ByVal e As EventArgs)
        TraagheidsmomentForm.RemoveSelectedShape()
    End Sub

    Public Sub GenerateRightClickForce(ByRef kracht As Puntkracht)
        Clear()

        ' A red pen with the arrow at the start, unlike the part menu's pen, which has the arrow
        ' at the end.
        Dim p As Pen = New Pen(Brushes.Red, 4)
        p.StartCap = Drawing2D.LineCap.ArrowAnchor

        AddHoeken(p)
        AddForceSizes()
        AddDistances(kracht)
        AddSeparator()

        'generate Menu for puntkracht
        If TypeOf kracht Is PuntkrachtVerdeeld Then
            AddChangeVerdeeldTypes()
        End If

        AddInputForm()
        AddSeparator()
        menuItems.Add(New ToolStripMenuItem("Verwijder kracht", Nothing, AddressOf RemoveObject))
        DirectCast(menuItems.Last, ToolStripMenuItem).ShortcutKeyDisplayString = "Del"
        Finish()


    End Sub

    Public Sub GenerateRightClickSteunpunt(ByRef sp As Steunpunt)
        Clear()
        ' A thin black pen with default caps for the support's angle choices.
        Dim p As Pen = New Pen(Brushes.Black, 1)
        AddHoeken(p)
        AddDistances(sp)
        AddSeparator()
        AddChangeSteunpuntTypes()
        AddSeparator()
        AddInputForm()
        AddSeparator()
        menuItems.Add(New ToolStripMenuItem("Verwijder steunpunt", Nothing, AddressOf RemoveObject))
        DirectCast(menuItems.Last, ToolStripMenuItem).ShortcutKeyDisplayString = "Del"

        'generate menu for steunpunt
        Finish()


    End Sub
End Class

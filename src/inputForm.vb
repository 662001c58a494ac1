''' <summary>
''' Dialog that edits a selected object's angle, size and distance: LoadObject shows only the boxes
''' that fit the object's type and fills them, and OK writes back exactly the boxes still visible.
''' Each edit is first passed to the panel's AddChange with its old and new value, then assigned,
''' and EndChange runs once at the end. Reactiekrachten is disabled while an object is loaded and
''' enabled again when the form closes.
''' </summary>
Public Class InputForm
    Public obj As SelectableObject
    Private Sub InputForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each NumericTextBox on the form gets its text-changed handler hooked once, at load.
        For Each tekstvak As NumericTextBox In Me.Controls.OfType(Of NumericTextBox)()
            tekstvak.AddTextChangedHandler
        Next
    End Sub
    ''' <summary>
    ''' Resets to the default layout before LoadObject hides boxes per type; the second distance and
    ''' size pair start hidden.
    ''' </summary>
    Public Sub Makeallvisible()
        TDistance.Visible = True
        TAngle.Visible = True
        Label3.Visible = True
        Label1.Visible = True
        TSize.Visible = True
        Label2.Visible = True
        Label4.Visible = False
        Label5.Visible = False
        TDistance2.Visible = False
        TSize2.Visible = False
    End Sub
    Public Sub LoadObject(ByRef _obj As SelectableObject)
        Makeallvisible()
		Reactiekrachten.Enabled = False
		obj = _obj
        If TypeOf _obj Is ConstructionPart Then
            TDistance.Visible = False
            Label3.Visible = False
            TAngle.Text = obj.Angle
            TSize.Text = obj.Size
        ElseIf TypeOf _obj Is ScharnierPunt Then
            TAngle.Visible = False
            Label1.Visible = False
            TSize.Visible = False
            Label2.Visible = False
            TDistance.Text = CType(obj, ScharnierPunt).Distance
        ElseIf TypeOf _obj Is Steunpunt Then
            TSize.Visible = False
            Label2.Visible = False
            TAngle.Text = obj.Angle
            TDistance.Text = CType(obj, Steunpunt).Distance
        ElseIf TypeOf (_obj) Is PuntkrachtVerdeeld Then
            TAngle.Visible = False
            Label1.Visible = False
            TDistance2.Visible = True
            TSize2.Visible = True
            Label4.Visible = True
            Label5.Visible = True
            ' The first pair of boxes always holds the begin force and the second pair its
            ' partner, whichever of the two was selected.
            If (CType(_obj, PuntkrachtVerdeeld).IsBeginKracht) Then
                TDistance.Text = CType(_obj, PuntkrachtVerdeeld).Distance
                TSize.Text = obj.Size
                TDistance2.Text = CType(_obj, PuntkrachtVerdeeld).anderePuntkracht.Distance
                TSize2.Text = CType(_obj, PuntkrachtVerdeeld).anderePuntkracht.Size
            Else
                TDistance2.Text = CType(_obj, PuntkrachtVerdeeld).Distance
                TSize2.Text = obj.Size
                TDistance.Text = CType(_obj, PuntkrachtVerdeeld).anderePuntkracht.Distance
                TSize.Text = CType(_obj, PuntkrachtVerdeeld).anderePuntkracht.Size
            End If
        ElseIf TypeOf(_obj) Is Puntkracht Then
            TAngle.Text = obj.Angle
            TDistance.Text = CType(obj, Puntkracht).Distance
            TSize.Text = obj.Size
        End If
        ' The form opens beside the cursor, 30 pixels right and 20 up.
        Top = Cursor.Position.Y - 20
        Left = Cursor.Position.X + 30
    End Sub
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancButton.Click

        Me.Close()
	End Sub
	Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
		' While a box shows "Geen geldige invoer." nothing is applied.
		If ongeldig.Visible Then Exit Sub
		If TAngle.Visible Then
			' A lone minus sign is taken as 0, here and in every box below.
			If TAngle.Text = "-" Then TAngle.Text = "0"
			' The change is recorded before the assignment, so it still holds the pre-edit angle.
			obj.ParentConstr.DPanel.AddChange(New AngleChange(obj, obj.Angle, StringToDouble(TAngle.Text)))
            obj.Angle = StringToDouble(TAngle.Text)
            If TypeOf obj Is ConstructionPart Then partsNeedRecalculation = True
		End If
		If TSize.Visible Then
			If TSize.Text = "-" Then TSize.Text = "0"
			obj.ParentConstr.DPanel.AddChange(New SizeChange(obj, obj.Size, StringToDouble(TSize.Text)))
			If TypeOf obj Is ConstructionPart Then
				' The old size and each attached object's distance are stored before resize runs,
				' so SaveSizeChanges sees the pre-edit values.
				obj.oldsize = obj.Size
				For Each o As ConstructionObject In CType(obj, ConstructionPart).objects
					o.oldDistance = o.Distance
				Next
				' Parts resize and then save their size changes, in that order; other objects only
				' take the new size.
				obj.Resize(StringToDouble(TSize.Text))
                CType(obj, ConstructionPart).SaveSizeChanges()
				partsNeedRecalculation = True
			Else
                obj.Size = StringToDouble(TSize.Text)
            End If
		End If
		If TSize2.Visible Then
			If TSize2.Text = "-" Then TSize2.Text = "0"
			' The second boxes are only shown for PuntkrachtVerdeeld, so these casts reach its
			' partner force.
			obj.ParentConstr.DPanel.AddChange(New SizeChange(CType(obj, PuntkrachtVerdeeld).anderePuntkracht, CType(obj, PuntkrachtVerdeeld).anderePuntkracht.Size, StringToDouble(TSize2.Text)))
        CType(obj, PuntkrachtVerdeeld).anderePuntkracht.Size = StringToDouble(TSize2.Text)
		End If
		If TDistance.Visible Then
			If TDistance.Text = "-" Then TDistance.Text = "0"
			' The distance box is hidden for ConstructionPart, so this cast only meets the other
			' loaded types.
			obj.ParentConstr.DPanel.AddChange(New DistanceChange(obj, CType(obj, ConstructionObject).Distance, StringToDouble(TDistance.Text)))
			CType(obj, ConstructionObject).Distance = StringToDouble(TDistance.Text)
		End If
		If TDistance2.Visible Then
			If TDistance2.Text = "-" Then TDistance2.Text = "0"
			obj.ParentConstr.DPanel.AddChange(New DistanceChange(CType(obj, PuntkrachtVerdeeld).anderePuntkracht, CType(obj, PuntkrachtVerdeeld).anderePuntkracht.Distance, StringToDouble(TDistance2.Text)))
			CType(obj, PuntkrachtVerdeeld).anderePuntkracht.Distance = StringToDouble(TDistance2.Text)
		End If
		' EndChange runs once after all recorded edits, and reactionsNeedRecalculation is set on
		' every accepted OK.
		obj.ParentConstr.DPanel.EndChange
		reactionsNeedRecalculation = True
		Me.Close()
    End Sub

	Private Sub InputForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		' Closing by either button enables Reactiekrachten again.
		Reactiekrachten.Enabled = True
	End Sub
End Class

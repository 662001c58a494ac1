''' <summary>
''' Draws a Construction on the form's first tab page and turns mouse input into edits of it. A drag
''' acts on the object nearest the mouse, or pans the whole construction when none is near. The
''' wheel zooms either the whole drawing or one entry of the scales array, chosen by
''' currentScaleObj. Each zoom step is recorded as an undo change, and repeated steps of the same
''' kind fold into one entry. NTMPanel and VakwerkPanel only pass their construction on, and
''' VakwerkPanel also hides itself.
''' </summary>
Public Class ConstructionPanel
    Inherits Drawingpanel
    Public parentConstr As Construction

    Public Sub New(ByRef constr As Construction)
        parentConstr = constr

        Reactiekrachten.TabPage1.Controls.Add(Me)
        LoadDrawingset()
    End Sub

    Public Sub LoadDrawingset()
        hulpDistPen = New Pen(Settings.hulpcolor)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Nothing happens while a context menu is open or when the mouse has not really moved;
        ' RememberMousePosition at the end makes prevX/prevY the base for the next delta.
        If IsNothing(ContextMenuStrip) And MouseHasMoved() Then
            Select Case e.Button
                Case MouseButtons.Left
                    If Not IsNothing(closestObject) Then
                        closestObject.LeftMove()
                    Else
                        ' Panning uses the delta since the last remembered position, e.g. a move
                        ' from (100,50) to (104,47) shifts everything by (4,-3).
                        parentConstr.MoveAll(Mouse.X - prevX, Mouse.Y - prevY)
                    End If
                Case MouseButtons.Right
                    If Not IsNothing(closestObject) Then
                        closestObject.RightMove()
                    End If
                Case MouseButtons.Middle
                    parentConstr.MoveAll(Mouse.X - prevX, Mouse.Y - prevY)
                Case MouseButtons.None
                    parentConstr.CheckMouseHover()
            End Select
            RememberMousePosition()
        End If

    End Sub
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)

        Dim hadScale As Boolean = False
        ' A value of -1 means whole-drawing zoom, 0 to 7 selects an entry in scales, and any
        ' higher value makes the wheel do nothing.
        If currentScaleObj = -1 Then

            'first store old scale and startpoint to see if it has changed
            Dim oldScale = myOverallScale
            ' The start point is kept because zooming moves the first part, and undo must restore
            ' it.
            Dim oldStartPoint = parentConstr.Parts.First.Line.Startpoint
            If e.Delta > 0 Then
                'zoom in
                ScaleUp(parentConstr)
            Else
                'zoom out
                ScaleDown(parentConstr)
            End If

            If changes.Count > 0 Then
                ' When the newest change sits at the current index and is also a ScaleChange, it
                ' is removed and its old values reused, so a run of wheel steps undoes in one go.
                If changes.Last.index = Change.currentIndex Then
                    'remove last redo/undo if it was the last one in the stack
                    If TypeOf (changes.Last) Is ScaleChange Then
                        oldScale = DirectCast(changes.Last, ScaleChange).oldScale
                        oldStartPoint = DirectCast(changes.Last, ScaleChange).oldStartpoint

                        changes.Remove(changes.Last)
                        Change.currentIndex -= 1
                    End If
                End If
            End If
            AddChange(New ScaleChange(parentConstr, oldScale, myOverallScale, oldStartPoint, parentConstr.Parts.First.Line.Startpoint))
            hadScale = True
        ElseIf currentScaleObj < 8 Then
            Dim previousScale = scales(currentScaleObj)
            ' Each step scales by 1/0.8 or 0.8, e.g. 2 becomes 2.5 or 1.6.
            If e.Delta > 0 Then
                'Zoom in
                Rescale(currentScaleObj, scales(currentScaleObj) / 0.8)
            Else
                'Zoom out
                Rescale(currentScaleObj, scales(currentScaleObj) * 0.8)
            End If

            If changes.Count > 0 Then
                If changes.Last.index = Change.currentIndex Then
                    'remove last redo/undo if it was the last one in the stack
                    If TypeOf (changes.Last) Is ObjScaleChange Then
                        ' Folding happens only for the same scale index, so zooming another object
                        ' starts a new undo entry.
                        If DirectCast(changes.Last, ObjScaleChange).scaleIndex = currentScaleObj Then
                            previousScale = DirectCast(changes.Last, ObjScaleChange).oldScale

                            changes.Remove(changes.Last)
                            Change.currentIndex -= 1
                        End If
                    End If
                End If
            End If
            AddChange(New ObjScaleChange(Me, currentScaleObj, previousScale, scales(currentScaleObj)))

            DataManager.partsNeedRecalculation = True
            hadScale = True
        End If

        If hadScale Then
            ' The change is closed once per wheel event, after any folding.
            EndChange()
            Clapeyron.needsmove = True
        End If


    End Sub

    Public Overrides Sub ChangeColorScheme()
        MyBase.ChangeColorScheme()
    End Sub

    Public Overrides Sub CycleThroughObjects()
        parentConstr.CycleThroughObjects()
    End Sub
End Class

Public Class NTMPanel
    Inherits ConstructionPanel
    Public Sub New(ByRef constr As Construction)
        MyBase.New(constr)
    End Sub
End Class

Public Class VakwerkPanel
    Inherits ConstructionPanel
    Public Sub New(ByRef constr As Construction)
        MyBase.New(constr)
        ' The form has no truss tab, so this panel stays out of sight.
        Visible = False
    End Sub
End Class

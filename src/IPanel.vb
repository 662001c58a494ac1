''' <summary>
''' The moment-of-inertia calculator's panel. Its mouse and key handling acts on the form's shapes
''' instead of the construction's objects.
''' </summary>
Public Class IPanel
    Inherits Drawingpanel

    Public Sub New()
        ResetScales()
        hulpDistPen = New Pen(Settings.ShapeDistColor)
    End Sub

#Region "Tekenen"


#End Region 'Tekenen

    ''' <summary>
    ''' Without a button, the shape and side under the mouse are selected; a left drag moves them.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        With TraagheidsmomentForm
            If e.Button = MouseButtons.Left Then
                .LeftMove(prevX, prevY)
            Else
                Dim mindist As Double = Settings.hoverRadius
                .selectedShape = Nothing
                For Each s As Shape In .Shapes
                    If s.MouseHover(mindist) Then .selectedShape = s
                Next
            End If
            .UpdateUI()
        End With
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        RememberMousePosition()
        If e.Button = MouseButtons.Right And Not IsNothing(TraagheidsmomentForm.selectedShape) Then
            myCustomContextMenu.GenerateRightClickShape()
            myCustomContextMenu.Show(Cursor.Position)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        TraagheidsmomentForm.UpdateUI()
    End Sub

    ''' <summary>
    ''' Zooms by 1.25 per step, between 0.1 and 10, around the mouse.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        Mouse = e.Location
        Dim prevScale As Double = myOverallScale
        If e.Delta > 0 Then
            myOverallScale = Math.Min(10, myOverallScale / 0.8)
        Else
            myOverallScale = Math.Max(0.1, myOverallScale * 0.8)
        End If
        TraagheidsmomentForm.MoveStartpoint(myOverallScale / prevScale)
        TraagheidsmomentForm.UpdateUI()
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Delete And Not IsNothing(TraagheidsmomentForm.selectedShape) Then
            TraagheidsmomentForm.RemoveSelectedShape()
            TraagheidsmomentForm.selectedShape = Nothing
            TraagheidsmomentForm.UpdateUI()
        End If
    End Sub

End Class

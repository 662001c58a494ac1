''' <summary>
''' Provides a hidden child panel that lives inside a ConstructionPanel and draws with its parent's
''' scaling, so its figures match the main drawing. The constructor adds it to the parent's Controls
''' and hides it. ShowPanel later positions and reveals it. The derived Bresse panel adds its own
''' horizontal placement and renders only while its checkbox is ticked. The needsUpdate flag is set
''' from outside, for example by Drawingpanel when the scale or zoom changes.
''' </summary>
Public Class PopUpPanel
    Inherits myPanel

    Public parentdPanel As ConstructionPanel
    Public needsUpdate As Boolean = False
    Public currentObj As ConstructionObject

    Public Sub New(ByRef parentPanel As ConstructionPanel)
        Me.parentdPanel = parentPanel
        Me.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        parentPanel.Controls.Add(Me)
        Me.Visible = False
        Me.ResetScales()
    End Sub

    'Change the functions so that the spsize of the parentpanel gets used.

#Region "Scale Functions"

    ''' <summary>
    ''' These scale functions forward to parentdPanel, so changing the parent's scale changes the
    ''' popup's drawing as well.
    ''' </summary>
    Public Overrides Function ScaleSP(ByRef value As Double) As Integer
        Return parentdPanel.ScaleSP(value)
    End Function
    Public Overrides Function ScaleObj(ByRef value As Double) As Integer
        Return Me.parentdPanel.ScaleObj(value)
    End Function
    Public Overrides Function ScaleLine(ByRef value As Double) As Double
        Return Me.parentdPanel.ScaleLine(value)
    End Function
    Public Overrides Function ScaleTextSize() As Integer
        Return Me.parentdPanel.ScaleTextSize()
    End Function
    Public Overrides Function ScaleText(ByRef value As Double) As Integer
        Return Me.parentdPanel.ScaleText(value)
    End Function
    Public Overrides Function ScaleVervorming(ByRef value As Double) As Double
        Return Me.parentdPanel.ScaleVervorming(value)
    End Function
    ''' <summary>
    ''' ScaleConstr and OverallScale round the parent's result to a whole number through CInt before
    ''' returning it as a Double, so 12.6 becomes 13.
    ''' </summary>
    Public Overrides Function ScaleConstr(value As Double) As Double
        Return CInt(Me.parentdPanel.ScaleConstr(value))
    End Function

    Public Overrides Function ArrowHeadSize() As Integer
        Return Me.parentdPanel.ArrowHeadSize()
    End Function

    Public Overrides Function ConstructionThickness() As Integer
        Return Me.parentdPanel.ConstructionThickness
    End Function
    Public Overrides Function SPThickness() As Integer
        Return Me.parentdPanel.SPThickness
    End Function
    ''' <summary>
    ''' Declared Shadows rather than Overrides, so the forwarding happens only when called through a
    ''' PopUpPanel reference. Through a myPanel reference, the base version runs.
    ''' </summary>
    Public Shadows Function ScharnierpuntThickness() As Integer
        Return Me.parentdPanel.ScharnierpuntThickness
    End Function
    Public Overrides Function ArrowThickness() As Integer
        Return parentdPanel.ArrowThickness()
    End Function
    Public Overrides Function OverallScale(value As Double) As Double
        Return CInt(Me.parentdPanel.OverallScale(value))
    End Function
    ''' <summary>
    ''' Unlike the functions above, this uses the popup's own myOverallScale, not the parent's.
    ''' </summary>
    Public Overrides Function Scaledbl(value As Double) As Double
        Return value * Me.myOverallScale
    End Function

    Public Overrides Sub ClearDrawing()
        Me.dgraphics.Clear(Color.DarkSlateGray)
    End Sub

#End Region

    ''' <summary>
    ''' Places the panel 40 pixels below the cursor, but never higher than 40 pixels below the Y1 of
    ''' the construction's first part. Mouse.Y 100 and Y1 200 give Top 240. First throws on an empty
    ''' Parts list, so the construction needs at least one part.
    ''' </summary>
    Public Overridable Sub ShowPanel(ByRef dpanel As ConstructionPanel)
        Dim minHeight As Integer = dpanel.parentConstr.Parts.First.myline.Y1 + 40
        Me.Top = Math.Max(Mouse.Y + 40, minHeight)
        Me.Visible = True
    End Sub

End Class

Public Class BressePopUpPanel
    Inherits PopUpPanel
    Public Sub New(ByRef parentPanel As ConstructionPanel)
        MyBase.New(parentPanel)
    End Sub

    ''' <summary>
    ''' Draws only while the Bresse checkbox on the Reactiekrachten form is ticked.
    ''' </summary>
    Public Overrides Sub Render()
        If Reactiekrachten.checkBresse.Checked Then
            MyBase.Render()
        End If
    End Sub


    ''' <summary>
    ''' Sets Left 100 pixels left of the first part's X1 when its Angle is 0, and 100 pixels left of
    ''' its X2 otherwise; X1 300 gives Left 200. The base call then sets Top and shows the panel.
    ''' </summary>
    Public Overrides Sub ShowPanel(ByRef dpanel As ConstructionPanel)
        If dpanel.parentConstr.Parts.First.Angle = 0 Then
            Me.Left = dpanel.parentConstr.Parts.First.myline.X1 - 100
        Else
            Me.Left = dpanel.parentConstr.Parts.First.myline.X2 - 100
        End If
        MyBase.ShowPanel(dpanel)
    End Sub


End Class

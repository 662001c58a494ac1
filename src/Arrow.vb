' Draws a structure's bar with three attached value graphs, and force arrows with their horizontal
' and vertical components, on the construction panel. ConstructionPartLine owns three GraphLine
' objects and fills a shared tooltip text while one graph is hovered. ArrowLine creates a
' VertComponentLine and a HorizComponentLine, whose angle and size are always recomputed from that
' parent arrow. Hit testing in CheckMouseCloserToLine sets selectedline, which DrawLines reads on
' the next paint, so a hover check must run before drawing for the highlight to appear.
Imports System.Drawing.Drawing2D

Public Class ConstructionPartLine
    Inherits ConstructionLine

    ''' <summary>
    ''' The three graph lines are created in the constructor with indices 1, 2 and 3, while the list
    ''' positions are 0 to 2.
    ''' </summary>
    Public lines As List(Of GraphLine)
    ''' <summary>
    ''' Holds a graph line index (1 to 3), or 0 when no graph line was hit in the last
    ''' CheckMouseCloserToLine call.
    ''' </summary>
    Public selectedline As Integer

    Sub New(ByRef x1 As Double, ByRef y1 As Double)
        MyBase.New(x1, y1)
        lines = New List(Of GraphLine)
        ' Each graph is offset from the bar by i times the graph step, so graph 3 sits three steps
        ' away from the bar's start.
        For i = 1 To 3
            lines.Add(New GraphLine(x1 + Settings.graphdx * i, y1 + Settings.graphdy * i, i, Me))
        Next
        Size = 1
    End Sub

    ''' <summary>
    ''' Runs only from DrawLines, which has already checked that closestObject is a
    ''' ConstructionPart, so the casts below hold there.
    ''' </summary>
    Sub DrawLineValues(ByRef dist As Double)
        ' Markers and values are produced only for distances on the bar, 0 to Size inclusive.
        ' Outside that range the tooltip still shows whatever text it already holds.
        If MyMath.IsBetween(dist, 0, Size) Then

            DataManager.NTMConstr.DPanel.DrawCircle(Settings.NVMValuesColor, MyMath.GetPointAtDistanceAndAngleFromPoint(Startpoint, AngleRAD, DataManager.NTMConstr.DPanel.ScaleConstr(dist)), CInt(DataManager.NTMConstr.DPanel.OverallScale(15)), 0)
            Dim partfield = DirectCast(DataManager.closestObject, ConstructionPart).GetFieldAtDistance(dist)
            ' The field number is one-based for display, so the first field in the list is shown
            ' as 1.
            DataManager.tooltipText = "Gebied " & (DirectCast(DataManager.closestObject, ConstructionPart).fields.IndexOf(partfield) + 1) & vbCrLf
            DataManager.tooltipText = DataManager.tooltipText & "@" & MyMath.R3(dist) & "m:" & vbCrLf
            For Each line In lines
                line.DrawLineValue(partfield, dist)
            Next
            DataManager.tooltipText = DataManager.tooltipText & vbCrLf
            If Not Formulas.ongeldig.Visible Then
                If Not Formulas.RechthoekRadio.Checked Then
                    DataManager.tooltipText = DataManager.tooltipText & "Spanningen in profiel: " & Formulas.ComboBox1.Items(Formulas.ComboBox1.SelectedIndex) & vbCrLf
                    ' ValueAtDist is read with slots 0 to 4, used in turn for the normal force,
                    ' shear, moment, rotation and deflection lines of this text.
                    DataManager.tooltipText = DataManager.tooltipText & "     Normaalspanning: σ = " & Formulas.BerekenNspanning(partfield.ValueAtDist(dist, 0), CDbl(Formulas.TA.Text)) & "kN/cm²" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     Schuifspanning: τ = " & Formulas.berekenVspanningprofiel(partfield.ValueAtDist(dist, 1), 0) & "kN/cm²" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     Buigspanning: σ = " & Formulas.berekenMspanning(partfield.ValueAtDist(dist, 2), CDbl(Formulas.TI.Text), Formulas.h / 2) & "kN/cm²" & vbCrLf & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "Vervorming in profiel: (" & Formulas.ComboBox2.SelectedItem & ")" & vbCrLf
                    ' The same rotation value is shown twice, in radians and then converted to
                    ' degrees by multiplying by 180/π.
                    DataManager.tooltipText = DataManager.tooltipText & "     hoekverdraaiing: α = " & Math.Round(10000 * partfield.ValueAtDist(dist, 3) / (Formulas.TE.Text * Formulas.TI.Text), 5) _
                                    & "RAD = " & Math.Round(10000 * partfield.ValueAtDist(dist, 3) * 180 / (Math.PI * Formulas.TE.Text * Formulas.TI.Text), 5) & "°" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     doorbuiging: z = " & Math.Round(1000000 * partfield.ValueAtDist(dist, 4) / (Formulas.TE.Text * Formulas.TI.Text), 5) & "cm" & vbCrLf
                Else
                    DataManager.tooltipText = DataManager.tooltipText & "Spanningen in rechthoek (" & Formulas.TBasis.Text & "x" & Formulas.THoogte.Text & "):" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     Normaalspanning: σ = " & Formulas.BerekenNspanning(partfield.ValueAtDist(dist, 0), Formulas.oppervlakte) & "kN/cm²" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     Schuifspanning: τ = " & Formulas.berekenVspanningbalk(partfield.ValueAtDist(dist, 1), 0) & "kN/cm²" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     Buigspanning:  σ = " & Formulas.berekenMspanning(partfield.ValueAtDist(dist, 2), Formulas.traagheidsmoment, Formulas.THoogte.Text / 2) & "kN/cm²" & vbCrLf & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "Vervorming in rechthoek: (" & Formulas.ComboBox2.SelectedItem & ")" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     hoekverdraaiing: α = " & Math.Round(10000 * partfield.ValueAtDist(dist, 3) / (Formulas.TE.Text * Formulas.traagheidsmoment), 5) _
                                    & "RAD = " & Math.Round(10000 * partfield.ValueAtDist(dist, 3) * 180 / (Math.PI * Formulas.TE.Text * Formulas.traagheidsmoment), 5) & "°" & vbCrLf
                    DataManager.tooltipText = DataManager.tooltipText & "     doorbuiging: z = " & Math.Round(1000000 * partfield.ValueAtDist(dist, 4) / (Formulas.TE.Text * Formulas.traagheidsmoment), 5) & "cm" & vbCrLf
                End If
            End If

        End If
        DataManager.NTMConstr.DPanel.ShowTooltip(DataManager.tooltipText)
    End Sub

    Overrides Function MyColor() As System.Drawing.Color
        Return Settings.constructionColor
    End Function

    Sub DrawLineNames()
        ' List position i is paired with names(i) and graphColors(i), so the label order follows
        ' the order in which the constructor added the graphs.
        For i = 0 To 2
            DataManager.NTMConstr.DPanel.DrawstringAtAngleDist(Settings.names(i), lines(i).Startpoint, MyMath.ToRAD(angle + 150), 40, Settings.graphColors(i), 0, 0, False)
        Next
    End Sub

    Overrides Sub DrawHighlighted()
        DataManager.NTMConstr.DPanel.DrawConstrLine(Settings.selectionColor, Startpoint, Endpoint)
        If closeToEndblip Then DrawBlip()
        If Reactiekrachten.CheckLines.Checked Then DrawLines()
    End Sub

    Overrides Sub Draw()
        DataManager.NTMConstr.DPanel.DrawConstrLine(Settings.constructionColor, Startpoint, Endpoint)
        If Reactiekrachten.CheckLines.Checked Then DrawLines()
    End Sub

    Sub DrawLines()
        If Reactiekrachten.CheckLines.Checked Then
            For i = 0 To 2
                ' Because indices start at 1, a selectedline of 0 never matches, so every graph is
                ' then drawn normally.
                If lines(i).index = selectedline And TypeOf (DataManager.closestObject) Is ConstructionPart Then
                    lines(i).DrawHighlighted()
                    DrawLineValues(lines(i).DistanceOnLine(False))
                Else
                    lines(i).Draw()
                End If
            Next
        End If
    End Sub

    Overrides Function CheckMouseCloserToLine(ByRef minDistance As Double) As Double
        ' The bar itself is tested first, and then each graph line. Any hit makes the result true.
        Dim result As Boolean = (MyBase.CheckMouseCloserToLine(minDistance) <> 0)
        selectedline = 0
        If Reactiekrachten.CheckLines.Checked Then
            For Each line In lines
                If (line.CheckMouseCloserToLine(minDistance) <> 0) Then
                    result = True
                    ' If more than one graph reports a hit, the last one in the list decides
                    ' selectedline.
                    selectedline = line.index
                End If
            Next
        End If
        Return result
    End Function

End Class

Public Class ArrowLine
    Inherits ConstructionLine
    'het wordt een pijl vanaf x2,y2, niet vanaf x1, y1 !

    Public vComp As VertComponentLine
    Public hComp As HorizComponentLine

    ''' <summary>
    ''' Only this constructor creates the two component lines. The two-argument constructor leaves
    ''' them Nothing.
    ''' </summary>
    Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef angle As Double, _size As Double)
        MyBase.New(x1, y1)
        Size = _size
        myangle = angle
        vComp = New VertComponentLine(Me)
        hComp = New HorizComponentLine(Me)
    End Sub

    Sub New(ByRef x1 As Double, ByRef y1 As Double)
        MyBase.New(x1, y1)
    End Sub

    Overrides Function MyColor() As System.Drawing.Color
        Return Settings.forceColor      'color for arrow and componentlines
    End Function


    Function ArrowHeadSize() As Integer
        'size van klein pijlhoofdtje bij toppunten
        Return parentConstr.DPanel.ArrowHeadSize
    End Function


    Overrides Property angle As Double
        Get
            Return myangle
        End Get
        Set(value As Double)
            ' The angle is normalised first. The components are refreshed only when they exist, so
            ' an arrow made with the short constructor skips this step.
            myangle = MyMath.Make360(value)
            If (Not IsNothing(hComp)) Then
                hComp.Calculate(Size, value)
                vComp.Calculate(Size, value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Example: XComp 3, YComp 4, dx 2, dy 1 gives 3·1 − 4·2 = −5.
    ''' </summary>
    Overridable Function Moment(ByRef dx As Double, ByRef dy As Double) As Double
        'MOMENT VAN KRACHT T.O.V. PUNT DX, DY
        Return XComp() * dy - YComp() * dx
    End Function


    Overrides Function DeltaxOnScreen() As Integer
        Return ScaleObj(XComp())
    End Function
    Overrides Function DeltayOnScreen() As Integer
        Return ScaleObj(YComp())
    End Function

    Overrides Sub DrawHighlighted()
        parentConstr.DPanel.DrawArrow(Settings.selectionColor, Startpoint, Size, AngleRAD)
        Me.DrawArrowHead(Settings.selectionColor, parentConstr.DPanel)
        FinishDraw()
    End Sub

    Overrides Sub Draw(ByRef dpanel As myPanel)
        dpanel.DrawArrow(MyColor, Startpoint, Size, AngleRAD)
        FinishDraw()
    End Sub

    Sub DrawOnPopup(ByRef dpanel As myPanel, ByRef starty As Integer)
        dpanel.DrawArrow(MyColor, New Point(Startpoint.X - dpanel.Left, starty), Size, AngleRAD)
    End Sub

    Sub FinishDraw()
        If closeToEndblip Then DrawBlip()
        ' The angle is shown only when it is not a multiple of 90. At 45 the rounded remainder is
        ' 45 and the value is drawn, while at 90 or 180 it is not.
        If MyMath.R3(angle) Mod 90 <> 0 Then
            parentConstr.DPanel.DrawAngleValue(angle, Startpoint)
        End If
    End Sub

    Sub DrawArrowHead(ByRef color As System.Drawing.Color, ByRef drawPanel As myPanel)
        DrawArrowHead(parentConstr.DPanel, color, Startpoint)
    End Sub

    ''' <summary>
    ''' Short arrows get a smaller head. With a head size of 10 and a scaled length of 12, 12 &lt;
    ''' 20 gives a factor of 0.6 and a head of 6. A zero Size draws no head at all.
    ''' </summary>
    Sub DrawArrowHead(ByRef dpanel As myPanel, ByRef color As System.Drawing.Color, ByRef startpt As Point)
        Dim vergr As Double = 1
        If Math.Abs(ScaleObj(Size)) < ArrowHeadSize() + 10 Then
            vergr = ((Math.Abs(ScaleObj(Size))) / (ArrowHeadSize() + 10))
        End If
        If Size > 0 Then
            dpanel.DrawTriangle(startpt, AngleRAD, color, ArrowHeadSize() * vergr)
        ElseIf Size < 0 Then
            dpanel.DrawTriangle(startpt, AngleRAD + Math.PI, color, ArrowHeadSize() * vergr)
        End If
    End Sub

    Function ValueLocation() As Point
        ' The label sits 5 pixels right and down of the second point, moved a tenth of the way
        ' toward the first. With X2 = 0 and X1 = 100, the x position is 15.
        ValueLocation = New Point(X2() + 5 + (X1() - X2()) / 10, Y2() + 5 + (Y1() - Y2()) / 10)
    End Function


End Class

Public Class Resultanteline
    Inherits ArrowLine

    Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef angle As Double, _size As Double)
        MyBase.New(x1, y1)
        Size = _size
        myangle = angle
        vComp = New VertComponentLine(Me)
        hComp = New HorizComponentLine(Me)
    End Sub

    Overrides Function MyColor() As System.Drawing.Color
        Return Settings.resultantecolor
    End Function

    ''' <summary>
    ''' Unlike ArrowLine.Draw, FinishDraw is not called here, so a resultant shows neither the end
    ''' blip nor the angle label.
    ''' </summary>
    Overrides Sub Draw(ByRef dpanel As myPanel)
        dpanel.DrawArrow(Settings.resultantecolor, Startpoint, Size, AngleRAD)
    End Sub

End Class

Public MustInherit Class ComponentLine
    Inherits ArrowLine
    'arrow wordt door parent getekend

    Public parent As ArrowLine

    Sub New(ByRef _parent As ArrowLine)
        MyBase.New(_parent.X1, _parent.Y1)
        parent = _parent
    End Sub

    ''' <summary>
    ''' The component starts follow the parent's start, so moving the parent moves its components
    ''' without any update call.
    ''' </summary>
    Overrides Function X1() As Double
        Return parent.X1
    End Function

    Overrides Function Y1() As Double
        Return parent.Y1
    End Function

    MustOverride Sub DrawHulpline(ByRef refp As Point, ByRef dist As Double)

    Overrides Function MyColor() As System.Drawing.Color
        Return Settings.compColor
    End Function


    Sub DrawComp(ByRef writtensize As String, ByRef dist As Double)

        ' For an axis-aligned parent, one component is the parent itself and the other has zero
        ' length, so only the helper line is drawn.
        If MyMath.R3(parent.angle) Mod 90 <> 0 Then
            Draw()
            If Size > 0 Then
                DataManager.NTMConstr.DPanel.DrawTriangle(Startpoint, AngleRAD, Settings.compColor, 3)
            ElseIf Size < 0 Then
                DataManager.NTMConstr.DPanel.DrawTriangle(Startpoint, AngleRAD + Math.PI / 8, Settings.compColor, 3)
            End If

            DataManager.NTMConstr.DPanel.DrawstringAtAngleDist(writtensize, Startpoint, AngleRAD, DataManager.NTMConstr.DPanel.ScaleObj(Size), Settings.compColor, 0, -1, False)
        End If

        ' The distance helper line is measured from a hovered hinge point if there is one, and
        ' otherwise from the construction's base moment point.
        If TypeOf (DataManager.closestObject) Is ScharnierPunt Then
            DrawHulpline(DirectCast(DataManager.closestObject, ScharnierPunt).Location, dist)
        Else
            DrawHulpline(parentConstr.baseMPoint.Location, dist)
        End If
    End Sub

End Class

Public Class VertComponentLine
    Inherits ComponentLine

    Sub New(ByRef _parent As ArrowLine)
        MyBase.New(_parent)
    End Sub

    Overrides Property angle As Double
        'de verticale component is nu altijd loodrecht
        Get
            ' The direction comes from the sign of sin(angle)·size. A parent at 210° with size 10
            ' gives −5, so 270 is returned.
            If Math.Sin(parent.AngleRAD) * parent.Size < 0 Then Return 270
            Return 90
        End Get
        Set(value As Double)
        End Set
    End Property

    Overrides Property Size() As Double
        Get
            ' The length is always non-negative. For the same parent, |sin 210°·10| = 5.
            Return Math.Abs((Math.Sin(parent.AngleRAD) * parent.Size))
        End Get
        Set(value As Double)
        End Set
    End Property

    Overrides Sub DrawHulpline(ByRef refp As Point, ByRef dist As Double)
        'horiz deel van hulplijn
        Dim p1 As Point = refp
        Dim p2 As Point = New Point(X1(), p1.Y)
        ' Nothing is drawn when the distance is exactly 0 or the component rounds to zero length.
        If Not (dist = 0) And MyMath.R3(Size) <> 0 Then
            ' The horizontal helper line is moved up by half the component's scaled length, so it
            ' runs beside the middle of the component.
            p1.Y = p1.Y - ScaleObj(Size / 2)
            p2.Y = p1.Y
            parentConstr.DPanel.DrawHorizDistanceLine(p1, p2, dist)
        End If
    End Sub

    ''' <summary>
    ''' Called from the parent's angle setter each time that angle is assigned.
    ''' </summary>
    Sub Calculate(ByRef _size As Double, ByRef _angle As Double)
        Size = (Math.Sin(MyMath.ToRAD(_angle)) * _size)
        If Size < 0 Then
            Size = -Size
            angle = 270
        Else
            angle = 90
        End If
    End Sub

End Class

Public Class HorizComponentLine
    Inherits ComponentLine

    Sub New(ByRef _parent As ArrowLine)
        MyBase.New(_parent)
        Size = Math.Cos(MyMath.ToRAD(angle)) * parent.Size
        If Size < 0 Then
            Size = -Size
            angle = 180
        Else
            angle = 0
        End If
    End Sub

    Overrides Property angle As Double
        'de horizontale component is nu altijd loodrecht
        'in constructor wordt de size corect berekend om in juiste richting te wijzen
        Get
            ' The direction comes from the sign of cos(angle)·size. A parent at 210° with size 10
            ' gives about −8.66, so 180 is returned.
            If Math.Cos(parent.AngleRAD) * parent.Size < 0 Then Return 180
            Return 0
        End Get
        Set(value As Double)
        End Set
    End Property

    Overrides Property Size() As Double
        Get
            Return Math.Abs((Math.Cos(parent.AngleRAD) * parent.Size))
        End Get
        Set(value As Double)
        End Set
    End Property


    Overrides Sub DrawHulpline(ByRef refp As Point, ByRef dist As Double)
        ' The helper line is placed at whichever of the reference x and the component's x lies
        ' further left.
        Dim p1 As Point = New Point(Math.Min(refp.X, X1()), refp.Y)

        Dim p2 As Point = New Point(p1.X, Y1())
        If Not (dist = 0) And MyMath.R3(Size) <> 0 Then
            ' The vertical helper line is moved left by half the component's scaled length before
            ' DrawVertDistanceLine draws it.
            p1.X = p1.X - ScaleObj(Size / 2)
            p2.X = p1.X
            parentConstr.DPanel.DrawVertDistanceLine(p1, p2, dist)
        End If
    End Sub

    Sub Calculate(ByRef _size As Double, ByRef _angle As Double)
        Size = (Math.Cos(MyMath.ToRAD(_angle)) * _size)
        If Size < 0 Then
            Size = -Size
            angle = 180
        Else
            angle = 0
        End If
    End Sub
End Class

''' <summary>
''' A hinge point on a construction part: it has no angle of its own, draws itself, reacts to hover,
''' dragging and right-click, and feeds the static equations and matrices. Its orderNumber, taken
''' once at construction, sets its letter name, its matrix column and the indices of its two moment
''' equations. For the equations it splits the parent's objects by Distance into a left and a right
''' side and writes one moment balance for each. AddLeftToMatrix empties Resultantes, and Draw
''' recalculates and shows those resultants when the hinge is selected and the calculation checkbox
''' is on.
''' </summary>
Public Class ScharnierPunt
    Inherits ConstructionObject

    Public da As Decimal
    Public orderNumber As Integer
    Public Resultantes As New List(Of PartialResultante)
    ''' <summary>
    ''' Reads always return 0 and assignments are ignored, so a hinge never carries its own
    ''' rotation.
    ''' </summary>
    Overrides Property Angle As Double
        Get
            Return 0
        End Get
        Set(value As Double)

        End Set
    End Property
    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double)
        MyBase.new(_parent, distance)
        ' This number fixes Name, MatrixLine, the column in AddToC1C2Matrix and both equation
        ' indices, so it must stay stable for the object's lifetime.
        orderNumber = DataManager.Count(1)
    End Sub
    Overrides Function CheckMouseCloserToObject(ByRef MaxDistance As Double) As Boolean
        ' The incoming MaxDistance is not compared; the hit only depends on the scaled hover
        ' radius, and on a hit the actual distance is handed back through the ByRef argument.
        Dim d As Double = MyMath.DistanceBetweenPoints(DataManager.Mouse.X, DataManager.Mouse.Y, X(), Y())
        If d <= dPanel().OverallScale(Settings.hoverRadius) Then
            MaxDistance = d
            Return True
        End If
        Return False
    End Function
    Overrides Sub AddToField(ByRef f As Field)
        f.ax += da
    End Sub
    Function Name() As String
        ' orderNumber 1 gives "a", 2 gives "b", and so on.
        Return Chr(96 + orderNumber)
    End Function
    Overrides Sub LeftMove()
        MoveToClosestPart()
    End Sub
    Overrides Sub Draw()
        ' The background-coloured circle is drawn first, then an outline in the selection or
        ' construction colour on top.
        React__v04._00.Draw.DrawCircle(dPanel(), Settings.backColor, New Point(X(), Y()), dPanel.ScaleSP(10), 0)
        If DataManager.closestObject Is Me Then
            React__v04._00.Draw.DrawCircle(dPanel(), Settings.selectionColor, New Point(X(), Y()), dPanel.ScaleSP(10), dPanel.ScharnierpuntThickness())
            If Reactiekrachten.Checkberekeningen.Checked Then
                DrawPartialResultantes()
                ' The arc's box is centred 1.5 scaled units behind the hinge along the parent's
                ' angle, with the y term of opposite sign to x, and sweeps 160 degrees starting at
                ' -80 minus the angle.
                dPanel().dgraphics.DrawArc(dPanel().hulpDistPen, New RectangleF(X() - ScaleConstr(1.5) - ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle)), Y() - ScaleConstr(1.5) + ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)), ScaleConstr(3), ScaleConstr(3)), -80 - parent.Angle, 160)
                ' The two arrowheads sit at the arc ends, found at parent angle -80 and +80 from
                ' the arc centre.
                React__v04._00.Draw.DrawTriangle(dPanel(), New Point(CInt(X() - ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle))) + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle - 80)), Y() + ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)) - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle - 80))), ToRAD(parent.Angle + 15), Settings.hulpcolor, 20)
                React__v04._00.Draw.DrawTriangle(dPanel(), New Point(CInt(X() - ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle))) + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle + 80)), Y() + ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)) - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle + 80))), ToRAD(parent.Angle - 15), Settings.hulpcolor, 20)
                React__v04._00.Draw.DrawstringAtAngleDist(dPanel(), "Evenwicht momenten links", New Point(CInt(X() - ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle))) + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle + 80)), Y() + ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)) - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle + 80))), ToRAD(50 + parent.Angle), 20, Settings.hulpcolor, 0, 0, False)

                ' Mirror of the left arc: centred 1.5 units ahead along the parent's angle,
                ' starting at 100 minus the angle.
                dPanel().dgraphics.DrawArc(dPanel().hulpDistPen, New RectangleF(X() - ScaleConstr(1.5) + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle)), Y() - ScaleConstr(1.5) - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)), ScaleConstr(3), ScaleConstr(3)), 100 - parent.Angle, 160)
                React__v04._00.Draw.DrawTriangle(dPanel(), New Point(CInt(X() + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle))) + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle + 100)), Y() - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)) - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle + 100))), ToRAD(parent.Angle + 195), Settings.hulpcolor, 20)
                React__v04._00.Draw.DrawTriangle(dPanel(), New Point(CInt(X() + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle))) + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle - 100)), Y() - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)) - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle - 100))), ToRAD(parent.Angle + 165), Settings.hulpcolor, 20)

                React__v04._00.Draw.DrawstringAtAngleDist(dPanel(), "Evenwicht momenten rechts", New Point(CInt(X() + ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle))) - ScaleConstr(1.5) * Math.Cos(ToRAD(parent.Angle + 100)), Y() - ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle)) + ScaleConstr(1.5) * Math.Sin(ToRAD(parent.Angle + 100))), ToRAD(50 + parent.Angle + 180), 20, Settings.hulpcolor, 0, 0, False)
            End If

        Else
            React__v04._00.Draw.DrawCircle(dPanel(), Settings.constructionColor, New Point(X(), Y()), dPanel.ScaleSP(10), dPanel.ScharnierpuntThickness())
        End If
    End Sub
    Sub DrawPartialResultantes()
        For Each p In Resultantes
            ' Each resultant is recalculated right before drawing so the picture follows the
            ' current loads.
            p.Recalculate()
            p.Draw()
            p.DrawValue(Settings.compColor, p.WrittenSize)
        Next
    End Sub
    Overrides Function GetProperties() As String
        Return "i;" & Distance & ";"
    End Function
    Overrides Sub AddToMatrix()
        AddRowToMatrix()
        AddLeftToMatrix()
    End Sub
    Overrides Sub RightClick()
        dPanel().myCustomContextMenu.GenerateRightClickScharnier(Me)
    End Sub
    Overrides Sub AppendToStaticEquations(ByRef baseMPoint As Steunpunt)
        WriteLeftBalance()
        WriteRightBalance()
    End Sub
    Sub WriteLeftBalance()
        ' The counter is 0 before, 1 while the selected object writes its term and 2 after, which
        ' marks where the selected object's term lies.
        DataManager.highlightCounter = 0
        ' Strict < here and >= on the right, so an object at exactly the hinge's distance lands in
        ' the right balance; hinges are skipped on both sides.
        For Each o In (From el As ConstructionObject In parent.objects Where el.Distance < Distance)
            If TypeOf o Is ScharnierPunt Then

            Else
                If o Is DataManager.closestObject Then DataManager.highlightCounter = 1
                ' Left uses orderNumber*2+1 and right orderNumber*2+2, so hinge 1 writes equations
                ' 3 and 4.
                o.AppendToMomentEquation(Me, orderNumber * 2 + 1)
                If o Is DataManager.closestObject Then DataManager.highlightCounter = 2
            End If
        Next
    End Sub
    Sub WriteRightBalance()
        DataManager.highlightCounter = 0

        For Each o In (From el As ConstructionObject In parent.objects Where el.Distance >= Distance)
            If TypeOf (o) Is ScharnierPunt Then

            Else
                If o Is DataManager.closestObject Then DataManager.highlightCounter = 1
                o.AppendToMomentEquation(Me, orderNumber * 2 + 2)
                If o Is DataManager.closestObject Then DataManager.highlightCounter = 2
            End If

        Next

    End Sub
    Sub AddLeftToMatrix()
        Resultantes.Clear()
        ' Uses <= unlike WriteLeftBalance, so the hinge itself is visited, but its own
        ' AddToScharnierMatrix does nothing.
        For Each o In (From element As ConstructionObject In parent.objects Where element.Distance <= Distance)
            o.AddToScharnierMatrix(Me)
        Next
        ' A nested part also lets its enclosing part add this part's contribution.
        If Not IsNothing(parent.parent) Then
            parent.parent.AddParentToScharnierMatrix(Me, parent)
        End If
    End Sub
    Function HasSteunpuntenOnRight() As Boolean
        ' Only objects strictly right of the hinge count; otherwise the answer comes from the
        ' parent's children.
        For Each o In (From element As ConstructionObject In parent.objects Where element.Distance > Distance)
            If TypeOf (o) Is Steunpunt Then
                Return True
            End If
        Next
        Return parent.ChildrenHaveASteunpunt
    End Function
    Overrides Sub AddToC1C2Matrix(ByRef row As Integer, ByRef col As Integer, ByRef unknownCount As Integer, ByRef scharniercount As Integer)
        ' For example, with unknownCount 4 and orderNumber 1 the column is 6; every row from row
        ' down to the last gets Distance in it.
        Dim k As Integer = unknownCount + 1 + orderNumber
        For i = row To MyMath.matrix.Count - 1
            MyMath.matrix.Item(i).Item(k) = Distance
        Next
        ' With a clamped end on the parent part, the last row is filled with 1 from column k
        ' onward.
        If parent.objects.OfType(Of InklemmingEind)().Count > 0 Then

            For i = k To MyMath.matrix.Count
                MyMath.matrix.Item(MyMath.matrix.Count - 1).Item(i) = 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' A hinge contributes nothing when another hinge collects left-side terms.
    ''' </summary>
    Overrides Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)

    End Sub
    Overrides Sub Paste(ByRef target As ConstructionPart)
        ' The copy goes onto the target part, not onto this object's own parent.
        target.AddScharnierPunt(target.Line.DistanceOnLine(False))
    End Sub
    Function MatrixLine() As Integer
        Return 2 + orderNumber
    End Function
End Class

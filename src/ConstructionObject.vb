''' <summary>
''' Acts as the abstract base for objects placed on a ConstructionPart's line at a distance from its
''' start, such as forces that subclasses add to fields and matrices. X and Y turn that distance
''' into a drawing position from the parent line's origin and angle, and the distance and sign
''' helpers measure offsets from a base point to build written moment-equation terms. A drag starts
''' in LeftClick, which stores oldDistance, and ends in LeftMouseUp or RightMouseUp, which add
''' change records to the panel only when a value differs. Moving or removing an object sets flags
''' on DataManager and Clapeyron so that results are computed again. The Show methods open, redraw
''' or hide the Clapeyron and Bresse panels according to checkboxes on Reactiekrachten.
''' </summary>
Public MustInherit Class ConstructionObject
    Inherits SelectableObject
    ''' <summary>
    ''' Set by AppendToMomentEquation to the last written horizontal and vertical component texts.
    ''' </summary>
    Public htxt, vtxt As String
    ''' <summary>
    ''' Distance along the parent line, unscaled; ScaleConstr converts it to drawing units in X and
    ''' Y.
    ''' </summary>
    Public myDistance As Double
    ''' <summary>
    ''' Captured in LeftClick when no blip is active and compared in LeftMouseUp to decide whether a
    ''' DistanceChange is recorded.
    ''' </summary>
    Public oldDistance As Double
    Public parent As ConstructionPart
    Public MustOverride Sub AddToField(ByRef f As Field) 'To add this force to its parent line
    Public MustOverride Sub AddToMatrix() 'to add this force to the central matrix for the calculation of displacement
    Public MustOverride Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)

    Overrides Function ParentConstr() As Construction
        Return DataManager.NTMConstr
    End Function

    Public Function dPanel() As ConstructionPanel
        Return DataManager.NTMConstr.DPanel
    End Function

    Overridable Function X() As Double
        ' Walks the scaled distance along the parent line's angle from its start point; Y
        ' subtracts the sine, so at 90° and a scaled distance of 50 the point is 50 above the
        ' origin in drawing coordinates.
        Return parent.myline.x + Math.Cos(parent.myline.AngleRAD) * dPanel.ScaleConstr(Distance)
    End Function

    Overridable Function Y() As Double
        Return parent.myline.y - Math.Sin(parent.myline.AngleRAD) * dPanel.ScaleConstr(Distance)
    End Function

    Overridable Function Location() As Point
        Location = New Point(X, Y)
    End Function

    Function AngleRAD() As Double
        Return ToRAD(Angle)
    End Function

    Function xDistance() As Double
        ' Uses the unscaled distance and no sign flip, unlike X and Y.
        Return myDistance * Math.Cos(parent.myline.AngleRAD)
    End Function

    Function yDistance() As Double
        Return myDistance * Math.Sin(parent.myline.AngleRAD)
    End Function

    Overridable Property Distance() As Double
        Get
            Return myDistance
        End Get
        Set(ByVal value As Double)
            myDistance = value
        End Set
    End Property


    Overridable Function WrittenSize() As String
        Return Math.Abs(MyMath.R3(Size)) & "kN"
    End Function

    Overridable Function HSign() As Integer
        ' The component goes through R3 before Math.Sign, so the result follows the sign of R3's
        ' value.
        Return Math.Sign(R3(Line.XComp))
    End Function

    Overridable Function VSign() As Integer
        Return Math.Sign(R3(Line.YComp))
    End Function

    Overridable Function MHSign(ByRef baseMPoint) As Integer
        ' The sign of the component times the screen Y offset; only the sign matters to callers.
        Return Math.Sign(R3(Line.XComp * (Y - baseMPoint.y)))
    End Function

    Overridable Function MVSign(ByRef baseMPoint) As Integer
        ' AppendToMomentEquation negates this sign; with YComp 10 and X 2 units right of the base
        ' point, the vertical term is written with sign -1.
        Return Math.Sign(R3(Line.YComp * (X - baseMPoint.x)))
    End Function

    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double)
        parent = _parent
        myDistance = distance
    End Sub

    Overrides Sub Remove()
        ' Detaches from the parent first, then lets the part finish the change, then flags
        ' Clapeyron and the reactions for recalculation.
        parent.RemoveObject(Me)
        parent.FinishAddRemoveObject()
        Clapeyron.needsInitiation = True
        DataManager.reactionsNeedRecalculation = True
    End Sub

    ''' <summary>
    ''' Empty by default; only subclasses that affect a part's start field override it.
    ''' </summary>
    Overridable Sub AddToStartField(ByRef f As Field, ByRef part As ConstructionPart) ' To add this force to its parent part
    End Sub

    ''' <summary>
    ''' These per-position values default to 0, so an object contributes nothing unless a subclass
    ''' overrides them.
    ''' </summary>
    Overridable Function NValueAtX(ByRef x As Double)
        Return 0
    End Function

    Overridable Function TValueAtX(ByRef x As Double)
        Return 0
    End Function

    Overridable Function MValueAtX(ByRef x As Double)
        Return 0
    End Function

    Overridable Function aValueAtX(ByRef x As Double)
        Return 0
    End Function

    Overridable Function zValueAtX(ByRef x As Double)
        Return 0
    End Function

    Overridable Sub AppendToStaticEquations(ByRef baseMPoint As Steunpunt)
    End Sub

    Overridable Sub AddToC1C2Matrix(ByRef row As Integer, ByRef col As Integer, ByRef unknownCount As Integer, ByRef scharniercount As Integer)
    End Sub

    Overridable Function xDistanceToBasePoint() As Double
        Return xDistanceToPoint(ParentConstr.baseMPoint.X)
    End Function

    Overridable Function yDistanceToBasePoint() As Double
        Return yDistanceToPoint(ParentConstr.baseMPoint.Y)
    End Function

    Overridable Function xDistanceToPoint(ByRef xb As Double) As Double
        ' Drawing offset divided by ScaleConstr(1), the drawing length of one unit; with
        ' ScaleConstr(1) = 50 an offset of 100 gives 2.
        Return MyMath.R3((X - xb) / ScaleConstr(1))
    End Function

    Overridable Function yDistanceToPoint(ByRef yb As Double) As Double
        Return MyMath.R3((Y - yb) / ScaleConstr(1))
    End Function

    Overridable Sub AppendToMomentEquation(ByRef s, ByRef volgnr)
        htxt = GetWrittenHComponent()
        vtxt = GetWrittenVComponent()
        ' The horizontal component's arm is the vertical offset and vice versa; arms are written
        ' as absolute values and the signs come from MHSign and -MVSign.
        Dim hEquation As String = htxt & " * " & Math.Abs(yDistanceToPoint(s.Y)) & "m"
        Dim vEquation As String = vtxt & " * " & Math.Abs(xDistanceToPoint(s.X)) & "m"
        DataManager.AppendToWrittenEquation(hEquation, volgnr, MHSign(s))
        DataManager.AppendToWrittenEquation(vEquation, volgnr, -MVSign(s))
    End Sub

    Overridable Function GetWrittenHComponent() As String
        Dim winkeltotx As Double = MyMath.AngleToXAxis(Angle)
        ' A size that R3 makes zero writes nothing; at 0° only the horizontal text exists, at 90°
        ' only the vertical. With size 10 at 30°, this gives "10kN*cos(30°)".
        If Math.Abs(MyMath.R3(Size)) > 0 Then
            If winkeltotx = 90 Then Return ""
            If winkeltotx = 0 Then Return WrittenSize()
            Return WrittenSize() & "*cos(" & MyMath.R3(winkeltotx) & "°)"
        End If
        Return ""
    End Function

    Overridable Function GetWrittenVComponent() As String
        Dim winkeltotx As Double = MyMath.AngleToXAxis(Angle)
        If Math.Abs(MyMath.R3(Size)) > 0 Then
            If winkeltotx = 90 Then Return WrittenSize()
            If winkeltotx = 0 Then Return ""
            Return WrittenSize() & "*sin(" & MyMath.R3(winkeltotx) & "°)"
        End If
        Return ""
    End Function

    Overridable Function CheckMouseCloserToObject(ByRef MaxDistance As Double) As Boolean
        ' The object's position is rounded to integers for the test; on a hit MaxDistance, passed
        ' ByRef, shrinks so a later object must be closer to win.
        Dim mouseDistance As Double = MyMath.DistanceBetweenPoints(DataManager.Mouse.X, DataManager.Mouse.Y, CInt(X), CInt(Y))
        If mouseDistance <= MaxDistance Then
            MaxDistance = mouseDistance
            Return True
        End If
        Return False
    End Function

    Overridable Function CheckClosestPart() As ConstructionPart
        Return ParentConstr.CheckClosestPart(5000)
    End Function

    Overridable Sub MoveToClosestPart()
        Dim closestPart As ConstructionPart = CheckClosestPart()
        Dim line1 As SelectableLine = closestPart.Line
        Dim distanceOnLine As Double = line1.DistanceOnLine(False)
        ' The object changes lists and parent before the distance is set, so the new distance
        ' applies on the new part.
        If closestPart IsNot parent Then
            closestPart.objects.Add(Me)
            parent.objects.Remove(Me)
            parent = closestPart
        End If
        ' A projection before the line's start becomes 0 and one past its end becomes the part's
        ' size; anything between is snapped.
        If distanceOnLine < 0 Then
            Distance = 0
        ElseIf distanceOnLine > parent.myline.size Then
            Distance = closestPart.Size
        Else
            Distance = Snap(distanceOnLine)
        End If
        DataManager.reactionsNeedRecalculation = True
        ParentConstr.hasChanged = True
        Clapeyron.needsInitiation = True
    End Sub

    Overrides Sub LeftMouseUp()
        ' With a blip active the drag edited size or angle; otherwise it moved the object along
        ' the line.
        If BlipIsActive() Then
            If size <> oldsize Then
                Dim sizechange As New SizeChange(Me, oldsize, size)
                ParentConstr.DPanel.AddChange(sizechange)
            End If

            If Angle <> oldangle Then
                Dim anglechange As New AngleChange(Me, oldangle, Angle)
                ParentConstr.DPanel.AddChange(anglechange)
            End If
        Else
            If oldDistance <> Distance Then
                Dim distancechange As New DistanceChange(Me, oldDistance, Distance)
                ParentConstr.DPanel.AddChange(distancechange)
            End If
        End If
    End Sub

    Overrides Sub RightMouseUp()
        ' Records only an angle edit, on the panel of DataManager's closest object.
        If BlipIsActive() And Angle <> oldangle Then
            Dim anglechange As New AngleChange(Me, oldangle, Angle)
            DataManager.closestObject.ParentConstr.DPanel.AddChange(anglechange)
        End If
    End Sub

    Overrides Sub LeftClick()
        MyBase.LeftClick()
        ' oldDistance is stored only for distance drags; size and angle edits rely on oldsize and
        ' oldangle.
        If Not BlipIsActive() Then
            oldDistance = Distance
        End If
    End Sub

    Overridable Sub DrawTypegevallen(ByRef starty As Integer)
        ' starty is not used here; the base version only resets Bresse state and shows its panel.
        Bresse.firstTG = True
        DataManager.bresseDPanel.needsUpdate = False
        Bresse.ShowBressePanel(ParentConstr.DPanel)
    End Sub

    Sub ShowClapeyronGebiedenIfNecessary()
        ' Clapeyron shows only with a solution and its boxes checked and visible, and not while a
        ' green, checked Bresse applies to an object other than a ConstructionPart; in every other
        ' case it is hidden.
        If DataManager.ClapeyronHasSolution And Reactiekrachten.Checkberekeningen.Checked And Reactiekrachten.checkClapeyron.Checked And Reactiekrachten.checkClapeyron.Visible And Not (Reactiekrachten.checkBresse.Checked And Reactiekrachten.checkBresse.ForeColor = Color.Green And Not TypeOf DataManager.closestObject Is ConstructionPart) Then
            ' An Inklemming never opens the panel itself, though it can still redraw an open one.
            If Not DataManager.clapeyronDPanel.Visible And Not IsNothing(DataManager.closestObject) And Not TypeOf Me Is Inklemming Then Clapeyron.ShowClapeyronPanel(ParentConstr.DPanel)
            If DataManager.clapeyronDPanel.needsUpdate Then DataManager.NTMConstr.Parts.First.DrawClapeyronGebieden(30)
        Else
            Clapeyron.HideClapeyronPanel()
        End If
    End Sub

    Sub ShowTypegevallenIfNecessary()
        Dim starty As Integer = 30
        If DataManager.BresseHasSolution And Reactiekrachten.checkBresse.Checked And Reactiekrachten.checkBresse.Visible Then
            If Not DataManager.bresseDPanel.Visible And Not IsNothing(DataManager.closestObject) And Not TypeOf Me Is Inklemming Then Bresse.ShowBressePanel(ParentConstr.DPanel)
            ' Redraws when flagged or when the panel shows another object; setting currentObj
            ' afterwards makes the next call for this object skip the redraw.
            If DataManager.bresseDPanel.needsUpdate Or Not DataManager.bresseDPanel.currentObj Is Me Then
                DataManager.bresseDPanel.ClearDrawing()
                If Reactiekrachten.checkClapeyron.ForeColor = Color.Green And Reactiekrachten.checkClapeyron.Checked Then
                    ' The longer two-line header moves starty from 30 to 60 so the drawing starts
                    ' below it.
                    DrawStringFixedSize(DataManager.bresseDPanel, "Methode van superpositie / Bresse (Methode van Clapeyron ook mogelijk, vink methode van Superpositie uit om die te zien)", New Rectangle(10, 0, DataManager.bresseDPanel.Width, 60), Color.Yellow)
                    starty = 60
                Else
                    DrawStringFixedSize(DataManager.bresseDPanel, "Methode van superpositie / Bresse", New Rectangle(10, 0, 300, 20), Color.Yellow)
                End If
                DrawTypegevallen(starty)
                DataManager.bresseDPanel.currentObj = Me
            End If
        Else
            Bresse.HideBressePanel()
        End If
    End Sub
End Class

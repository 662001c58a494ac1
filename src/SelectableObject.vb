''' <summary>
''' Base for objects that the user picks and edits with the mouse in a construction drawing. The
''' mouse handlers (clicks, moves, hover) route through overridable hooks. ParentConstr, Line and
''' BlipIsActive return Nothing or False here, so a subclass must override them before the scale,
''' rotate and resize helpers can do anything. Snap and SnapAngle round values only while CTRL() is
''' true, and ALT() picks the coarser step. oldsize and oldangle keep the size and angle from the
''' moment a click began.
''' </summary>
Public MustInherit Class SelectableObject
    Public oldsize As Double
    Public oldangle As Double


    Public MustOverride Sub Draw()
    Public MustOverride Function GetProperties() As String
    Public MustOverride Sub Remove()
    Public Overridable Function ParentConstr() As Construction
        Return Nothing
    End Function
    Public Overridable Property Angle As Double
        Get
            Return 0

        End Get
        Set(value As Double)

        End Set
    End Property

    Public Overridable Property Size As Double
        Get
            Return 0

        End Get

        Set(value As Double)

        End Set
    End Property
    Public Overridable Sub Paste(ByRef target As ConstructionPart)

    End Sub

    ''' <summary>
    ''' Leaves the value untouched unless CTRL() is true. With ALT() as well, it rounds to a whole
    ''' number through CInt, which rounds halves to even, so 2.5 gives 2. Otherwise it passes the
    ''' value to R1.
    ''' </summary>
    Public Overridable Function Snap(ByRef value As Double)
        If CTRL() Then
            If ALT() Then
                Return CInt(value)
            Else
                Return R1(value)
            End If
        End If
        Return value
    End Function
    ''' <summary>
    ''' With CTRL() held, the angle in degrees snaps to a multiple of 15 (with ALT()) or of 5
    ''' (without ALT()). For example, 37 gives 15 * CInt(2.47) = 30, or 5 * CInt(7.4) = 35.
    ''' </summary>
    Public Function SnapAngle(ByRef value As Double)
        If CTRL() Then
            If ALT() Then
                Return 15 * CInt(value / 15)
            Else
                Return 5 * CInt(value / 5)
            End If
        End If
        Return value
    End Function


    ''' <summary>
    ''' These four helpers all delegate to the parent construction's panel, so they fail while
    ''' ParentConstr is still Nothing.
    ''' </summary>
    Public Overloads Function Scale(value As Double) As Integer
        Return ParentConstr.DPanel.OverallScale(value)

    End Function
    Public Function ScaleConstr(ByRef value As Double)

        Return ParentConstr.DPanel.ScaleConstr(value)

    End Function
    Public Function ScaleObj(ByVal value As Double) As Integer
        Return ParentConstr.DPanel.ScaleObj(value)

    End Function
    Public Function ScaleLine(ByVal value As Double) As Integer
        Return ParentConstr.DPanel.ScaleLine(value)

    End Function

    Public Overridable Function Line() As SelectableLine
        Return Nothing
    End Function
#Region "Move"
    Public Overridable Sub RotateObject(ByRef a As Double)
        Line.angle = a
        ParentConstr.hasChanged = True
    End Sub
    ''' <summary>
    ''' Points the line from its start (x, y) toward the mouse, converting radians to degrees before
    ''' snapping. It only acts while the blip is active, and it flags the reactions for
    ''' recalculation.
    ''' </summary>
    Public Overridable Sub RightMove()

        If BlipIsActive() Then

            RotateObject(SnapAngle(GetAngleRADBetweenPoints(Line.x, Line.y, Mouse.X, Mouse.Y) * 180 / Math.PI))

            reactionsNeedRecalculation = True
        End If

    End Sub
    Public Overridable Sub LeftMove()
        ' Moves the whole parent construction by the mouse movement since the panel's previous
        ' position (prevX, prevY), not just this object.
        ParentConstr.MoveAll(Mouse.X - ParentConstr.DPanel.prevX, Mouse.Y - ParentConstr.DPanel.prevY)
        redrawIsNeeded = True
    End Sub
#End Region
#Region "Click"
    Public Overridable Sub LeftClick()
        If BlipIsActive() Then

            oldsize = Size
            oldangle = Angle
        End If

    End Sub
    Public Overridable Sub LeftMouseUp()

    End Sub
    Public Overridable Sub RightMouseUp()

    End Sub
    Public Overridable Sub RightClick()
        If BlipIsActive() Then
            oldangle = Angle
        End If

        ParentConstr.DPanel.Cursor = ParentConstr.DPanel.rotationCursor
    End Sub
#End Region

    ''' <summary>
    ''' Turns the object around by 180 degrees and wraps results above 360. For example, 270 becomes
    ''' 450 and then 90, while 180 gives exactly 360, which is kept.
    ''' </summary>
    Public Overridable Sub Mirror()

        Angle += 180
        If Angle > 360 Then
            Angle -= 360
        End If
    End Sub
    ''' <summary>
    ''' A negative size flips the object instead, so dragging past the start point mirrors it. For
    ''' example, -2.3 mirrors the object and then snaps 2.3. Snapping happens after the sign is
    ''' removed.
    ''' </summary>
    Public Overridable Sub Resize(ByVal newsize As Double)

        If newsize < 0 Then
            Mirror()
            newsize = -newsize
        End If
        Line.Size = Snap(newsize)
        ParentConstr.hasChanged = True
        reactionsNeedRecalculation = True
    End Sub
    Public Overridable Sub Resize()
        ' Projects the mouse distance from the line's start onto the line direction using the
        ' cosine of the angle to the mouse. It then divides by ScaleObj(1) to turn screen units
        ' into object size, so a mouse behind the start gives a negative size and a mirror.
        Resize(DistanceBetweenPoints(Mouse, Line.Startpoint) * Math.Cos(Line.GetAngleRADFromBeginOfLineToPoint(Mouse.X, Mouse.Y)) / ScaleObj(1))
    End Sub

    Public Overridable Sub ActivateHover()


        ' Picks a resize cursor from 45-degree sectors centred on 0, 45, 90 and 135 degrees.
        ' Opposite directions, such as 45 and 225, share a cursor. When the blip is inactive, the
        ' cursor is SizeAll.
        If BlipIsActive() Then
            If IsBetween(Angle, 23, 67) Or IsBetween(Angle, 203, 247) Then
                ParentConstr.DPanel.Cursor = Cursors.SizeNESW
            ElseIf IsBetween(Angle, 67, 113) Or IsBetween(Angle, 247, 293) Then
                ParentConstr.DPanel.Cursor = Cursors.SizeNS
            ElseIf IsBetween(Angle, 113, 157) Or IsBetween(Angle, 293, 337) Then
                ParentConstr.DPanel.Cursor = Cursors.SizeNWSE
            ElseIf IsBetween(Angle, 157, 203) Or IsBetween(Angle, 337, 360) Or IsBetween(Angle, 0, 23) Then
                ParentConstr.DPanel.Cursor = Cursors.SizeWE
            End If
        Else
            ParentConstr.DPanel.Cursor = Cursors.SizeAll

        End If
        redrawIsNeeded = True
        rewriteIsNeeded = True

    End Sub
    Public Overridable Function BlipIsActive() As Boolean

        Return False
    End Function
End Class

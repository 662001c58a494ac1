''' <summary>
''' Adds mouse hit testing. OrientMouseToLine must run before LiesLeft, LiesRight,
''' MouseDistanceFromLine or DistanceOnLine, because they all read angleBegin and angleEnd.
''' </summary>
Public MustInherit Class SelectableLine
    Inherits Line

    'This determines if a user gets closed to the end blip.
    Public closeToEndblip As Boolean

    'This determines if the mouse gets close enough to the line.
    Public MustOverride Function CheckMouseCloserToLine(ByRef minDistance As Double) As Double

    'Scales the graph value.
    Public MustOverride Function ScaleGraph(value As Double) As Double

    Public Sub New(ByRef x1 As Double, ByRef y1 As Double)
        MyBase.New(x1, y1)
    End Sub

    'If this line is highlighted, it gets a different color and only it's y values get shifted to coindiced with the mouse.
    Public Overridable Sub DrawHighlighted()
        DrawLine(DataManager.NTMConstr.DPanel, selectionColor, Startpoint.X, Startpoint.Y, Endpoint.X, Endpoint.Y, 1)
    End Sub

    'This determines if the line lies left of sensible click area in a DOF.
    Public Function LiesLeft() As Boolean
        ' A negative size points the line backwards, so the test flips to the opposite half-plane.
        If size > 0 Then
            Return Math.Abs(angleBegin) > (Math.PI / 2)
        Else
            Return (Math.Abs(angleBegin) < (Math.PI / 2) Or Math.Abs(angleBegin) > (3 * Math.PI / 2))
        End If
    End Function

    'This determines if the line lies right of sensible click area in DOF D left for A right for D.
    Public Function LiesRight() As Boolean
        If size > 0 Then
            Return (Math.Abs(angleEnd) > (Math.PI / 2))
        Else
            Return (Math.Abs(angleEnd) < (Math.PI / 2) Or Math.Abs(angleEnd) > (3 * Math.PI / 2))
        End If
        'LiesRight is true when:
        'size>0 and abs is larger than 90
        'size<0 and abs is smaller than 90 degrees
        'Size<0 and abs is larger than 270 degrees. (Starts again at zero so it becomes smaller than 90)
    End Function

    'This determines the amount of pixels the mouse is away from the line in DOF D.
    Public Overridable Function MouseDistanceFromLine() As Double
        ' Beyond either end, the distance is measured to that end point. Otherwise it is the
        ' perpendicular distance: 10 px from the start at 30 degrees gives 5 px.
        If LiesLeft() Then
            Return DistanceBetweenPoints(Mouse.X, Mouse.Y, x, y)
        End If

        If LiesRight() Then
            Return DistanceBetweenPoints(Mouse.X, Mouse.Y, X2, Y2)
        End If

        Return Math.Abs(Math.Sin(angleBegin)) * DistanceBetweenPoints(x, y, Mouse.X, Mouse.Y)
    End Function

    'Distance is bettween 0 NTM units(Not pixels) and the size of the DOF.
    Public Function DistanceOnLine(Optional ByRef pixelFormat As Boolean = False) As Double
        ' The result is clamped to 0 before the start and to size past the end. Between them it is
        ' the projection |cos| times the distance from the start.
        If LiesLeft() Then
            Return 0
        End If
        If LiesRight() Then
            If pixelFormat Then
                Return DataManager.NTMConstr.DPanel.ScaleConstr(size)
            End If
            Return size
        End If

        If pixelFormat Then
            Dim cosFactor As Double = Math.Abs(Math.Cos(angleBegin))
            Return cosFactor * DistanceBetweenPoints(X1, Y1, Mouse.X, Mouse.Y)
        Else
            Dim cosFactor As Double = Math.Abs(Math.Cos(angleBegin))
            ' Dividing by ScaleConstr(1), the pixels per unit, converts pixels back to
            ' construction units.
            Return cosFactor * DistanceBetweenPoints(X1, Y1, Mouse.X, Mouse.Y) / DataManager.NTMConstr.DPanel.ScaleConstr(1)
        End If
    End Function

    'If the line does not lie at -infinity or infinity, it can only lie in a certain angle ranging from 
    'angleBegin to angleEnd with angleBegin being in DOF A, the point at which an DOF exists as wél as angleEnd.
    'If the point, the mouse is, lies outside that range, it's either in DOFs C or B. Otherwise it lies in DOF A or D.
    Public Sub OrientMouseToLine()
        ' Angles are normalized into [-90, 270] degrees, so -120 becomes 240. Values then never
        ' jump between -180 and +180 while the mouse passes behind the start.
        angleBegin = GetAngleRADFromBeginOfLineToPoint(Mouse.X, Mouse.Y)
        'Oriented around the beginning of the line, which is at X1-blip.
        ' Determine both begin and end angle of the line.
        'Give the angle to each DOF
        If angleBegin < (-Math.PI / 2) Then
            angleBegin += (2 * Math.PI)
            'Lines that go from left to right are represented as lines from 270 degrees to 90 degrees, which is 
            'between 180 degrees and 450. This way lines from -45 degrees to 45 degrees are excluded, but variables do not bounce 
            'from -180 degrees to +180.
            'For consistency 3 angle formats are used:
            '[0;360> DEG == radians format 0;2pi>
            ' [-180;180> DEG == Format used by atan2()
            ' <-180;180> DEG not in use
        End If
        If angleBegin > (3 * Math.PI / 2) Then
            angleBegin -= (2 * Math.PI)
            'The format used is specified above.
            'Because of atan2(), angles are a bit more difficult.
        End If

        angleEnd = GetAngleRADFromEndOfLineToPoint(Mouse.X, Mouse.Y)

        If angleEnd < (-Math.PI / 2) Then
            angleEnd += (2 * Math.PI)
        End If
        If angleEnd > (3 * Math.PI / 2) Then
            angleEnd -= (2 * Math.PI)
        End If
    End Sub

    'GetAngleRADFromBeginOfLineToPoint(from MyLine to p) returns the angle in radians relative to the angle of the line.
    Public Function GetAngleRADFromBeginOfLineToPoint(ByRef px As Integer, ByRef py As Integer) As Double
        ' Atan2 returns values in (-PI, PI]. After shifting into [0, 2PI) and subtracting the line
        ' angle, the result can still be negative.
        Dim relAngle = Math.Atan2(y1 - py, px - x1) 'delta is calculated y1-py instead of vice versa, as the screen flips the y axis, but the line it self does not.
        If relAngle < 0 Then
            relAngle += 2 * Math.PI
        End If
        relAngle -= AngleRAD()
        Return relAngle
    End Function

    Public Function GetAngleRADFromEndOfLineToPoint(ByRef px As Integer, ByRef py As Integer) As Double
        Dim relAngle = Math.Atan2(Y2() - py, px - X2())
        If relAngle < 0 Then
            relAngle += 2 * Math.PI
        End If
        ' The end angle is measured against the reversed direction, angle plus 180 degrees.
        relAngle -= AngleRAD() + Math.PI
        Return relAngle
    End Function

    'Draws a blip at the end of the line.
    Public Sub DrawBlip()
        'The blue dot that indicates the endpoint supports. Here an outerblip is drawn.
        DrawCircle(DataManager.NTMConstr.DPanel, constructionColor, Endpoint, 21, 0)

        'And here the innerblip is drawn.
        DrawCircle(DataManager.NTMConstr.DPanel, Color.Blue, Endpoint, 14, 0)
    End Sub
End Class

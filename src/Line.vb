''' <summary>
''' Start point (x, y) is stored. The end point is always derived from Size and angle, so moving a
''' line means changing x, y, Size or angle.
''' </summary>
Public MustInherit Class Line
    Public mysize As Double
    Public myangle As Double
    Public x, y, angleBegin, angleEnd As Double

    'Returns a color. Each line should have it's own color defined by the Construct Panel
    Public Overridable Function MyColor() As Color
        Return constructionColor
    End Function

    'Draws this line with a color defined from the construction panel class.
    Public Overridable Sub Draw()
        Draw(DataManager.NTMConstr.DPanel)
    End Sub

    'Enters a drawingpanel and draws the line.
    Public Overridable Sub Draw(ByRef dpanel As myPanel)
        DrawLine(dpanel, MyColor, CInt(X1), CInt(Y1), CInt(X2), CInt(Y2), 1)
    End Sub

    'Each line requires ax x- and y-value that is coupled to their R2 equivalents.
    Sub New(ByRef x1 As Double, ByRef y1 As Double)
        x = x1
        y = y1
    End Sub

    ' This is the real size the line is on the screen.
    Public Overridable Property Size As Double
        Get
            Return mysize
        End Get
        Set(value As Double)
            mysize = value
        End Set
    End Property

    ' The angle determines the angle of the line. 180 degrees is standard for a Degree Of Freedom to be horizontaly. An angle of 0 will make
    'the DOF vertical.
    Public Overridable Property angle As Double
        Get
            Return myangle
        End Get
        Set(value As Double)
            ' Only assignments through the property pass through Make360. Writing myangle directly
            ' skips it.
            myangle = Make360(value)
        End Set
    End Property

    'This converts the angle in degrees into radians.
    Public Overridable Function AngleRAD() As Double
        Return ToRAD(angle)
    End Function

    'Returns the x-value of the start point.
    Public Overridable Function X1() As Double
        Return x
    End Function

    'Returns the y-value of the start point.
    Public Overridable Function Y1() As Double
        Return y
    End Function

    'This finds the x-point of the second DOF point by adding the deltax to the first DOF x-point.
    Public Overridable Function X2() As Double
        ' Subclasses may override DeltaxOnScreen, for example to scale it, which changes where X2
        ' ends up.
        Return x1 + DeltaxOnScreen()
    End Function

    'This finds the y-point of the second DOF point by adding the deltay to the first DOF y-point.
    Public Overridable Function Y2() As Double
        Return y1 + DeltayOnScreen()
    End Function

    'Point is a R2 object and kan this be used instead of inputting the x1 and y1. It gives the starting point of the DOF.
    Public Overridable Function Startpoint() As Point
        Return New Point(x1, y1)
    End Function

    'Endpoint requires 2 x values set, as it needs the start and the end point to draw a line. The end point given from this function
    ' is based on the X1 and the X2 values answered based on the total deltaX.
    Public Overridable Function Endpoint() As Point
        Return New Point(X2, Y2)
    End Function

    'Calculates the x deltacompondent of the size of the DOF with a given angle.
    Public Overridable Function XComp() As Double
        ' Exact 90 and 270 return 0 because Math.Cos(PI/2) is about 6e-17, not 0.
        If angle = 90 Or angle = 270 Then
            Return 0
        End If
        Return Math.Cos(AngleRAD) * Size
    End Function
    'Calculates the y deltacompondent of the size of the DOF with a given angle.
    Public Overridable Function YComp() As Double
        ' This covers 0, 180 and 360, where Math.Sin(PI) leaves a small residue instead of 0.
        If (angle Mod 180) = 0 Then
            Return 0
        End If
        ' The value is negated because screen y grows downward. An angle of 90 with Size 50 gives
        ' -50, so the end point is 50 pixels above the start.
        Return (-Math.Sin(AngleRAD)) * Size
    End Function
    'This calculates the x delta on the screen.
    Public Overridable Function DeltaxOnScreen() As Integer
        ' CInt rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
        Return CInt(XComp)
    End Function
    'This calculates the y delta on the screen.
    Public Overridable Function DeltayOnScreen() As Integer
        Return CInt(YComp)
    End Function
    'This calculates the middle between two R2 points in terms of x-point.
    Public Function MiddleX() As Integer
        Return CInt((X1() + X2()) / 2)
    End Function
    'This calculates the middle between two R2 points in terms of y-point.
    Public Function MiddleY() As Integer
        Return CInt((Y1() + Y2()) / 2)
    End Function
    'This handles the midddle point with use of a R2 point myself can have x- and y-points with it.
    Public Function midpoint() As Point
        Return New Point(MiddleX, MiddleY)
    End Function
End Class

' Draws the program's shapes, lines, arrows, text, hatching and ground symbols onto a panel's
' graphics object. Most methods are thin wrappers that pick a pen or brush, place the shape from a
' point, an angle and panel scale factors, and call one GDI+ draw. The shared solidpen, dottedPen,
' dashPen and solidbrush are never assigned in this module, so they must be set before any method
' that draws with them is called. Their Color and Width are changed on every use and are not put
' back, except in the thick DrawDashedLine overload.
Imports System.Drawing.Drawing2D
Module Draw
    Public solidpen As Pen
    Public dottedPen As Pen
    Public dashPen As Pen
    Public dashdotpen As Pen
    Public solidbrush As SolidBrush
    Public traceerkruisPen As Pen


    <Runtime.CompilerServices.Extension>
    Public Sub DrawCircle(ByRef dpanel As Drawingpanel, ByRef color As Color, ByRef centerPoint As Point, ByRef diameter As Integer, Optional ByRef thickness As Integer = 0)
        If thickness = 0 Then
            ' Centre (100,50) with diameter 20 gives the box (90,40) of 20 by 20. A thickness of 0
            ' fills the shape, and any other value outlines it.
            Using b As New SolidBrush(color)
                ' Dividing with / yields a Double, so an odd diameter keeps its half pixel:
                ' diameter 21 at centre (100,50) gives the box corner (89.5,39.5).
                dpanel.dgraphics.FillEllipse(b, New RectangleF(centerPoint.X - diameter / 2, centerPoint.Y - diameter / 2, diameter, diameter))
            End Using
        Else
            Using p As New Pen(color, thickness)
                dpanel.dgraphics.DrawEllipse(p, New RectangleF(centerPoint.X - diameter / 2, centerPoint.Y - diameter / 2, diameter, diameter))
            End Using
        End If
    End Sub

    Public Sub DrawSquare(ByRef dpanel As Drawingpanel, ByRef color As Color, ByRef centerPoint As Point, ByRef size As Integer, Optional ByRef thickness As Integer = 0)
        If thickness = 0 Then
            Using b As New SolidBrush(color)
                dpanel.dgraphics.FillRectangle(b, New RectangleF(centerPoint.X - size / 2, centerPoint.Y - size / 2, size, size))
            End Using
        Else
            Using p As New Pen(color, thickness)
                ' The corner is converted to Single so an odd size keeps its half pixel here too,
                ' as in the fill branch.
                dpanel.dgraphics.DrawRectangle(p, CSng(centerPoint.X - size / 2), CSng(centerPoint.Y - size / 2), size, size)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Unlike DrawSquare, startpoint is the top-left corner rather than the centre.
    ''' </summary>
    Public Sub DrawRectangle(ByRef dpanel As Drawingpanel, ByRef color As Color, ByRef startpoint As Point, ByRef width As Integer, ByRef height As Integer, Optional ByRef thickness As Integer = 0)
        If thickness = 0 Then
            Using b As New SolidBrush(color)
                dpanel.dgraphics.FillRectangle(b, startpoint.X, startpoint.Y, width, height)
            End Using
        Else
            Using p As New Pen(color, thickness)
                dpanel.dgraphics.DrawRectangle(p, startpoint.X, startpoint.Y, width, height)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Berekend de locatie waar een tekst weergegeven moet worden.
    ''' </summary>
    Public Sub GetTextLocation(ByRef dpanel As myPanel, ByRef startpoint As Point, ByRef angle As Double, ByRef distance As Double, ByRef textlocation As Point, Optional ByRef otherside As Double = 0)
        ' angle is in degrees and is converted to radians for the point lookup; textlocation is
        ' the output, written back through ByRef.
        textlocation = MyMath.GetPointAtDistanceAndAngleFromPoint(startpoint, MyMath.ToRAD(angle), distance)
        'angle < 180 graden. dan ligt het naar beneden.
        If angle < 180 And angle >= 0 Then
            ' With otherside 0 the text moves by ScaleText(-10), with otherside 1 by
            ' ScaleText(-30); angles below 0 or from 180 up take the other branch and move by the
            ' same amounts with the opposite sign.
            textlocation.Y += dpanel.ScaleText(-10 - 20 * otherside)
        Else
            textlocation.Y += dpanel.ScaleText(10 + 20 * otherside)
        End If
    End Sub
    <Runtime.CompilerServices.Extension>
    Public Sub DrawstringAtAngleDist(ByRef dpanel As myPanel, ByRef text As String, ByRef startpoint As Point, ByRef angleRAD As Double, ByRef distance As Double, ByRef color As Color, Optional ByRef dx As Integer = 0, Optional ByRef dy As Integer = 0, Optional ByRef centerx As Boolean = False)
        ' A zero distance draws nothing at all, not even text at the start point.
        If distance = 0 Then Exit Sub
        Dim textlocation As Point
        ' The position is found in two steps: first distance along angleRAD, then the dx, dy
        ' offset passed to GetCoord with the same angle.
        textlocation = GetCoord(startpoint, distance, 0, angleRAD)
        Dim dpoint As Point
        dpoint = GetCoord(textlocation, dx, dy, angleRAD)
        ' The text is always centred vertically on the point, and horizontally only when centerx
        ' is set.
        DrawstringVarSize(dpanel, text, dpoint, True, centerx, color)
    End Sub

    Public Sub DrawstringVarSize(ByRef dpanel As myPanel, ByRef text As String, ByRef startpoint As Point, ByRef centerY As Boolean, ByRef centerX As Boolean, ByRef color As Color)
        Dim size As SizeF
        ' The text is measured with the panel-scaled font so the centring below matches the font
        ' that is drawn.
        size = dpanel.drawingGraphics.Graphics.MeasureString(text, Settings.Font(dpanel.ScaleTextSize))
        ' startpoint is ByRef, so when a variable is passed, the caller's point is shifted as
        ' well. A measured size of 40 by 14 moves it up 7 and, with centerX, left 20.
        If centerY Then startpoint.Y -= size.Height / 2
        If centerX Then startpoint.X -= size.Width / 2
        ' The box is one pixel larger than the measured size in each direction, and the fractional
        ' sizes are converted to whole pixels.
        DrawString(dpanel, text, New Rectangle(startpoint, New Size(size.Width + 1, size.Height + 1)), Settings.Font(dpanel.ScaleTextSize), color)
    End Sub


    Public Sub Drawstring15030(ByRef dpanel As myPanel, ByRef text As String, ByRef startpoint As Point, ByRef color As Color, Optional ByRef small As Boolean = False)
        ' The box is a fixed 150 by 30 scaled through ScaleObj, while the font uses
        ' Settings.TextSize without panel scaling.
        DrawString(dpanel, text, New Rectangle(startpoint, New Size(dpanel.ScaleObj(150), dpanel.ScaleObj(30))), Settings.Font(Settings.TextSize), color)
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Sub DrawStringFixedSize(ByRef dpanel As myPanel, ByRef text As String, ByRef rect As Rectangle, Optional color As Color = Nothing)
        DrawString(dpanel, text, rect, Settings.Font(Settings.TextSize), color)
    End Sub

    Public Sub DrawString(ByRef dpanel As myPanel, ByRef text As String, ByRef rect As Rectangle, ByRef f As Font, Optional ByVal color As Color = Nothing)
        Dim b As SolidBrush
        ' A color left as Nothing is Color.Empty, whose Name is "0"; any other unnamed color with
        ' ARGB value 0 has the same Name and also becomes light blue.
        If color.Name = "0" Then
            b = New SolidBrush(Color.LightBlue)
        Else
            b = New SolidBrush(color)
        End If
        dpanel.dgraphics.DrawString(text, f, b, rect)
        b.Dispose()
    End Sub

    ''' <summary>
    ''' Startpoint is the tip. The other two corners lie size pixels away at AngleRAD minus and plus
    ''' pi/8, which makes a 45 degree point, and the triangle opens towards AngleRAD.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub DrawTriangle(ByRef dpanel As myPanel, ByRef Startpoint As Point, ByRef AngleRAD As Double, ByRef color As Color, Optional ByRef size As Integer = 3)

        DrawTriangle(dpanel, Startpoint, GetPointAtDistanceAndAngleFromPoint(Startpoint, AngleRAD - Math.PI / 8, size), GetPointAtDistanceAndAngleFromPoint(Startpoint, AngleRAD + Math.PI / 8, size), color)
    End Sub
    <Runtime.CompilerServices.Extension>
    Public Sub DrawTriangle(ByRef dpanel As myPanel, ByRef p1 As Point, ByRef p2 As Point, ByRef p3 As Point, ByRef color As Color)
        Dim mypath As New GraphicsPath
        mypath.AddLine(p1, p2)
        mypath.AddLine(p2, p3)
        ' CloseFigure adds the closing edge from p3 back to p1, so only two lines are added
        ' explicitly.
        mypath.CloseFigure()
        ' The shared solidbrush is recoloured on each call and keeps the last color afterwards.
        solidbrush.Color = color

        dpanel.dgraphics.FillPath(solidbrush, mypath)
        mypath.Dispose()
    End Sub


    ''' <summary>
    ''' Draws hatch lines between a bottom edge from startPointLeft to startPointRight and a top
    ''' edge from endPointLeft to endPointRight. Each line joins the points at the same fraction
    ''' along both edges.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub HatchArea(ByRef dPanel As myPanel, ByRef color As Color, ByRef startPointLeft As Point, ByRef endPointLeft As Point, ByRef startPointRight As Point, ByRef endPointRight As Point)
        Dim i As Double
        Dim lengthbottom As Double
        Dim dxBL, dyBL, dxBR, dyBR As Double
        ' Spacing is measured along the bottom edge only, so the top edge gets the same fractions
        ' and a wider or narrower spacing if its length differs.
        lengthbottom = DistanceBetweenPoints(startPointLeft, startPointRight)
        dxBL = startPointRight.X - startPointLeft.X
        dyBL = startPointRight.Y - startPointLeft.Y
        dxBR = endPointRight.X - endPointLeft.X
        dyBR = endPointRight.Y - endPointLeft.Y
        Dim n As Integer = 1
        ' Lines start one hatchOffset in and stop before the fraction reaches 1, so neither side
        ' edge is drawn. A bottom length of 100 with hatchOffset 10 gives fractions 0.1 to 0.9,
        ' nine lines. A bottom of zero length makes i infinite for a positive hatchOffset, and
        ' nothing is drawn.
        i = hatchOffset / lengthbottom
        Do While i < 1
            ' The interpolated Double coordinates are converted to whole pixels when passed to the
            ' Integer overload of DrawLine.
            DrawLine(dPanel, color, startPointLeft.X + dxBL * i, startPointLeft.Y + dyBL * i, endPointLeft.X + dxBR * i, endPointLeft.Y + dyBR * i)
            ' i is worked out from the line count, so no rounding builds up over the steps.
            n += 1
            i = n * hatchOffset / lengthbottom
        Loop
    End Sub


    Public Sub DrawRol(ByRef dpanel As myPanel, ByRef c As Color, ByRef x As Integer, ByRef y As Integer, Optional ByRef anglerad As Double = 0, Optional ByRef tekst As String = "")

        ' The circle centre is found through GetCoord with a second offset of minus ScaleSP(6), in
        ' the frame turned by anglerad.
        Dim pt As Point = GetCoord(x, y, 0, 0 - dpanel.ScaleSP(6), anglerad)
        ' solidpen is shared, so both Width and Color are set before it is used here.
        solidpen.Width = dpanel.SPThickness
        solidpen.Color = c
        dpanel.dgraphics.DrawEllipse(solidpen, pt.X - dpanel.ScaleSP(6), pt.Y - dpanel.ScaleSP(6), dpanel.ScaleSP(12), dpanel.ScaleSP(12))
        ' DrawGround scales its dy itself, so the raw -12 is passed rather than ScaleSP(-12).
        DrawGround(dpanel, c, x, y, -12, anglerad)
        ' The label sits a further ScaleSP(18) plus half the scaled text size along the same
        ' offset, in hulpcolor and not in c.
        DrawstringVarSize(dpanel, tekst, GetCoord(x, y, 0, 0 - dpanel.ScaleSP(18) - dpanel.ScaleTextSize / 2, anglerad), True, False, hulpcolor)
    End Sub
    Public Sub DrawScharnier(ByRef dpanel As myPanel, ByRef c As Color, ByRef x As Integer, ByRef y As Integer, Optional ByRef anglerad As Double = 0, Optional ByRef tekst As String = "")

        ' Two legs run from (x, y) to the local offsets (-6, -12) and (6, -12), scaled and turned
        ' by anglerad. Their ends meet the ground drawn at -12 on the next line.
        DrawLine(dpanel, c, New Point(x, y), GetCoord(x, y, dpanel.ScaleSP(-6), dpanel.ScaleSP(-12), anglerad), dpanel.SPThickness)
        DrawLine(dpanel, c, New Point(x, y), GetCoord(x, y, dpanel.ScaleSP(6), dpanel.ScaleSP(-12), anglerad), dpanel.SPThickness)
        DrawGround(dpanel, c, x, y, -12, anglerad)
        DrawstringVarSize(dpanel, tekst, GetCoord(x, y, 0, 0 - dpanel.ScaleSP(18) - dpanel.ScaleTextSize / 2, anglerad), True, False, hulpcolor)
    End Sub

    Public Sub DrawInklemming(ByRef dpanel As myPanel, ByRef c As Color, ByRef x As Integer, ByRef y As Integer, Optional ByRef anglerad As Double = 0, Optional ByRef tekst As String = "")

        ' Passing dy 0 puts the ground's base line through (x, y) itself.
        DrawGround(dpanel, c, x, y, 0, anglerad)
        DrawstringVarSize(dpanel, tekst, GetCoord(x, y, 0, 0 - dpanel.ScaleSP(18) - dpanel.ScaleTextSize / 2, anglerad), True, False, hulpcolor)
    End Sub
    ''' <summary>
    ''' Draws seven short slanted strokes and one base line at local offset dy, each point scaled
    ''' with ScaleSP and turned by AngleRad through GetCoord. The strokes start at x = -14, -10,
    ''' ..., 10 and rise 2 units in x over 4 units in y. With dy -12, each stroke runs from y -16 to
    ''' y -12, and the base spans x -14 to 14 at y -12.
    ''' </summary>
    Public Sub DrawGround(ByRef dPanel As myPanel, ByRef c As Color,
                         ByRef atX As Integer, ByRef atY As Integer,
                         ByRef dy As Integer, ByRef AngleRad As Double)

        Dim y1 As Integer = dy - 4
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(-14), dPanel.ScaleSP(y1), AngleRad), GetCoord(atX, atY, dPanel.ScaleSP(-12), dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(-10), dPanel.ScaleSP(y1), AngleRad), GetCoord(atX, atY, dPanel.ScaleSP(-8), dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(-6), dPanel.ScaleSP(y1), AngleRad), GetCoord(atX, atY, dPanel.ScaleSP(-4), dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(-2), dPanel.ScaleSP(y1), AngleRad), GetCoord(atX, atY, 0, dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(2), dPanel.ScaleSP(y1), AngleRad), GetCoord(atX, atY, dPanel.ScaleSP(4), dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(6), dPanel.ScaleSP(y1), AngleRad), GetCoord(atX, atY, dPanel.ScaleSP(8), dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(10), dPanel.ScaleSP(y1), AngleRad), GetCoord(atX, atY, dPanel.ScaleSP(12), dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
        DrawLine(dPanel, c, GetCoord(atX, atY, dPanel.ScaleSP(-14), dPanel.ScaleSP(dy), AngleRad), GetCoord(atX, atY, dPanel.ScaleSP(14), dPanel.ScaleSP(dy), AngleRad), dPanel.SPThickness)
    End Sub
    Public Sub DrawDottedLine(ByRef dpanel As myPanel, ByRef color As Color, ByRef startPoint As Point, ByRef endPoint As Point)
        ' Only the color is set, so dottedPen draws with whatever width it already has.
        dottedPen.Color = color
        dpanel.dgraphics.DrawLine(dottedPen, startPoint, endPoint)
    End Sub

    Public Sub DrawThickLine(ByRef dpanel As myPanel, ByRef color As Color, ByRef thickness As Integer, ByRef startPoint As Point, ByRef endPoint As Point)
        ' Every method here that draws with solidpen sets both Color and Width first, so values
        ' left by an earlier call do not carry into these calls.
        solidpen.Color = color
        solidpen.Width = thickness
        dpanel.dgraphics.DrawLine(solidpen, startPoint, endPoint)
    End Sub

    Public Sub DrawDashedLine(ByRef dpanel As myPanel, ByRef color As Color, ByRef startPoint As Point, ByRef endPoint As Point, ByRef thickness As Integer)
        ' The width is set around the call and then put back to 1, the width the four-argument
        ' overload expects to find.
        dashPen.Width = thickness
        DrawDashedLine(dpanel, color, startPoint, endPoint)
        dashPen.Width = 1
    End Sub
    Public Sub DrawDashedLine(ByRef dpanel As myPanel, ByRef color As Color, ByRef startPoint As Point, ByRef endPoint As Point)
        ' Only the color is set, so the width comes from the last assignment to dashPen.
        dashPen.Color = color
        dpanel.dgraphics.DrawLine(dashPen, startPoint, endPoint)
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Sub DrawLine(ByRef dpanel As myPanel, ByRef c As Color, ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer, Optional ByRef thickness As Integer = 1)
        solidpen.Color = c
        solidpen.Width = thickness
        dpanel.dgraphics.DrawLine(solidpen, x1, y1, x2, y2)
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Sub DrawLine(ByRef dpanel As myPanel, ByRef c As Color, ByRef startpoint As Point, ByRef endpoint As Point, Optional ByRef thickness As Integer = 1)
        solidpen.Color = c
        solidpen.Width = thickness
        dpanel.dgraphics.DrawLine(solidpen, startpoint, endpoint)
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Sub DrawConstrLine(ByRef dpanel As myPanel, ByRef c As Color, ByRef startpoint As Point, ByRef endpoint As Point)

        ' The width comes from the panel's ConstructionThickness rather than the default of 1.
        DrawLine(dpanel, c, startpoint.X, startpoint.Y, endpoint.X, endpoint.Y, dpanel.ConstructionThickness)
    End Sub
    <Runtime.CompilerServices.Extension>
    Public Sub DrawArrow(ByRef dpanel As myPanel, ByRef c As Color, ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer)
        DrawLine(dpanel, c, x1, y1, x2, y2, dpanel.ArrowThickness)
        ' The head is drawn with its tip at (x1, y1). Its size is the measured distance between
        ' the points, which DrawArrowHead passes through ScaleObj again.
        DrawArrowHead(dpanel, c, New Point(x1, y1), DistanceBetweenPoints(x1, y1, x2, y2), GetAngleRADBetweenPoints(x1, y1, x2, y2))
    End Sub

    <Runtime.CompilerServices.Extension>
    Public Sub DrawArrow(ByRef dpanel As myPanel, ByRef c As Color, ByRef startpoint As Point, ByRef size As Double, ByRef anglerad As Double)
        Dim dpoint As Point
        ' The shaft is ScaleObj(size) long, while the unscaled size goes to DrawArrowHead, which
        ' applies ScaleObj itself.
        dpoint = GetPointAtDistanceAndAngleFromPoint(startpoint, anglerad, dpanel.ScaleObj(size))
        DrawLine(dpanel, c, startpoint.X, startpoint.Y, dpoint.X, dpoint.Y, dpanel.ArrowThickness)
        DrawArrowHead(dpanel, c, startpoint, size, anglerad)
    End Sub
    Public Sub DrawArrowHead(ByRef dpanel As myPanel, ByRef color As Color, ByRef startpt As Point, ByRef size As Double, ByRef anglerad As Double)
        Dim schaal As Double = 1
        ' Short arrows get a smaller head. With ArrowHeadSize 10 and a scaled length of 5, schaal
        ' is 5 / 20 = 0.25, giving 2.5, which is rounded to 2 when passed to the Integer size of
        ' DrawTriangle.
        If Math.Abs(dpanel.ScaleObj(size)) < dpanel.ArrowHeadSize + 10 Then schaal = Math.Abs(dpanel.ScaleObj(size)) / (dpanel.ArrowHeadSize + 10)
        ' A size of zero draws no head. A negative size turns the head by pi so it faces the other
        ' way.
        If size > 0 Then
            DrawTriangle(dpanel, startpt, anglerad, color, dpanel.ArrowHeadSize * schaal)
        ElseIf size < 0 Then
            DrawTriangle(dpanel, startpt, anglerad + Math.PI, color, dpanel.ArrowHeadSize * schaal)
        End If
    End Sub


    <Runtime.CompilerServices.Extension>
    Public Sub DrawAngleValue(ByRef dpanel As myPanel, ByRef angle As Double, ByRef startpoint As Point)
        Dim a As Double = R3(AngleToXAxis(angle))
        ' A zero value from R3 draws nothing, so neither the arc nor the reference line appears.
        If a = 0 Then Exit Sub
        Dim size As SizeF = dpanel.drawingGraphics.Graphics.MeasureString(a & "°", Settings.Font(dpanel.myTextScale), -1)
        Dim hoekpoint As Point
        ' angle is in degrees, and the branch picks the start of the arc and which way the 40-unit
        ' reference line runs: +x below 90 and from 270 up, -x from 90 to below 270. Negative
        ' angles take the first branch. The arc always has a radius of ScaleText(15) around
        ' startpoint and sweeps a degrees.
        If angle < 90 Then
            dpanel.dgraphics.DrawArc(dpanel.hulpDistPen, New RectangleF(startpoint.X - dpanel.ScaleText(15), startpoint.Y - dpanel.ScaleText(15), dpanel.ScaleText(30), dpanel.ScaleText(30)), -angle, a)
            dpanel.dgraphics.DrawLine(dpanel.hulpDistPen, startpoint, New Point(startpoint.X + dpanel.ScaleText(40), startpoint.Y))
            ' For angle 45 the label point lies ScaleText(40) out at 22.5 degrees.
            hoekpoint = GetPointAtDistanceAndAngleFromPoint(startpoint, ToRAD(angle / 2), dpanel.ScaleText(40))
        ElseIf angle < 180 Then
            dpanel.dgraphics.DrawArc(dpanel.hulpDistPen, New RectangleF(startpoint.X - dpanel.ScaleText(15), startpoint.Y - dpanel.ScaleText(15), dpanel.ScaleText(30), dpanel.ScaleText(30)), 180, a)
            dpanel.dgraphics.DrawLine(dpanel.hulpDistPen, startpoint, New Point(startpoint.X - dpanel.ScaleText(40), startpoint.Y))
            hoekpoint = GetPointAtDistanceAndAngleFromPoint(startpoint, ToRAD(90 + angle / 2), dpanel.ScaleText(40))
            ' In both left-side branches the label is moved left by its own width, so the text
            ' does not run over the reference line.
            hoekpoint.X -= size.Width
        ElseIf angle < 270 Then
            dpanel.dgraphics.DrawArc(dpanel.hulpDistPen, New RectangleF(startpoint.X - dpanel.ScaleText(15), startpoint.Y - dpanel.ScaleText(15), dpanel.ScaleText(30), dpanel.ScaleText(30)), 360 - CInt(angle), a)
            dpanel.dgraphics.DrawLine(dpanel.hulpDistPen, startpoint, New Point(startpoint.X - dpanel.ScaleText(40), startpoint.Y))
            hoekpoint = GetPointAtDistanceAndAngleFromPoint(startpoint, ToRAD(angle / 2 + 90), dpanel.ScaleText(40))
            hoekpoint.X -= size.Width
        Else
            dpanel.dgraphics.DrawArc(dpanel.hulpDistPen, New RectangleF(startpoint.X - dpanel.ScaleText(15), startpoint.Y - dpanel.ScaleText(15), dpanel.ScaleText(30), dpanel.ScaleText(30)), 0, a)
            dpanel.dgraphics.DrawLine(dpanel.hulpDistPen, startpoint, New Point(startpoint.X + dpanel.ScaleText(40), startpoint.Y))
            hoekpoint = GetPointAtDistanceAndAngleFromPoint(startpoint, ToRAD(180 + angle / 2), dpanel.ScaleText(40))
        End If
        ' The label is raised by half its height here, and DrawstringVarSize then centres it again
        ' on both axes.
        hoekpoint.Y -= size.Height / 2
        DrawstringVarSize(dpanel, a & "°", hoekpoint, True, True, hulpcolor)
    End Sub

    ''' <summary>
    ''' Plots a polynomial's IntegratedFunction along a line, one pixel step at a time. Each value
    ''' is multiplied by scale and by the posUp sign and placed perpendicular to the line through
    ''' GetCoord. endvalue and highestY are outputs written back through ByRef.
    ''' </summary>
    Public Sub DrawCurve(ByRef dpanel As myPanel, ByRef c As Color, posUp As Integer, ByRef line As Line,
                         ByRef startpixel As Integer, ByRef endpixel As Integer, ByRef fieldStartPixel As Integer,
                         ByVal coeffx0 As Double, ByRef coeffx1 As Double, Optional ByRef coeffx2 As Double = 0, Optional ByRef coeffx3 As Double = 0,
                         Optional ByRef coeffx4 As Double = 0, Optional ByRef coeffx5 As Double = 0,
                         Optional ByRef endvalue As Double = 0, Optional ByRef highestY As Integer = 0, Optional ByRef scale As Double = 0)

        ' Pixels are turned into model units by dividing by ScaleConstr(1). With fieldStartPixel
        ' 100, startpixel 120 and ScaleConstr(1) = 20, aanvang is 1.0.
        Dim aanvang As Double = (startpixel - fieldStartPixel) / dpanel.ScaleConstr(1)
        endvalue = IntegratedFunction(aanvang, coeffx0, coeffx1, coeffx2, coeffx3, coeffx4, coeffx5)
        Dim pt1 As Point = GetCoord(line.X1, line.Y1, startpixel, endvalue * scale * posUp, line.AngleRAD)
        Dim pt2 As Point
        Dim i As Integer
        ' Each pass evaluates the next pixel and joins it to the previous point, so pt1 always
        ' holds the last plotted point. If the loop does not run, endvalue keeps the value at
        ' startpixel.
        For i = startpixel To endpixel - 1
            aanvang = (i - fieldStartPixel + 1) / dpanel.ScaleConstr(1)
            endvalue = IntegratedFunction(aanvang, coeffx0, coeffx1, coeffx2, coeffx3, coeffx4, coeffx5)
            pt2 = GetCoord(line.X1, line.Y1, i + 1, endvalue * scale * posUp, line.AngleRAD)
            DrawLine(dpanel, c, pt1, pt2, 1)
            ' On every pixel divisible by hatchOffset, a line is drawn from the curve down to the
            ' point i pixels along the line from its start, with solidpen in color c.
            If i Mod hatchOffset = 0 Then
                dashPen.Color = c
                DrawLine(dpanel, c, pt1, GetPointAtDistanceAndAngleFromPoint(line.Startpoint, line.AngleRAD, i), 1)
            End If
            pt1 = pt2
        Next
        ' Only the last plotted point is compared, not every point on the curve.
        highestY = Math.Max(highestY, pt2.Y)
    End Sub
End Module

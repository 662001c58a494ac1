''' <summary>
''' Base class for moment loads: it keeps its size in the public Msize field, leaves the AddToField,
''' AddToMatrix, AddToScharnierMatrix and Draw hooks empty, and gives subclasses DrawMoment, which
''' draws a moment as a label plus an arc with an arrowhead.
''' </summary>
Public MustInherit Class Moment
    Inherits ConstructionObject
    Public Msize As Double
    Public Sub New(ByRef _parent As ConstructionPart, ByRef distance As Double)
        MyBase.New(_parent, distance)
    End Sub
    Public Overrides Property Size As Double
        Get
            Return Msize
        End Get
        Set(value As Double)
            Msize = value
        End Set
    End Property
    Public Overrides Sub AddToField(ByRef f As Field)

    End Sub
    Public Overrides Sub AddToMatrix()

    End Sub
    Public Overrides Sub AddToScharnierMatrix(ByRef scharnier As ScharnierPunt)

    End Sub
    Public Overrides Sub Draw()

    End Sub
    Public Sub DrawMoment(ByRef dpanel As myPanel, ByRef value As Double, ByRef ConstructionAngle As Double, ByRef c As Color, ByRef starty As Integer, Optional ByRef inklname As String = "")
		Dim message As String
        If IsNothing(value) Then
            message = "M" & inklname & "= ?"
        Else
            message = Math.Abs(R3(value)) & "kNm"
        End If

        Dim pt1 As New Point(CInt(X()), starty)

        ' A positive cosine means the angle points rightward (angle 0 gives cos 1); the label then
        ' sits the measured text width plus Scale(10) away, otherwise a fixed Scale(90).
        If Math.Cos(ToRAD(ConstructionAngle)) > 0 Then
            Dim messagesize As SizeF = dpanel.drawingGraphics.Graphics.MeasureString(message, Settings.Font(dpanel.myTextScale), 0)
            DrawstringAtAngleDist(dpanel, message, New Point(CInt(X()), CInt(Y())), ToRAD(Parent.Angle) + Math.PI, Scale(10) + messagesize.Width, c)
        Else
            DrawstringAtAngleDist(dpanel, message, New Point(CInt(X()), CInt(Y())), ToRAD(Parent.Angle) + Math.PI, Scale(90), c)
        End If

        ' The arc has radius Scale(50) around (X, starty) and sweeps 60 degrees centred on 180
        ' minus the angle, so angle 0 draws from 150 to 210 degrees.
        dpanel.dgraphics.DrawArc(New Pen(c), New Rectangle(CInt(X() - Scale(50)), CInt(starty - Scale(50)), Scale(100), Scale(100)), CInt(180 - ConstructionAngle - 30), 60)
        ' Zero counts as positive; the sign chooses where the arrowhead goes, angle + 145 or angle
        ' + 215.
        If value >= 0 Then
            pt1 = GetPointAtDistanceAndAngleFromPoint(pt1, ToRAD(ConstructionAngle + 145), Scale(48))
            DrawTriangle(dpanel, pt1, ToRAD(ConstructionAngle - 125), c, ParentConstr.DPanel.ArrowHeadSize * 2 / 3)
        Else
            pt1 = GetPointAtDistanceAndAngleFromPoint(pt1, ToRAD(ConstructionAngle + 215), Scale(50))
            DrawTriangle(dpanel, pt1, ToRAD(ConstructionAngle + 115), c, ParentConstr.DPanel.ArrowHeadSize * 2 / 3)
        End If
    End Sub

End Class

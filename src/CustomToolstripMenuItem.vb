' Builds toolbar menu items and small 20×20 line icons that turn with an angle, plus a menu item
' that asks the main form to attach a rectangle on a chosen side. Each icon is drawn onto a new
' bitmap through a Graphics object. That Graphics object is disposed before the bitmap is
' returned, so the caller owns the image.
Imports System.Drawing.Drawing2D

Public Class CustomToolstripMenuItem
    Inherits ToolStripMenuItem
    Public Sub New(text As String)
        MyBase.New(text)
    End Sub

    ''' <summary>
    ''' The default vbNullString is Nothing, so ShortcutKeyDisplayString is only set when a caller
    ''' passes a string; an empty string is still assigned.
    ''' </summary>
    Public Sub New(text As String, image As Image, onclick As EventHandler, Optional ByRef shortcut As String = vbNullString)
        MyBase.New(text, image, onclick)
        If Not IsNothing(shortcut) Then
            ShortcutKeyDisplayString = shortcut
        End If
    End Sub

    ''' <summary>
    ''' Draws one 20-pixel line through the centre (10,10), rotated by ToRAD(angle); the sine term
    ''' is subtracted because bitmap y grows downward. With ToRAD(angle) = 0 the line runs from
    ''' (0,10) to (20,10), and the Double coordinates are converted to Integer by New Point.
    ''' </summary>
    Public Function CreateImage(angle, pen) As Image
        Dim b = New Bitmap(20, 20)
        Dim g = Graphics.FromImage(b)
        g.DrawLine(pen, New Point(10 - 10 * Math.Cos(ToRAD(angle)), 10 + 10 * Math.Sin(ToRAD(angle))), New Point(10 + 10 * Math.Cos(ToRAD(angle)), 10 - 10 * Math.Sin(ToRAD(angle))))
        g.Dispose()
        Return b
    End Function
    ''' <summary>
    ''' Draws the same line plus three short slanted strokes. Each stroke endpoint is written as a
    ''' radius and an Atan2 offset added to the angle, so the strokes turn with the line. At
    ''' ToRAD(angle) = 0 the strokes run (0,18)-(4,10), (8,18)-(12,10) and (16,18)-(20,10), all on
    ''' one side of the line.
    ''' </summary>
    Public Function CreateSteunpuntImage(angle, pen) As Image

        Dim b = New Bitmap(20, 20)
        Dim g = Graphics.FromImage(b)
        g.DrawLine(pen, New Point(10 - 10 * Math.Cos(ToRAD(angle)), 10 + 10 * Math.Sin(ToRAD(angle))), New Point(10 + 10 * Math.Cos(ToRAD(angle)), 10 - 10 * Math.Sin(ToRAD(angle))))

        g.DrawLine(pen, New Point(10 + Math.Cos(ToRAD(angle) + Math.Atan2(-8, -10)) * Math.Sqrt(164),
                                      10 - Math.Sin(ToRAD(angle) + Math.Atan2(-8, -10)) * Math.Sqrt(164)),
                                      New Point(10 + Math.Cos(ToRAD(angle) + Math.Atan2(0, -6)) * Math.Sqrt(36),
                                                10 - Math.Sin(ToRAD(angle) + Math.Atan2(0, -6)) * Math.Sqrt(36)))
        g.DrawLine(pen, New Point(10 + Math.Cos(ToRAD(angle) + Math.Atan2(-8, -2)) * Math.Sqrt(68),
                                      10 - Math.Sin(ToRAD(angle) + Math.Atan2(-8, -2)) * Math.Sqrt(68)),
                                      New Point(10 + Math.Cos(ToRAD(angle) + Math.Atan2(0, 2)) * Math.Sqrt(4),
                                                10 - Math.Sin(ToRAD(angle) + Math.Atan2(0, 2)) * Math.Sqrt(4)))
        g.DrawLine(pen, New Point(10 + Math.Cos(ToRAD(angle) + Math.Atan2(-8, 6)) * Math.Sqrt(100),
                                      10 - Math.Sin(ToRAD(angle) + Math.Atan2(-8, 6)) * Math.Sqrt(100)),
                                      New Point(10 + Math.Cos(ToRAD(angle) + Math.Atan2(0, 10)) * Math.Sqrt(100),
                                                10 - Math.Sin(ToRAD(angle) + Math.Atan2(0, 10)) * Math.Sqrt(100)))
        g.Dispose()
        Return b
    End Function
End Class

Public Class AddRectMenuItem
    Inherits CustomToolstripMenuItem
    ''' <summary>
    ''' The side chosen at construction; both the caption and the click action depend on it.
    ''' </summary>
    Private connection As Side
    Public Sub New(ByRef _connection As Side)
        MyBase.New("")
        connection = _connection
        ' Side values not listed here leave Text as the empty string passed to the base
        ' constructor.
        Select Case connection
            Case Side.up
                Text = "Toevogen boven"
            Case Side.down
                Text = "Toevogen onder"
            Case Side.left
                Text = "Toevoegen links"
            Case Side.right
                Text = "Toevoegen rechts"

        End Select

        ' A click passes the stored side to TraagheidsmomentForm.AddRect.
        AddHandler Click, AddressOf Me.AddRect
    End Sub

    Public Sub AddRect(ByVal sender As Object, ByVal e As EventArgs)
        TraagheidsmomentForm.AddRect(connection)
    End Sub
End Class

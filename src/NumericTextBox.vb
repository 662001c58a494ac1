' These text boxes check and tidy numeric input, flag bad values through a warning label and a red
' font, and pass accepted values on to calculations or to the selected shape. After
' AddTextChangedHandler, each text change runs CheckInput. CheckInput calls the overridable
' Cleanup to normalise the text, then calls ExecuteChanges, the hook each subclass fills in.
' Leaving the box runs CheckNumeric. Subclasses choose the warning label, the cleanup rule and
' what accepted input triggers: a load recalculation in Formulas, an inertia calculation, or a
' change to the selected shape's offset, width or height.
Imports System.Drawing
Imports System.Windows.Forms
Public MustInherit Class NumericTextBox
    Inherits TextBox
    Public Sub New()
    End Sub
    ''' <summary>
    ''' SetWarningVisible shows or hides this label, and each subclass points it at its own form's
    ''' label.
    ''' </summary>
    Public MustOverride Function OngeldigLabel() As Label
    ''' <summary>
    ''' Until this is called, typing runs no checks and no calculation.
    ''' </summary>
    Public Sub AddTextChangedHandler()
        AddHandler MyBase.TextChanged, AddressOf CustomTextChanged
        AddHandler MyBase.Leave, AddressOf CheckNumeric
    End Sub
    Public Sub CustomTextChanged(sender As Object, e As EventArgs)
        CheckInput()
    End Sub
    Overridable Sub Cleanup()
        ' InStr is 1-based. For "3." PointLocation is 2, so after the dot becomes a comma,
        ' Select(2, 0) puts the caret just after the comma, where typing left it. Only the first
        ' dot's position is used, but every dot is replaced.
        Dim PointLocation = InStr(Me.Text, ".")
        If PointLocation > 0 Then
            Me.Text = Replace(Me.Text, ".", ",")
            Me.Select(PointLocation, 0)
        End If
    End Sub
    Sub CheckInput()
        ' CustomTextChanged is detached while Cleanup rewrites Text, so that rewrite does not run
        ' it again. ExecuteChanges can attach it itself (OffsetTextbox.CheckDistance), so it is
        ' detached once more before it is attached, and stays attached once.
        RemoveHandler Me.TextChanged, AddressOf CustomTextChanged
        Cleanup()
        ExecuteChanges()
        RemoveHandler Me.TextChanged, AddressOf CustomTextChanged
        AddHandler Me.TextChanged, AddressOf CustomTextChanged
    End Sub
    ''' <summary>
    ''' Empty text and a lone "-" (the start of a negative number) count as valid. Anything else
    ''' must pass IsNumeric, and a sign after the first character is rejected: "-5" passes, while
    ''' "1e+3" fails because InStr, searching from position 2, finds the "+".
    ''' </summary>
    Public Function IsReallyNumeric(ByRef value As String) As Boolean
        If value = "" Then
            Return True
        ElseIf Not IsNumeric(value) And value <> "-" Then
            Return False
        ElseIf InStr(2, value, "-") > 0 Then
            Return False
        ElseIf InStr(2, value, "+") > 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    Sub SetWarningVisible(ByRef visible As Boolean)
        OngeldigLabel.Visible = visible
    End Sub

    ''' <summary>
    ''' The warning is hidden first so an earlier error clears once the text is valid. The result
    ''' tells the ExecuteChanges overrides whether to apply the value.
    ''' </summary>
    Overridable Function CheckNumeric() As Boolean Handles Me.Leave
        SetWarningVisible(False)
        If Not IsReallyNumeric(Me.Text) Then
            InvalidInput()
            Return False
        Else
            Me.ForeColor = Color.Black
            Return True
        End If
    End Function
    Overridable Sub InvalidInput()
        SetWarningVisible(True)
        Me.ForeColor = Color.Red
        ' Focus is kept on the box until the value is corrected, and selecting all lets the next
        ' keystroke replace the whole value.
        Me.Focus()
        Me.SelectAll()
    End Sub
    Public MustOverride Sub ExecuteChanges()

End Class

''' <summary>
''' Accepted text recalculates the load through Formulas.CalculateLoad.
''' </summary>
Public Class NumericTextboxEigengewichten : Inherits NumericTextBox
    Public Overrides Sub ExecuteChanges()
        Formulas.CalculateLoad()
    End Sub
    Public Overrides Function OngeldigLabel() As Label
        Return Formulas.OngeldigLabel2
    End Function
    Public Overrides Sub Cleanup()
        Dim PointLocation = InStr(Me.Text, ".")
        ' Minus signs are stripped, so this box only ever holds non-negative values.
        Me.Text = Replace(Me.Text, "-", "")
        If PointLocation > 0 Then
            Me.Text = Replace(Me.Text, ".", ",")
            Me.Select(PointLocation, 0)
        End If
    End Sub
    ''' <summary>
    ''' Text that IsNumeric rejects, including empty text, is read as 0.
    ''' </summary>
    Function getValue() As Double
        If IsNumeric(Me.Text) Then
            Return StringToDouble(Me.Text)
        Else
            Return 0
        End If

    End Function
End Class
Public Class numericTextBoxEG
    Inherits NumericTextboxEigengewichten
    Public Overrides Sub ExecuteChanges()
        ' The EG conversion runs before the base class recalculates the load.
        Formulas.ConvertEG()
        MyBase.ExecuteChanges()
    End Sub
End Class

Public Class NumericTextBoxSpanningen : Inherits NumericTextBox
    Public Enum Recalculate
        DoRecacalculate = True
        DontRecalculate = False
    End Enum
    Public Overrides Function OngeldigLabel() As Label
        Return Formulas.ongeldig
    End Function

    Public Overrides Sub ExecuteChanges()
        CheckNumeric()
    End Sub
    ''' <summary>
    ''' Caret index where the current mouse drag began. It is set on MouseDown and read by
    ''' MouseMove.
    ''' </summary>
    Dim selectionbegin As Integer
    Private Sub NumericTextBoxSpanningen_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Me.SelectionLength = 0
        Me.SelectionStart = GetMousePositionInText(e)
        selectionbegin = Me.SelectionStart
    End Sub
    ''' <summary>
    ''' Maps the mouse x to a caret index. A point past the middle of the last character gives
    ''' TextLength (the caret after the end), a point left of the box gives 0, and any other point
    ''' uses GetCharIndexFromPosition. With a text width of 40 and a last character 8 wide, any x
    ''' above 36 gives the end.
    ''' </summary>
    Private Function GetMousePositionInText(ByVal e As MouseEventArgs) As Integer
        If Len(Me.Text) > 0 Then
            Dim xPos As Integer = e.X
            Dim totalTextWidth As Integer = TextRenderer.MeasureText(text, Font).Width
            Dim lastCharacterWidth = TextRenderer.MeasureText(text.Substring(Me.TextLength - 1, 1), Font).Width \ 2
            If xPos > (totalTextWidth - lastCharacterWidth) Then
                Return Me.TextLength
            ElseIf xPos < 0 Then
                Return 0
            Else
                Return GetCharIndexFromPosition(e.Location)
            End If
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' While the left button is held, the selection runs from the drag start to the current
    ''' position in either direction: a start of 5 and a current position of 2 select 3 characters
    ''' from index 2.
    ''' </summary>
    Private Sub NumericTextBoxSpanningen_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If e.Button = MouseButtons.Left Then
            Dim newselection As Integer = GetMousePositionInText(e)
            If Not newselection = selectionbegin Then
                Me.SelectionLength = Math.Abs(newselection - selectionbegin)
                Me.SelectionStart = Math.Min(newselection, selectionbegin)
            End If
        End If
    End Sub

    Private Sub NumericTextBoxSpanningen_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Me.SelectAll()
    End Sub
End Class

Public Class NumericTextBoxSpanningenForI : Inherits NumericTextBoxSpanningen
    Public Overrides Sub ExecuteChanges()
        ' The inertia calculation only runs once the text passes CheckNumeric.
        If CheckNumeric() Then
            Formulas.CalculateI()
        End If
    End Sub

End Class
Public Class NumericTextBoxSpanningenForS : Inherits NumericTextBoxSpanningen
    Public Overrides Sub ExecuteChanges()
        If CheckNumeric() Then
            Formulas.CalculateS()
        End If
    End Sub
End Class

''' <summary>
''' Warnings go to InputForm.ongeldig. InvalidInput resets the label's text because DistanceTextBox
''' overwrites it with more specific messages.
''' </summary>
Public Class InputFormTextBox : Inherits NumericTextBox
    Public Overrides Function OngeldigLabel() As Label
        Return InputForm.ongeldig
    End Function
    Public Sub New()
    End Sub
    Public Overrides Sub InvalidInput()
        InputForm.ongeldig.Text = "Geen geldige invoer."
        InputForm.ongeldig.Visible = True
        Me.ForeColor = Color.Red
        Me.Focus()
        Me.SelectAll()
    End Sub
    Public Overrides Function CheckNumeric() As Boolean Handles Me.Leave
        ' The form's label is hidden before the base check runs, so it is cleared even if it
        ' differs from the one OngeldigLabel returns.
        InputForm.ongeldig.Visible = False
        Return MyBase.CheckNumeric()
    End Function
    Public Overrides Sub ExecuteChanges()
        CheckNumeric()
    End Sub

End Class
Public Class DistanceTextBox : Inherits InputFormTextBox
    ''' <summary>
    ''' Warns about a lone "-" and about a distance larger than the Size of the selected
    ''' ConstructionObject's parent, for example 7 on a 6 m beam. It changes neither the text nor
    ''' the result of CheckNumeric. Each message is set after InvalidInput so it replaces the
    ''' generic text.
    ''' </summary>
    Sub CheckDistance()
        If Me.Text <> "" Then
            If Me.Text = "-" Then
                InvalidInput()
                OngeldigLabel().Text = "Je kan geen negatieve afstand ingeven."
            ElseIf CDbl(Me.Text) > DirectCast(DataManager.selectedobject, ConstructionObject).parent.Size Then
                InvalidInput()
                OngeldigLabel().Text = "De lengte van de balk is " & DirectCast(DataManager.selectedobject, ConstructionObject).parent.Size & "m. " & vbCrLf & "De afstand kan niet groter zijn dan deze lengte"
            End If

        End If

    End Sub
    Public Overrides Function CheckNumeric() As Boolean Handles Me.Leave
        SetWarningVisible(False)
        If Not IsReallyNumeric(Me.Text) Then
            InvalidInput()
            Return False
        Else
            ' IsReallyNumeric accepts values such as "-5", so negative distances are rejected here
            ' and get the generic message.
            If StringToDouble(Me.Text) < 0 Then
                InvalidInput()
                Return False
            End If
            Me.ForeColor = Color.Black
            ' The length check runs on leaving the box too, so its warning stays until the value
            ' is corrected.
            CheckDistance()
            Return True
        End If
    End Function
End Class
''' <summary>
''' These boxes edit the shape selected in TraagheidsmomentForm and report problems on
''' ChangeSizeForm.ongeldig. Cleanup removes dots and commas, so only whole numbers remain: "12,5"
''' becomes "125".
''' </summary>
Public Class ShapeTextbox : Inherits InputFormTextBox
    Function selectedShape() As Shape
        Return TraagheidsmomentForm.selectedShape
    End Function
    Public Overrides Function OngeldigLabel() As Label
        Return ChangeSizeForm.ongeldig
    End Function
    Public Overrides Sub Cleanup()
        Me.Text = Replace(Me.Text, ".", "")
        Me.Text = Replace(Me.Text, ",", "")
    End Sub
    Public Overrides Sub ExecuteChanges()
        CheckNumeric()
    End Sub
    Public Overrides Function CheckNumeric() As Boolean Handles Me.Leave
        ChangeSizeForm.ongeldig.Visible = False
        Return MyBase.CheckNumeric()
    End Function
    Overridable Function CheckSize() As Boolean
        Return False
    End Function
    Public Sub New()
    End Sub


    Public Overrides Sub InvalidInput()
        ChangeSizeForm.ongeldig.Text = "Geen geldige invoer."
        ChangeSizeForm.ongeldig.Visible = True
        Me.ForeColor = Color.Red
        Me.Focus()
        Me.SelectAll()
    End Sub
    ''' <summary>
    ''' Changes are applied again when focus is lost, in addition to the TextChanged path.
    ''' </summary>
    Private Sub ExitTextbox(sender As Object, e As EventArgs) Handles Me.LostFocus
        ExecuteChanges()
    End Sub
End Class
Public Class OffsetTextbox : Inherits ShapeTextbox
    Public Sub New()
    End Sub
    Public Overrides Sub ExecuteChanges()
        ' The offset is only stored when it is a number within the allowed range.
        If CheckNumeric() AndAlso CheckDistance() Then
            ' Empty text is replaced by the shape's width before the value is stored.
            If Me.Text = "" Then Me.Text = selectedShape.width
            selectedShape.offset = Val(Me.Text)
            TraagheidsmomentForm.MoveBackWithinDrawingArea()
        End If
    End Sub
    ''' <summary>
    ''' Limits the offset to one less than the parent's extent in either direction. Shapes connected
    ''' up or down use the parent's width, and shapes connected left or right use its height, so a
    ''' parent width of 10 allows -9 to 9 and 12 is replaced by 9. Out-of-range text is replaced by
    ''' the limit and False is returned, so the calling ExecuteChanges stores nothing.
    ''' </summary>
    Function CheckDistance() As Boolean
        Dim ok = True
        ' The clamped value written below must not run CustomTextChanged again. Val reads the lone
        ' "-" of a negative number being typed as 0.
        RemoveHandler Me.TextChanged, AddressOf CustomTextChanged
        Select Case selectedShape.connection
            Case Side.up, Side.down
                If Val(Me.Text) < (-selectedShape.parent.width + 1) Then
                    InvalidInput()
                    ChangeSizeForm.ongeldig.Text = "De figuur kan maximaal " & (-selectedShape.parent.width + 1) & " verschoven worden of ze hangt niet meer vast aan de hoofdfiguur."
                    Me.Text = -selectedShape.parent.width + 1
                    ok = False
                ElseIf Val(Me.Text) > (selectedShape.parent.width - 1) Then
                    InvalidInput()
                    ChangeSizeForm.ongeldig.Text = "De figuur kan maximaal " & (selectedShape.parent.width - 1) & " verschoven worden of ze hangt niet meer vast aan de hoofdfiguur."
                    Me.Text = selectedShape.parent.width - 1
                    ok = False
                End If
            Case Side.right, Side.left
                If Val(Me.Text) < (-selectedShape.parent.height + 1) Then
                    InvalidInput()
                    ChangeSizeForm.ongeldig.Text = "De figuur kan maximaal " & (-selectedShape.parent.height + 1) & " verschoven worden of ze hangt niet meer vast aan de hoofdfiguur."
                    Me.Text = -selectedShape.parent.height + 1
                    ok = False
                ElseIf Val(Me.Text) > (selectedShape.parent.height - 1) Then
                    InvalidInput()
                    ChangeSizeForm.ongeldig.Text = "De figuur kan maximaal " & (selectedShape.parent.height - 1) & " verschoven worden of ze hangt niet meer vast aan de hoofdfiguur."
                    Me.Text = selectedShape.parent.height - 1
                    ok = False
                End If
        End Select
        AddHandler Me.TextChanged, AddressOf CustomTextChanged
        Return ok

    End Function
End Class
''' <summary>
''' Each subclass supplies the two sides parallel to its dimension, the word used in messages and
''' the setter. Cleanup also strips minus signs, so sizes stay non-negative whole numbers.
''' </summary>
Public MustInherit Class SizeTextbox : Inherits ShapeTextbox
    Public MustOverride Function ParallelSide1() As Side
    Public MustOverride Function ParallelSide2() As Side
    Public MustOverride Function BreedHoog() As String
    Public MustOverride Sub SetSize(ByRef size As Integer)
    Public Overrides Sub Cleanup()
        MyBase.Cleanup()
        Me.Text = Replace(Me.Text, "-", "")
    End Sub
    ''' <summary>
    ''' Values above 1000 are replaced by 1000, with ok left True, so the capped value is still
    ''' applied. When the shape is connected on a parallel side and has a negative offset, the size
    ''' must be at least -offset + 1: an offset of -4 requires 5. Empty text is an error only when
    ''' the shape is not connected on a parallel side. Finally, anything below 1 fails.
    ''' </summary>
    Public Overrides Function CheckSize() As Boolean
        Dim ok = True
        If Val(Me.Text) > 1000 Then
            InvalidInput()
            ChangeSizeForm.ongeldig.Text = "De " & BreedHoog() & " van figuren is beperkt tot 1000"
            Me.Text = 1000
        End If
        Dim connectionSide = TraagheidsmomentForm.selectedShape.connection
        If connectionSide = ParallelSide1() OrElse connectionSide = ParallelSide2() Then
            If TraagheidsmomentForm.selectedShape.offset < 0 Then
                If Val(Me.Text) < (-TraagheidsmomentForm.selectedShape.offset + 1) Then
                    InvalidInput()
                    ChangeSizeForm.ongeldig.Text = "De figuur moet minimaal " & (-TraagheidsmomentForm.selectedShape.offset + 1) & " " & BreedHoog() & " zijn, of ze hangt niet meer vast aan de hoofdfiguur."
                    Me.Text = -TraagheidsmomentForm.selectedShape.offset + 1
                    ok = False
                End If
            End If
        ElseIf Me.Text = "" Then
            InvalidInput()
            ChangeSizeForm.ongeldig.Text = "De figuur moet minimaal 1 " & BreedHoog() & " zijn."
            ok = False
        End If
        If Me.Text <> "" AndAlso CDbl(Me.Text) < 1 Then
            InvalidInput()
            ChangeSizeForm.ongeldig.Text = "De figuur moet minimaal 1 " & BreedHoog() & " zijn."
            ok = False
        End If

        Return ok
    End Function

    Public Overrides Sub ExecuteChanges()

        ' Size, position and child attachment are only updated after CheckNumeric and CheckSize
        ' accept the value.
        If CheckNumeric() AndAlso CheckSize() Then

            ' Empty text only gets this far when the shape is connected on a parallel side with a
            ' non-negative offset. The shape's current length along ParallelSide1 is then written
            ' back.
            If Me.Text = "" Then Me.Text = CStr(TraagheidsmomentForm.selectedShape.GetLength(ParallelSide1()))
            ' Cleanup has removed separators and signs, so the text is a plain whole number.
            SetSize(CInt(Me.Text))
            TraagheidsmomentForm.MoveBackWithinDrawingArea()
            ' Children are checked again because resizing can leave them no longer attached to
            ' this shape.
            selectedShape.CheckIfChildrenStillOnMe(0)

        End If
    End Sub

End Class

''' <summary>
''' Width is measured along the up and down sides, so a shape connected on either of them is bound
''' by the offset rule in CheckSize.
''' </summary>
Public Class WidthTextbox : Inherits SizeTextbox
    Public Overrides Function ParallelSide1() As Side
        Return Side.up
    End Function
    Public Overrides Function ParallelSide2() As Side
        Return Side.down
    End Function
    Public Overrides Function BreedHoog() As String
        Return "breed"
    End Function
    Public Overrides Sub SetSize(ByRef size As Integer)
        selectedShape.width = size
    End Sub
    Public Sub New()
    End Sub

End Class
''' <summary>
''' Height is measured along the left and right sides, mirroring WidthTextbox.
''' </summary>
Public Class HeightTextbox : Inherits SizeTextbox
    Public Overrides Function ParallelSide1() As Side
        Return Side.left
    End Function
    Public Overrides Function ParallelSide2() As Side
        Return Side.right
    End Function
    Public Overrides Function BreedHoog() As String
        Return "hoog"
    End Function
    Public Sub New()

    End Sub
    Public Overrides Sub SetSize(ByRef size As Integer)
        selectedShape.height = size
    End Sub
End Class

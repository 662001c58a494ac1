''' <summary>
''' Collects debug output in the text box tb. Print buffers fragments in t, and Println writes that
''' buffer above the existing text before appending its own line. PrintMatrix dumps MyMath.matrix in
''' 15-character columns under headers named by the supports, a0, z0 and one da per hinge. AddEnd
''' appends or replaces the text and clears the caller's string by reference. It then moves the
''' caret to the end and hands focus back to Reactiekrachten.
''' </summary>
Public Class DebugForm
    ''' <summary>
    ''' Pending text shared by Print, Println and PrintMatrix; PrintMatrix also builds each matrix
    ''' row in it.
    ''' </summary>
    Dim t As String = ""
    Private Sub DebugForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Tab stops every 100 units so tab-separated debug text lines up.
        tb.SelectionTabs = {100, 200, 300, 400}
    End Sub
    Public Sub Print(ByRef debug As Boolean, ByRef text As String)
        ' Only buffers text, and only with debug set. The next Println or PrintMatrix flushes it.
        If debug Then t += " - " & text
    End Sub
    Public Sub Println(ByRef debug As Boolean, Optional ByRef text As String = "", Optional append As Boolean = True)
        If debug Then
            ' The buffer is flushed only when appending; with append False it stays pending, and
            ' AddEnd replaces the whole text.
            If t.Length > 0 And append Then
                tb.Text = t & vbNewLine & tb.Text
                t = ""
            End If
            AddEnd(text, append)
        End If
    End Sub
    Public Sub AddFront(ByRef text As String)
        tb.Text = text & vbNewLine & tb.Text
    End Sub
    Public Sub AddEnd(ByRef text As String, Optional append As Boolean = True)
        If append Then
            tb.Text &= vbNewLine & text
        Else
            tb.Text = text
        End If
        ' text is ByRef, so the caller's variable is emptied here; PrintMatrix depends on this to
        ' start each row with an empty t.
        text = ""
        Me.Focus()
        ' A zero-length selection at the end puts the caret after the newest line.
        tb.Select(tb.Text.Length, 0)
        Reactiekrachten.Focus()
    End Sub
    Public Sub PrintMatrix(Optional append As Boolean = True)
        If Settings.debugMatrix Then
            If t.Length > 0 Then
                AddFront(t)
                t = ""
            End If
            ' Each support adds its own column names first, so the headers follow the matrix
            ' column order.
            For Each St As Steunpunt In DataManager.NTMConstr.Parts.First.objects.OfType(Of Steunpunt)
                St.AddNamesToMatrix(t)
            Next
            t &= "a0             "
            t &= "z0             "
            For i = 0 To DataManager.NTMConstr.scharnierCount - 1
                ' Example: with two hinges this writes da1 and da2, each padded to 15 characters.
                t &= "da" & i + 1 & "            "
            Next
            t &= vbNewLine

            For i = 0 To MyMath.matrix.Count - 1
                For j = 0 To MyMath.matrix(0).Count - 1
                    ' Example: 0.123456789 becomes 0.12346, 7 characters, so the loop below adds 8
                    ' spaces.
                    t &= Math.Round(MyMath.matrix(i)(j), 5)
                    ' Pads to the next multiple of 15 characters from the start of the current line,
                    ' which keeps values in fixed-width columns under the headers.
                    While (t.Length - t.LastIndexOf(vbLf) - 1) Mod 15 <> 0
                        t &= " "
                    End While
                Next
                ' Row 0 goes out together with the header line, because t is cleared only by this
                ' call. With append False each row overwrites the previous one, leaving only the
                ' last row.
                Me.AddEnd(t, append)
            Next
        End If
    End Sub
End Class

''' <summary>
''' Holds program-wide state as module-level fields: the two construction models, recalculation and
''' redraw flags, the hover and selection objects the context menu uses, numbered counters and a
''' grid of equation text. CreateConstructions builds the models in a fixed order. The equation
''' helpers fill Equations row by row, with each row split into a left side in columns 0–2 and a
''' right side in columns 3–5. WriteEquation renders one row into the Formulas text box, with the
''' middle column of each side in yellow.
''' </summary>
Module DataManager

    Public NTMConstr As Construction
    Public vakwerkConstr As Vakwerk
    Public partsNeedRecalculation As Boolean
    Public reactionsNeedRecalculation As Boolean
    Public redrawIsNeeded As Boolean
    Public rewriteIsNeeded As Boolean
    Public ScharnierEquation(6) As String
    ''' <summary>
    ''' Three counters, indices 0 to 2. Count raises one and returns the new value, so the first
    ''' call after ResetCounter returns 1.
    ''' </summary>
    Public counter(2) As Integer
    Public Mouse As Point
    Public Equations As String(,)
    Public highlightCounter As Integer
    Public closestObject As SelectableObject
    Public selectedobject As SelectableObject
    Public prevclosestobj As SelectableObject
    Public copiedobject As SelectableObject
    Public bresseDPanel As PopUpPanel
    Public clapeyronDPanel As PopUpPanel
    Public errorMsg As String = ""
    Public tooltipText As String = ""


    Public Function Count(ByRef i As Integer) As Integer
        counter(i) += 1
        Return counter(i)
    End Function

    Public Sub ResetCounter(ByRef i As Integer)
        counter(i) = 0
    End Sub

    Public Function Shift() As Boolean
        Return My.Computer.Keyboard.ShiftKeyDown
    End Function

    Public Function CTRL() As Boolean
        Return My.Computer.Keyboard.CtrlKeyDown
    End Function

    Public Function ALT() As Boolean
        Return My.Computer.Keyboard.AltKeyDown
    End Function

    ''' <summary>
    ''' The solvability check reads the colour of the method's check box on the Reactiekrachten
    ''' form, with green meaning solvable. Any other colour counts as no solution.
    ''' </summary>
    Public Function BresseHasSolution() As Boolean
        If Reactiekrachten.checkBresse.ForeColor = Color.Green Then Return True Else Return False
    End Function

    Public Function ClapeyronHasSolution() As Boolean
        ' Same colour test as BresseHasSolution, applied to the Clapeyron check box.
        If Reactiekrachten.checkClapeyron.ForeColor = Color.Green Then Return True Else Return False
    End Function

    Public Sub CreateConstructions()

        NTMConstr = New NTM()
        ' Both pop-up panels are built on NTMConstr.DPanel, so NTMConstr must exist before them;
        ' the start construction is created only after the panels.
        bresseDPanel = New BressePopUpPanel(NTMConstr.DPanel)
        clapeyronDPanel = New ClapeyronPopUpPanel(NTMConstr.DPanel)
        NTMConstr.CreateStartConstruction()
        vakwerkConstr = New Vakwerk()
    End Sub

    Public Sub WriteEquation(ByRef i As Integer)
        ' A side whose three cells are all empty is written as 0. Unset (Nothing) cells compare
        ' equal to "" in VB, so they count as empty.
        If Equations(i, 0) + Equations(i, 1) + Equations(i, 2) = "" Then
            Formulas.RTBReactionCalculations.AddText("0 = ", Color.White)
        Else
            Formulas.RTBReactionCalculations.AddText(Equations(i, 0), Color.White)
            Formulas.RTBReactionCalculations.AddText(Equations(i, 1), Color.Yellow)
            Formulas.RTBReactionCalculations.AddText(Equations(i, 2) + " = ", Color.White)
        End If
        If Equations(i, 3) + Equations(i, 4) + Equations(i, 5) = "" Then
            Formulas.RTBReactionCalculations.AddText(" 0", Color.White)
        Else
            Formulas.RTBReactionCalculations.AddText(Equations(i, 3), Color.White)
            Formulas.RTBReactionCalculations.AddText(Equations(i, 4), Color.Yellow)
            Formulas.RTBReactionCalculations.AddText(Equations(i, 5), Color.White)
        End If
    End Sub

    ''' <summary>
    ''' A positive sign writes the term on the left side, a negative one on the right; the column
    ''' within the side follows highlightCounter. The first term of a side gets no " + ".
    ''' </summary>
    Public Sub AppendToWrittenEquation(ByVal text As String, ByVal row As Integer, ByVal sign As Double)
        ' Empty text or a zero sign leaves the equation unchanged.
        If text = "" Or sign = 0 Then Exit Sub
        Dim side As Integer = If(sign > 0, 0, 3)
        ' The term is always appended with a leading " + "; the loop below strips it from the
        ' first non-empty cell of the side and adds it to later ones. For example, with
        ' highlightCounter 1 and then 0, appending Ax and then By to the left side gives the cells
        ' "By" and " + Ax", written as By + Ax.
        Equations(row, side + Math.Min(highlightCounter, 2)) &= " + " & text
        Dim first As Boolean = True
        For col = side To side + 2
            If Equations(row, col) <> "" Then
                If first And Equations(row, col).StartsWith(" + ") Then Equations(row, col) = Equations(row, col).Substring(3)
                If Not first And Not Equations(row, col).StartsWith(" + ") Then Equations(row, col) = " + " & Equations(row, col)
                first = False
            End If
        Next
    End Sub
End Module

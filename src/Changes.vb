''' <summary>
''' One undoable edit. Changes made together share one index, given by Drawingpanel.EndChange;
''' currentIndex is the last group that is done (-1: nothing to undo).
''' </summary>
Public MustInherit Class Change
    ''' <summary>
    ''' Shared by every change type, so one counter tracks the whole undo history.
    ''' </summary>
    Public Shared currentIndex As Integer = -1
    Public index As Integer = -1

    ''' <summary>
    ''' ScaleChange, ObjScaleChange and MoveChange write stored absolute values, but the add and
    ''' remove changes call List.Add and List.Remove, so callers must alternate Undo and Redo for
    ''' one change.
    ''' </summary>
    Public MustOverride Sub Undo()
    Public MustOverride Sub Redo()

    ''' <summary>
    ''' Gives the group index in brackets, which subclasses extend: with index 3, oldvalue 2 and
    ''' newvalue 5, ValueChange returns " (3): 2 -&gt; 5".
    ''' </summary>
    Public Overridable Function Description() As String
        Return " (" & index & ")"
    End Function

    ''' <summary>
    ''' After objects were put back or taken away: numbering, base point and Clapeyron areas follow.
    ''' </summary>
    Protected Sub ObjectsChanged(ByRef constr As Construction)
        ' Hinges and supports are renumbered after every add or remove, so their names follow the
        ' new list.
        constr.ReOrderScharnieren()
        constr.ReOrderSteunpunten()
        ' Undoing the only support leaves a count of zero, and then SetBaseMPoint is skipped.
        If constr.SteunpuntCount() <> 0 Then
            constr.SetBaseMPoint()
        End If
        ' These only set flags, so the Clapeyron areas and part positions are rebuilt on the next
        ' calculation rather than here.
        Clapeyron.needsInitiation = True
        partsNeedRecalculation = True
    End Sub
End Class

Public MustInherit Class ValueChange
    Inherits Change
    Public obj As SelectableObject
    Public oldvalue As Double
    Public newvalue As Double

    Public Sub New(ByRef _obj As SelectableObject, ByRef _oldvalue As Double, ByRef _newvalue As Double)
        obj = _obj
        oldvalue = _oldvalue
        newvalue = _newvalue
    End Sub

    Public Overrides Function Description() As String
        Return MyBase.Description() & ": " & oldvalue & " -> " & newvalue
    End Function
End Class

''' <summary>
''' Zoom of the whole construction: the overall scale and the start point of the first part.
''' </summary>
Public Class ScaleChange
    Inherits Change
    Public constr As Construction
    Public oldScale, newScale As Double
    ''' <summary>
    ''' Point is a structure, so the stored points stay fixed when myline moves later.
    ''' </summary>
    Public oldStartpoint, newStartpoint As Point

    Public Sub New(ByRef _constr As Construction, ByRef _oldScale As Double, ByRef _newScale As Double, ByRef _oldStartpoint As Point, ByRef _newStartpoint As Point)
        constr = _constr
        oldScale = _oldScale
        newScale = _newScale
        oldStartpoint = _oldStartpoint
        newStartpoint = _newStartpoint
    End Sub

    Public Overrides Function Description() As String
        Return "ScaleChange" & MyBase.Description()
    End Function

    Public Overrides Sub Undo()
        ' Only the first part's line start is written; partsNeedRecalculation makes the next
        ' recalculation place everything again from it.
        constr.DPanel.myOverallScale = oldScale
        constr.Parts.First.myline.x = oldStartpoint.X
        constr.Parts.First.myline.y = oldStartpoint.Y
        partsNeedRecalculation = True
    End Sub

    Public Overrides Sub Redo()
        constr.DPanel.myOverallScale = newScale
        constr.Parts.First.myline.x = newStartpoint.X
        constr.Parts.First.myline.y = newStartpoint.Y
        partsNeedRecalculation = True
    End Sub
End Class

''' <summary>
''' Zoom of one of the panel's object scales (scales(scaleIndex)).
''' </summary>
Public Class ObjScaleChange
    Inherits Change
    Public panel As myPanel
    Public scaleIndex As Integer
    Public oldScale, newScale As Double

    Public Sub New(ByRef _panel As myPanel, ByRef _scaleIndex As Integer, ByRef _oldScale As Double, ByRef _newScale As Double)
        panel = _panel
        scaleIndex = _scaleIndex
        oldScale = _oldScale
        newScale = _newScale
    End Sub

    Public Overrides Function Description() As String
        Return "ObjScaleChange" & MyBase.Description()
    End Function

    Public Overrides Sub Undo()
        ' scaleIndex must still be a valid index into panel.scales when this runs.
        panel.scales(scaleIndex) = oldScale
        partsNeedRecalculation = True
    End Sub

    Public Overrides Sub Redo()
        panel.scales(scaleIndex) = newScale
        partsNeedRecalculation = True
    End Sub
End Class

''' <summary>
''' Panning: the start point of the first part.
''' </summary>
Public Class MoveChange
    Inherits Change
    Public constr As Construction
    Public oldStartpoint, newStartpoint As Point

    Public Sub New(ByRef _constr As Construction, ByRef _oldStartpoint As Point, ByRef _newStartpoint As Point)
        constr = _constr
        oldStartpoint = _oldStartpoint
        newStartpoint = _newStartpoint
    End Sub

    Public Overrides Function Description() As String
        Return "MoveChange" & MyBase.Description()
    End Function

    Public Overrides Sub Undo()
        constr.Parts.First.myline.x = oldStartpoint.X
        constr.Parts.First.myline.y = oldStartpoint.Y
        partsNeedRecalculation = True
    End Sub

    Public Overrides Sub Redo()
        constr.Parts.First.myline.x = newStartpoint.X
        constr.Parts.First.myline.y = newStartpoint.Y
        partsNeedRecalculation = True
    End Sub
End Class

Public Class AddPartChange
    Inherits Change
    Public part As ConstructionPart

    Public Sub New(ByRef _part As ConstructionPart)
        part = _part
    End Sub

    Public Overrides Function Description() As String
        Return TypeName(Me) & MyBase.Description()
    End Function

    Public Overrides Sub Undo()
        ' The part keeps its ParentConstr after removal, and Redo uses it to find the list to add
        ' the part back to.
        part.ParentConstr.Parts.Remove(part)
        ObjectsChanged(part.ParentConstr)
    End Sub

    Public Overrides Sub Redo()
        ' List.Add appends, so a part that is removed and put back ends up last. If it was the
        ' first part, Parts.First, which ScaleChange and MoveChange move, becomes another part.
        part.ParentConstr.Parts.Add(part)
        ObjectsChanged(part.ParentConstr)
    End Sub
End Class

Public Class RemovePartChange
    Inherits AddPartChange

    Public Sub New(ByRef _part As ConstructionPart)
        MyBase.New(_part)
    End Sub

    ''' <summary>
    ''' Removal is the inverse of adding, so Undo and Redo simply swap the base behaviour.
    ''' </summary>
    Public Overrides Sub Undo()
        MyBase.Redo()
    End Sub

    Public Overrides Sub Redo()
        MyBase.Undo()
    End Sub
End Class

''' <summary>
''' An object added to its parent part; undo takes it out of parent.objects again.
''' </summary>
Public Class AddObjectChange
    Inherits Change
    Public obj As ConstructionObject

    Public Sub New(ByRef _obj As ConstructionObject)
        obj = _obj
    End Sub

    Public Overrides Function Description() As String
        Return TypeName(Me) & MyBase.Description()
    End Function

    Public Overrides Sub Undo()
        ' obj.parent must still point to the part, because ObjectsChanged then renumbers the
        ' construction reached through obj.ParentConstr.
        obj.parent.objects.Remove(obj)
        ObjectsChanged(obj.ParentConstr)
    End Sub

    Public Overrides Sub Redo()
        ' Appending puts the object last in parent.objects, and ObjectsChanged then reorders the
        ' hinges and supports.
        obj.parent.objects.Add(obj)
        ObjectsChanged(obj.ParentConstr)
    End Sub
End Class

''' <summary>
''' Works exactly as AddObjectChange; only TypeName in Description differs, giving "AddSteunChange
''' (n)".
''' </summary>
Public Class AddSteunChange
    Inherits AddObjectChange

    Public Sub New(ByRef _obj As ConstructionObject)
        MyBase.New(_obj)
    End Sub

End Class

Public Class RemoveObjectChange
    Inherits AddObjectChange

    Public Sub New(ByRef _obj As ConstructionObject)
        MyBase.New(_obj)
    End Sub

    ''' <summary>
    ''' The same swap as RemovePartChange: Undo adds the object back, Redo takes it out.
    ''' </summary>
    Public Overrides Sub Undo()
        MyBase.Redo()
    End Sub

    Public Overrides Sub Redo()
        MyBase.Undo()
    End Sub
End Class

''' <summary>
''' Three undoable edits of a numeric property share one pattern: each constructor hands the object,
''' the old value and the new value to ValueChange, Undo writes the old value back and Redo writes
''' the new one. AngleChange sets Angle and, for a ConstructionPart, recalculates the part and then
''' its parent construction's parts at once. SizeChange only raises partsNeedRecalculation and
''' leaves the recalculation to later. DistanceChange reaches Distance through a cast to
''' ConstructionObject.
''' </summary>
Public Class AngleChange
    Inherits ValueChange

    ''' <summary>
    ''' Puts the kind of change in front of the base description.
    ''' </summary>
    Public Overrides Function Description() As String
        Return "AngleChange" & MyBase.Description()
    End Function

    Public Sub New(ByRef _obj As SelectableObject, ByRef _oldvalue As Double, ByRef _newvalue As Double)
        MyBase.New(_obj, _oldvalue, _newvalue)
    End Sub

    Public Overrides Sub Undo()
        obj.Angle = oldvalue
        ' Other selectable objects only take the angle, with no recalculation.
        If TypeOf obj Is ConstructionPart Then
            CType(obj, ConstructionPart).Recalculate()
            obj.ParentConstr.RecalculateParts()
        End If
    End Sub

    Public Overrides Sub Redo()
        obj.Angle = newvalue
        If TypeOf obj Is ConstructionPart Then
            CType(obj, ConstructionPart).Recalculate()
            obj.ParentConstr.RecalculateParts()
        End If
    End Sub

End Class
Public Class SizeChange
    Inherits ValueChange

    Public Overrides Function Description() As String
        Return "SizeChange" & MyBase.Description()
    End Function

    Public Sub New(ByRef _obj As SelectableObject, ByRef _oldvalue As Double, ByRef _newvalue As Double)
        MyBase.New(_obj, _oldvalue, _newvalue)
    End Sub

    Public Overrides Sub Undo()
        obj.Size = oldvalue
        ' No recalculation here; the flag defers it to whatever code reads partsNeedRecalculation.
        partsNeedRecalculation = True
    End Sub

    Public Overrides Sub Redo()
        obj.Size = newvalue
        partsNeedRecalculation = True
    End Sub

End Class
Public Class DistanceChange
    Inherits ValueChange

    Public Overrides Function Description() As String
        Return "DistanceChange" & MyBase.Description()
    End Function

    Public Sub New(ByRef _obj As SelectableObject, ByRef _oldvalue As Double, ByRef _newvalue As Double)
        MyBase.New(_obj, _oldvalue, _newvalue)
    End Sub

    Public Overrides Sub Undo()
        ' CType throws InvalidCastException when obj is not a ConstructionObject, so this change
        ' fits only such objects.
        CType(obj, ConstructionObject).Distance = oldvalue
    End Sub

    Public Overrides Sub Redo()
        CType(obj, ConstructionObject).Distance = newvalue
    End Sub

End Class

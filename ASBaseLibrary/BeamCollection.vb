''' <summary>
''' Members of one kind (purlins, side rails, existing items), in the order the rule base puts
''' them: 0-based, indexable (default, Item, Value), countable and enumerable.
''' </summary>
Public Class BeamCollection
    Inherits List(Of AstSTEELAUTOMATIONLib.StraightBeam)
    Public ReadOnly Property Value(index As Integer) As AstSTEELAUTOMATIONLib.StraightBeam
        Get
            Return Me(index)
        End Get
    End Property
End Class

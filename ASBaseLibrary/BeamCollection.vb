' [invented name] type of Purlins / SideRails / m_LeftSideRails / m_RightSideRails / ExistingItems
Public Class BeamCollection
    Default Public ReadOnly Property Item(index As Integer) As AstSTEELAUTOMATIONLib.StraightBeam
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Value(index As Integer) As AstSTEELAUTOMATIONLib.StraightBeam
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Return Nothing
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Return Nothing
    End Function
End Class

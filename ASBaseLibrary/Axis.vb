Public Class Axis
    Public Sub New()
    End Sub
    Public Sub New(direction As DSCGEOMCOMLib.IVector3d, origin As DSCGEOMCOMLib.IPoint3d)
    End Sub
    Public ReadOnly Property Direction As DSCGEOMCOMLib.Vector3d
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Origin As DSCGEOMCOMLib.Point3d
        Get
            Return Nothing
        End Get
    End Property
    Public Function IntersectWithBeam(beam As AstSTEELAUTOMATIONLib.IAstObject, ByRef intersectionPoint As DSCGEOMCOMLib.Point3d, Optional context As AstSTEELAUTOMATIONLib.eBodyContext = CType(0, AstSTEELAUTOMATIONLib.eBodyContext), Optional flag1 As Boolean = True, Optional flag2 As Boolean = False) As Boolean
        Return Nothing
    End Function
End Class

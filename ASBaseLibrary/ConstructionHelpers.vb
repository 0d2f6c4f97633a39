Public Module ConstructionHelpers
    ''' <summary>A new vector (x, y, z).</summary>
    Public Function ConstructVector3d(x As Double, y As Double, z As Double) As DSCGEOMCOMLib.Vector3d
        Dim vector As New DSCGEOMCOMLib.Vector3d
        vector.Create(x, y, z)
        Return vector
    End Function
    ''' <summary>A new role of that name (the host matches created objects across rebuilds by it) for objects of that class.</summary>
    Public Function ConstructRole(name As String, classType As AstSTEELAUTOMATIONLib.eClassType, Optional flag As Boolean = False) As AstSTEELAUTOMATIONLib.Role
        Return New AstSTEELAUTOMATIONLib.RoleClass(name) With {.ClassType = classType}
    End Function
    ' Imported by ZenreNiaRoofAntiSag.EavesBrace.vb; the rules use none of its members.
    Public Class DetailingHelpers
    End Class
    ' Imported by ZenreNiaRoofAntiSag.EavesBrace.vb; the rules use none of its members.
    Public Class MemberHelpers
    End Class
End Module

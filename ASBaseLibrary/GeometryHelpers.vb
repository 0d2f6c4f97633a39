Public Class GeometryHelpers
    Public Shared Function CrossSectionCentre(beam As AstSTEELAUTOMATIONLib.IAstObject, beamEnd As AstSTEELAUTOMATIONLib.eBeamEnd) As DSCGEOMCOMLib.Point3d
        Return Nothing
    End Function
    Public Shared Function RelativePoint(fromPoint As DSCGEOMCOMLib.IPoint3d, toPoint As DSCGEOMCOMLib.IPoint3d, factor As Double) As DSCGEOMCOMLib.Point3d
        Return Nothing
    End Function
End Class

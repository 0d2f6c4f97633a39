Public Class GeometryHelpers
    ' The centre of the profile's cross-section at the beam's start or end, in world coordinates: the end point,
    ' as the body's bounding box is centred on the beam's system line.
    Public Shared Function CrossSectionCentre(beam As AstSTEELAUTOMATIONLib.IAstObject, beamEnd As AstSTEELAUTOMATIONLib.eBeamEnd) As DSCGEOMCOMLib.Point3d
        Dim straight As AstSTEELAUTOMATIONLib.IStraightBeam = CType(beam, AstSTEELAUTOMATIONLib.IStraightBeam)
        Return If(beamEnd = AstSTEELAUTOMATIONLib.eBeamEnd.BE_Start, straight.StartPoint, straight.EndPoint)
    End Function
    ' The point at factor of the way from fromPoint to toPoint (0.5: the middle).
    Public Shared Function RelativePoint(fromPoint As DSCGEOMCOMLib.IPoint3d, toPoint As DSCGEOMCOMLib.IPoint3d, factor As Double) As DSCGEOMCOMLib.Point3d
        Dim offset As DSCGEOMCOMLib.Vector3d = toPoint.Subtract(fromPoint)
        offset.Multiply(factor)
        Dim point As New DSCGEOMCOMLib.Point3dClass
        point.setFrom(fromPoint)
        point.Add(offset)
        Return point
    End Function
End Class

Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Math
Imports ASBaseLibrary
Imports DSCGEOMCOMLib
Imports AstSTEELAUTOMATIONLib
Imports System.Windows.Forms

Partial Public Class ZenreNiaSideRailAntiSagNew
	Inherits ASBaseLibrary.SideAntiSagBase2
    ''' <summary>
    ''' True when the rail's distance along the column's Y axis is nearly the same at refPoint and
    ''' at refPoint shifted by dist along Z, meaning the rail runs parallel to Z there.
    ''' </summary>
    Private Function CheckRailFlange(ByVal thisCS As DSCGEOMCOMLib.CS3d,
                                     ByVal thisRail As AstSTEELAUTOMATIONLib.StraightBeam,
                                     ByVal refPoint As DSCGEOMCOMLib.Point3d,
                                     ByVal dist As Double,
                                     Optional ByVal EPS As Double = 3.0) As Boolean

        Dim ptColInt As New DSCGEOMCOMLib.Point3d
        Dim ptRef As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3d
        Dim dist1 As Double
        Dim dist2 As Double
        Dim v As DSCGEOMCOMLib.Vector3d = New DSCGEOMCOMLib.Vector3d
        Dim colAxis As ASBaseLibrary.Axis
        Dim railAxis As ASBaseLibrary.Axis = New ASBaseLibrary.Axis()

        'get the intersect point of the face of the flange of the column
        'and the X axis of the column CS
        'get the intersect point of the face of the flange+dist of the column
        'and the X axis of the column CS

        'get the distance between the two points

        colAxis = New ASBaseLibrary.Axis(thisCS.YAxis, refPoint)
        colAxis.IntersectWithBeam(thisRail, ptColInt, AstSTEELAUTOMATIONLib.eBodyContext.kNormal, True, False)
        dist1 = refPoint.DistanceTo(ptColInt)

        ptRef.setFrom(refPoint)
        v.setFrom(thisCS.ZAxis)
        ' Normalizing first makes the shift exactly dist. For example, dist 100 moves the point
        ' 100 along Z whatever the axis length.
        v.Normalize()
        v.Multiply(dist)
        ptRef.Add(v)

        colAxis = New ASBaseLibrary.Axis(thisCS.YAxis, ptRef)
        colAxis.IntersectWithBeam(thisRail, ptColInt, AstSTEELAUTOMATIONLib.eBodyContext.kNormal, True, False)
        dist2 = (ptRef.DistanceTo(ptColInt))

        ' Distances are unsigned, so only magnitudes are compared. The default EPS of 3.0 accepts
        ' 250 against 252.5.
        If Math.Abs(dist1 - dist2) < EPS Then
            Return True
        Else
            Return False
        End If

    End Function


End Class

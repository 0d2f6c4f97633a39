Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib

' An infinite line (origin and direction) that finds where it meets a beam.
Public Class Axis
    Private ReadOnly m_Direction As New Vector3dClass
    Private ReadOnly m_Origin As New Point3dClass

    Public Sub New()
    End Sub
    Public Sub New(direction As DSCGEOMCOMLib.IVector3d, origin As DSCGEOMCOMLib.IPoint3d)
        m_Direction.setFrom(direction)
        m_Origin.setFrom(origin)
    End Sub
    ' The axis's own direction and origin: changing them changes the axis.
    Public ReadOnly Property Direction As DSCGEOMCOMLib.Vector3d
        Get
            Return m_Direction
        End Get
    End Property
    Public ReadOnly Property Origin As DSCGEOMCOMLib.Point3d
        Get
            Return m_Origin
        End Get
    End Property

    ' Where the line, both ways from the origin, meets the beam's body (the union of its profile's plates
    ' between its end points), the point nearest the origin; with ASTHELPERLib.EAstBeamContext.eBeamCenter where
    ' it meets the beam's centre plane (through its axis and its Z) within its length and height. False: no hit.
    Public Function IntersectWithBeam(beam As AstSTEELAUTOMATIONLib.IAstObject, ByRef intersectionPoint As DSCGEOMCOMLib.Point3d, Optional context As AstSTEELAUTOMATIONLib.eBodyContext = AstSTEELAUTOMATIONLib.eBodyContext.kNormal, Optional flag1 As Boolean = True, Optional flag2 As Boolean = False) As Boolean
        Dim straight As IStraightBeam = CType(beam, IStraightBeam)
        Dim toLocal As IMatrix3d = straight.getSysCSStart().Matrix3d.Inverse()
        Dim o As New Point3dClass, d As New Vector3dClass
        o.setFrom(m_Origin)
        o.TransformBy(toLocal)
        d.setFrom(m_Direction)
        d.TransformBy(toLocal)
        Dim length As Double = straight.StartPoint.DistanceTo(straight.EndPoint)
        Dim profile As ProfTypeClass = CType(straight.getProfType(), ProfTypeClass)
        Dim hits As New List(Of Double)
        If CInt(context) = CInt(ASTHELPERLib.EAstBeamContext.eBeamCenter) Then
            Dim box As Double() = profile.Bounds()
            If d.y <> 0 Then
                Dim t As Double = -o.y / d.y
                If Within(o.x + t * d.x, 0, length) AndAlso Within(o.z + t * d.z, box(2), box(3)) Then hits.Add(t)
            End If
        Else
            Dim spans As New List(Of Double())
            For Each plate As Double() In profile.Plates()
                spans.Add(Slab(o.x, d.x, 0, length, Slab(o.y, d.y, plate(0), plate(1), Slab(o.z, d.z, plate(2), plate(3), {Double.NegativeInfinity, Double.PositiveInfinity}))))
            Next
            If profile.Radius > 0 Then spans.Add(Slab(o.x, d.x, 0, length, Cylinder(o, d, profile.Radius)))
            ' the union's boundary: the ends of the merged spans
            Dim last As Double() = Nothing
            For Each span As Double() In spans.Where(Function(s) s(0) <= s(1)).OrderBy(Function(s) s(0))
                If last IsNot Nothing AndAlso span(0) <= last(1) Then
                    last(1) = Math.Max(last(1), span(1))
                Else
                    If last IsNot Nothing Then hits.AddRange(last)
                    last = span
                End If
            Next
            If last IsNot Nothing Then hits.AddRange(last)
        End If
        If hits.Count = 0 Then Return False

        Dim nearest As Double = hits.OrderBy(Function(t) Math.Abs(t)).First()
        Dim offset As New Vector3dClass
        offset.setFrom(m_Direction)
        offset.Multiply(nearest)
        If intersectionPoint Is Nothing Then intersectionPoint = New Point3dClass
        intersectionPoint.setFrom(m_Origin)
        intersectionPoint.Add(offset)
        Return True
    End Function

    Private Shared Function Within(value As Double, low As Double, high As Double) As Boolean
        Return value >= low - 0.000001 AndAlso value <= high + 0.000001
    End Function

    ' The part {t0, t1} of the span where low <= o + t d <= high (empty when t0 > t1).
    Private Shared Function Slab(o As Double, d As Double, low As Double, high As Double, span As Double()) As Double()
        If Math.Abs(d) < 0.000000001 Then
            Return If(Within(o, low, high), span, {1.0, 0.0})
        End If
        Dim t0 As Double = (low - o) / d, t1 As Double = (high - o) / d
        Return {Math.Max(span(0), Math.Min(t0, t1)), Math.Min(span(1), Math.Max(t0, t1))}
    End Function

    ' The span inside the cylinder y² + z² <= r² (empty when the line passes it).
    Private Shared Function Cylinder(o As DSCGEOMCOMLib.IPoint3d, d As DSCGEOMCOMLib.IVector3d, r As Double) As Double()
        Dim a As Double = d.y * d.y + d.z * d.z, b As Double = 2 * (o.y * d.y + o.z * d.z), c As Double = o.y * o.y + o.z * o.z - r * r
        If a < 0.000000001 Then Return If(c <= 0, {Double.NegativeInfinity, Double.PositiveInfinity}, {1.0, 0.0})
        Dim disc As Double = b * b - 4 * a * c
        If disc < 0 Then Return {1.0, 0.0}
        Return {(-b - Math.Sqrt(disc)) / (2 * a), (-b + Math.Sqrt(disc)) / (2 * a)}
    End Function
End Class

' Stand-in for the CAD host's geometry library (DSCGEOMCOMLib): points, vectors, matrices, coordinate systems, planes.
' Not the host: a plain replacement that lets the rules' code run outside it.

Namespace DSCGEOMCOMLib
    ' The type of CS3d.Matrix3d: inverted, and passed to TransformBy.
    Public Interface IMatrix3d
        Function Inverse() As IMatrix3d
    End Interface
    ' An affine map: columns 0..2 are the images of the unit axes, column 3 the translation.
    Public Class Matrix3dClass
        Implements IMatrix3d
        Friend m(2, 3) As Double
        Public Function Inverse() As IMatrix3d Implements DSCGEOMCOMLib.IMatrix3d.Inverse
            Dim r As New Matrix3dClass
            Dim det As Double = 0
            For i As Integer = 0 To 2
                det += m(0, i) * (m(1, (i + 1) Mod 3) * m(2, (i + 2) Mod 3) - m(1, (i + 2) Mod 3) * m(2, (i + 1) Mod 3))
            Next
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    ' cofactor of (j, i) over the determinant
                    Dim j1 As Integer = (j + 1) Mod 3, j2 As Integer = (j + 2) Mod 3, i1 As Integer = (i + 1) Mod 3, i2 As Integer = (i + 2) Mod 3
                    r.m(i, j) = (m(j1, i1) * m(j2, i2) - m(j1, i2) * m(j2, i1)) / det
                Next
            Next
            For i As Integer = 0 To 2
                r.m(i, 3) = -(r.m(i, 0) * m(0, 3) + r.m(i, 1) * m(1, 3) + r.m(i, 2) * m(2, 3))
            Next
            Return r
        End Function
        Friend Function Apply(x As Double, y As Double, z As Double, withTranslation As Boolean) As Double()
            Dim t As Double = If(withTranslation, 1.0, 0.0)
            Return {m(0, 0) * x + m(0, 1) * y + m(0, 2) * z + m(0, 3) * t,
                    m(1, 0) * x + m(1, 1) * y + m(1, 2) * z + m(1, 3) * t,
                    m(2, 0) * x + m(2, 1) * y + m(2, 2) * z + m(2, 3) * t}
        End Function
    End Class
    Public Interface IPoint3d
        ReadOnly Property x As Double
        ReadOnly Property y As Double
        ReadOnly Property z As Double
        Sub Create(x As Double, y As Double, z As Double)
        Sub setFrom(point As IPoint3d)
        Sub Add(vector As IVector3d)
        Sub TransformBy(matrix As IMatrix3d)
        Sub orthoProject(plane As IPlane)
        Function Subtract(point As IPoint3d) As Vector3d
        Function DistanceTo(point As IPoint3d) As Double
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("ddc0dace-1b85-29cf-6be4-3a1747c0a53c"), System.Runtime.InteropServices.CoClass(GetType(Point3dClass))>
    Public Interface Point3d
        Inherits IPoint3d
    End Interface
    Public Class Point3dClass
        Implements Point3d, AstSTEELAUTOMATIONLib.IPoint3d
        Private _x, _y, _z As Double
        Public ReadOnly Property x As Double Implements DSCGEOMCOMLib.IPoint3d.x
            Get
                Return _x
            End Get
        End Property
        Public ReadOnly Property y As Double Implements DSCGEOMCOMLib.IPoint3d.y
            Get
                Return _y
            End Get
        End Property
        Public ReadOnly Property z As Double Implements DSCGEOMCOMLib.IPoint3d.z
            Get
                Return _z
            End Get
        End Property
        Public Sub Create(x As Double, y As Double, z As Double) Implements DSCGEOMCOMLib.IPoint3d.Create
            _x = x : _y = y : _z = z
        End Sub
        Public Sub setFrom(point As IPoint3d) Implements DSCGEOMCOMLib.IPoint3d.setFrom
            Create(point.x, point.y, point.z)
        End Sub
        Public Sub Add(vector As IVector3d) Implements DSCGEOMCOMLib.IPoint3d.Add
            Create(_x + vector.x, _y + vector.y, _z + vector.z)
        End Sub
        Public Sub TransformBy(matrix As IMatrix3d) Implements DSCGEOMCOMLib.IPoint3d.TransformBy
            Dim p As Double() = CType(matrix, Matrix3dClass).Apply(_x, _y, _z, True)
            Create(p(0), p(1), p(2))
        End Sub
        Public Sub orthoProject(plane As IPlane) Implements DSCGEOMCOMLib.IPoint3d.orthoProject
            Dim pl As planeClass = CType(plane, planeClass)
            Dim n As New Vector3dClass
            n.setFrom(pl.normal)
            n.Multiply(-n.Dot(Subtract(pl.point)))
            Add(n)
        End Sub
        Public Function Subtract(point As IPoint3d) As Vector3d Implements DSCGEOMCOMLib.IPoint3d.Subtract
            Dim v As New Vector3dClass
            v.Create(_x - point.x, _y - point.y, _z - point.z)
            Return v
        End Function
        Public Function DistanceTo(point As IPoint3d) As Double Implements DSCGEOMCOMLib.IPoint3d.DistanceTo
            Return Subtract(point).Length
        End Function
    End Class
    Public Interface IVector3d
        ReadOnly Property x As Double
        ReadOnly Property y As Double
        ReadOnly Property z As Double
        Sub Create(x As Double, y As Double, z As Double)
        Sub setFrom(vector As IVector3d)
        Sub Normalize()
        Sub Multiply(factor As Double)
        Sub TransformBy(matrix As IMatrix3d)
        Function GetAngle(vector As IVector3d) As Double
        Function GetAngleWithReference(vector As IVector3d, reference As IVector3d) As Double
        Sub Project(plane As IPlane)
        Sub RotateBy(axis As IVector3d, angle As Double)
        Function CrossProduct(vector As IVector3d) As Vector3d
        Function IsParallelWith(vector As IVector3d) As Boolean
        Function IsParallelTo(vector As IVector3d, tolerance As Double) As Boolean
        ReadOnly Property Length As Double
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("5c6362a4-5882-fd95-4d6f-e68408eb8837"), System.Runtime.InteropServices.CoClass(GetType(Vector3dClass))>
    Public Interface Vector3d
        Inherits IVector3d
    End Interface
    Public Class Vector3dClass
        Implements Vector3d
        Private _x, _y, _z As Double
        Public ReadOnly Property x As Double Implements DSCGEOMCOMLib.IVector3d.x
            Get
                Return _x
            End Get
        End Property
        Public ReadOnly Property y As Double Implements DSCGEOMCOMLib.IVector3d.y
            Get
                Return _y
            End Get
        End Property
        Public ReadOnly Property z As Double Implements DSCGEOMCOMLib.IVector3d.z
            Get
                Return _z
            End Get
        End Property
        Public Sub Create(x As Double, y As Double, z As Double) Implements DSCGEOMCOMLib.IVector3d.Create
            _x = x : _y = y : _z = z
        End Sub
        Public Sub setFrom(vector As IVector3d) Implements DSCGEOMCOMLib.IVector3d.setFrom
            Create(vector.x, vector.y, vector.z)
        End Sub
        ' A zero vector stays zero.
        Public Sub Normalize() Implements DSCGEOMCOMLib.IVector3d.Normalize
            If Length > 0 Then Multiply(1 / Length)
        End Sub
        Public Sub Multiply(factor As Double) Implements DSCGEOMCOMLib.IVector3d.Multiply
            Create(_x * factor, _y * factor, _z * factor)
        End Sub
        ' Directions ignore the translation.
        Public Sub TransformBy(matrix As IMatrix3d) Implements DSCGEOMCOMLib.IVector3d.TransformBy
            Dim p As Double() = CType(matrix, Matrix3dClass).Apply(_x, _y, _z, False)
            Create(p(0), p(1), p(2))
        End Sub
        Friend Function Dot(vector As IVector3d) As Double
            Return _x * vector.x + _y * vector.y + _z * vector.z
        End Function
        ' Radians, 0..pi.
        Public Function GetAngle(vector As IVector3d) As Double Implements DSCGEOMCOMLib.IVector3d.GetAngle
            Return Math.Atan2(CrossProduct(vector).Length, Dot(vector))
        End Function
        ' Radians, 0..2pi, turning from this vector to the given one right-handed about the reference.
        Public Function GetAngleWithReference(vector As IVector3d, reference As IVector3d) As Double Implements DSCGEOMCOMLib.IVector3d.GetAngleWithReference
            Dim angle As Double = GetAngle(vector)
            If CType(CrossProduct(vector), Vector3dClass).Dot(reference) < 0 Then angle = 2 * Math.PI - angle
            Return angle
        End Function
        ' Removes the component along the plane's normal.
        Public Sub Project(plane As IPlane) Implements DSCGEOMCOMLib.IVector3d.Project
            Dim n As New Vector3dClass
            n.setFrom(CType(plane, planeClass).normal)
            n.Multiply(-Dot(n))
            Create(_x + n.x, _y + n.y, _z + n.z)
        End Sub
        ' Right-handed rotation about the axis (Rodrigues).
        Public Sub RotateBy(axis As IVector3d, angle As Double) Implements DSCGEOMCOMLib.IVector3d.RotateBy
            Dim k As New Vector3dClass
            k.setFrom(axis)
            k.Normalize()
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle), kd As Double = k.Dot(Me) * (1 - c)
            Dim kv As Vector3d = k.CrossProduct(Me)
            Create(_x * c + kv.x * s + k.x * kd, _y * c + kv.y * s + k.y * kd, _z * c + kv.z * s + k.z * kd)
        End Sub
        Public Function CrossProduct(vector As IVector3d) As Vector3d Implements DSCGEOMCOMLib.IVector3d.CrossProduct
            Dim v As New Vector3dClass
            v.Create(_y * vector.z - _z * vector.y, _z * vector.x - _x * vector.z, _x * vector.y - _y * vector.x)
            Return v
        End Function
        ' Either sense, within 1e-6 rad.
        Public Function IsParallelWith(vector As IVector3d) As Boolean Implements DSCGEOMCOMLib.IVector3d.IsParallelWith
            Return AngleToLine(vector) <= 0.000001
        End Function
        ' Either sense; the tolerance is taken as an angle in degrees.
        Public Function IsParallelTo(vector As IVector3d, tolerance As Double) As Boolean Implements DSCGEOMCOMLib.IVector3d.IsParallelTo
            Return AngleToLine(vector) <= tolerance * Math.PI / 180
        End Function
        Private Function AngleToLine(vector As IVector3d) As Double
            Dim angle As Double = GetAngle(vector)
            Return Math.Min(angle, Math.PI - angle)
        End Function
        Public ReadOnly Property Length As Double Implements DSCGEOMCOMLib.IVector3d.Length
            Get
                Return Math.Sqrt(Dot(Me))
            End Get
        End Property
    End Class
    Public Interface ICS3d
        Property Origin As Point3d
        Property XAxis As Vector3d
        Property YAxis As Vector3d
        Property ZAxis As Vector3d
        ReadOnly Property Matrix3d As IMatrix3d
        Sub setFrom(cs As ICS3d)
        Sub RotateCSAroundX(angle As Double)
        Sub RotateCSAroundY(angle As Double)
        Sub RotateCSAroundZ(angle As Double)
        Sub TranslateCS(vector As IVector3d)
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("7357bddd-2af5-bc99-3ccb-fc277133c02a"), System.Runtime.InteropServices.CoClass(GetType(CS3dClass))>
    Public Interface CS3d
        Inherits ICS3d
    End Interface
    ' A new CS is the world CS. Getters and setters copy; axes are kept unit length.
    Public Class CS3dClass
        Implements CS3d, AstSTEELAUTOMATIONLib.ICS3d
        Private ReadOnly _origin As New Point3dClass
        Private ReadOnly _axes() As Vector3dClass = {New Vector3dClass, New Vector3dClass, New Vector3dClass}
        Public Sub New()
            _axes(0).Create(1, 0, 0)
            _axes(1).Create(0, 1, 0)
            _axes(2).Create(0, 0, 1)
        End Sub
        Public Property Origin As Point3d Implements DSCGEOMCOMLib.ICS3d.Origin
            Get
                Dim p As New Point3dClass
                p.setFrom(_origin)
                Return p
            End Get
            Set(value As Point3d)
                _origin.setFrom(value)
            End Set
        End Property
        Private Function GetAxis(i As Integer) As Vector3d
            Dim v As New Vector3dClass
            v.setFrom(_axes(i))
            Return v
        End Function
        Private Sub SetAxis(i As Integer, value As IVector3d)
            _axes(i).setFrom(value)
            _axes(i).Normalize()
        End Sub
        Public Property XAxis As Vector3d Implements DSCGEOMCOMLib.ICS3d.XAxis
            Get
                Return GetAxis(0)
            End Get
            Set(value As Vector3d)
                SetAxis(0, value)
            End Set
        End Property
        Public Property YAxis As Vector3d Implements DSCGEOMCOMLib.ICS3d.YAxis
            Get
                Return GetAxis(1)
            End Get
            Set(value As Vector3d)
                SetAxis(1, value)
            End Set
        End Property
        Public Property ZAxis As Vector3d Implements DSCGEOMCOMLib.ICS3d.ZAxis
            Get
                Return GetAxis(2)
            End Get
            Set(value As Vector3d)
                SetAxis(2, value)
            End Set
        End Property
        ' Local to world, a snapshot of the CS as it is now.
        Public ReadOnly Property Matrix3d As IMatrix3d Implements DSCGEOMCOMLib.ICS3d.Matrix3d
            Get
                Dim r As New Matrix3dClass
                For i As Integer = 0 To 2
                    r.m(0, i) = _axes(i).x : r.m(1, i) = _axes(i).y : r.m(2, i) = _axes(i).z
                Next
                r.m(0, 3) = _origin.x : r.m(1, 3) = _origin.y : r.m(2, 3) = _origin.z
                Return r
            End Get
        End Property
        Public Sub setFrom(cs As ICS3d) Implements DSCGEOMCOMLib.ICS3d.setFrom
            _origin.setFrom(cs.Origin)
            _axes(0).setFrom(cs.XAxis)
            _axes(1).setFrom(cs.YAxis)
            _axes(2).setFrom(cs.ZAxis)
        End Sub
        ' Right-handed about the CS's own axis i through its origin: the next axis turns towards the one after.
        Private Sub RotateAround(i As Integer, angle As Double)
            Dim b As Vector3dClass = _axes((i + 1) Mod 3), c As Vector3dClass = _axes((i + 2) Mod 3)
            Dim cosA As Double = Math.Cos(angle), sinA As Double = Math.Sin(angle)
            Dim bx As Double = b.x, by As Double = b.y, bz As Double = b.z
            b.Create(bx * cosA + c.x * sinA, by * cosA + c.y * sinA, bz * cosA + c.z * sinA)
            c.Create(c.x * cosA - bx * sinA, c.y * cosA - by * sinA, c.z * cosA - bz * sinA)
        End Sub
        Public Sub RotateCSAroundX(angle As Double) Implements DSCGEOMCOMLib.ICS3d.RotateCSAroundX
            RotateAround(0, angle)
        End Sub
        Public Sub RotateCSAroundY(angle As Double) Implements DSCGEOMCOMLib.ICS3d.RotateCSAroundY
            RotateAround(1, angle)
        End Sub
        Public Sub RotateCSAroundZ(angle As Double) Implements DSCGEOMCOMLib.ICS3d.RotateCSAroundZ
            RotateAround(2, angle)
        End Sub
        ' The vector is given in the CS's own axes.
        Public Sub TranslateCS(vector As IVector3d) Implements DSCGEOMCOMLib.ICS3d.TranslateCS
            Dim v As New Vector3dClass
            v.setFrom(vector)
            v.TransformBy(Matrix3d)
            _origin.Add(v)
        End Sub
    End Class
    Public Interface IPlane
        Sub CreateFromPointAndNormal(point As IPoint3d, normal As IVector3d)
        Sub Translate(distance As Double)
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("dbb1bbee-6245-fde7-3afb-433cda2fda39"), System.Runtime.InteropServices.CoClass(GetType(planeClass))>
    Public Interface plane
        Inherits IPlane
    End Interface
    Public Class planeClass
        Implements plane, AstSTEELAUTOMATIONLib.IPlane
        Friend ReadOnly point As New Point3dClass
        Friend ReadOnly normal As New Vector3dClass
        Public Sub CreateFromPointAndNormal(point As IPoint3d, normal As IVector3d) Implements DSCGEOMCOMLib.IPlane.CreateFromPointAndNormal
            Me.point.setFrom(point)
            Me.normal.setFrom(normal)
            Me.normal.Normalize()
        End Sub
        ' Moves the plane along its normal.
        Public Sub Translate(distance As Double) Implements DSCGEOMCOMLib.IPlane.Translate
            Dim v As New Vector3dClass
            v.setFrom(normal)
            v.Multiply(distance)
            point.Add(v)
        End Sub
    End Class
    Public Interface IPoint3dArray
        Sub Add(point As IPoint3d)
        Sub Clear()
        Default ReadOnly Property Item(index As Integer) As Point3d
        ReadOnly Property Count As Integer
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("739fe004-217c-2f38-b79b-947f90a5ec08"), System.Runtime.InteropServices.CoClass(GetType(Point3dArrayClass))>
    Public Interface Point3dArray
        Inherits IPoint3dArray
    End Interface
    ' Holds copies of the points added; 0-based.
    Public Class Point3dArrayClass
        Implements Point3dArray
        Friend ReadOnly points As New List(Of Point3d)
        Public Sub Add(point As IPoint3d) Implements DSCGEOMCOMLib.IPoint3dArray.Add
            Dim p As New Point3dClass
            p.setFrom(point)
            points.Add(p)
        End Sub
        Public Sub Clear() Implements DSCGEOMCOMLib.IPoint3dArray.Clear
            points.Clear()
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As Point3d Implements DSCGEOMCOMLib.IPoint3dArray.Item
            Get
                Return points(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer Implements DSCGEOMCOMLib.IPoint3dArray.Count
            Get
                Return points.Count
            End Get
        End Property
    End Class
    ' The notch outline AstSTEELAUTOMATIONLib's addBeamMultiContourNotch takes.
    Public Interface IAugPolygon3d
        Sub AppendVertices(points As IPoint3dArray)
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("798445d4-2c10-36e7-f4b8-9399a6739272"), System.Runtime.InteropServices.CoClass(GetType(AugPolygon3dClass))>
    Public Interface AugPolygon3d
        Inherits IAugPolygon3d
    End Interface
    ' Holds copies of the vertices appended.
    Public Class AugPolygon3dClass
        Implements AugPolygon3d
        Friend ReadOnly vertices As New Point3dArrayClass
        Public Sub AppendVertices(points As IPoint3dArray) Implements DSCGEOMCOMLib.IAugPolygon3d.AppendVertices
            For i As Integer = 0 To points.Count - 1
                vertices.Add(points(i))
            Next
        End Sub
    End Class
End Namespace

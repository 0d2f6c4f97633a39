' Stand-in for the CAD host's geometry library (DSCGEOMCOMLib): points, vectors, matrices, coordinate systems, planes.
' Not the host: a plain replacement that lets the rules' code run outside it.

Namespace DSCGEOMCOMLib
    ' [invented name] type of CS3d.Matrix3d (only .Inverse() and use as TransformBy argument are seen)
    Public Interface IMatrix3d
        Function Inverse() As IMatrix3d
    End Interface
    Public Interface IPoint3d
        ReadOnly Property x As Double
        ReadOnly Property y As Double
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
        Implements Point3d
        Public ReadOnly Property x As Double Implements DSCGEOMCOMLib.IPoint3d.x
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property y As Double Implements DSCGEOMCOMLib.IPoint3d.y
            Get
                Return Nothing
            End Get
        End Property
        Public Sub Create(x As Double, y As Double, z As Double) Implements DSCGEOMCOMLib.IPoint3d.Create
        End Sub
        Public Sub setFrom(point As IPoint3d) Implements DSCGEOMCOMLib.IPoint3d.setFrom
        End Sub
        Public Sub Add(vector As IVector3d) Implements DSCGEOMCOMLib.IPoint3d.Add
        End Sub
        Public Sub TransformBy(matrix As IMatrix3d) Implements DSCGEOMCOMLib.IPoint3d.TransformBy
        End Sub
        Public Sub orthoProject(plane As IPlane) Implements DSCGEOMCOMLib.IPoint3d.orthoProject
        End Sub
        Public Function Subtract(point As IPoint3d) As Vector3d Implements DSCGEOMCOMLib.IPoint3d.Subtract
            Return Nothing
        End Function
        Public Function DistanceTo(point As IPoint3d) As Double Implements DSCGEOMCOMLib.IPoint3d.DistanceTo
            Return Nothing
        End Function
    End Class
    Public Interface IVector3d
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
        Public Sub Create(x As Double, y As Double, z As Double) Implements DSCGEOMCOMLib.IVector3d.Create
        End Sub
        Public Sub setFrom(vector As IVector3d) Implements DSCGEOMCOMLib.IVector3d.setFrom
        End Sub
        Public Sub Normalize() Implements DSCGEOMCOMLib.IVector3d.Normalize
        End Sub
        Public Sub Multiply(factor As Double) Implements DSCGEOMCOMLib.IVector3d.Multiply
        End Sub
        Public Sub TransformBy(matrix As IMatrix3d) Implements DSCGEOMCOMLib.IVector3d.TransformBy
        End Sub
        Public Function GetAngle(vector As IVector3d) As Double Implements DSCGEOMCOMLib.IVector3d.GetAngle
            Return Nothing
        End Function
        Public Function GetAngleWithReference(vector As IVector3d, reference As IVector3d) As Double Implements DSCGEOMCOMLib.IVector3d.GetAngleWithReference
            Return Nothing
        End Function
        Public Sub Project(plane As IPlane) Implements DSCGEOMCOMLib.IVector3d.Project
        End Sub
        Public Sub RotateBy(axis As IVector3d, angle As Double) Implements DSCGEOMCOMLib.IVector3d.RotateBy
        End Sub
        Public Function CrossProduct(vector As IVector3d) As Vector3d Implements DSCGEOMCOMLib.IVector3d.CrossProduct
            Return Nothing
        End Function
        Public Function IsParallelWith(vector As IVector3d) As Boolean Implements DSCGEOMCOMLib.IVector3d.IsParallelWith
            Return Nothing
        End Function
        Public Function IsParallelTo(vector As IVector3d, tolerance As Double) As Boolean Implements DSCGEOMCOMLib.IVector3d.IsParallelTo
            Return Nothing
        End Function
        Public ReadOnly Property Length As Double Implements DSCGEOMCOMLib.IVector3d.Length
            Get
                Return Nothing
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
    Public Class CS3dClass
        Implements CS3d
        Public Property Origin As Point3d Implements DSCGEOMCOMLib.ICS3d.Origin
            Get
                Return Nothing
            End Get
            Set(value As Point3d)
            End Set
        End Property
        Public Property XAxis As Vector3d Implements DSCGEOMCOMLib.ICS3d.XAxis
            Get
                Return Nothing
            End Get
            Set(value As Vector3d)
            End Set
        End Property
        Public Property YAxis As Vector3d Implements DSCGEOMCOMLib.ICS3d.YAxis
            Get
                Return Nothing
            End Get
            Set(value As Vector3d)
            End Set
        End Property
        Public Property ZAxis As Vector3d Implements DSCGEOMCOMLib.ICS3d.ZAxis
            Get
                Return Nothing
            End Get
            Set(value As Vector3d)
            End Set
        End Property
        Public ReadOnly Property Matrix3d As IMatrix3d Implements DSCGEOMCOMLib.ICS3d.Matrix3d
            Get
                Return Nothing
            End Get
        End Property
        Public Sub setFrom(cs As ICS3d) Implements DSCGEOMCOMLib.ICS3d.setFrom
        End Sub
        Public Sub RotateCSAroundX(angle As Double) Implements DSCGEOMCOMLib.ICS3d.RotateCSAroundX
        End Sub
        Public Sub RotateCSAroundY(angle As Double) Implements DSCGEOMCOMLib.ICS3d.RotateCSAroundY
        End Sub
        Public Sub RotateCSAroundZ(angle As Double) Implements DSCGEOMCOMLib.ICS3d.RotateCSAroundZ
        End Sub
        Public Sub TranslateCS(vector As IVector3d) Implements DSCGEOMCOMLib.ICS3d.TranslateCS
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
        Implements plane
        Public Sub CreateFromPointAndNormal(point As IPoint3d, normal As IVector3d) Implements DSCGEOMCOMLib.IPlane.CreateFromPointAndNormal
        End Sub
        Public Sub Translate(distance As Double) Implements DSCGEOMCOMLib.IPlane.Translate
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
    Public Class Point3dArrayClass
        Implements Point3dArray
        Public Sub Add(point As IPoint3d) Implements DSCGEOMCOMLib.IPoint3dArray.Add
        End Sub
        Public Sub Clear() Implements DSCGEOMCOMLib.IPoint3dArray.Clear
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As Point3d Implements DSCGEOMCOMLib.IPoint3dArray.Item
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property Count As Integer Implements DSCGEOMCOMLib.IPoint3dArray.Count
            Get
                Return Nothing
            End Get
        End Property
    End Class
    ' placement inferred (geometry type used with AstSTEELAUTOMATIONLib addBeamMultiContourNotch)
    Public Interface IAugPolygon3d
        Sub AppendVertices(points As IPoint3dArray)
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("798445d4-2c10-36e7-f4b8-9399a6739272"), System.Runtime.InteropServices.CoClass(GetType(AugPolygon3dClass))>
    Public Interface AugPolygon3d
        Inherits IAugPolygon3d
    End Interface
    Public Class AugPolygon3dClass
        Implements AugPolygon3d
        Public Sub AppendVertices(points As IPoint3dArray) Implements DSCGEOMCOMLib.IAugPolygon3d.AppendVertices
        End Sub
    End Class
End Namespace

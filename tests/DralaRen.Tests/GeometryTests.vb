Imports DSCGEOMCOMLib
Imports Xunit

' The host geometry the rules' decisions rest on: local/world transforms of a CS, moves of a CS in its
' own axes, the signed angle about a reference, and parallel tests.
Public Class GeometryTests

    Private Shared Function Vec(x As Double, y As Double, z As Double) As Vector3d
        Dim v As New Vector3d
        v.Create(x, y, z)
        Return v
    End Function

    Private Shared Sub AssertAt(expectedX As Double, expectedY As Double, expectedZ As Double, x As Double, y As Double, z As Double)
        Assert.Equal(expectedX, x, 9)
        Assert.Equal(expectedY, y, 9)
        Assert.Equal(expectedZ, z, 9)
    End Sub

    <Fact>
    Public Sub InverseMatrixTakesWorldPointsBackToLocal()
        Dim cs As New CS3d
        cs.XAxis = Vec(0, 2, 0)
        cs.YAxis = Vec(0, 0, 1)
        cs.ZAxis = Vec(1, 0, 0)
        Dim origin As New Point3d
        origin.Create(100, 200, 300)
        cs.Origin = origin
        origin.Create(0, 0, 0)

        Dim p As New Point3d
        p.Create(1, 2, 3)
        p.TransformBy(cs.Matrix3d)
        AssertAt(103, 201, 302, p.x, p.y, p.z)
        p.TransformBy(cs.Matrix3d.Inverse())
        AssertAt(1, 2, 3, p.x, p.y, p.z)
        AssertAt(100, 200, 300, cs.Origin.x, cs.Origin.y, cs.Origin.z)

        Dim v As Vector3d = Vec(1, 2, 3)
        v.TransformBy(cs.Matrix3d)
        AssertAt(3, 1, 2, v.x, v.y, v.z)
    End Sub

    <Fact>
    Public Sub CSRotatesAndTranslatesInItsOwnAxes()
        Dim cs As New CS3d
        cs.RotateCSAroundZ(Math.PI / 2)
        AssertAt(0, 1, 0, cs.XAxis.x, cs.XAxis.y, cs.XAxis.z)
        cs.TranslateCS(Vec(10, 0, 5))
        AssertAt(0, 10, 5, cs.Origin.x, cs.Origin.y, cs.Origin.z)

        cs.RotateCSAroundY(Math.PI / 2)
        AssertAt(0, 0, -1, cs.XAxis.x, cs.XAxis.y, cs.XAxis.z)
        AssertAt(0, 1, 0, cs.ZAxis.x, cs.ZAxis.y, cs.ZAxis.z)
        cs.RotateCSAroundX(Math.PI / 2)
        AssertAt(1, 0, 0, cs.ZAxis.x, cs.ZAxis.y, cs.ZAxis.z)
        AssertAt(0, 10, 5, cs.Origin.x, cs.Origin.y, cs.Origin.z)
    End Sub

    <Theory>
    <InlineData(45)>
    <InlineData(135)>
    <InlineData(225)>
    <InlineData(315)>
    Public Sub AngleWithReferenceTurnsRightHandedAboutTheReference(degrees As Double)
        Dim rad As Double = degrees * Math.PI / 180
        Dim v As Vector3d = Vec(0, Math.Cos(rad), Math.Sin(rad))

        Assert.Equal(rad, Vec(0, 1, 0).GetAngleWithReference(v, Vec(1, 0, 0)), 9)
        Assert.Equal(2 * Math.PI - rad, Vec(0, 1, 0).GetAngleWithReference(v, Vec(-1, 0, 0)), 9)
        Assert.Equal(Math.Min(rad, 2 * Math.PI - rad), Vec(0, 1, 0).GetAngle(v), 9)
    End Sub

    <Fact>
    Public Sub ParallelInEitherSense()
        Assert.True(Vec(0, 0, 2).IsParallelWith(Vec(0, 0, 5)))
        Assert.True(Vec(0, 0, 2).IsParallelWith(Vec(0, 0, -1)))
        Assert.False(Vec(0, 0, 1).IsParallelWith(Vec(0, 0.001, 1)))
        Assert.True(Vec(0, 1, 0).IsParallelTo(Vec(0, -1, 0.001), 1))
        Assert.False(Vec(0, 1, 0).IsParallelTo(Vec(1, 0, 0), 1))
    End Sub
End Class

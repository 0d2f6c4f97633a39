Imports AstSTEELAUTOMATIONLib
Imports ASBaseLibrary
Imports DSCGEOMCOMLib

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

    ''' <summary>
    ''' Builds one angle strut (rigid fix strut) between rail m_RailCount and the next rail at
    ''' settingOut along the system X axis: an end cleat on each rail web, bolted through the web on
    ''' both gauge lines, and the strut welded to both cleats and cut EndGap clear of each web. On a
    ''' sag-bar line the strut is moved half the hole pitch by m_StrutStaggerFact, as the sag bars
    ''' and the diagonal braces of that line are, so the eaves hanger above finds its bolts. The
    ''' bolts on each rail are kept in m_StrutFixingBolts and reused by the next gap or the eaves
    ''' hanger. Throws CancelRuleException if the axis misses either rail.
    ''' </summary>
    Private Sub CreateSideRailAngleStrut(ByVal settingOut As Double, ByVal strutData As ColdRolledStrut, Optional ByVal IsSagBarLine As Boolean = False)
        If IsSagBarLine Then settingOut += m_StrutStaggerFact * strutData.HolesPitch_X / 2
        Dim cs As New CS3d
        cs.setFrom(SystemCS)
        Dim vector As New Vector3d
        Dim origin As New Point3d
        vector.setFrom(cs.XAxis)
        vector.Normalize()
        vector.Multiply(settingOut)
        origin.setFrom(cs.Origin)
        origin.Add(vector)
        cs.Origin = origin

        Dim rails() As StraightBeam = {SideRails.Item(m_RailCount), SideRails.Item(m_RailCount + 1)}
        ' railPts(0) ends on the upper face of the lower rail web, railPts(1) on the lower face of
        ' the upper rail web, both midway between the gauge lines.
        Dim railPts() As Point3d = {New Point3d, New Point3d}
        Dim hitPt As New Point3d
        railPts(0).Create(0, 999999, RailData.GaugeLine1 + RailData.GaugeLine2 / 2)
        railPts(0).TransformBy(cs.Matrix3d)
        If Not New Axis(cs.YAxis, railPts(0)).IntersectWithBeam(rails(0), hitPt) Then Throw New CancelRuleException
        railPts(0).setFrom(hitPt)
        If Not New Axis(cs.YAxis, railPts(0)).IntersectWithBeam(rails(1), hitPt) Then Throw New CancelRuleException
        railPts(1).setFrom(hitPt)

        ' The cleat runs Cleat.Lenght along Z, centred between the gauge lines, Cleat.Offset along X.
        Dim cleatTop As New Point3d
        Dim cleatBottom As New Point3d
        cleatTop.setFrom(railPts(0))
        vector.setFrom(cs.XAxis)
        vector.Normalize()
        vector.Multiply(strutData.Cleat.Offset)
        cleatTop.Add(vector)
        vector.setFrom(cs.ZAxis)
        vector.Normalize()
        vector.Multiply(strutData.Cleat.Lenght / 2)
        cleatTop.Add(vector)
        cleatBottom.setFrom(cleatTop)
        vector.Multiply(-2)
        cleatBottom.Add(vector)

        Dim cleatCs As New CS3d
        Dim railPlane As New Plane
        Dim cleats(1) As StraightBeam
        Dim boltedBeams As AstObjectsArr
        Dim railBolt As Bolt
        For i As Integer = 0 To 1
            ' The points are projected onto each rail's face in turn, so both cleats keep the
            ' same height and X offset.
            railPlane.CreateFromPointAndNormal(railPts(i), cs.YAxis)
            cleatTop.orthoProject(railPlane)
            cleatBottom.orthoProject(railPlane)
            cleatCs.setFrom(cs)
            cleatCs.RotateCSAroundZ(Math.PI / 2 + i * Math.PI / 2)
            ' The upper cleat's role repeats m_RowCount, as in the sibling struts, so the two
            ' cleats get distinct roles.
            m_StrutEndCleatRole = ConstructionHelpers.ConstructRole(StrutEndCleatRoleName & "#11" & m_RailCount & m_RowCount & If(i = 0, "", CStr(m_RowCount)), eClassType.BeamClass)
            RoofAntiSagBase1.EnableBeamAttributes(m_StrutEndCleatRole)
            cleats(i) = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_StrutEndCleatRole, cleatTop, cleatBottom, cleatCs)
            cleats(i).refAxis = eProfRefAxis.REF_AXIS_Y
            cleats(i).Material = StrutEndCleatMaterial
            cleats(i).Coating = StrutEndCleatCoating
            cleats(i).Denotation = StrutEndCleatName
            cleats(i).Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then cleats(i).ItemNumber = StrutEndCleatCommodity
            ResultObjects.Add(cleats(i))

            ' A bolt group already through this rail on this row (left by the gap below) only
            ' gets the new cleat connected; otherwise two bolts on the gauge lines are made and
            ' kept for the next gap.
            boltedBeams = ThisJoint.CreateObjectsArray
            railBolt = m_StrutFixingBolts(m_RowCount, m_RailCount + i)
            If railBolt Is Nothing Then
                cleatCs.setFrom(cs)
                cleatCs.RotateCSAroundX(Math.PI / 2)
                cleatCs.Origin = railPts(i)
                railBolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, RailData.GaugeLine2, 1, 2, strutData.BoltDiameter, cleatCs)
                railBolt.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_Start
                railBolt.BoltSet = BoltsAssembly
                railBolt.SetHoleTolerance(2, True)
                ResultObjects.Add(railBolt)
                m_StrutFixingBolts(m_RowCount, m_RailCount + i) = railBolt
                boltedBeams.Add(rails(i))
            End If
            boltedBeams.Add(cleats(i))
            railBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
        Next

        ' The strut lies Offset along X beside the cleats, from face to face of the two webs.
        Dim strutStart As New Point3d
        Dim strutEnd As New Point3d
        strutStart.setFrom(railPts(0))
        vector.setFrom(cs.XAxis)
        vector.Normalize()
        vector.Multiply(strutData.Offset)
        strutStart.Add(vector)
        strutEnd.setFrom(strutStart)
        strutEnd.orthoProject(railPlane)
        cleatCs.setFrom(cs)
        cleatCs.RotateCSAroundZ(Math.PI / 2)
        m_RigidFixStrutRole = ConstructionHelpers.ConstructRole(RigidFixStrutRoleName & "#9" & m_RailCount & m_RowCount, eClassType.BeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_RigidFixStrutRole)
        Dim strut As StraightBeam = ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_RigidFixStrutRole, strutStart, strutEnd, cleatCs)
        strut.Material = RigidFixStrutMaterial
        strut.Coating = RigidFixStrutCoating
        strut.Denotation = RigidFixStrutName
        strut.Note = RigidFixStrutOthers
        If RigidFixStrutCommodity <> "" Then strut.ItemNumber = RigidFixStrutCommodity
        strut.Assembly = LotOrPhase
        strut.IsMainPart = True
        strut.MainPartPrefix = RigidFixStrutPrefix
        ResultObjects.Add(strut)

        ' Each end is cut EndGap clear of its web: the start plane EndGap above the lower web, the
        ' end plane EndGap below the upper one.
        For i As Integer = 0 To 1
            vector.setFrom(cs.YAxis)
            vector.Normalize()
            vector.Multiply(strutData.EndGap * (1 - 2 * i))
            origin.setFrom(railPts(i))
            origin.Add(vector)
            railPlane.CreateFromPointAndNormal(origin, cs.YAxis)
            ResultObjects.Add(strut.addBeamShortening(If(i = 0, eBeamEnd.BEAMEND_START, eBeamEnd.BEAMEND_END), railPlane))
        Next

        ' One shop weld at the lower cleat joins both cleats to the strut.
        Dim weldedBeams As AstObjectsArr = ThisJoint.CreateObjectsArray
        weldedBeams.Add(cleats(0))
        weldedBeams.Add(strut)
        weldedBeams.Add(cleats(1))
        origin.setFrom(cleats(0).StartPoint)
        cleatCs.setFrom(cs)
        cleatCs.Origin = origin
        Dim strutWeld As Weld = ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, UpperWeldSize, origin, cleatCs)
        strutWeld.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_End
        strutWeld.ChangeSeamType(eWeldSeam.ASSEMBLY_SEAM_UPPER, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, UpperWeldSize, LowerWeldDistanceFromUpper)
        strutWeld.ChangeSeamType(eWeldSeam.ASSEMBLY_SEAM_LOWER, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, LowerWeldSize, LowerWeldDistanceFromUpper)
        strutWeld.ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
        strutWeld.Connect(weldedBeams, eAssembleLocation.ASSEMBLY_LOCATION_End)
        ResultObjects.Add(strutWeld)
    End Sub
End Class

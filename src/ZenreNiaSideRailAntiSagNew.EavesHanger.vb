' Builds the steelwork that hangs above the eaves at one rail and row position. It places a cleat
' bolted to the top side rail, a strut running from it to the eaves beam, and a dropped cleat and
' a stiffener cleat bolted to that beam, with an optional bottom brace cleat. Every point is
' worked out in a copy of SystemCS whose origin is moved along X by the setting-out distance. The
' rail and eaves-beam positions come from intersecting a line along that system's Y axis with each
' member, and a missed intersection cancels the rule. Created parts go into ResultObjects, and
' bottom brace cleats go into m_EavesBraceCleats. correctionFact sets the sign of every
' side-dependent offset.
Imports DSCGEOMCOMLib
Imports AstSTEELAUTOMATIONLib
Imports ASBaseLibrary
Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

    Private Sub CreateZenreNiaEavesHanger(ByVal settingOut As Double, ByVal MainStrutType As String)
        'this method constructs the Hanger above the eaves, this hanger works as an anchorage for the upper sagbar
        Dim correctionFact As Integer = -1
        ' correctionFact multiplies the X and Z offsets below, so its sign chooses the side on
        ' which the cleats and bolts sit. It stays -1 unless the strut type is "SS", when the
        ' stagger factor from m_StrutStaggerFact is used instead.
        If MainStrutType = "SS" Then correctionFact = m_StrutStaggerFact
        Dim eavesHangerStrutAxis As Axis
        Dim settingOutCS As New CS3d
        settingOutCS.setFrom(SystemCS)
        Dim tmpVec3d As New Vector3d
        Dim locPoint As New Point3d
        Dim tmpPoint As New Point3d
        ' Moves the working origin along SystemCS X by settingOut. For example, 500 shifts every
        ' later point 500 along X, while the axes stay unchanged.
        tmpVec3d.setFrom(settingOutCS.XAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(settingOut)
        locPoint.setFrom(settingOutCS.Origin)
        locPoint.Add(tmpVec3d)
        settingOutCS.Origin = locPoint
        Dim topRailPoint As New Point3d
        Dim eavesBeamPoint As New Point3d
        ' The local Z of GaugeLine1 + GaugeLine2 sets the height of the search line, and only the
        ' Y coordinate is a placeholder. The Y actually used is replaced by the intersection with
        ' the top rail (index NumberOfRails - 1).
        topRailPoint.Create(0.0#, 999999, RailData.GaugeLine1 + RailData.GaugeLine2)
        topRailPoint.TransformBy(settingOutCS.Matrix3d)
        eavesHangerStrutAxis = New Axis(settingOutCS.YAxis, topRailPoint)
        Dim intersectionFoundPoint As New Point3d
        ' Both intersection checks run before any object is created, so a cancel here leaves
        ' nothing half built in ResultObjects.
        If Not eavesHangerStrutAxis.IntersectWithBeam(SideRails.Item(NumberOfRails - 1), intersectionFoundPoint) Then
            Throw New CancelRuleException
        End If
        topRailPoint.setFrom(intersectionFoundPoint)
        eavesHangerStrutAxis = New Axis(settingOutCS.YAxis, topRailPoint)
        ' The second search line passes through the rail point just found. eavesBeamPoint later
        ' defines the plane that sets where the strut ends.
        If Not eavesHangerStrutAxis.IntersectWithBeam(EavesBeam, intersectionFoundPoint) Then
            Throw New CancelRuleException
        End If
        eavesBeamPoint.setFrom(intersectionFoundPoint)
        Dim originPoint As New Point3d
        Dim endPoint As New Point3d
        originPoint.setFrom(topRailPoint)
        tmpVec3d.setFrom(SystemCS.ZAxis)
        tmpVec3d.Normalize()
        ' The cleat is centred half of GaugeLine2 below the rail point, whatever the sign of
        ' correctionFact. For example, with GaugeLine2 = 70, Lenght = 100 and correctionFact = -1,
        ' the start is at Z -35 + 50 = +15 and the end at +15 - 100 = -85, so the centre is -35.
        tmpVec3d.Multiply(RailData.GaugeLine2 / -2)
        originPoint.Add(tmpVec3d)
        tmpVec3d.setFrom(SystemCS.ZAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(m_EavesHangerData.Cleat.Lenght / -2 * correctionFact)
        originPoint.Add(tmpVec3d)
        tmpVec3d.setFrom(SystemCS.XAxis)
        tmpVec3d.Normalize()
        ' "SS" struts shift the cleat along X by half the hole pitch plus the cleat offset, with
        ' the sign taken from correctionFact. Other types shift it by the offset toward -X only.
        If MainStrutType = "SS" Then
            tmpVec3d.Multiply((m_EavesHangerData.HolesPitch_X / 2 + m_EavesHangerData.Cleat.Offset) * (correctionFact))
        Else
            tmpVec3d.Multiply(m_EavesHangerData.Cleat.Offset * (-1))
        End If
        originPoint.Add(tmpVec3d)
        endPoint.setFrom(originPoint)
        tmpVec3d.setFrom(SystemCS.ZAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(m_EavesHangerData.Cleat.Lenght * (correctionFact))
        endPoint.Add(tmpVec3d)
        Dim tmpCS As New CS3d
        tmpCS.setFrom(settingOutCS)
        tmpCS.RotateCSAroundY(PiHalf)
        tmpCS.RotateCSAroundX(-PiHalf)
        ' The role name joins the rail and row counts so that each position gets its own role. The
        ' dropped cleat below reuses this field with a longer name.
        m_StrutEndCleatRole = ConstructRole(StrutEndCleatRoleName & "#11" & m_RailCount & m_RowCount, eClassType.MemBeam, False)
        Call RoofAntiSagBase1.EnableBeamAttributes(m_StrutEndCleatRole)
        Dim EavesHangerStrutEndCleat As StraightBeam = ThisJoint.CreateStraightBeam(m_EavesHangerData.Cleat.ClassName, m_EavesHangerData.Cleat.SectionName, m_StrutEndCleatRole, originPoint, endPoint, tmpCS)
        With EavesHangerStrutEndCleat
            .refAxis = eProfRefAxis.Z_minus
            .Material = StrutEndCleatMaterial
            .Coating = StrutEndCleatCoating
            .Denotation = StrutEndCleatName
            .Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then .ItemNumber = StrutEndCleatCommodity
        End With
        ResultObjects.Add(EavesHangerStrutEndCleat)
        Dim EavesHangerFixingBolts As Bolt = Nothing
        ' A bolt already stored for this row on the top rail is reused and connected to the new
        ' cleat. Such a bolt is not added to ResultObjects a second time, because only a newly
        ' created bolt is added.
        If m_StrutFixingBolts(m_RowCount, NumberOfRails - 1) Is Nothing Then
            tmpCS.setFrom(SystemCS)
            tmpCS.RotateCSAroundX(PiHalf)
            tmpPoint = GeometryHelpers.RelativePoint(originPoint, endPoint, 0.5)
            tmpVec3d.setFrom(SystemCS.XAxis)
            tmpVec3d.Normalize()

            ' The bolt shift undoes the cleat's Offset along X. For example, with "SS" and
            ' correctionFact = -1, the cleat sits at -(pitch/2 + offset) and the bolt ends up at
            ' -pitch/2.
            tmpVec3d.Multiply(m_EavesHangerData.Cleat.Offset * (-1) * (correctionFact))

            tmpPoint.Add(tmpVec3d)
            tmpCS.Origin = tmpPoint
            'Bolt
            EavesHangerFixingBolts = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, RailData.GaugeLine2, 1, 2, m_EavesHangerData.BoltDiameter, tmpCS)
            With EavesHangerFixingBolts
                .AssemblyLocation = 0
                .BoltSet = BoltsAssembly
                .SetHoleTolerance(2, True)
            End With
            ResultObjects.Add(EavesHangerFixingBolts)
        Else
            EavesHangerFixingBolts = m_StrutFixingBolts(m_RowCount, NumberOfRails - 1)
        End If
        Dim objArr As AstObjectsArr = ThisJoint.CreateObjectsArray
        Dim mainStrut As StraightBeam = SideRails.Item(NumberOfRails - 1)
        objArr.Add(EavesHangerStrutEndCleat)
        objArr.Add(mainStrut)
        EavesHangerFixingBolts.Connect(objArr, 0)

        ' The cleat's web thickness (Tw) sets the X shift of the strut start, which places the
        ' strut beside the cleat web rather than on its centreline.
        Dim endCleatBottomShiftZ As Double = EavesHangerStrutEndCleat.getProfType.getGeometricalData(eProfCommonData.eProfCommonTw)
        tmpPoint = GeometryHelpers.RelativePoint(originPoint, endPoint, 0.5)
        tmpVec3d.setFrom(SystemCS.XAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(endCleatBottomShiftZ * (-1) * (correctionFact))
        tmpPoint.Add(tmpVec3d)
        tmpVec3d.setFrom(SystemCS.ZAxis)
        tmpVec3d.Normalize()
        ' The Z offset is measured from the cleat midpoint. For example, with GaugeLine1 = 50,
        ' GaugeLine2 = 70, Height = 170 and Offset = 20, the offset is 35 - 70 - 50 + 170 - 20 =
        ' 65.
        tmpVec3d.Multiply((RailData.GaugeLine2 / 2 - RailData.GaugeLine2 - RailData.GaugeLine1 + RailData.Height - m_EavesHangerData.Offset))
        tmpPoint.Add(tmpVec3d)
        originPoint.setFrom(tmpPoint)
        tmpVec3d.setFrom(SystemCS.YAxis)
        tmpVec3d.Multiply(m_EavesHangerData.EndGap)
        originPoint.Add(tmpVec3d)
        Dim tmpPlane As New planeClass
        tmpPlane.CreateFromPointAndNormal(eavesBeamPoint, SystemCS.YAxis)
        endPoint.setFrom(originPoint)
        ' The end point is projected onto the plane through the eaves-beam point with normal Y. It
        ' is then pulled back by the same EndGap vector, so the strut leaves a gap at each end.
        endPoint.orthoProject(tmpPlane)

        tmpVec3d.Multiply(-1)
        endPoint.Add(tmpVec3d)

        tmpCS.setFrom(settingOutCS)

        tmpCS.RotateCSAroundY(-PiHalf)
        ' A negative factor needs an extra quarter turn about X, so that the strut section faces
        ' the same way as the mirrored cleats.
        If correctionFact < 1 Then
            tmpCS.RotateCSAroundX(PiHalf)
        End If

        m_EavesHangerStrutRole = ConstructRole(EavesHangerStrutRoleName & "#7" & m_RailCount & m_RowCount, eClassType.MemBeam, False)
        Call RoofAntiSagBase1.EnableBeamAttributes(m_EavesHangerStrutRole)
        Dim EavesHangerStrut As StraightBeam = ThisJoint.CreateStraightBeam(m_EavesHangerData.ClassName, m_EavesHangerData.SectionName, m_EavesHangerStrutRole, originPoint, endPoint, tmpCS)
        With EavesHangerStrut
            .refAxis = eProfRefAxis.Z_minus
            .Material = EavesHangerStrutMaterial
            .Coating = EavesHangerStrutCoating
            .Denotation = EavesHangerStrutName
            .Note = EavesHangerStrutOthers
            If EavesHangerStrutCommodity <> "" Then .ItemNumber = EavesHangerStrutCommodity
            .Assembly = LotOrPhase
            .IsMainPart = True
            .MainPartPrefix = EavesHangerStrutPrefix
        End With
        ResultObjects.Add(EavesHangerStrut)
        Dim eavesBeamCentralSystemCS As New DSCGEOMCOMLib.CS3d
        eavesBeamCentralSystemCS.setFrom(settingOutCS)

        ' Takes a point on the eaves beam's Z_minus reference axis. It is then projected onto the
        ' setting-out plane (normal X), which puts the eaves system at this strut's station.
        EavesBeam.getRefAxisWCS(eProfRefAxis.Z_minus, tmpPoint, tmpVec3d)
        tmpPlane.CreateFromPointAndNormal(settingOutCS.Origin, settingOutCS.XAxis)
        tmpPoint.orthoProject(tmpPlane)
        eavesBeamCentralSystemCS.RotateCSAroundX(-PiHalf)

        Dim cleatShift As Double
        ' cleatShift is taken off the origin offset here and added back along X at the next step.
        ' The dropped cleat therefore lines up in X with the rail cleat: for "SS", (pitch/2 +
        ' offset - 60)·f + 60·f = (pitch/2 + offset)·f.
        cleatShift = 60
        tmpVec3d.setFrom(eavesBeamCentralSystemCS.XAxis)
        tmpVec3d.Normalize()
        If MainStrutType = "SS" Then
            tmpVec3d.Multiply((m_EavesHangerData.HolesPitch_X / 2 + m_EavesHangerData.Cleat.Offset - cleatShift) * (correctionFact))
        Else
            tmpVec3d.Multiply((m_EavesHangerData.Cleat.Offset - cleatShift) * (-1))
        End If
        tmpPoint.Add(tmpVec3d)
        eavesBeamCentralSystemCS.Origin = tmpPoint

        originPoint.setFrom(eavesBeamCentralSystemCS.Origin)
        tmpVec3d.setFrom(eavesBeamCentralSystemCS.XAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(cleatShift * (correctionFact))
        originPoint.Add(tmpVec3d)

        Dim beamGaugeLine3Corr As Double
        Dim toLineCorrection As Double

        ' A "HIS RH1" dropped cleat starts 29 below GaugeLine3 and is 90 long. Any other section
        ' starts 40 below and is 80 long. For example, with GaugeLine3 = 100 the cleat runs from Y
        ' 71 to 161, or from 60 to 140.
        If m_EavesHangerData.DroppedCleatSectionName = "HIS RH1" Then
            beamGaugeLine3Corr = 29
            toLineCorrection = 61
        Else
            beamGaugeLine3Corr = 40
            toLineCorrection = 40
        End If

        tmpVec3d.setFrom(eavesBeamCentralSystemCS.YAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(EavesBraceData.EavesBeamGaugeLine3 - beamGaugeLine3Corr)
        originPoint.Add(tmpVec3d)
        endPoint.setFrom(originPoint)
        ' The vector is normalised again because the previous step left it scaled by GaugeLine3 -
        ' correction.
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(beamGaugeLine3Corr + toLineCorrection)
        endPoint.Add(tmpVec3d)

        tmpCS.setFrom(eavesBeamCentralSystemCS)
        tmpCS.RotateCSAroundZ(PiHalf)
        tmpCS.RotateCSAroundX(Pi)

        ' With a positive factor the ends are swapped. The cleat is also created with its ends
        ' reversed (endPoint first), so the two flips together set its direction for each side.
        If correctionFact > 0 Then
            tmpPoint.setFrom(originPoint)
            originPoint.setFrom(endPoint)
            endPoint.setFrom(tmpPoint)
        End If

        ' m_RowCount is appended twice, so this role name differs from the rail-cleat role built
        ' earlier in the method, even though the field is overwritten.
        m_StrutEndCleatRole = ConstructRole(StrutEndCleatRoleName & "#11" & m_RailCount & m_RowCount & m_RowCount, eClassType.MemBeam, False)
        Call RoofAntiSagBase1.EnableBeamAttributes(m_StrutEndCleatRole)
        Dim StrutEndCleat2 As StraightBeam = ThisJoint.CreateStraightBeam(m_EavesHangerData.DroppedCleatClassName, m_EavesHangerData.DroppedCleatSectionName, m_StrutEndCleatRole, endPoint, originPoint, tmpCS)
        With StrutEndCleat2
            .refAxis = eProfRefAxis.Z_minus
            .Material = StrutEndCleatMaterial
            .Coating = StrutEndCleatCoating
            .Denotation = StrutEndCleatName
            .Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then .ItemNumber = StrutEndCleatCommodity
        End With
        ResultObjects.Add(StrutEndCleat2)

        Dim connectionPoint As Point3d
        connectionPoint = New Point3d
        ' A single weld at the strut start joins the rail cleat, the strut and the dropped cleat,
        ' with both seams set from the upper and lower weld settings.
        connectionPoint.setFrom(EavesHangerStrut.StartPoint)
        Dim objArray As AstSTEELAUTOMATIONLib.AstObjectsArr = ThisJoint.CreateObjectsArray

        objArray.Add(EavesHangerStrutEndCleat)
        objArray.Add(EavesHangerStrut)
        objArray.Add(StrutEndCleat2)

        tmpCS.setFrom(settingOutCS)
        tmpCS.Origin = connectionPoint

        Dim tmpWeld As AstSTEELAUTOMATIONLib.Weld
        tmpWeld = ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, UpperWeldSize, connectionPoint, tmpCS)

        With tmpWeld
            .AssemblyLocation = eAssembleLocation.TopBeam
            .ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.UpperSeam, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, UpperWeldSize, LowerWeldDistanceFromUpper)
            .ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.LowerSeam, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, LowerWeldSize, LowerWeldDistanceFromUpper)
            .ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
            .Connect(objArray, eAssembleLocation.TopBeam)
        End With

        ResultObjects.Add(tmpWeld)

        originPoint.setFrom(eavesBeamCentralSystemCS.Origin)
        tmpVec3d.setFrom(eavesBeamCentralSystemCS.ZAxis)
        tmpVec3d.Normalize()
        ' The stiffener sits StiffenerBottomGap up, 2.9 out along Y and centred on the eaves
        ' origin in X. Multiplying the -L/2 vector by -2 gives +L, so with L = 200 it runs from
        ' -100 to +100.
        tmpVec3d.Multiply(EavesBraceData.StiffenerBottomGap)
        originPoint.Add(tmpVec3d)

        tmpVec3d.setFrom(eavesBeamCentralSystemCS.YAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(2.9)
        originPoint.Add(tmpVec3d)

        tmpVec3d.setFrom(eavesBeamCentralSystemCS.XAxis)
        tmpVec3d.Normalize()
        tmpVec3d.Multiply(EavesBraceData.StiffenerLength / -2)
        originPoint.Add(tmpVec3d)

        endPoint.setFrom(originPoint)
        tmpVec3d.Multiply(-2)
        endPoint.Add(tmpVec3d)

        tmpCS.setFrom(eavesBeamCentralSystemCS)
        tmpCS.RotateCSAroundZ(Pi)

        m_EavesStiffenerCleatRole = ConstructRole(EavesStiffenerCleatRoleName & "#8" & m_RailCount & m_RowCount, eClassType.MemBeam, False)
        Call RoofAntiSagBase1.EnableBeamAttributes(m_EavesStiffenerCleatRole)
        Dim eavesStiffenerCleat As StraightBeam = ThisJoint.CreateStraightBeam(EavesBraceData.StiffenerClassName(), EavesBraceData.StiffenerSectionName(), m_EavesStiffenerCleatRole, endPoint, originPoint, tmpCS)

        With eavesStiffenerCleat
            .refAxis = eProfRefAxis.Z_minus
            .Material = StrutEndCleatMaterial
            .Coating = StrutEndCleatCoating
            .Denotation = StrutEndCleatName
            .Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then .ItemNumber = StrutEndCleatCommodity
        End With
        ResultObjects.Add(eavesStiffenerCleat)
        Dim firstFlangeBolt As Bolt

        tmpPoint.setFrom(eavesBeamCentralSystemCS.Origin)
        tmpVec3d.setFrom(eavesBeamCentralSystemCS.YAxis)
        tmpVec3d.Normalize()
        ' The flange bolt sits at GaugeLine3 along Y, inside the dropped cleat's span, and clamps
        ' the dropped cleat, the eaves beam and the stiffener cleat.
        tmpVec3d.Multiply(EavesBraceData.EavesBeamGaugeLine3)
        tmpPoint.Add(tmpVec3d)

        tmpCS.setFrom(eavesBeamCentralSystemCS)
        tmpCS.Origin = tmpPoint
        firstFlangeBolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, EavesBraceData.FlangeBoltsDiameter, tmpCS)
        With firstFlangeBolt
            .AssemblyLocation = 0
            .BoltSet = BoltsAssembly
            .SetHoleTolerance(2, True)
        End With

        objArray = ThisJoint.CreateObjectsArray
        objArray.Add(StrutEndCleat2)
        objArray.Add(EavesBeam)
        objArray.Add(eavesStiffenerCleat)
        firstFlangeBolt.Connect(objArray, 0)
        ResultObjects.Add(firstFlangeBolt)

        ' A fresh array collects the parts for the web bolt. The bottom cleat, when built, is
        ' added ahead of the stiffener and the eaves beam.
        objArray = ThisJoint.CreateObjectsArray

        If EavesBraceCleat Then
            Dim stiffenerCleatThickness As Double
            stiffenerCleatThickness = eavesStiffenerCleat.getProfType.getGeometricalData(eProfCommonData.eProfCommonTw)

            originPoint.setFrom(eavesBeamCentralSystemCS.Origin)
            tmpVec3d.setFrom(eavesBeamCentralSystemCS.YAxis)
            tmpVec3d.Normalize()
            ' The bottom cleat is placed past the stiffener's thickness plus the same 2.9 gap used
            ' for the stiffener, so the two sit side by side.
            tmpVec3d.Multiply(stiffenerCleatThickness + 2.9)
            originPoint.Add(tmpVec3d)

            tmpVec3d.setFrom(eavesBeamCentralSystemCS.ZAxis)
            tmpVec3d.Normalize()
            ' Starting half a cleat length above and ending one length lower centres the cleat at
            ' GaugeLine1 + GaugeLine2/2. That is the height at which the web bolt is placed below.
            tmpVec3d.Multiply(EavesBraceData.EavesBeamGaugeLine1 + (EavesBraceData.EavesBeamGaugeLine2 / 2) + (EavesBraceData.BottomCleatLength / 2))
            originPoint.Add(tmpVec3d)
            tmpVec3d.setFrom(eavesBeamCentralSystemCS.XAxis)

            tmpVec3d.Normalize()
            tmpVec3d.Multiply((EavesBraceData.SetoutDistance + EavesBraceData.BottomCleatThickness))
            ' The X offset points to -X by default and to +X when the hand is changed. The ends
            ' are swapped in the same case, which keeps the section orientation consistent.
            If Not EavesBraceCleatChangeHand Then
                tmpVec3d.Multiply(-1)
            End If

            originPoint.Add(tmpVec3d)

            endPoint.setFrom(originPoint)
            tmpVec3d.setFrom(eavesBeamCentralSystemCS.ZAxis)
            tmpVec3d.Normalize()

            tmpVec3d.Multiply(-EavesBraceData.BottomCleatLength)

            endPoint.Add(tmpVec3d)
            tmpCS.setFrom(eavesBeamCentralSystemCS)
            tmpCS.RotateCSAroundY(PiHalf)
            tmpCS.RotateCSAroundX(-PiHalf)
            If EavesBraceCleatChangeHand Then
                tmpPoint.setFrom(originPoint)
                originPoint.setFrom(endPoint)
                endPoint.setFrom(tmpPoint)
            End If

            m_EavesBraceCleatRole = ConstructRole(EavesBraceCleatRoleName & "#6" & m_RailCount & m_RowCount, eClassType.MemBeam, False)
            Call RoofAntiSagBase1.EnableBeamAttributes(m_EavesBraceCleatRole)

            ' The brace cleat role has its Staad_Cable attribute set to 0 after the common beam
            ' attributes are enabled.
            m_EavesBraceCleatRole.Attribute(eAttributeCodes.Staad_Cable) = 0

            Dim eavesHangerBottomCleat As StraightBeam = ThisJoint.CreateStraightBeam(EavesBraceData.BottomCleatClassName, EavesBraceData.BottomCleatSectionName, m_EavesBraceCleatRole, originPoint, endPoint, tmpCS)
            With eavesHangerBottomCleat
                .refAxis = eProfRefAxis.Z_minus
                .Material = EavesBraceCleatMaterial
                .Coating = EavesBraceCleatCoating
                ' "SR" struts give the bottom cleat the fixed denotation "35" in place of
                ' EavesBraceCleatName.
                If MainStrutType = "SR" Then
                    .Denotation = "35"
                Else
                    .Denotation = EavesBraceCleatName

                End If
                .Note = EavesBraceCleatOthers
                If EavesBraceCleatCommodity <> "" Then .ItemNumber = EavesBraceCleatCommodity
            End With
            ' Bottom cleats go to m_EavesBraceCleats rather than ResultObjects.
            m_EavesBraceCleats.Add(eavesHangerBottomCleat)
            objArray.Add(eavesHangerBottomCleat)
        End If

        tmpCS.setFrom(eavesBeamCentralSystemCS)
        ' The web bolt frame is raised by GaugeLine1 + GaugeLine2/2 and turned about X. It uses a
        ' separate "Bolt#99" role and the "CSK" bolt type.
        tmpVec3d.Create(0, 0, EavesBraceData.EavesBeamGaugeLine1 + EavesBraceData.EavesBeamGaugeLine2 / 2)
        tmpCS.TranslateCS(tmpVec3d)
        tmpCS.RotateCSAroundX(PiHalf)
        Dim tmpBoltRole As Role = ConstructRole("Bolt#" & 99, eClassType.Bolt, False)
        Call RoofAntiSagBase1.EnableBoltAttributes(tmpBoltRole)
        Dim tmpBolt As Bolt = ThisJoint.CreateBoltInfinitMid(tmpBoltRole, BoltsGrade, "CSK", 0, EavesBraceData.EavesBeamGaugeLine2, 1, 2, EavesBraceData.WebBoltsDiameter, tmpCS)
        tmpBolt.AssemblyLocation = 0
        tmpBolt.BoltSet = BoltsAssembly
        tmpBolt.SetHoleTolerance(2, True)
        objArray.Add(eavesStiffenerCleat)
        objArray.Add(EavesBeam)
        tmpBolt.Connect(objArray, 0)
        ' The same hole definition is edited and reused. Tolerance, type and angle carry over, and
        ' only the head diameter and sunk depth change for the cleat. For example, with
        ' WebBoltsDiameter = 12 the beam gets 24/7 and the cleat gets 26/8.
        Dim holeParam As AstSTEELAUTOMATIONLib.BoltHoleDefinition = ThisJoint.CreateBoltHoleParameter
        holeParam.HoleType = eHoleType.PlateSlotAtHead
        holeParam.HoleTolerance = 2
        holeParam.HoleHeadDiameter = EavesBraceData.WebBoltsDiameter * 2
        holeParam.HoleSunkDepth = 7
        holeParam.HoleAlpha_e = 90
        tmpBolt.ChangeHole(EavesBeam, holeParam)
        holeParam.HoleHeadDiameter = EavesBraceData.WebBoltsDiameter * 2 + 2
        holeParam.HoleSunkDepth = 8
        tmpBolt.ChangeHole(eavesStiffenerCleat, holeParam)
        ResultObjects.Add(tmpBolt)

    End Sub

End Class

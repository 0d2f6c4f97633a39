' Builds one strut between two horizontal members at a setting-out distance. A line in the shifted
' system plane is intersected with both members, and an end cleat is placed at each end and
' bolted. On the first and last rail spaces of a C-section run, clamp plates with countersunk
' bolts may be added. The strut profile is then created with end extensions, shortenings and four
' rectangular notches, and is welded to both cleats. Calls share state through m_StrutFixingBolts
' (indexed by row and rail, reused by the next strut's near end), through SideRailFlushWeb
' (downgraded here) and through the m_RailCount and m_RowCount values the caller sets before each
' call.
Option Strict Off
Option Explicit On
Imports System.Math
Imports AstSTEELAUTOMATIONLib
Imports ASBaseLibrary
Imports DSCGEOMCOMLib

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

    ''' <summary>
    ''' settingOut is a distance along the system X axis where the strut is placed. IsEavesStrut
    ''' switches the far end from the next rail to EavesBeam and replaces the far clamp logic with
    ''' the eaves stiffener assembly.
    ''' </summary>
    Private Sub CreateSideRailWCPStrut(ByVal settingOut As Double, ByVal strutData As ColdRolledStrut, Optional ByVal IsEavesStrut As Boolean = False)
        ' Working frame: a copy of SystemCS whose origin is moved settingOut along its X axis. For
        ' example, settingOut = 1500 puts every later point in the plane 1500 along X, and the
        ' axes stay those of SystemCS.
        Dim cs As New CS3d
        cs.setFrom(SystemCS)
        Dim vector As New Vector3d
        Dim origin As New Point3d
        Dim intersectPoint As New Point3d
        vector.setFrom(cs.XAxis)
        vector.Normalize()
        vector.Multiply(settingOut)
        origin.setFrom(cs.Origin)
        origin.Add(vector)
        cs.Origin = origin

        Dim innerLineBeam As StraightBeam
        Dim outerLineBeam As StraightBeam

        ' The eaves strut runs from the last rail (index NumberOfRails - 1) to EavesBeam. Any
        ' other strut runs from rail m_RailCount to rail m_RailCount + 1, so the caller must keep
        ' m_RailCount at most two below the rail count.
        If IsEavesStrut Then
            innerLineBeam = Me.SideRails.Item(NumberOfRails - 1)
            outerLineBeam = EavesBeam
        Else
            innerLineBeam = Me.SideRails.Item(m_RailCount)
            outerLineBeam = Me.SideRails.Item(m_RailCount + 1)
        End If

        Dim innerLinePt As New Point3d
        Dim outerLinePt As New Point3d
        ' Start point on the setting-out line at height GaugeLine1 + GaugeLine2. innerLinePt
        ' ends on innerLineBeam and outerLinePt on outerLineBeam.
        innerLinePt.Create(0, 999999, RailData.GaugeLine1 + RailData.GaugeLine2)
        ' The start point is placed far out along local Y and mapped to world. An axis along cs Y
        ' through it is hit on the inner beam, and a second axis through that hit is hit on the
        ' outer beam. If either intersection fails, the rule is cancelled with CancelRuleException
        ' and no objects are created.
        innerLinePt.TransformBy(cs.Matrix3d)
        If Not New Axis(cs.YAxis, innerLinePt).IntersectWithBeam(innerLineBeam, intersectPoint) Then Throw New CancelRuleException
        innerLinePt.setFrom(intersectPoint)
        If Not New Axis(cs.YAxis, innerLinePt).IntersectWithBeam(outerLineBeam, intersectPoint) Then Throw New CancelRuleException
        outerLinePt.setFrom(intersectPoint)

        ' Both intersection points drop by half of GaugeLine2, so they sit at local height
        ' GaugeLine1 + GaugeLine2 / 2. With GaugeLine1 = 40 and GaugeLine2 = 60 that is 70, midway
        ' between the two gauge lines. Every later "Height - GaugeLine1 - GaugeLine2 / 2" offset
        ' measures from this level.
        vector.setFrom(cs.ZAxis)
        vector.Normalize()
        vector.Multiply(RailData.GaugeLine2 / -2)
        innerLinePt.Add(vector)
        outerLinePt.Add(vector)

        Dim cleatOuterPt As New Point3d
        Dim cleatInnerPt As New Point3d
        Dim cleatCs As New CS3d
        Dim bClampInner As Boolean = False
        Dim bClampOuter As Boolean = False
        ' Built once, this role is shared by the countersunk bolts at the inner and outer clamp
        ' plates.
        Dim CounterformRole As Role = ConstructionHelpers.ConstructRole("Bolt#99", eClassType.BoltClass)
        ' When the single sleeve is treated in here, it is not bolted assembly.
        ' So enable bolt attribute
        RoofAntiSagBase1.EnableBoltAttributes(CounterformRole)

        Dim innerPlate As StraightBeam
        ' An inner clamp plate is considered only for the first rail space of a C section with a
        ' flush-web setting of Both or Bottom. If CheckRailFlange passes, no plate is made and the
        ' setting is downgraded in place (Both to Top, Bottom to None). The change persists for
        ' later calls and for the outer check further down in this same call.
        If m_RailCount = 0 AndAlso Me.IsCSection Then
            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Bottom" Then
                If CheckRailFlange(cs, innerLineBeam, outerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine1 + Me.RailData.GaugeLine2 / 2), 3) Then
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Top"
                    ElseIf SideRailFlushWeb = "Bottom" Then
                        SideRailFlushWeb = "None"
                    End If
                Else
                    ' This 10 shift of innerLinePt stays in effect for the rest of the method. The
                    ' near end cleat, its bolt and the notch origin all start from the shifted
                    ' point.
                    vector.setFrom(cs.YAxis)
                    vector.Normalize()
                    vector.Multiply(10)
                    innerLinePt.Add(vector)
                    cleatOuterPt.setFrom(innerLinePt)
                    vector.setFrom(SystemCS.ZAxis)
                    vector.Normalize()
                    ' Worked numbers: Height 200, GaugeLine1 40, GaugeLine2 60 and Cleat.Lenght
                    ' 100 give 200 - 40 - 30 - 75 = 55. The plate centre is 55 above innerLinePt,
                    ' and the half-length offsets that follow put its ends at 105 and 5.
                    vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - (strutData.Cleat.Lenght - 25))
                    cleatOuterPt.Add(vector)
                    cleatInnerPt.setFrom(cleatOuterPt)
                    vector.setFrom(SystemCS.ZAxis)
                    vector.Normalize()
                    vector.Multiply(strutData.Cleat.Lenght / 2)
                    cleatOuterPt.Add(vector)
                    vector.Multiply(-1)
                    cleatInnerPt.Add(vector)
                    Dim cleatEndToInnerLine As New Point3d
                    cleatEndToInnerLine.setFrom(cleatOuterPt)
                    vector.setFrom(cs.YAxis)
                    vector.Normalize()
                    ' After the +10 shift along Y and this -5, the plate lies 5 along Y from the
                    ' original inner intersection.
                    vector.Multiply(-5)
                    cleatOuterPt.Add(vector)
                    cleatInnerPt.Add(vector)

                    ' Two quarter turns orient the plate's cross-section for its vertical run. The
                    ' same pair is used for the outer plate.
                    cleatCs.setFrom(cs)
                    cleatCs.RotateCSAroundY(Math.PI / 2)
                    cleatCs.RotateCSAroundX(Math.PI / 2)
                    ' The role name joins the prefix, "#3", the rail index and the row index as
                    ' text. Rail 0 and row 2 give the suffix "#302".
                    m_CounterFormPlateRole = ConstructionHelpers.ConstructRole(CounterformPlateRoleName & "#3" & m_RailCount & m_RowCount, eClassType.BeamClass)
                    RoofAntiSagBase1.EnableBeamAttributes(m_CounterFormPlateRole)
                    innerPlate = ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_CounterFormPlateRole, cleatOuterPt, cleatInnerPt, cleatCs)
                    innerPlate.Material = ClampPlateMaterial
                    innerPlate.Coating = ClampPlateCoating
                    innerPlate.Denotation = ClampPlateName
                    innerPlate.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then innerPlate.ItemNumber = ClampPlateCommodity
                    ResultObjects.Add(innerPlate)
                    bClampInner = True
                End If
            End If
        End If

        Dim outerPlate As StraightBeam
        ' The outer clamp plate applies only to the last rail space (m_RailCount = NumberOfRails -
        ' 2). With NumberOfRails = 2 this is also the first space, so both plate blocks run in one
        ' call. A Both setting that the inner check downgraded to Top still allows this plate.
        If m_RailCount = Me.NumberOfRails - 2 AndAlso Me.IsCSection Then
            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Top" Then
                ' An eaves beam with EavesHangerStrut set is handled like a passed flange check:
                ' no outer plate, and the flush-web setting is downgraded.
                If (Me.IsEavesBeam AndAlso EavesHangerStrut) OrElse CheckRailFlange(cs, outerLineBeam, innerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine1 + Me.RailData.GaugeLine2 / 2), 3) Then
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Bottom"
                    ElseIf SideRailFlushWeb = "Top" Then
                        SideRailFlushWeb = "None"
                    End If
                Else
                    vector.setFrom(cs.YAxis)
                    vector.Normalize()
                    vector.Multiply(-10)
                    ' The -10 shift of outerLinePt likewise carries into the far cleat, its bolt, the
                    ' strut end and the far notches.
                    outerLinePt.Add(vector)
                    cleatOuterPt.setFrom(outerLinePt)
                    vector.setFrom(SystemCS.ZAxis)
                    vector.Normalize()
                    vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - (strutData.Cleat.Lenght - 25))
                    cleatOuterPt.Add(vector)
                    cleatInnerPt.setFrom(cleatOuterPt)
                    vector.setFrom(SystemCS.ZAxis)
                    vector.Normalize()
                    vector.Multiply(strutData.Cleat.Lenght / 2)
                    cleatOuterPt.Add(vector)
                    vector.Multiply(-1)
                    cleatInnerPt.Add(vector)
                    Dim cleatEndToInnerLine As New Point3d
                    cleatEndToInnerLine.setFrom(cleatOuterPt)
                    vector.setFrom(cs.YAxis)
                    vector.Normalize()
                    ' Mirror of the inner plate: a -10 shift, then +5, leaves the plate 5 along -Y
                    ' from the original outer intersection.
                    vector.Multiply(5)
                    cleatOuterPt.Add(vector)
                    cleatInnerPt.Add(vector)

                    cleatCs.setFrom(cs)
                    cleatCs.RotateCSAroundY(Math.PI / 2)
                    cleatCs.RotateCSAroundX(Math.PI / 2)
                    m_CounterFormPlateRole = ConstructionHelpers.ConstructRole(CounterformPlateRoleName & "#3" & m_RailCount & m_RowCount, eClassType.BeamClass)
                    RoofAntiSagBase1.EnableBeamAttributes(m_CounterFormPlateRole)
                    outerPlate = ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_CounterFormPlateRole, cleatOuterPt, cleatInnerPt, cleatCs)
                    outerPlate.Material = ClampPlateMaterial
                    outerPlate.Coating = ClampPlateCoating
                    outerPlate.Denotation = ClampPlateName
                    outerPlate.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then outerPlate.ItemNumber = ClampPlateCommodity
                    ResultObjects.Add(outerPlate)
                    bClampOuter = True
                End If
            End If
        End If

        ' The near end cleat is set Cleat.Offset along X from the rail point. It uses innerLinePt,
        ' which still carries the +10 when an inner plate was made.
        cleatInnerPt.setFrom(innerLinePt)
        vector.setFrom(cs.XAxis)
        vector.Normalize()
        vector.Multiply(strutData.Cleat.Offset)
        cleatInnerPt.Add(vector)
        vector.setFrom(cs.ZAxis)
        vector.Normalize()
        ' With the same numbers, the top of the end cleat is 200 - 40 - 30 - 25 = 105 above
        ' innerLinePt, and its other end is Cleat.Lenght lower at 5. This is the same span as the
        ' clamp plate.
        vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - 25)
        cleatInnerPt.Add(vector)

        ' The other cleat end lies Cleat.Lenght straight down from the top end, using the unit Z
        ' vector that remains after normalising.
        cleatOuterPt.setFrom(cleatInnerPt)
        vector.Normalize()
        vector.Multiply(-strutData.Cleat.Lenght)
        cleatOuterPt.Add(vector)
        cleatCs.setFrom(cs)
        cleatCs.RotateCSAroundZ(Math.PI / 2)
        ' This role name is prefix + "#11" + rail + row. The far cleat below appends the row index
        ' a second time, so the two cleats get different names.
        m_StrutEndCleatRole = ConstructionHelpers.ConstructRole(StrutEndCleatRoleName & "#11" & m_RailCount & m_RowCount, eClassType.BeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_StrutEndCleatRole)
        Dim strutEndCleat As StraightBeam = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_StrutEndCleatRole, cleatOuterPt, cleatInnerPt, cleatCs)
        strutEndCleat.refAxis = eProfRefAxis.REF_AXIS_Y
        strutEndCleat.BeamOffsetX = 2
        strutEndCleat.Material = StrutEndCleatMaterial
        strutEndCleat.Coating = StrutEndCleatCoating
        strutEndCleat.Denotation = StrutEndCleatName
        strutEndCleat.Note = StrutEndCleatOthers
        If StrutEndCleatCommodity <> "" Then strutEndCleat.ItemNumber = StrutEndCleatCommodity
        ResultObjects.Add(strutEndCleat)

        Dim strutFixingBolt As Bolt
        Dim boltedBeams As AstObjectsArr = ThisJoint.CreateObjectsArray

        ' A slot already holds a bolt when the previous strut in this row stored its far-end bolt
        ' at index m_RailCount + 1. That bolt is reused and only gains this cleat, so reuse
        ' depends on struts being built in increasing rail order within a row.
        If m_StrutFixingBolts(m_RowCount, m_RailCount) Is Nothing Then
            cleatCs.setFrom(cs)
            cleatCs.RotateCSAroundX(Math.PI / 2)
            cleatCs.RotateCSAroundY(Math.PI)
            origin.setFrom(innerLinePt)
            vector.setFrom(cs.ZAxis)
            vector.Normalize()
            ' The bolt origin is 75 below local height Height, that is 55 above innerLinePt with
            ' the example numbers. This is the midpoint of the cleat's 105 to 5 span.
            vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - 75)
            origin.Add(vector)
            cleatCs.Origin = origin
            If bClampInner Then
                ' The frame is turned half a turn about Y before the countersunk bolt is made, and
                ' turned back afterwards.
                cleatCs.RotateCSAroundY(Math.PI)
                strutFixingBolt = ThisJoint.CreateBoltInfinitMid(CounterformRole, BoltsGrade, "CSK", 0, 50, 1, 2, strutData.BoltDiameter, cleatCs)
                strutFixingBolt.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_Start
                strutFixingBolt.BoltSet = BoltsAssembly
                strutFixingBolt.SetHoleTolerance(2, True)
                ' innerPlate is assigned only when bClampInner is set, which is exactly when this
                ' branch runs.
                boltedBeams.Add(innerPlate)
                boltedBeams.Add(innerLineBeam)
                boltedBeams.Add(strutEndCleat)
                strutFixingBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
                Dim bhd_InBoltHole As BoltHoleDefinition = ThisJoint.CreateBoltHoleParameter
                bhd_InBoltHole.HoleType = eHoleType.SUNKEN_BOLT_HOLE
                bhd_InBoltHole.HoleTolerance = 2
                bhd_InBoltHole.HoleHeadDiameter = strutData.BoltDiameter * 2
                ' The sunk depth reduces to (d - 2) / 2. A 12 bolt gets a head diameter of 24 and
                ' a depth of 5.
                bhd_InBoltHole.HoleSunkDepth = (strutData.BoltDiameter * 2 - strutData.BoltDiameter - 2) / 2 - 0
                bhd_InBoltHole.HoleAlpha_e = 90
                strutFixingBolt.ChangeHole(innerLineBeam, bhd_InBoltHole)

                bhd_InBoltHole.HoleType = eHoleType.SINGLE_HOLE
                ' The plate's tolerance is 32 - d, which gives 20 for a 12 bolt. The sum d +
                ' tolerance therefore stays 32 whatever the diameter.
                bhd_InBoltHole.HoleTolerance = 32 - strutData.BoltDiameter
                strutFixingBolt.ChangeHole(innerPlate, bhd_InBoltHole)
                ResultObjects.Add(strutFixingBolt)
                m_StrutFixingBolts(m_RowCount, m_RailCount) = strutFixingBolt
                cleatCs.RotateCSAroundY(Math.PI)
            Else
                strutFixingBolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 50, 1, 2, strutData.BoltDiameter, cleatCs)
                strutFixingBolt.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_Start
                strutFixingBolt.BoltSet = BoltsAssembly
                strutFixingBolt.SetHoleTolerance(2, True)
                ResultObjects.Add(strutFixingBolt)
                m_StrutFixingBolts(m_RowCount, m_RailCount) = strutFixingBolt
                boltedBeams.Add(innerLineBeam)
                boltedBeams.Add(strutEndCleat)
                strutFixingBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
            End If
        Else
            ' Reuse path: the stored bolt already joins the previous strut's far cleat and this
            ' rail, and now also joins this strut's near cleat.
            strutFixingBolt = m_StrutFixingBolts(m_RowCount, m_RailCount)
            boltedBeams.Add(strutEndCleat)
            strutFixingBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
        End If

        Dim strutEndCleatPlane As New Plane
        ' With rail 1 and row 2 the near cleat suffix is "#1112" and this one is "#11122".
        m_StrutEndCleatRole = ConstructionHelpers.ConstructRole(StrutEndCleatRoleName & "#11" & m_RailCount & m_RowCount & m_RowCount, eClassType.BeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_StrutEndCleatRole)
        ' Projecting onto the plane through outerLinePt, normal to Y, moves the copied cleat points to
        ' the other beam. Their height and X offset are kept.
        strutEndCleatPlane.CreateFromPointAndNormal(outerLinePt, cs.YAxis)
        cleatInnerPt.orthoProject(strutEndCleatPlane)
        cleatOuterPt.orthoProject(strutEndCleatPlane)
        ' This frame differs from the near cleat's quarter turn about Z, and the start and end
        ' points are passed in swapped order. The far cleat is therefore set up differently from
        ' the near one.
        cleatCs.setFrom(cs)
        cleatCs.RotateCSAroundZ(Math.PI)
        cleatCs.RotateCSAroundX(-Math.PI / 2)
        Dim solidStrutEndCleat As StraightBeam = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_StrutEndCleatRole, cleatInnerPt, cleatOuterPt, cleatCs)
        solidStrutEndCleat.refAxis = eProfRefAxis.REF_AXIS_Y
        solidStrutEndCleat.BeamOffsetX = 2
        solidStrutEndCleat.Material = StrutEndCleatMaterial
        solidStrutEndCleat.Coating = StrutEndCleatCoating
        solidStrutEndCleat.Denotation = StrutEndCleatName
        solidStrutEndCleat.Note = StrutEndCleatOthers
        If StrutEndCleatCommodity <> "" Then solidStrutEndCleat.ItemNumber = StrutEndCleatCommodity
        ResultObjects.Add(solidStrutEndCleat)

        ' An eaves strut fixes its far cleat with a single bolt and adds a stiffener on EavesBeam,
        ' an optional brace cleat and a second countersunk bolt. The bolt is not stored in
        ' m_StrutFixingBolts.
        If IsEavesStrut Then
            ' if it is eaves strut, there is a bolt between eaves cleat and eaves strut
            cleatCs.setFrom(cs)
            cleatCs.RotateCSAroundX(Math.PI / 2)
            cleatCs.RotateCSAroundY(Math.PI)
            origin.setFrom(outerLinePt)
            vector.setFrom(cs.ZAxis)
            vector.Normalize()
            ' The bolt height comes from the eaves bracing gauge line instead of the fixed 75 used
            ' at rail ends.
            vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - EavesBraceData.EavesBeamGaugeLine3)

            origin.Add(vector)
            cleatCs.Origin = origin
            strutFixingBolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, strutData.BoltDiameter, cleatCs)
            strutFixingBolt.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_Start
            strutFixingBolt.BoltSet = BoltsAssembly
            strutFixingBolt.SetHoleTolerance(2, True)
            ResultObjects.Add(strutFixingBolt)

            boltedBeams = ThisJoint.CreateObjectsArray
            boltedBeams.Add(solidStrutEndCleat)
            boltedBeams.Add(outerLineBeam)

            Dim insideHole As Hole
            Dim holeRole As Role = ConstructionHelpers.ConstructRole("Hole#98", eClassType.HoleClass)
            ' A separate single hole is cut only in the far cleat, 50 below the bolt along Z. Its
            ' diameter is the bolt diameter plus 2.
            origin.setFrom(cleatCs.Origin)
            vector.setFrom(cs.ZAxis)
            vector.Normalize()
            vector.Multiply(-50)
            origin.Add(vector)
            cleatCs.Origin = origin
            insideHole = solidStrutEndCleat.CreateHolePattern(holeRole, eHoleType.SINGLE_HOLE, ePatternArranger.RECTANGULAR_PATTERN_ARRANGER, strutData.BoltDiameter + 2 + 0, eBeamEnd.BEAMEND_NONE, cleatCs)
            insideHole.SetRectangularArrangerInfo(0, 0, 1, 1)
            ResultObjects.Add(insideHole)
            Dim eavesStiffenerCs As New CS3d
            eavesStiffenerCs.setFrom(cs)
            origin.setFrom(outerLinePt)
            ' The stiffener frame starts from outerLinePt passed to EavesBeam's Y reference-axis
            ' query. The result is projected back onto the setting-out plane (through cs origin,
            ' normal to X), and the frame is then turned a quarter about X.
            Me.EavesBeam.getRefAxisWCS(eProfRefAxis.REF_AXIS_Y, origin, vector)
            strutEndCleatPlane.CreateFromPointAndNormal(cs.Origin, cs.XAxis)
            origin.orthoProject(strutEndCleatPlane)
            eavesStiffenerCs.Origin = origin
            eavesStiffenerCs.RotateCSAroundX(-Math.PI / 2)

            ' The stiffener start is StiffenerBottomGap up, 2.9 across and half of StiffenerLength
            ' back along X from the stiffener frame origin.
            cleatInnerPt.setFrom(eavesStiffenerCs.Origin)
            vector.setFrom(eavesStiffenerCs.ZAxis)
            vector.Normalize()
            vector.Multiply(EavesBraceData.StiffenerBottomGap)
            cleatInnerPt.Add(vector)
            vector.setFrom(eavesStiffenerCs.YAxis)
            vector.Normalize()
            vector.Multiply(2.9)
            cleatInnerPt.Add(vector)
            vector.setFrom(eavesStiffenerCs.XAxis)
            vector.Normalize()
            vector.Multiply(EavesBraceData.StiffenerLength / -2)
            cleatInnerPt.Add(vector)
            cleatOuterPt.setFrom(cleatInnerPt)
            ' The vector held -StiffenerLength / 2 along X, and multiplying by -2 turns it into
            ' +StiffenerLength. A length of 300 therefore runs from -150 to +150 about the origin.
            vector.Multiply(-2)
            cleatOuterPt.Add(vector)

            cleatCs.setFrom(eavesStiffenerCs)
            cleatCs.RotateCSAroundZ(Math.PI)
            m_EavesStiffenerCleatRole = ConstructionHelpers.ConstructRole(EavesStiffenerCleatRoleName & "#8" & m_RailCount & m_RowCount, eClassType.BeamClass)
            RoofAntiSagBase1.EnableBeamAttributes(m_EavesStiffenerCleatRole)
            Dim eavesStiffener As StraightBeam = ThisJoint.CreateStraightBeam(EavesBraceData.StiffenerClassName, EavesBraceData.StiffenerSectionName, m_EavesStiffenerCleatRole, cleatOuterPt, cleatInnerPt, cleatCs)
            eavesStiffener.refAxis = eProfRefAxis.REF_AXIS_Y
            eavesStiffener.Material = StrutEndCleatMaterial
            eavesStiffener.Coating = StrutEndCleatCoating
            eavesStiffener.Denotation = StrutEndCleatName
            eavesStiffener.Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then eavesStiffener.ItemNumber = StrutEndCleatCommodity
            ResultObjects.Add(eavesStiffener)

            boltedBeams.Add(eavesStiffener)
            strutFixingBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
            Dim stiffenerHoleDef As BoltHoleDefinition = ThisJoint.CreateBoltHoleParameter()
            ' Only the stiffener's hole on this bolt uses tolerance 6. The other parts keep the 2
            ' set on the bolt.
            stiffenerHoleDef.HoleTolerance = 6
            strutFixingBolt.ChangeHole(eavesStiffener, stiffenerHoleDef)

            ' A fresh list is started for the stiffener-to-eaves bolt. The brace cleat, when
            ' present, is listed before the stiffener and the eaves beam.
            boltedBeams = ThisJoint.CreateObjectsArray
            If EavesBraceCleat Then
                Dim stiffenerThickness As Double = eavesStiffener.getProfType.getGeometricalData(eProfCommonData.ProfThickness)
                cleatInnerPt.setFrom(eavesStiffenerCs.Origin)
                vector.setFrom(eavesStiffenerCs.YAxis)
                vector.Normalize()
                ' The brace cleat sits the stiffener's thickness beyond the same 2.9 offset,
                ' placing it past the stiffener in Y.
                vector.Multiply(stiffenerThickness + 2.9)
                cleatInnerPt.Add(vector)
                vector.setFrom(eavesStiffenerCs.ZAxis)
                vector.Normalize()
                ' The cleat top is half of BottomCleatLength above height EavesBeamGaugeLine1 +
                ' EavesBeamGaugeLine2 / 2, and its other end is a full length lower. This centres
                ' it on the height where the stiffener bolt frame is placed.
                vector.Multiply(EavesBraceData.EavesBeamGaugeLine1 + EavesBraceData.EavesBeamGaugeLine2 / 2 + EavesBraceData.BottomCleatLength / 2)
                cleatInnerPt.Add(vector)
                vector.setFrom(eavesStiffenerCs.XAxis)
                vector.Normalize()
                ' The cleat goes SetoutDistance + BottomCleatThickness along the stiffener X axis,
                ' toward -X unless EavesBraceCleatChangeHand is set.
                vector.Multiply(EavesBraceData.SetoutDistance + EavesBraceData.BottomCleatThickness)
                If Not EavesBraceCleatChangeHand Then vector.Multiply(-1)
                cleatInnerPt.Add(vector)
                cleatOuterPt.setFrom(cleatInnerPt)
                vector.setFrom(eavesStiffenerCs.ZAxis)
                vector.Normalize()
                vector.Multiply(-EavesBraceData.BottomCleatLength)
                cleatOuterPt.Add(vector)

                cleatCs.setFrom(eavesStiffenerCs)
                cleatCs.RotateCSAroundY(Math.PI / 2)
                cleatCs.RotateCSAroundX(-Math.PI / 2)
                ' In the changed-hand case the two ends are swapped, with origin used as a
                ' temporary holder.
                If EavesBraceCleatChangeHand Then
                    origin.setFrom(cleatInnerPt)
                    cleatInnerPt.setFrom(cleatOuterPt)
                    cleatOuterPt.setFrom(origin)
                End If
                m_EavesBraceCleatRole = ConstructionHelpers.ConstructRole(EavesBraceCleatRoleName & "#6" & m_RailCount & m_RowCount, eClassType.BeamClass)
                RoofAntiSagBase1.EnableBeamAttributes(m_EavesBraceCleatRole)
                m_EavesBraceCleatRole.Attribute(eAttributeCodes.User_Defined_Attribute) = 0
                Dim eavesCleat As StraightBeam = ThisJoint.CreateStraightBeam(EavesBraceData.BottomCleatClassName, EavesBraceData.BottomCleatSectionName, m_EavesBraceCleatRole, cleatInnerPt, cleatOuterPt, cleatCs)
                eavesCleat.refAxis = eProfRefAxis.REF_AXIS_Y
                eavesCleat.Material = EavesBraceCleatMaterial
                eavesCleat.Coating = EavesBraceCleatCoating
                eavesCleat.Denotation = EavesBraceCleatName
                eavesCleat.Note = EavesBraceCleatOthers
                If EavesBraceCleatCommodity <> "" Then eavesCleat.ItemNumber = EavesBraceCleatCommodity
                ' The brace cleat goes into m_EavesBraceCleats, not into ResultObjects.
                m_EavesBraceCleats.Add(eavesCleat)
                boltedBeams.Add(eavesCleat)
            End If

            ' The bolt frame is raised to the brace cleat's centre height and turned a quarter
            ' about X.
            cleatCs.setFrom(eavesStiffenerCs)
            vector.Create(0, 0, EavesBraceData.EavesBeamGaugeLine1 + EavesBraceData.EavesBeamGaugeLine2 / 2)
            cleatCs.TranslateCS(vector)
            cleatCs.RotateCSAroundX(Math.PI / 2)
            Dim eavesStiffenerBoltRole As Role = ConstructionHelpers.ConstructRole("Bolt#99", eClassType.BoltClass)
            RoofAntiSagBase1.EnableBoltAttributes(eavesStiffenerBoltRole)
            Dim eavesStiffenerBolt As Bolt = ThisJoint.CreateBoltInfinitMid(eavesStiffenerBoltRole, BoltsGrade, "CSK", 0, EavesBraceData.EavesBeamGaugeLine2, 1, 2, EavesBraceData.WebBoltsDiameter, cleatCs)
            eavesStiffenerBolt.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_Start
            eavesStiffenerBolt.BoltSet = BoltsAssembly
            eavesStiffenerBolt.SetHoleTolerance(2, True)
            boltedBeams.Add(eavesStiffener)
            boltedBeams.Add(EavesBeam)
            eavesStiffenerBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
            Dim eavesStiffenerHoleDef As BoltHoleDefinition = ThisJoint.CreateBoltHoleParameter
            ' Both countersinks start from twice the web bolt diameter. On the stiffener the head
            ' diameter is 2 larger and the depth is 8 instead of 7.
            eavesStiffenerHoleDef.HoleType = eHoleType.SUNKEN_BOLT_HOLE
            eavesStiffenerHoleDef.HoleTolerance = 2
            eavesStiffenerHoleDef.HoleHeadDiameter = EavesBraceData.WebBoltsDiameter * 2
            eavesStiffenerHoleDef.HoleSunkDepth = 7
            eavesStiffenerHoleDef.HoleAlpha_e = 90
            eavesStiffenerBolt.ChangeHole(EavesBeam, eavesStiffenerHoleDef)
            eavesStiffenerHoleDef.HoleHeadDiameter = EavesBraceData.WebBoltsDiameter * 2 + 2
            eavesStiffenerHoleDef.HoleSunkDepth = 8
            eavesStiffenerBolt.ChangeHole(eavesStiffener, eavesStiffenerHoleDef)
            ResultObjects.Add(eavesStiffenerBolt)

        Else
            ' Rail far end: the bolt is at the same 75-below-Height level as the near bolt, but
            ' taken from outerLinePt. Unlike the inner clamp case, no half-turn flip is applied
            ' here.
            cleatCs.setFrom(cs)
            cleatCs.RotateCSAroundX(Math.PI / 2)
            cleatCs.RotateCSAroundY(Math.PI)
            origin.setFrom(outerLinePt)
            vector.setFrom(cs.ZAxis)
            vector.Normalize()
            vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - 75)
            origin.Add(vector)
            cleatCs.Origin = origin
            If bClampOuter Then
                strutFixingBolt = ThisJoint.CreateBoltInfinitMid(CounterformRole, BoltsGrade, "CSK", 0, 50, 1, 2, strutData.BoltDiameter, cleatCs)
                strutFixingBolt.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_Start
                strutFixingBolt.BoltSet = BoltsAssembly
                strutFixingBolt.SetHoleTolerance(2, True)
                ResultObjects.Add(strutFixingBolt)
                ' Storing at m_RailCount + 1 lets the next strut in this row find the bolt and
                ' reuse it for its near end.
                m_StrutFixingBolts(m_RowCount, m_RailCount + 1) = strutFixingBolt
                boltedBeams = ThisJoint.CreateObjectsArray
                boltedBeams.Add(solidStrutEndCleat)
                boltedBeams.Add(outerLineBeam)
                boltedBeams.Add(outerPlate)
                strutFixingBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
                Dim bhd_OutBoltHole As BoltHoleDefinition = ThisJoint.CreateBoltHoleParameter
                bhd_OutBoltHole.HoleType = eHoleType.SUNKEN_BOLT_HOLE
                bhd_OutBoltHole.HoleTolerance = 2
                bhd_OutBoltHole.HoleHeadDiameter = strutData.BoltDiameter * 2
                bhd_OutBoltHole.HoleSunkDepth = (strutData.BoltDiameter * 2 - strutData.BoltDiameter - 2) / 2 - 0
                bhd_OutBoltHole.HoleAlpha_e = 90
                strutFixingBolt.ChangeHole(outerLineBeam, bhd_OutBoltHole)
                bhd_OutBoltHole.HoleType = eHoleType.SINGLE_HOLE
                bhd_OutBoltHole.HoleTolerance = 32 - strutData.BoltDiameter
                strutFixingBolt.ChangeHole(outerPlate, bhd_OutBoltHole)
            Else
                strutFixingBolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 50, 1, 2, strutData.BoltDiameter, cleatCs)
                strutFixingBolt.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_Start
                strutFixingBolt.BoltSet = BoltsAssembly
                strutFixingBolt.SetHoleTolerance(2, True)
                ResultObjects.Add(strutFixingBolt)
                m_StrutFixingBolts(m_RowCount, m_RailCount + 1) = strutFixingBolt
                boltedBeams = ThisJoint.CreateObjectsArray
                boltedBeams.Add(solidStrutEndCleat)
                boltedBeams.Add(outerLineBeam)
                strutFixingBolt.Connect(boltedBeams, eAssembleLocation.ASSEMBLY_LOCATION_Start)
            End If
        End If

        ' The strut points sit at local height Height, which is 130 above innerLinePt with the
        ' example numbers. They are Cleat.Offset along X, like the cleats.
        cleatInnerPt.setFrom(innerLinePt)
        vector.setFrom(cs.XAxis)
        vector.Normalize()
        vector.Multiply(strutData.Cleat.Offset)
        cleatInnerPt.Add(vector)
        vector.setFrom(cs.ZAxis)
        vector.Normalize()
        vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2)
        cleatInnerPt.Add(vector)
        ' Cancels the +10 given to innerLinePt for the inner clamp plate, so the strut end stays on
        ' the original rail intersection while the cleat and bolt keep the shift.
        If bClampInner Then
            vector.setFrom(cs.YAxis)
            vector.Normalize()
            vector.Multiply(-10)
            cleatInnerPt.Add(vector)
        End If

        cleatOuterPt.setFrom(cleatInnerPt)
        strutEndCleatPlane.CreateFromPointAndNormal(outerLinePt, cs.YAxis)
        cleatOuterPt.orthoProject(strutEndCleatPlane)
        ' Cancels the -10 given to outerLinePt for the outer clamp plate, in the same way.
        If bClampOuter Then
            vector.setFrom(cs.YAxis)
            vector.Normalize()
            vector.Multiply(10)
            cleatOuterPt.Add(vector)
        End If

        cleatCs.setFrom(cs)
        cleatCs.RotateCSAroundZ(Math.PI / 2)
        m_WCPRole = ConstructionHelpers.ConstructRole(WCPRoleName & "#15" & m_RailCount & m_RowCount, eClassType.BeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_WCPRole)
        ' The profile starts at the outer member and ends at the inner member. Every later
        ' EndPoint or BEAMEND_END reference therefore means the inner end.
        Dim strutProfile As StraightBeam = ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_WCPRole, cleatOuterPt, cleatInnerPt, cleatCs)
        strutProfile.refAxis = eProfRefAxis.REF_AXIS_X
        strutProfile.Material = WCPMaterial
        strutProfile.Coating = WCPCoating
        strutProfile.Denotation = WCPName
        strutProfile.Note = WCPOthers
        If WCPCommodity <> "" Then strutProfile.ItemNumber = WCPCommodity
        ' The strut is the main part of the assembly, with its own prefix and LotOrPhase. The
        ' cleats and plates carry no such setting here.
        strutProfile.Assembly = LotOrPhase

        strutProfile.IsMainPart = True
        strutProfile.MainPartPrefix = WCPPrefix

        ResultObjects.Add(strutProfile)

        Dim InnerStrutLength As Double
        ' When the inner flange check fails, the inner end is extended by the rail thickness
        ' toward -Y, and a non-zero EndGap then causes a shortening at innerLinePt. If EndGap is
        ' 0, the extension stays and no shortening is added.
        If CheckRailFlange(cs, innerLineBeam, outerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine2 / 2 + Me.RailData.GaugeLine1) - 5, 3) Then
            InnerStrutLength = 0
        Else
            InnerStrutLength = strutData.EndGap
            origin.setFrom(strutProfile.EndPoint)
            vector.setFrom(cs.YAxis)
            vector.Multiply(-GetRailThickness(innerLineBeam, ManufacturerName))
            origin.Add(vector)
            strutProfile.EndPoint = origin
        End If

        Dim OuterStrutLength As Double
        If IsEavesStrut Then
            OuterStrutLength = 0
        Else
            ' An eaves strut never gets a far-end gap. A rail far end is extended by the rail
            ' thickness toward +Y when its flange check fails.
            If CheckRailFlange(cs, outerLineBeam, innerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine2 / 2 + Me.RailData.GaugeLine1) - 5, 3) Then
                OuterStrutLength = 0
            Else
                OuterStrutLength = strutData.EndGap
                origin.setFrom(strutProfile.StartPoint)
                vector.setFrom(cs.YAxis)
                vector.Multiply(GetRailThickness(outerLineBeam, ManufacturerName))
                origin.Add(vector)
                strutProfile.StartPoint = origin
            End If
        End If

        ' Each shortening plane is the Y-normal plane through that end's rail point, so the
        ' earlier extension is cut back to that plane.
        If OuterStrutLength > 0 Then
            strutEndCleatPlane.CreateFromPointAndNormal(outerLinePt, cs.YAxis)
            Dim sb As BeamShortening = strutProfile.addBeamShortening(eBeamEnd.BEAMEND_START, strutEndCleatPlane)
            ResultObjects.Add(sb)
        End If
        If InnerStrutLength > 0 Then
            strutEndCleatPlane.CreateFromPointAndNormal(innerLinePt, cs.YAxis)
            Dim sb As BeamShortening = strutProfile.addBeamShortening(eBeamEnd.BEAMEND_END, strutEndCleatPlane)
            ResultObjects.Add(sb)
        End If

        ' The notch frame is turned a quarter about Y and moved from innerLinePt by the strut
        ' height and Cleat.Offset. Its local X axis runs down the cleat height, and its local Y
        ' axis gives the notch depth.
        cleatCs.setFrom(cs)
        cleatCs.RotateCSAroundY(Math.PI / 2)
        cleatCs.Origin = innerLinePt
        cleatCs.TranslateCS(ConstructionHelpers.ConstructVector3d(-(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2), 0, strutData.Cleat.Offset))

        ' Each notch is a 25-wide rectangle in the frame's X-Y plane. Its depth is 6 when the
        ' flange check passes and EndGap otherwise.
        Dim notchOffsetX As Double = 25
        Dim notchPoints As New Point3dArray
        Dim notchOffsetY As Double
        If CheckRailFlange(cs, innerLineBeam, outerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine2 / 2 + Me.RailData.GaugeLine1) - 5, 3) Then
            notchOffsetY = 6
        Else
            notchOffsetY = strutData.EndGap
        End If
        Dim notchOrigin As New Point3d
        Dim notchPt1 As New Point3d
        Dim notchPt2 As New Point3d
        Dim notchPt3 As New Point3d
        notchOrigin.Create(0, 0, 0)
        notchOrigin.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchOrigin)
        notchPt1.Create(notchOffsetX, 0, 0)
        notchPt1.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt1)
        notchPt2.Create(notchOffsetX, notchOffsetY, 0)
        notchPt2.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt2)
        notchPt3.Create(0, notchOffsetY, 0)
        notchPt3.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt3)
        ' The origin is appended again to close the rectangle.
        notchPoints.Add(notchOrigin)
        Dim notchRole As Role = ConstructionHelpers.ConstructRole("Not_Visible", eClassType.BeamMultiContourNotchClass)
        Dim notchPoly As New AugPolygon3d
        notchPoly.AppendVertices(notchPoints)
        Dim notchContour As BeamMultiContourNotch = strutProfile.addBeamMultiContourNotch(notchRole, eBeamEnd.BEAMEND_END, notchPoly)
        ResultObjects.Add(notchContour)

        ' The second inner notch uses a check 148 below the reference height instead of 5,
        ' matching its position 150 further along.
        If CheckRailFlange(cs, innerLineBeam, outerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine2 / 2 + Me.RailData.GaugeLine1) - 148, 3) Then
            notchOffsetY = 6
        Else
            notchOffsetY = strutData.EndGap
        End If

        ' Moving 150 and drawing toward -25 puts the second rectangle at 125 to 150, so the two
        ' notches bracket a 100 span.
        cleatCs.TranslateCS(ConstructionHelpers.ConstructVector3d(150, 0, 0))
        notchPoints.Clear()
        notchOrigin.Create(0, 0, 0)
        notchOrigin.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchOrigin)
        notchPt1.Create(-notchOffsetX, 0, 0)
        notchPt1.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt1)
        notchPt2.Create(-notchOffsetX, notchOffsetY, 0)
        notchPt2.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt2)
        notchPt3.Create(0, notchOffsetY, 0)
        notchPt3.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt3)
        notchPoints.Add(notchOrigin)
        Dim notchPoly2 As New AugPolygon3d
        notchPoly2.AppendVertices(notchPoints)
        Dim notchContour2 As BeamMultiContourNotch = strutProfile.addBeamMultiContourNotch(notchRole, eBeamEnd.BEAMEND_END, notchPoly2)
        ResultObjects.Add(notchContour2)

        ' For an eaves strut the far notches always take depth 6, and no flange check is made.
        If IsEavesStrut Then
            notchOffsetY = 6
        Else
            If CheckRailFlange(cs, outerLineBeam, innerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine2 / 2 + Me.RailData.GaugeLine1) - 5, 3) Then
                notchOffsetY = 6
            Else
                notchOffsetY = strutData.EndGap
            End If
        End If
        ' Only the origin is reset, so the quarter turn is kept and the earlier 150 move is
        ' discarded.
        cleatCs.Origin = outerLinePt
        cleatCs.TranslateCS(ConstructionHelpers.ConstructVector3d(-(RailData.Height - (Me.RailData.GaugeLine2 / 2 + Me.RailData.GaugeLine1)), 0, strutData.Cleat.Offset))
        notchPoints.Clear()
        notchOrigin.Create(0, 0, 0)
        notchOrigin.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchOrigin)
        notchPt1.Create(notchOffsetX, 0, 0)
        notchPt1.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt1)
        ' The far notches extend toward -Y, mirroring the inner ones toward the opposite end.
        notchPt2.Create(notchOffsetX, -notchOffsetY, 0)
        notchPt2.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt2)
        notchPt3.Create(0, -notchOffsetY, 0)
        notchPt3.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt3)
        notchPoints.Add(notchOrigin)
        Dim notchPoly3 As New AugPolygon3d
        notchPoly3.AppendVertices(notchPoints)
        ' All four notches, far ones included, are attached to BEAMEND_END.
        Dim notchContour3 As BeamMultiContourNotch = strutProfile.addBeamMultiContourNotch(notchRole, eBeamEnd.BEAMEND_END, notchPoly3)
        ResultObjects.Add(notchContour3)
        If IsEavesStrut Then
            notchOffsetY = 6
        Else
            If CheckRailFlange(cs, outerLineBeam, innerLinePt, Me.RailData.Height - (Me.RailData.GaugeLine2 / 2 + Me.RailData.GaugeLine1) - 148, 3) Then
                notchOffsetY = 6
            Else
                notchOffsetY = strutData.EndGap
            End If
        End If
        cleatCs.TranslateCS(ConstructionHelpers.ConstructVector3d(150, 0, 0))
        notchPoints.Clear()
        notchOrigin.Create(0, 0, 0)
        notchOrigin.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchOrigin)
        notchPt1.Create(-notchOffsetX, 0, 0)
        notchPt1.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt1)
        notchPt2.Create(-notchOffsetX, -notchOffsetY, 0)
        notchPt2.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt2)
        notchPt3.Create(0, -notchOffsetY, 0)
        notchPt3.TransformBy(cleatCs.Matrix3d)
        notchPoints.Add(notchPt3)
        notchPoints.Add(notchOrigin)
        Dim notchPoly4 As New AugPolygon3d
        notchPoly4.AppendVertices(notchPoints)
        Dim notchContour4 As BeamMultiContourNotch = strutProfile.addBeamMultiContourNotch(notchRole, eBeamEnd.BEAMEND_END, notchPoly4)
        ResultObjects.Add(notchContour4)

        ' A single weld at the near cleat's start point joins the near cleat, the strut and the
        ' far cleat, with upper and lower seams set from the class weld settings.
        Dim weldPt As New Point3d
        weldPt.setFrom(strutEndCleat.StartPoint)
        Dim weldedBeams As AstObjectsArr = ThisJoint.CreateObjectsArray
        weldedBeams.Add(strutEndCleat)
        weldedBeams.Add(strutProfile)
        weldedBeams.Add(solidStrutEndCleat)
        cleatCs.setFrom(cs)
        cleatCs.Origin = weldPt
        Dim strutEndWeld As Weld
        strutEndWeld = ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, UpperWeldSize, weldPt, cleatCs)
        strutEndWeld.AssemblyLocation = eAssembleLocation.ASSEMBLY_LOCATION_End
        strutEndWeld.ChangeSeamType(eWeldSeam.ASSEMBLY_SEAM_UPPER, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, UpperWeldSize, LowerWeldDistanceFromUpper)
        strutEndWeld.ChangeSeamType(eWeldSeam.ASSEMBLY_SEAM_LOWER, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, LowerWeldSize, LowerWeldDistanceFromUpper)
        strutEndWeld.ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
        strutEndWeld.Connect(weldedBeams, eAssembleLocation.ASSEMBLY_LOCATION_End)
        ResultObjects.Add(strutEndWeld)

    End Sub
End Class

' Builds one strut beam between two side rails, or between the last side rail and the eaves beam,
' as part of a partial class whose other members supply rail data, roles and attribute values. The
' single method finds both rail points by casting an axis along the insertion Y axis. It then
' optionally adds clamp plates at the first and last rail pair, places an end cleat on each rail,
' bolts everything, and creates the strut with shortening planes at both ends. It shares state
' across calls through SideRailFlushWeb, which it rewrites, and through the m_StrutFixingBolts
' cache indexed by row and rail, ResultObjects and m_EavesBraceCleats.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib


Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

#Region "Side Rail PFC Methods"

    ''' <summary>
    ''' settingOut is the strut position along SystemCS X. The insertion origin is placed half a
    ''' hole pitch before it, so for an eaves strut the two flange bolts at the end fall at
    ''' settingOut minus and plus half a pitch. With IsEavesStrut the strut runs from the last side
    ''' rail to EavesBeam; otherwise it runs from rail m_RailCount to rail m_RailCount + 1. Throws
    ''' CancelRuleException, before anything is created, if either rail is not hit.
    ''' </summary>
    Private Sub CreateSideRailVCRStrut(settingOut As Double, strutData As ColdRolledStrut, Optional IsEavesStrut As Boolean = False)

        ' Half the hole pitch: HolesPitch_X 100 gives 50.
        Dim setoutFixingRail As Double = strutData.HolesPitch_X / 2

        ' insertionCs is SystemCS shifted along its own X axis, and every later point is built in
        ' its frame.
        Dim insertionCs = New CS3d
        insertionCs.setFrom(SystemCS)
        Dim vertexVector = New Vector3d
        Dim originVCR = New Point3d
        vertexVector.setFrom(insertionCs.XAxis)
        vertexVector.Normalize()
        ' With settingOut 600 and pitch 100 the origin moves 550 along X.
        vertexVector.Multiply(settingOut - setoutFixingRail)
        originVCR.setFrom(insertionCs.Origin)
        originVCR.Add(vertexVector)
        insertionCs.Origin = originVCR


        Dim origRail As StraightBeam
        Dim targetRail As StraightBeam

        ' For the eaves strut the rails are fixed, but m_RailCount still indexes the bolt cache
        ' and goes into role names.
        If IsEavesStrut Then
            origRail = SideRails.Item(NumberOfRails - 1)
            targetRail = EavesBeam
        Else
            origRail = SideRails.Item(m_RailCount)
            ' m_RailCount + 1 must be a valid index into SideRails.
            targetRail = SideRails.Item(m_RailCount + 1L)

        End If

        Dim origRailPoint = New Point3d
        Dim targetRailPoint = New Point3d
        ' Local point at X 0, a large Y, and Z equal to both gauge lines summed, then taken to
        ' world coordinates. Because the search axis runs along the insertion Y axis, every point
        ' found on it keeps this local X and Z; gauges 40 and 60 keep local Z at 100.
        origRailPoint.Create(0.0, 999999.0, RailData.GaugeLine1 + RailData.GaugeLine2)
        origRailPoint.TransformBy(insertionCs.Matrix3d)
        Dim strutAxis = New Axis(insertionCs.YAxis, origRailPoint)
        Dim railMid = New Point3d

        '----------------
        If strutAxis.IntersectWithBeam(origRail, railMid, eBodyContext.kNormal, True, False) = False Then
            ' Without a hit on the origin rail the method stops here, so a missing rail adds no
            ' partial parts.
            Throw New CancelRuleException()
        End If
        '----------------
        origRailPoint.setFrom(railMid)

        '----------------
        If New Axis(insertionCs.YAxis, origRailPoint).IntersectWithBeam(targetRail, railMid, eBodyContext.kNormal, True, False) = False Then
            ' The second search starts from the origin rail hit along the same direction, so
            ' targetRailPoint differs from origRailPoint only in local Y.
            Throw New CancelRuleException()
        End If
        '----------------
        targetRailPoint.setFrom(railMid)

        'Vertexpoint StrutVcr
        vertexVector.setFrom(insertionCs.ZAxis)
        vertexVector.Normalize()
        ' Lowers both points by half of GaugeLine2 so they sit midway between the gauge lines:
        ' with 40 and 60, local Z goes from 100 to 70.
        vertexVector.Multiply(RailData.GaugeLine2 / -2.0)

        origRailPoint.Add(vertexVector)
        targetRailPoint.Add(vertexVector)

        Dim startPoint As New Point3d
        Dim endPoint As New Point3d
        Dim clampPlateCs As New CS3d

        ' Set only when a clamp plate is actually created; later steps use them to choose
        ' countersunk bolts and to undo the 10 shift on the strut ends.
        Dim clampSide1 As Boolean = False
        Dim clampSide2 As Boolean = False
        Dim clampPlateRole As Role


        ' Bolt role used by both sides' countersunk clamp-plate bolts.
        clampPlateRole = ConstructionHelpers.ConstructRole("Bolt#99", eClassType.BoltClass, False)
        RoofAntiSagBase1.EnableBoltAttributes(clampPlateRole)

        Dim clampPlateSide1 As StraightBeam

        '=====================================================================================
        'Adding Clamp Plate Side 1
        If m_RailCount = 0 AndAlso IsCSection Then
            ' Only the first rail pair can get a side-1 plate. SideRailFlushWeb is shared state
            ' that this method rewrites, so the order of calls decides which plates appear.
            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Bottom" Then
                ' The depth is the distance from the gauge midpoint to the rail top, Height −
                ' (GaugeLine1 + GaugeLine2/2): 130 for Height 200 and gauges 40 and 60. If the
                ' check passes, no plate is made and the bottom side is dropped from
                ' SideRailFlushWeb (Both becomes Top, Bottom becomes None), so no later call adds
                ' it.
                If CheckRailFlange(insertionCs, origRail, targetRailPoint, (RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2)), 3.0) = True Then
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Top"
                    ElseIf SideRailFlushWeb = "Bottom" Then
                        SideRailFlushWeb = "None"
                    End If
                Else
                    vertexVector.setFrom(insertionCs.YAxis)
                    vertexVector.Normalize()
                    vertexVector.Multiply(10.0)
                    ' This moves origRailPoint itself 10 along Y. The end cleat, the rail
                    ' bolts and the strut start below all inherit the move.
                    origRailPoint.Add(vertexVector)
                    startPoint.setFrom(origRailPoint)
                    endPoint.setFrom(origRailPoint)
                    vertexVector.setFrom(SystemCS.ZAxis)
                    vertexVector.Normalize()
                    ' The plate runs along SystemCS Z, centred on the shifted rail point, and is
                    ' GaugeLine2 + 50 long: GaugeLine2 60 gives ends at plus and minus 55.
                    vertexVector.Multiply((RailData.GaugeLine2 + 50.0) / 2.0)
                    startPoint.Add(vertexVector)
                    vertexVector.Multiply(-1.0)
                    endPoint.Add(vertexVector)

                    Dim rotationAnchorVertex As New Point3d
                    rotationAnchorVertex.setFrom(startPoint)

                    vertexVector.setFrom(insertionCs.YAxis)
                    vertexVector.Normalize()
                    ' The plate sits 5 back along Y, halfway between the original rail line and
                    ' the origRailPoint that was moved 10.
                    vertexVector.Multiply(-5.0)
                    startPoint.Add(vertexVector)
                    endPoint.Add(vertexVector)
                    clampPlateCs.setFrom(insertionCs)
                    clampPlateCs.RotateCSAroundY(Math.PI / 2.0)
                    clampPlateCs.RotateCSAroundX(Math.PI / 2.0)
                    ' The role name embeds the rail and row counts, for example rail 0 row 2 gives
                    ' suffix '#302'.
                    m_CounterFormPlateRole = ConstructionHelpers.ConstructRole(CounterformPlateRoleName & "#3" & m_RailCount & m_RowCount, eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_CounterFormPlateRole)
                    clampPlateSide1 = ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_CounterFormPlateRole, startPoint, endPoint, clampPlateCs)
                    clampPlateSide1.Material = ClampPlateMaterial
                    clampPlateSide1.Coating = ClampPlateCoating
                    clampPlateSide1.Denotation = ClampPlateName
                    clampPlateSide1.Note = ClampPlateOthers
                    ' An empty commodity leaves the item number as created.
                    If ClampPlateCommodity <> "" Then clampPlateSide1.ItemNumber = ClampPlateCommodity
                    ResultObjects.Add(clampPlateSide1)
                    clampSide1 = True
                End If
            End If
        End If

        Dim clampPlateSide2 As StraightBeam
        '=====================================================================================
        'Adding Clamp Plate Side 2

        If m_RailCount = NumberOfRails - 2 AndAlso IsCSection Then
            ' Only the last rail pair, where m_RailCount = NumberOfRails − 2, can get a side-2
            ' plate. With exactly two rails the same call may already have run side 1 and turned
            ' Both into Top, which still lets this block run.
            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Top" Then
                ' An eaves hanger strut on an eaves beam is treated like a passing flange check:
                ' no plate is made, and the top side is dropped from SideRailFlushWeb.
                If (IsEavesBeam AndAlso EavesHangerStrut) OrElse CheckRailFlange(insertionCs, targetRail, origRailPoint, (RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2)), 3.0) = True Then
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Bottom"
                    ElseIf SideRailFlushWeb = "Top" Then
                        SideRailFlushWeb = "None"
                    End If

                Else
                    vertexVector.setFrom(insertionCs.YAxis)
                    vertexVector.Normalize()
                    ' Mirrors side 1. The target point moves 10 the other way along Y, and the
                    ' plate ends up 5 from the original rail line, toward the origin side.
                    vertexVector.Multiply(-10.0)
                    ' This moves targetRailPoint itself 10 back along Y. The target cleat and the
                    ' strut end inherit the move.
                    targetRailPoint.Add(vertexVector)
                    startPoint.setFrom(targetRailPoint)
                    endPoint.setFrom(targetRailPoint)
                    vertexVector.setFrom(SystemCS.ZAxis)
                    vertexVector.Normalize()
                    vertexVector.Multiply((RailData.GaugeLine2 + 50.0) / 2.0)
                    startPoint.Add(vertexVector)
                    vertexVector.Multiply(-1.0)
                    endPoint.Add(vertexVector)

                    Dim rotationAnchorVertex As New Point3d
                    rotationAnchorVertex.setFrom(startPoint)

                    vertexVector.setFrom(insertionCs.YAxis)
                    vertexVector.Normalize()
                    vertexVector.Multiply(5.0)
                    startPoint.Add(vertexVector)
                    endPoint.Add(vertexVector)
                    clampPlateCs.setFrom(insertionCs)
                    clampPlateCs.RotateCSAroundY(Math.PI / 2.0)
                    clampPlateCs.RotateCSAroundX(Math.PI / 2.0)
                    m_CounterFormPlateRole = ConstructionHelpers.ConstructRole(CounterformPlateRoleName & "#3" & m_RailCount & m_RowCount, eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_CounterFormPlateRole)
                    clampPlateSide2 = ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_CounterFormPlateRole, startPoint, endPoint, clampPlateCs)
                    clampPlateSide2.Material = ClampPlateMaterial
                    clampPlateSide2.Coating = ClampPlateCoating
                    clampPlateSide2.Denotation = ClampPlateName
                    clampPlateSide2.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then clampPlateSide2.ItemNumber = ClampPlateCommodity
                    ResultObjects.Add(clampPlateSide2)
                    clampSide2 = True
                End If
            End If
        End If


        '=====================================================================================
        'Adding StrutEndCleat From RidgetoRail
        '=====================================================================================
        startPoint.setFrom(origRailPoint)

        ' End cleat on the origin rail, set back by Cleat.Offset along SystemCS X.
        vertexVector.setFrom(SystemCS.XAxis)
        vertexVector.Normalize()
        vertexVector.Multiply(strutData.Cleat.Offset * -1.0)
        startPoint.Add(vertexVector)

        vertexVector.setFrom(SystemCS.ZAxis)
        vertexVector.Normalize()
        ' The top end sits Lenght/2 + Offset above the gauge midpoint. Lenght 100 and Offset 0 put
        ' it 50 above.
        vertexVector.Multiply(strutData.Cleat.Lenght / 2.0 + strutData.Offset)
        startPoint.Add(vertexVector)
        endPoint.setFrom(startPoint)

        ' vertexVector still points along SystemCS Z, so the end lies one cleat length below the
        ' start; in the example 50 below the midpoint.
        vertexVector.Normalize()
        vertexVector.Multiply(strutData.Cleat.Lenght * -1.0)
        endPoint.Add(vertexVector)

        vertexVector.setFrom(insertionCs.ZAxis)
        vertexVector.Normalize()
        ' Both ends then shift by −CSRotation along insertionCs Z.
        vertexVector.Multiply(strutData.CSRotation * -1.0)
        startPoint.Add(vertexVector)
        endPoint.Add(vertexVector)

        clampPlateCs.setFrom(insertionCs)
        clampPlateCs.RotateCSAroundZ(Math.PI / 2.0)

        Dim origRailCleat As StraightBeam

        ' Suffix '#11' plus rail and row, for example '#1112' for rail 1 row 2.
        m_StrutEndCleatRole = ConstructionHelpers.ConstructRole(StrutEndCleatRoleName & "#11" & m_RailCount & m_RowCount, eClassType.StraightBeamClass, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_StrutEndCleatRole)
        'Returning Back the Strut A/c to ClampSide 1 Strut Type
        origRailCleat = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_StrutEndCleatRole, startPoint, endPoint, clampPlateCs)
        origRailCleat.refAxis = eProfRefAxis.eProfRefAxisPymin
        origRailCleat.Material = StrutEndCleatMaterial
        origRailCleat.Coating = StrutEndCleatCoating
        origRailCleat.Denotation = StrutEndCleatName
        origRailCleat.Note = StrutEndCleatOthers
        If StrutEndCleatCommodity <> "" Then origRailCleat.ItemNumber = StrutEndCleatCommodity
        ResultObjects.Add(origRailCleat)

        '=====================================================================================
        'Adding Fastners Roof Strut 2 Rail
        '=====================================================================================

        Dim fasteners As Bolt
        Dim beamsArray = ThisJoint.CreateObjectsArray()

        ' m_StrutFixingBolts caches the rail bolt group per row and rail. A group stored at (row,
        ' rail + 1) by a call for the previous rail index is found here. Only the new cleat is
        ' then attached to it, so two struts share one set of holes in that rail.
        If m_StrutFixingBolts(m_RowCount, m_RailCount) Is Nothing Then

            ' The bolt CS sits on origRailPoint, which still carries the 10 shift when clamp plate
            ' 1 exists.
            clampPlateCs.setFrom(insertionCs)
            clampPlateCs.RotateCSAroundX(Math.PI / 2.0)
            clampPlateCs.Origin = origRailPoint
            clampPlateCs.RotateCSAroundY(Math.PI)

            If clampSide1 = True Then
                ' This second half turn about Y cancels the first, so countersunk bolts face the
                ' other way from plain ones. The CS is turned back after use.
                clampPlateCs.RotateCSAroundY(Math.PI)

                ' Countersunk bolts clamp the plate, rail and cleat together, using the same pitch
                ' arguments as the plain rail bolts.
                fasteners = ThisJoint.CreateBoltInfinitMid(clampPlateRole, BoltsGrade, "CSK", 0.0, RailData.GaugeLine2, 1.0, 2.0, strutData.BoltDiameter, clampPlateCs)

                fasteners.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
                fasteners.BoltSet = BoltsAssembly
                fasteners.SetHoleTolerance(2.0, True)
                beamsArray.Add(clampPlateSide1)
                beamsArray.Add(origRail)
                beamsArray.Add(origRailCleat)
                fasteners.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)
                Dim holeDefinition = ThisJoint.CreateBoltHoleParameter()
                holeDefinition.HoleType = eHoleType.SUNKEN_BOLT_HOLE
                holeDefinition.HoleTolerance = 2.0
                holeDefinition.HoleHeadDiameter = strutData.BoltDiameter * 2.0
                ' The sink depth is half of (head diameter − shank − 2). A 12 bolt gets head 24
                ' and depth (24 − 12 − 2) / 2 = 5.
                holeDefinition.HoleSunkDepth = ((strutData.BoltDiameter * 2.0) - strutData.BoltDiameter - 2.0) / 2.0
                holeDefinition.HoleAlpha_e = 90.0
                fasteners.ChangeHole(origRail, holeDefinition)
                holeDefinition.HoleType = eHoleType.SINGLE_HOLE
                ' The clamp plate gets a plain hole with tolerance 32 − diameter, which is 20 for
                ' a 12 bolt.
                holeDefinition.HoleTolerance = 32.0 - strutData.BoltDiameter
                fasteners.ChangeHole(clampPlateSide1, holeDefinition)
                ResultObjects.Add(fasteners)
                m_StrutFixingBolts(m_RowCount, m_RailCount) = fasteners

                clampPlateCs.RotateCSAroundY(Math.PI)

            Else
                ' Without a clamp plate, ordinary bolts of the configured type join only the rail
                ' and the cleat.
                fasteners = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0.0, RailData.GaugeLine2, 1.0, 2.0, strutData.BoltDiameter, clampPlateCs)

                fasteners.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
                fasteners.BoltSet = BoltsAssembly
                fasteners.SetHoleTolerance(2.0, True)
                beamsArray.Add(origRail)
                beamsArray.Add(origRailCleat)
                fasteners.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)
                ResultObjects.Add(fasteners)
                m_StrutFixingBolts(m_RowCount, m_RailCount) = fasteners
            End If

        Else
            ' The cached group is reused and gains only the new cleat. A clamp plate made in this
            ' call is not added to it here.
            fasteners = m_StrutFixingBolts(m_RowCount, m_RailCount)
            beamsArray.Add(origRailCleat)
            fasteners.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)

        End If

        '=====================================================================================
        'Adding StrutEndCleat From RidgetoRail
        '=====================================================================================
        Dim assemblyPlane = New plane
        ' The extra m_RowCount keeps this name apart from the origin cleat's: rail 1 row 2 gives
        ' '#11122' against '#1112'.
        m_StrutEndCleatRole = ConstructionHelpers.ConstructRole(StrutEndCleatRoleName & "#11" & m_RailCount & m_RowCount & m_RowCount, eClassType.StraightBeamClass, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_StrutEndCleatRole)

        Dim cleatEavesStrut As StraightBeam

        ' The eaves end gets a dropped cleat and no rail bolts here; its eaves bolts are added at
        ' the end of the method.
        If IsEavesStrut Then

            startPoint.setFrom(targetRailPoint)

            vertexVector.setFrom(SystemCS.XAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(strutData.Cleat.Offset * -1.0)
            startPoint.Add(vertexVector)

            vertexVector.setFrom(insertionCs.ZAxis)
            vertexVector.Normalize()
            ' Raises the point from the gauge midpoint to the rail top, by 130 with Height 200 and
            ' gauges 40 and 60.
            vertexVector.Multiply(RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2))
            startPoint.Add(vertexVector)

            vertexVector.Normalize()
            ' vertexVector is still along insertionCs Z, so this lowers the point by
            ' EavesBeamGaugeLine3 − 25, which is 45 for a gauge of 70.
            vertexVector.Multiply(-(EavesBraceData.EavesBeamGaugeLine3) + 25.0)
            startPoint.Add(vertexVector)
            endPoint.setFrom(startPoint)

            vertexVector.Normalize()
            ' The dropped cleat is 105 long and runs along +Z from its start.
            vertexVector.Multiply(105.0)
            endPoint.Add(vertexVector)

            clampPlateCs.setFrom(insertionCs)
            clampPlateCs.RotateCSAroundY(Math.PI / 2.0)

            'Returning Back the Strut A/c to ClampSide 1 Strut Type
            cleatEavesStrut = ThisJoint.CreateStraightBeam(strutData.DroppedCleatClassName, strutData.DroppedCleatSectionName, m_StrutEndCleatRole, startPoint, endPoint, clampPlateCs)
            cleatEavesStrut.refAxis = eProfRefAxis.eProfRefAxisPymin
            cleatEavesStrut.Material = StrutEndCleatMaterial
            cleatEavesStrut.Coating = StrutEndCleatCoating
            cleatEavesStrut.Denotation = StrutEndCleatName
            cleatEavesStrut.Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then cleatEavesStrut.ItemNumber = StrutEndCleatCommodity
            ResultObjects.Add(cleatEavesStrut)

        Else

            ' The origin cleat's end points are projected onto the plane through targetRailPoint,
            ' normal to Y. This copies the cleat's local X and Z onto the target rail.
            assemblyPlane.CreateFromPointAndNormal(targetRailPoint, insertionCs.YAxis)
            startPoint.orthoProject(assemblyPlane)
            endPoint.orthoProject(assemblyPlane)

            clampPlateCs.setFrom(insertionCs)
            clampPlateCs.RotateCSAroundZ(Math.PI)
            clampPlateCs.RotateCSAroundX(-Math.PI / 2.0)

            'Returning Back the Strut A/c to ClampSide 1 Strut Type
            cleatEavesStrut = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_StrutEndCleatRole, endPoint, startPoint, clampPlateCs)
            cleatEavesStrut.refAxis = eProfRefAxis.eProfRefAxisPymin
            cleatEavesStrut.Material = StrutEndCleatMaterial
            cleatEavesStrut.Coating = StrutEndCleatCoating
            cleatEavesStrut.Denotation = StrutEndCleatName
            cleatEavesStrut.Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then cleatEavesStrut.ItemNumber = StrutEndCleatCommodity
            ResultObjects.Add(cleatEavesStrut)

            clampPlateCs.setFrom(insertionCs)
            clampPlateCs.RotateCSAroundX(Math.PI / 2.0)

            clampPlateCs.Origin = targetRailPoint

            ' The bolt CS is turned a half turn about Y unless the target rail passes the flange
            ' check at a depth 5 smaller, 125 in the running example.
            If (CheckRailFlange(insertionCs, targetRail, origRailPoint, RailData.Height - (RailData.GaugeLine2 / 2 + RailData.GaugeLine1) - 5, 3.0) = False) Then clampPlateCs.RotateCSAroundY(Math.PI)

            If clampSide2 = True Then
                ' With clamp plate 2, countersunk bolts join cleat, rail and plate, with the same
                ' hole changes as on the origin side.
                fasteners = ThisJoint.CreateBoltInfinitMid(clampPlateRole, BoltsGrade, "CSK", 0.0, RailData.GaugeLine2, 1.0, 2.0, strutData.BoltDiameter, clampPlateCs)

                fasteners.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
                fasteners.BoltSet = BoltsAssembly
                fasteners.SetHoleTolerance(2.0, True)
                ResultObjects.Add(fasteners)
                ' Stored at rail + 1, so a later call whose m_RailCount is one higher reuses this
                ' group for its origin rail.
                m_StrutFixingBolts(m_RowCount, m_RailCount + 1L) = fasteners
                beamsArray = ThisJoint.CreateObjectsArray()
                beamsArray.Add(cleatEavesStrut)
                beamsArray.Add(targetRail)
                beamsArray.Add(clampPlateSide2)
                fasteners.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)
                Dim holeDefinition = ThisJoint.CreateBoltHoleParameter()
                holeDefinition.HoleType = eHoleType.SUNKEN_BOLT_HOLE
                holeDefinition.HoleTolerance = 2.0
                holeDefinition.HoleHeadDiameter = strutData.BoltDiameter * 2.0
                holeDefinition.HoleSunkDepth = ((strutData.BoltDiameter * 2.0) - strutData.BoltDiameter - 2.0) / 2.0
                holeDefinition.HoleAlpha_e = 90.0

                fasteners.ChangeHole(targetRail, holeDefinition)
                holeDefinition.HoleType = eHoleType.SINGLE_HOLE
                holeDefinition.HoleTolerance = 32.0 - strutData.BoltDiameter
                fasteners.ChangeHole(clampPlateSide2, holeDefinition)
            Else
                ' Plain bolts join only the target cleat and rail; they are cached at rail + 1 the
                ' same way.
                fasteners = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0.0, RailData.GaugeLine2, 1.0, 2.0, strutData.BoltDiameter, clampPlateCs)
                fasteners.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
                fasteners.BoltSet = BoltsAssembly
                fasteners.SetHoleTolerance(2.0, True)
                ResultObjects.Add(fasteners)
                m_StrutFixingBolts(m_RowCount, m_RailCount + 1L) = fasteners
                beamsArray = ThisJoint.CreateObjectsArray()
                beamsArray.Add(cleatEavesStrut)
                beamsArray.Add(targetRail)
                fasteners.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)
            End If

        End If

        Dim cleatWebThickness As Double
        ' The cleat web thickness is read back from the created profile and used to offset the
        ' strut.
        cleatWebThickness = origRailCleat.getProfType.getGeometricalData(eProfCommonData.eProfCommonTw)
        '-----------------------------------------------------------------------------------------
        'Adding VCR
        '-----------------------------------------------------------------------------------------

        startPoint.setFrom(origRailPoint)

        vertexVector.setFrom(insertionCs.XAxis)
        vertexVector.Normalize()
        ' The X offset is −Cleat.Offset + web thickness: Offset 20 and web 3 give −17.
        vertexVector.Multiply(-1.0 * strutData.Cleat.Offset + cleatWebThickness)
        startPoint.Add(vertexVector)

        vertexVector.setFrom(insertionCs.ZAxis)
        vertexVector.Normalize()
        ' Moves from the gauge midpoint up to Height in local Z: 70 + (−30 − 40 + 200) = 200 for
        ' gauges 40 and 60 and Height 200.
        vertexVector.Multiply(RailData.GaugeLine2 / -2.0 - RailData.GaugeLine1 + RailData.Height)
        startPoint.Add(vertexVector)

        ' This cancels the 10 added to origRailPoint for clamp plate 1, so the strut starts
        ' from the rail line again.
        If clampSide1 = True Then
            vertexVector.setFrom(insertionCs.YAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(-10.0)
            startPoint.Add(vertexVector)
        End If

        assemblyPlane.CreateFromPointAndNormal(targetRailPoint, insertionCs.YAxis)
        endPoint.setFrom(startPoint)
        ' endPoint keeps the start's local X and Z and takes the target rail's Y.
        endPoint.orthoProject(assemblyPlane)

        ' This cancels the 10 taken off targetRailPoint for clamp plate 2.
        If clampSide2 = True Then
            vertexVector.setFrom(insertionCs.YAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(10.0)
            endPoint.Add(vertexVector)
        End If

        clampPlateCs.setFrom(insertionCs)
        clampPlateCs.RotateCSAroundZ(Math.PI / 2.0)
        m_VCRRole = ConstructionHelpers.ConstructRole(VCRRoleName & "#14" & m_RailCount & m_RowCount, eClassType.StraightBeamClass, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_VCRRole)
        ' The strut is flagged as the main part of its assembly, with its own prefix and
        ' LotOrPhase.
        Dim vcr As StraightBeam = ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_VCRRole, startPoint, endPoint, clampPlateCs)
        vcr.refAxis = eProfRefAxis.eProfRefAxisPyplus
        vcr.Material = VCRMaterial
        vcr.Coating = VCRCoating
        vcr.Denotation = VCRName
        vcr.Note = VCROthers
        If VCRCommodity <> "" Then vcr.ItemNumber = VCRCommodity
        vcr.Assembly = LotOrPhase
        vcr.IsMainPart = True
        vcr.MainPartPrefix = VCRPrefix

        ResultObjects.Add(vcr)


        Dim offsetStrutFromRail1 As Double

        ' Origin-end gap. If the origin rail passes the flange check, the cut lies Cleat.Rotation
        ' along Y. Otherwise it lies at EndGap, plus 10 with clamp plate 1, and the beam start is
        ' first pushed back by the rail thickness.
        If CheckRailFlange(insertionCs, origRail, targetRailPoint, RailData.Height - (RailData.GaugeLine2 / 2 + RailData.GaugeLine1) - 5, 3.0) = True Then
            offsetStrutFromRail1 = strutData.Cleat.Rotation
        Else
            If clampSide1 = True Then
                ' For example EndGap 15 with a clamp plate gives 25.
                offsetStrutFromRail1 = strutData.EndGap + 10.0
            Else
                offsetStrutFromRail1 = strutData.EndGap
            End If

            originVCR.setFrom(vcr.StartPoint)
            vertexVector.setFrom(insertionCs.YAxis)
            ' The rail thickness comes from the shared base-class helper and is applied against Y,
            ' moving the actual beam start beyond startPoint.
            vertexVector.Multiply(-SideAntiSagBase2.GetRailThickness(origRail, ManufacturerName))
            originVCR.Add(vertexVector)
            vcr.StartPoint = originVCR
        End If

        Dim offsetStrutFromRail2 As Double

        If IsEavesStrut Then
            ' An eaves end always uses a 6 gap, and its beam end is not extended.
            offsetStrutFromRail2 = 6.0
        Else
            ' Target end, handled like the origin end but toward +Y, with clamp plate 2 and the
            ' target rail.
            If CheckRailFlange(insertionCs, targetRail, origRailPoint, RailData.Height - (RailData.GaugeLine2 / 2 + RailData.GaugeLine1) - 5, 3.0) = True Then
                offsetStrutFromRail2 = strutData.Cleat.Rotation
            Else
                If clampSide2 = True Then
                    offsetStrutFromRail2 = strutData.EndGap + 10.0
                Else
                    offsetStrutFromRail2 = strutData.EndGap
                End If
                originVCR.setFrom(vcr.EndPoint)
                vertexVector.setFrom(insertionCs.YAxis)
                vertexVector.Multiply(SideAntiSagBase2.GetRailThickness(targetRail, ManufacturerName))
                originVCR.Add(vertexVector)
                vcr.EndPoint = originVCR
            End If
        End If

        'Cutting Strut 
        originVCR.setFrom(startPoint)
        ' Cut planes are built from startPoint and endPoint, not from the possibly extended beam
        ' ends, so the rail-thickness extension never moves a cut. The start plane lies
        ' offsetStrutFromRail1 along Y from startPoint.
        vertexVector.setFrom(insertionCs.YAxis)
        vertexVector.Normalize()
        vertexVector.Multiply(offsetStrutFromRail1)
        originVCR.Add(vertexVector)
        assemblyPlane.CreateFromPointAndNormal(originVCR, insertionCs.YAxis)

        ' The shortening objects are also returned through ResultObjects.
        Dim cut As BeamShortening = vcr.addBeamShortening(eBeamEnd.eEndStart, assemblyPlane)
        ResultObjects.Add(cut)

        originVCR.setFrom(endPoint)
        ' Scaling insertionCs.YAxis by -offsetStrutFromRail2 puts the end plane that far before
        ' endPoint, on the origin side.
        vertexVector.setFrom(insertionCs.YAxis)
        vertexVector.Normalize()
        vertexVector.Multiply(-offsetStrutFromRail2)
        originVCR.Add(vertexVector)

        assemblyPlane.CreateFromPointAndNormal(originVCR, insertionCs.YAxis)

        cut = vcr.addBeamShortening(eBeamEnd.eEndEnd, assemblyPlane)

        ResultObjects.Add(cut)


        ' H1 of the origin cleat sets the bolt position: H1 − 25 along Y from the cleat start, for
        ' example 75 for H1 100, and 52.5 below along Z.
        Dim x As Double = origRailCleat.getProfType().getGeometricalData(eProfCommonData.eProfCommonH1)
        '-----------------------------------------------------------------------------------------
        'Adding VcR Fixing Rail 1
        '-----------------------------------------------------------------------------------------
        originVCR.setFrom(origRailCleat.StartPoint)
        vertexVector.setFrom(insertionCs.YAxis)
        vertexVector.Normalize()
        vertexVector.Multiply(x - 25.0)
        originVCR.Add(vertexVector)

        vertexVector.setFrom(insertionCs.ZAxis)
        vertexVector.Normalize()
        vertexVector.Multiply(52.5)
        vertexVector.Multiply(-1)
        originVCR.Add(vertexVector)

        clampPlateCs.setFrom(insertionCs)
        clampPlateCs.Origin = originVCR
        clampPlateCs.RotateCSAroundY(-Math.PI / 2.0)

        ' Cleat-to-strut bolts use fixed values (diameter 12, arguments 55, 55, 2, 1) instead of
        ' the gauge-based rail values.
        fasteners = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 55.0, 55.0, 2.0, 1.0, 12.0, clampPlateCs)

        fasteners.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
        fasteners.BoltSet = BoltsAssembly
        fasteners.SetHoleTolerance(2.0, True)
        ResultObjects.Add(fasteners)
        beamsArray = ThisJoint.CreateObjectsArray()
        beamsArray.Add(origRailCleat)
        beamsArray.Add(vcr)
        ' Joined from the start side, unlike the rail bolts.
        fasteners.Connect(beamsArray, eAssembleLocation.eAssembleStartSide)

        '-----------------------------------------------------------------------------------------
        'Adding VcR Fixing Rail 2
        '-----------------------------------------------------------------------------------------

        If IsEavesStrut Then
            ' The dropped cleat uses its W dimension and a 28 inset, measured back along Y from
            ' its StartPoint.
            x = cleatEavesStrut.getProfType().getGeometricalData(eProfCommonData.eProfCommonW)
            originVCR.setFrom(cleatEavesStrut.StartPoint)
            vertexVector.setFrom(insertionCs.YAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(x - 28.0)
            vertexVector.Multiply(-1)
            originVCR.Add(vertexVector)
            vertexVector.setFrom(insertionCs.ZAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(52.5)
            vertexVector.Multiply(-1)
            originVCR.Add(vertexVector)
        Else
            x = cleatEavesStrut.getProfType().getGeometricalData(eProfCommonData.eProfCommonH1)
            ' The target cleat was made end to start, so its EndPoint matches the origin cleat's
            ' StartPoint. The H1 − 25 inset therefore runs the opposite way along Y.
            originVCR.setFrom(cleatEavesStrut.EndPoint)
            vertexVector.setFrom(insertionCs.YAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(x - 25.0)
            vertexVector.Multiply(-1)
            originVCR.Add(vertexVector)
            vertexVector.setFrom(insertionCs.ZAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(52.5)
            vertexVector.Multiply(-1)
            originVCR.Add(vertexVector)
        End If

        clampPlateCs.setFrom(insertionCs)
        clampPlateCs.Origin = originVCR
        clampPlateCs.RotateCSAroundY(-Math.PI / 2.0)

        fasteners = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 55.0, 55.0, 2.0, 1.0, 12.0, clampPlateCs)

        fasteners.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
        fasteners.BoltSet = BoltsAssembly
        fasteners.SetHoleTolerance(2.0, True)
        ResultObjects.Add(fasteners)
        beamsArray = ThisJoint.CreateObjectsArray()
        beamsArray.Add(cleatEavesStrut)
        beamsArray.Add(vcr)
        fasteners.Connect(beamsArray, eAssembleLocation.eAssembleStartSide)
        '-----------------------------------------------------------------------------------------
        'StiffnerAnglefromEaves
        '-----------------------------------------------------------------------------------------
        If IsEavesStrut Then

            Dim eavesCS = New CS3d
            eavesCS.setFrom(insertionCs)
            originVCR.setFrom(targetRailPoint)
            ' originVCR and vertexVector are passed to getRefAxisWCS. originVCR is then projected
            ' onto the plane through the insertion origin normal to X, which resets its X to the
            ' insertion origin's.
            EavesBeam.getRefAxisWCS(eProfRefAxis.eProfRefAxisPymin, originVCR, vertexVector)
            assemblyPlane.CreateFromPointAndNormal(insertionCs.Origin, insertionCs.XAxis)
            originVCR.orthoProject(assemblyPlane)
            vertexVector.setFrom(insertionCs.XAxis)
            vertexVector.Normalize()
            ' One full pitch further along X. With settingOut 600 and pitch 100, the insertion
            ' origin is at 550 and the eaves CS at 650.
            vertexVector.Multiply(setoutFixingRail * 2.0)
            originVCR.Add(vertexVector)
            eavesCS.Origin = originVCR
            eavesCS.RotateCSAroundX(-Math.PI / 2.0)

            startPoint.setFrom(eavesCS.Origin)
            vertexVector.setFrom(eavesCS.ZAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(EavesBraceData.StiffenerBottomGap)
            startPoint.Add(vertexVector)
            vertexVector.setFrom(eavesCS.YAxis)
            vertexVector.Normalize()
            ' The stiffener is placed StiffenerBottomGap along eavesCS Z and 2.9 along Y.
            vertexVector.Multiply(2.9)
            startPoint.Add(vertexVector)
            vertexVector.setFrom(eavesCS.XAxis)
            vertexVector.Normalize()
            vertexVector.Multiply(EavesBraceData.StiffenerLength / -2.0)
            startPoint.Add(vertexVector)
            endPoint.setFrom(startPoint)
            ' −2 times −Length/2 is +Length, so the stiffener spans StiffenerLength centred on the
            ' eaves origin in X: plus and minus 50 for 100.
            vertexVector.Multiply(-2.0)
            endPoint.Add(vertexVector)

            clampPlateCs.setFrom(eavesCS)
            clampPlateCs.RotateCSAroundZ(Math.PI)
            m_EavesStiffenerCleatRole = ConstructionHelpers.ConstructRole(EavesStiffenerCleatRoleName & "#8" & m_RailCount & m_RowCount, eClassType.StraightBeamClass, False)
            RoofAntiSagBase1.EnableBeamAttributes(m_EavesStiffenerCleatRole)
            Dim eavesStiffener As StraightBeam

            ' Created end to start with a half turn about Z, and given the end-cleat attributes.
            eavesStiffener = ThisJoint.CreateStraightBeam(EavesBraceData.StiffenerClassName, EavesBraceData.StiffenerSectionName, m_EavesStiffenerCleatRole, endPoint, startPoint, clampPlateCs)
            eavesStiffener.refAxis = eProfRefAxis.eProfRefAxisPymin
            eavesStiffener.Material = StrutEndCleatMaterial
            eavesStiffener.Coating = StrutEndCleatCoating
            eavesStiffener.Denotation = StrutEndCleatName
            eavesStiffener.Note = StrutEndCleatOthers

            If StrutEndCleatCommodity <> "" Then
                eavesStiffener.ItemNumber = StrutEndCleatCommodity
            End If
            ResultObjects.Add(eavesStiffener)

            '-----------------------------------------------------------------------------------------
            'Adding VcR Fixing Rail 1
            '-----------------------------------------------------------------------------------------
            originVCR.setFrom(eavesCS.Origin)
            vertexVector.setFrom(eavesCS.YAxis)
            vertexVector.Normalize()
            ' Flange bolts sit EavesBeamGaugeLine3 along eavesCS Y.
            vertexVector.Multiply(EavesBraceData.EavesBeamGaugeLine3)
            originVCR.Add(vertexVector)

            clampPlateCs.setFrom(eavesCS)
            vertexVector.setFrom(eavesCS.XAxis)
            vertexVector.Normalize()
            ' The first bolt goes one pitch back to the insertion origin's X (550 in the example)
            ' and joins the dropped cleat and the eaves beam.
            vertexVector.Multiply(setoutFixingRail * -2.0)
            originVCR.Add(vertexVector)
            clampPlateCs.Origin = originVCR

            fasteners = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0.0, 0.0, 1.0, 1.0, EavesBraceData.FlangeBoltsDiameter, clampPlateCs)

            fasteners.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
            fasteners.BoltSet = BoltsAssembly
            fasteners.SetHoleTolerance(2.0, True)
            beamsArray = ThisJoint.CreateObjectsArray()
            beamsArray.Add(cleatEavesStrut)
            beamsArray.Add(EavesBeam)
            fasteners.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)
            ResultObjects.Add(fasteners)

            beamsArray = ThisJoint.CreateObjectsArray()
            vertexVector.setFrom(insertionCs.XAxis)
            vertexVector.Normalize()
            ' The second bolt returns one pitch forward (650), where the stiffener is centred, and
            ' also takes the stiffener. The pair therefore straddles settingOut.
            vertexVector.Multiply(setoutFixingRail * 2.0)
            originVCR.setFrom(clampPlateCs.Origin)
            originVCR.Add(vertexVector)
            clampPlateCs.Origin = originVCR

            Dim fasteners2 As Bolt
            fasteners2 = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0.0, 0.0, 1.0, 1.0, EavesBraceData.FlangeBoltsDiameter, clampPlateCs)

            fasteners2.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
            fasteners2.BoltSet = BoltsAssembly
            fasteners2.SetHoleTolerance(2.0, True)
            beamsArray = ThisJoint.CreateObjectsArray()
            beamsArray.Add(cleatEavesStrut)
            beamsArray.Add(EavesBeam)
            beamsArray.Add(eavesStiffener)
            fasteners2.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)
            ResultObjects.Add(fasteners2)

            ' Cleared here, so the web bolts take the brace cleat only when one is made.
            beamsArray = ThisJoint.CreateObjectsArray()

            If EavesBraceCleat Then

                Dim thickness As Double
                thickness = eavesStiffener.getProfType.getGeometricalData(eProfCommonData.eProfCommonTw)
                startPoint.setFrom(eavesCS.Origin)
                vertexVector.setFrom(eavesCS.YAxis)
                vertexVector.Normalize()
                ' The optional brace cleat is offset by the stiffener web thickness beyond the
                ' stiffener's 2.9.
                vertexVector.Multiply(thickness + 2.9)
                startPoint.Add(vertexVector)
                vertexVector.setFrom(eavesCS.ZAxis)
                vertexVector.Normalize()
                ' Centred in Z on the eaves beam gauge midpoint: gauges 40 and 60 with a 100 cleat
                ' give a start at 120 and an end at 20.
                vertexVector.Multiply(EavesBraceData.EavesBeamGaugeLine1 + EavesBraceData.EavesBeamGaugeLine2 / 2 + EavesBraceData.BottomCleatLength / 2)
                startPoint.Add(vertexVector)
                vertexVector.setFrom(eavesCS.XAxis)
                vertexVector.Normalize()
                vertexVector.Multiply(EavesBraceData.SetoutDistance + EavesBraceData.BottomCleatThickness)
                ' SetoutDistance + BottomCleatThickness goes to −X unless the hand is changed.
                If EavesBraceCleatChangeHand = False Then vertexVector.Multiply(-1.0)
                startPoint.Add(vertexVector)
                endPoint.setFrom(startPoint)
                vertexVector.setFrom(eavesCS.ZAxis)
                vertexVector.Normalize()
                vertexVector.Multiply(-EavesBraceData.BottomCleatLength)
                endPoint.Add(vertexVector)

                clampPlateCs.setFrom(eavesCS)
                clampPlateCs.RotateCSAroundY(Math.PI / 2.0)
                clampPlateCs.RotateCSAroundX(-Math.PI / 2.0)
                ' Changing hand also swaps the ends, with originVCR used as scratch.
                If EavesBraceCleatChangeHand = True Then
                    originVCR.setFrom(startPoint)
                    startPoint.setFrom(endPoint)
                    endPoint.setFrom(originVCR)
                End If

                m_EavesBraceCleatRole = ConstructionHelpers.ConstructRole(EavesBraceCleatRoleName & "#6" & m_RailCount & m_RowCount, eClassType.StraightBeamClass, False)
                RoofAntiSagBase1.EnableBeamAttributes(m_EavesBraceCleatRole)

                ' Sets the filter type attribute to 0 on this role only.
                m_EavesBraceCleatRole.Attribute(eAttributeCodes.eFilterType) = 0

                Dim eavesBraceCleat As StraightBeam


                'Returning Back the Strut A/c to ClampSide 1 Strut Type
                eavesBraceCleat = ThisJoint.CreateStraightBeam(EavesBraceData.BottomCleatClassName, EavesBraceData.BottomCleatSectionName, m_EavesBraceCleatRole, startPoint, endPoint, clampPlateCs)
                eavesBraceCleat.refAxis = eProfRefAxis.eProfRefAxisPymin
                eavesBraceCleat.Material = EavesBraceCleatMaterial
                eavesBraceCleat.Coating = EavesBraceCleatCoating
                eavesBraceCleat.Denotation = "35"
                eavesBraceCleat.Note = EavesBraceCleatOthers
                If EavesBraceCleatCommodity <> "" Then eavesBraceCleat.ItemNumber = EavesBraceCleatCommodity
                ' Brace cleats are kept in m_EavesBraceCleats and not added to ResultObjects.
                m_EavesBraceCleats.Add(eavesBraceCleat)
                beamsArray.Add(eavesBraceCleat)
            End If

            clampPlateCs.setFrom(eavesCS)
            ' The web bolt CS moves to the eaves beam gauge midpoint, G1 + G2/2, which is 70 for
            ' gauges 40 and 60.
            vertexVector.Create(0.0, 0.0, EavesBraceData.EavesBeamGaugeLine1 + EavesBraceData.EavesBeamGaugeLine2 / 2)
            clampPlateCs.TranslateCS(vertexVector)
            clampPlateCs.RotateCSAroundX(Math.PI / 2)

            Dim antiSagRole As Role = ConstructionHelpers.ConstructRole("Bolt#99", eClassType.BoltClass, False)
            RoofAntiSagBase1.EnableBoltAttributes(antiSagRole)

            Dim fasteners3 As Bolt
            ' Countersunk web bolts of WebBoltsDiameter, with EavesBeamGaugeLine2 as the spacing
            ' argument.
            fasteners3 = ThisJoint.CreateBoltInfinitMid(antiSagRole, BoltsGrade, "CSK", 0.0, EavesBraceData.EavesBeamGaugeLine2, 1.0, 2.0, EavesBraceData.WebBoltsDiameter, clampPlateCs)

            fasteners3.AssemblyLocation = eAssembleLocation.eAssembleAllPoss
            fasteners3.BoltSet = BoltsAssembly
            fasteners3.SetHoleTolerance(2.0, True)
            beamsArray.Add(eavesStiffener)
            beamsArray.Add(EavesBeam)

            fasteners3.Connect(beamsArray, eAssembleLocation.eAssembleAllPoss)
            Dim holeDefinition = ThisJoint.CreateBoltHoleParameter()
            holeDefinition.HoleType = eHoleType.SUNKEN_BOLT_HOLE
            holeDefinition.HoleTolerance = 2.0
            holeDefinition.HoleHeadDiameter = EavesBraceData.WebBoltsDiameter * 2.0
            ' Fixed sink depths: 7 in the eaves beam with head 2d, then 8 in the stiffener with
            ' head 2d + 2. A 12 bolt gives heads 24 and 26.
            holeDefinition.HoleSunkDepth = 7.0
            holeDefinition.HoleAlpha_e = 90.0

            fasteners3.ChangeHole(EavesBeam, holeDefinition)
            holeDefinition.HoleHeadDiameter = EavesBraceData.WebBoltsDiameter * 2.0 + 2.0
            holeDefinition.HoleSunkDepth = 8.0
            fasteners3.ChangeHole(eavesStiffener, holeDefinition)

            ' Added to ResultObjects after both hole changes.
            ResultObjects.Add(fasteners3)

        End If


    End Sub

#End Region




End Class

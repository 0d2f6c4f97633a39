' Builds one high-eaves brace assembly for the roof anti-sag joint. It makes a cleat on the last
' purlin, a second cleat on RidgeEavesBeam, a tie running between them, and the bolts and slotted
' holes that fix them. Everything is positioned from SystemCS shifted along its X by SettingOut,
' and the two anchor points come from line-to-beam intersections; a miss throws
' CancelRuleException and abandons the rest. Each created part is appended to ResultObjects. The
' method reads state prepared elsewhere in the class (Purlins, PurlinData, m_RidgeEaves,
' m_StrutData, m_StrutFixingBolts, the row and purlin counters), and it assigns
' m_EavesBraceCleatRole and m_EavesBraceRole.
Imports ASBaseLibrary
Imports ASBaseLibrary.DlgEditorValidationData
Imports ASBaseLibrary.HandlerArguments
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib
Imports AstSTEELAUTOMATIONLib
Partial Public Class ZenreNiaRoofAntiSag
    Inherits ASBaseLibrary.RoofAntiSagBase1
    Private Sub CreateZenreNiaHighEaves(SettingOut As Double)
        Dim EavesBraceCS As New CS3d, EavesBraceVec As New Vector3d, PointAt As New Point3d
        ' Copies SystemCS and moves only its origin by SettingOut along its own X; the axes stay
        ' parallel to SystemCS, so the later SystemCS axis tests (pitch sign, bolt offsets) agree
        ' with this frame.
        EavesBraceCS.setFrom(SystemCS)
        EavesBraceVec.setFrom(EavesBraceCS.XAxis)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(SettingOut)
        PointAt.setFrom(EavesBraceCS.Origin)
        PointAt.Add(EavesBraceVec)
        EavesBraceCS.Origin = PointAt
        ' Assumes Purlins holds at least one entry; the final entry is the purlin the first cleat
        ' is bolted to.
        Dim IntersectBeam = Purlins(Purlins.Count - 1)
        'intersect with the last column purlin
        Dim AtPoint As New Point3d, NewItemCentrePoint As New Point3d
        ' Starts far out along frame Y at height GaugeLine1 + GaugeLine2/2 in frame Z (e.g. 50 +
        ' 60/2 = 80) and casts back along -Y, so the hit on the purlin lies at that height in the
        ' setting-out plane.
        AtPoint.Create(0, 99999999, PurlinData.GaugeLine1 + PurlinData.GaugeLine2 / 2)
        AtPoint.TransformBy(EavesBraceCS.Matrix3d)
        Dim Axis3d As New Axis
        Axis3d.Direction.setFrom(EavesBraceCS.YAxis)
        Axis3d.Direction.Multiply(-1)
        Axis3d.Origin.setFrom(AtPoint)
        Dim ResultPt As New Point3d
        ' Nothing has been created yet, so cancelling here leaves no partial result.
        If (Axis3d.IntersectWithBeam(IntersectBeam, ResultPt, eBodyContext.eBodyContextNone, True, False) = False) Then
            Throw New CancelRuleException()
        End If
        AtPoint.setFrom(ResultPt)
        'Eaves Brace End Points
        Dim EaveBraceEndPt1 As New Point3d, EaveBraceEndPt2 As New Point3d
        EaveBraceEndPt1.setFrom(AtPoint)
        EaveBraceEndPt2.setFrom(AtPoint)
        EavesBraceVec.setFrom(EavesBraceCS.ZAxis)
        EavesBraceVec.Normalize()
        ' The cleat spans GaugeLine2 + 40 centred on the hit point along frame Z; e.g. GaugeLine2
        ' = 60 puts the ends 50 above and 50 below it.
        EavesBraceVec.Multiply((PurlinData.GaugeLine2 + 40) / 2)
        EaveBraceEndPt1.Add(EavesBraceVec)
        EavesBraceVec.Multiply(-1)
        EaveBraceEndPt2.Add(EavesBraceVec)
        EavesBraceVec.setFrom(EavesBraceCS.XAxis)
        EavesBraceVec.Normalize()
        ' Both ends step back along frame X by the setout plus the cleat thickness, placing the
        ' cleat on the negative-X side of the setting-out plane.
        EavesBraceVec.Multiply(-1 * (m_RidgeEaves.SetoutDistance + m_RidgeEaves.BottomCleatThickness))
        EaveBraceEndPt1.Add(EavesBraceVec)
        EaveBraceEndPt2.Add(EavesBraceVec)
        Dim NewCS As New CS3d
        NewCS.setFrom(EavesBraceCS)
        NewCS.RotateCSAroundZ(Math.PI / 2)
        ' The role name joins the purlin and row counters. The field is reassigned later for the
        ' second cleat, so after this method it holds the second cleat's role.
        m_EavesBraceCleatRole = ConstructionHelpers.ConstructRole(EavesBraceCleatRoleName + "#4" + CStr(m_PurlinCount) + CStr(m_RowCount), eClassType.eUnknown, False)
        EnableBeamAttributes(m_EavesBraceCleatRole)
        Dim EavesBraceCleatBeam = ThisJoint.CreateStraightBeam(m_StrutData.RidgeCleatClassName, m_StrutData.RidgeCleatSectionName, m_EavesBraceCleatRole, EaveBraceEndPt1, EaveBraceEndPt2, NewCS)
        EavesBraceCleatBeam.refAxis = eProfRefAxis.eProfRefAxisWM
        EavesBraceCleatBeam.Material = EavesBraceCleatMaterial
        EavesBraceCleatBeam.Coating = EavesBraceCleatCoating
        EavesBraceCleatBeam.Denotation = EavesBraceCleatName
        EavesBraceCleatBeam.Note = EavesBraceCleatOthers
        ' ItemNumber is set only for a non-empty commodity; otherwise it is left untouched.
        If Not EavesBraceCleatCommodity = "" Then
            EavesBraceCleatBeam.ItemNumber = EavesBraceCleatCommodity
        End If
        ResultObjects.Add(EavesBraceCleatBeam)
        Dim EavesBraceCleatFixings As AstObjectsArr = ThisJoint.CreateObjectsArray()
        ' If a bolt is already stored for this row and the last purlin, the Else branch only adds
        ' the new cleat to its connection. Otherwise a new bolt is made here, and it is not
        ' written back into the array.
        If m_StrutFixingBolts(m_RowCount, Purlins.Count - 1) Is Nothing Then
            NewCS.setFrom(EavesBraceCS)
            PointAt.setFrom(AtPoint)
            NewCS.RotateCSAroundX(-Math.PI / 2)
            EavesBraceVec.setFrom(SystemCS.ZAxis)
            EavesBraceVec.Normalize()
            EavesBraceVec.Multiply(PurlinData.GaugeLine2 / -2)
            ' The bolt sits half a GaugeLine2 from the hit point along SystemCS Z: toward -Z for
            ' slopes up to 15 and toward +Z above that (GaugeLine2 = 60 gives 30).
            If RoofSlope > 15 Then
                EavesBraceVec.Multiply(-1)
            End If
            PointAt.Add(EavesBraceVec)
            NewCS.Origin = PointAt
            Dim NewBolt = ThisJoint.CreateBoltInfinitMid(m_StrutBoltsRole, BoltGrade, BoltType, 0, 0, 1, 1, m_AdjDbStrutData.BoltDiameter, NewCS)
            NewBolt.AssemblyLocation = eAssembleLocation.eLocationFixing
            NewBolt.BoltSet = BoltAssembly
            NewBolt.SetHoleTolerance(2, True)
            EavesBraceCleatFixings.Add(IntersectBeam)
            EavesBraceCleatFixings.Add(EavesBraceCleatBeam)
            NewBolt.Connect(EavesBraceCleatFixings, eAssembleLocation.eLocationFixing)
            ResultObjects.Add(NewBolt)
            'Create hole for the ridge cleat
            EavesBraceVec.Multiply(-1)
            ' The reversed vector puts the cleat's extra hole on the other side of the hit point,
            ' mirroring the bolt, with a diameter 2 larger than the bolt.
            PointAt.setFrom(AtPoint)
            PointAt.Add(EavesBraceVec)
            NewCS.Origin = PointAt
            Dim NewRole = ThisJoint.CreateRole("Hole#10")
            Dim Hole = EavesBraceCleatBeam.CreateHolePattern(NewRole, eHoleType.eOthers, ePatternArranger.eRectangle, m_AdjDbStrutData.BoltDiameter + 2.0, eBeamEnd.eBeamEnd1, NewCS)
            Hole.SetRectangularArrangerInfo(0, 0, 1, 1)
            ResultObjects.Add(Hole)
        Else
            EavesBraceCleatFixings.Add(EavesBraceCleatBeam)
            m_StrutFixingBolts(m_RowCount, Purlins.Count - 1).Connect(EavesBraceCleatFixings, eAssembleLocation.eLocationFixing)
        End If
        'Need to create another cleat for the eaves Brace
        Dim CleatSystemCS As New CS3d, PlaneAtFace As New plane
        ' The second anchor starts from the end-1 section centre of RidgeEavesBeam, projected onto
        ' the setting-out plane (normal frame X through the frame origin), so both cleats share
        ' that plane.
        NewItemCentrePoint = GeometryHelpers.CrossSectionCentre(RidgeEavesBeam, eBeamEnd.eBeamEnd1)
        PlaneAtFace.CreateFromPointAndNormal(EavesBraceCS.Origin, EavesBraceCS.XAxis)
        NewItemCentrePoint.orthoProject(PlaneAtFace)
        NewCS = RidgeEavesBeam.getSysCSStart()
        PlaneAtFace.CreateFromPointAndNormal(NewItemCentrePoint, NewCS.ZAxis)
        ' The cleat frame takes brace X and Y projected onto the plane normal to the beam's start
        ' Z, and their cross product as Z. The half turn about Z afterwards reverses X and Y and
        ' keeps Z.
        EavesBraceVec.setFrom(EavesBraceCS.XAxis)
        EavesBraceVec.Project(PlaneAtFace)
        EavesBraceVec.Normalize()
        CleatSystemCS.XAxis = EavesBraceVec
        EavesBraceVec.setFrom(EavesBraceCS.YAxis)
        EavesBraceVec.Project(PlaneAtFace)
        EavesBraceVec.Normalize()
        CleatSystemCS.YAxis = EavesBraceVec
        EavesBraceVec = CleatSystemCS.XAxis.CrossProduct(CleatSystemCS.YAxis)
        EavesBraceVec.Normalize()
        CleatSystemCS.ZAxis = EavesBraceVec
        CleatSystemCS.Origin = NewItemCentrePoint
        CleatSystemCS.RotateCSAroundZ(Math.PI)

        ' A line along cleat Y through a point 10000 out on that axis is intersected with
        ' RidgeEavesBeam, and the hit becomes the cleat origin. A miss cancels the rule after the
        ' first cleat and its fixings are already in ResultObjects.
        PointAt.Create(0, 10000, 0)
        PointAt.TransformBy(CleatSystemCS.Matrix3d)
        Axis3d.Origin.setFrom(PointAt)
        Axis3d.Direction.setFrom(CleatSystemCS.YAxis)

        If (Axis3d.IntersectWithBeam(RidgeEavesBeam, NewItemCentrePoint, eBodyContext.eBodyContextNone, True, False) = False) Then
            Throw New CancelRuleException()
        End If
        CleatSystemCS.Origin = NewItemCentrePoint
        EaveBraceEndPt1.setFrom(AtPoint)
        EavesBraceCS.TranslateCS(EavesBraceVec)
        EavesBraceVec.setFrom(EavesBraceCS.YAxis)
        EavesBraceVec.Normalize()
        ' Purlin end: the hit point moved BottomPointOffset along frame Y. Beam end: the cleat
        ' origin moved BottomPointOffset along cleat Y. Both ends then step back SetoutDistance
        ' along frame X.
        EavesBraceVec.Multiply(m_RidgeEaves.BottomPointOffset)
        EaveBraceEndPt1.Add(EavesBraceVec)
        EavesBraceVec.setFrom(EavesBraceCS.XAxis)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(m_RidgeEaves.SetoutDistance * -1)
        EaveBraceEndPt1.Add(EavesBraceVec)
        EaveBraceEndPt2.setFrom(NewItemCentrePoint)
        EavesBraceVec.setFrom(CleatSystemCS.YAxis)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(m_RidgeEaves.BottomPointOffset)
        EaveBraceEndPt2.Add(EavesBraceVec)
        EavesBraceVec.setFrom(EavesBraceCS.XAxis)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(m_RidgeEaves.SetoutDistance * -1)
        EaveBraceEndPt2.Add(EavesBraceVec)
        Dim EavesBracePitchVec As New Vector3dClass
        ' IsPitchPositive is true when the angle from SystemCS Y to the brace direction (end 1 to
        ' end 2), measured about SystemCS X, exceeds half a turn.
        EavesBraceVec = EaveBraceEndPt2.Subtract(EaveBraceEndPt1)
        EavesBracePitchVec.setFrom(SystemCS.YAxis)
        Dim IsPitchPositive As Boolean = False
        If EavesBracePitchVec.GetAngleWithReference(EavesBraceVec, SystemCS.XAxis) > Math.PI Then
            IsPitchPositive = True
        Else
            IsPitchPositive = False
        End If
        Dim IsTieOffSetDirectionOpposite As Boolean = False
        ' Measures the angle from the pitch vector along cleat Y to the reversed brace direction.
        ' Angles above π drop by a full turn, so 3π/2 becomes -π/2; only a positive result
        ' combined with a positive pitch marks the offset as opposite.
        EavesBracePitchVec.setFrom(CleatSystemCS.YAxis)
        EavesBracePitchVec.Normalize()
        EavesBracePitchVec.Multiply(m_RidgeEaves.BottomHolesPitch)
        EavesBraceVec.Multiply(-1)
        Dim AngleinRad = EavesBracePitchVec.GetAngleWithReference(EavesBraceVec, SystemCS.XAxis)
        If AngleinRad > (2 * Math.PI) / 2.0 Then
            AngleinRad -= 2.0 * Math.PI
        End If
        If IsPitchPositive Then
            If AngleinRad > 0 Then
                IsTieOffSetDirectionOpposite = True
            End If
        End If
        EavesBraceVec.setFrom(SystemCS.ZAxis)
        EavesBraceVec.Normalize()
        ' Equals (GaugeLine2 + 40)/2 - Round((GaugeLine2 + 15)/2) - 25, which always lies between
        ' -13 and -12. Math.Round rounds halves to even, so GaugeLine2 = 60 gives 50 - (38 + 25) =
        ' -13.
        Dim TieOffVectorMagnitude = ((PurlinData.GaugeLine2 + 40) / 2) - (Math.Round((PurlinData.GaugeLine2 + 40 - 25) / 2) + 25)
        EavesBraceVec.Multiply(TieOffVectorMagnitude)
        ' End 1 moves by this magnitude along SystemCS Z, reversed for a positive pitch. End 2
        ' moves along cleat Z, reversed unless the pitch is positive and the offset is not
        ' opposite.
        If IsPitchPositive = True Then
            EavesBraceVec.Multiply(-1)
        End If
        EaveBraceEndPt1.Add(EavesBraceVec)
        EavesBraceVec.setFrom(CleatSystemCS.ZAxis)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(TieOffVectorMagnitude)
        If Not IsPitchPositive OrElse IsTieOffSetDirectionOpposite Then
            EavesBraceVec.Multiply(-1)
        End If
        EaveBraceEndPt2.Add(EavesBraceVec)
        EavesBraceVec = EaveBraceEndPt2.Subtract(EaveBraceEndPt1)
        ' Both ends shift TieOffset along the brace direction turned a quarter turn about frame X,
        ' setting the tie sideways off the line between the anchors.
        EavesBraceVec.RotateBy(EavesBraceCS.XAxis, Math.PI / 2)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(m_RidgeEaves.TieOffset)
        EaveBraceEndPt1.Add(EavesBraceVec)
        EaveBraceEndPt2.Add(EavesBraceVec)
        ' Each end is pushed outward by BottomEndDistance along the brace axis, lengthening it by
        ' twice that amount. End 2 is measured from the already-extended end 1, which does not
        ' change the direction.
        EavesBraceVec = EaveBraceEndPt1.Subtract(EaveBraceEndPt2)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(m_RidgeEaves.BottomEndDistance)
        EaveBraceEndPt1.Add(EavesBraceVec)
        EavesBraceVec = EaveBraceEndPt2.Subtract(EaveBraceEndPt1)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply(m_RidgeEaves.BottomEndDistance)
        EaveBraceEndPt2.Add(EavesBraceVec)
        NewCS.setFrom(EavesBraceCS)
        NewCS.RotateCSAroundY(Math.PI / 2)
        m_EavesBraceRole = ConstructionHelpers.ConstructRole(EavesBraceRoleName + "#3" + CStr(m_PurlinCount) + CStr(m_RowCount) + CStr(m_RowCount), eClassType.eUnknown, False)
        EnableBeamAttributes(m_EavesBraceRole)
        Dim EavesBraceBeam As StraightBeam = ThisJoint.CreateStraightBeam(m_RidgeEaves.TieClassName, m_RidgeEaves.TieSectionName, m_EavesBraceRole, EaveBraceEndPt1, EaveBraceEndPt2, NewCS)
        EavesBraceBeam.refAxis = eProfRefAxis.eProfRefAxisWM
        EavesBraceBeam.Material = EavesBraceMaterial
        EavesBraceBeam.Coating = EavesBraceCoating
        EavesBraceBeam.Denotation = EavesBraceName
        EavesBraceBeam.Note = EavesBraceOthers
        If Not EavesBraceCommodity = "" Then
            EavesBraceBeam.ItemNumber = EavesBraceCommodity
        End If
        ResultObjects.Add(EavesBraceBeam)
        EaveBraceEndPt1.setFrom(NewItemCentrePoint)
        EavesBraceVec.setFrom(CleatSystemCS.XAxis)
        EavesBraceVec.Normalize()
        ' In the opposite case the second cleat sits SetoutDistance + BottomCleatThickness along
        ' cleat X, otherwise SetoutDistance. The end order given to CreateStraightBeam below is
        ' also swapped, which changes which end the cleat starts from.
        If IsTieOffSetDirectionOpposite = True Then
            EavesBraceVec.Multiply(m_RidgeEaves.SetoutDistance + m_RidgeEaves.BottomCleatThickness)
        Else
            EavesBraceVec.Multiply(m_RidgeEaves.SetoutDistance)
        End If
        EaveBraceEndPt1.Add(EavesBraceVec)
        EaveBraceEndPt2.setFrom(EaveBraceEndPt1)
        EavesBraceVec.setFrom(CleatSystemCS.ZAxis)
        EavesBraceVec.Normalize()
        EavesBraceVec.Multiply((PurlinData.GaugeLine2 + 40) / 2)
        EaveBraceEndPt1.Add(EavesBraceVec)
        EavesBraceVec.Multiply(-1)
        EaveBraceEndPt2.Add(EavesBraceVec)
        NewCS.setFrom(CleatSystemCS)
        NewCS.RotateCSAroundZ(Math.PI / 2)
        m_EavesBraceCleatRole = ConstructionHelpers.ConstructRole(EavesBraceCleatRoleName + "#4" + CStr(m_PurlinCount) + CStr(m_RowCount) + CStr(m_RowCount), eClassType.eUnknown, False)
        EnableBeamAttributes(m_EavesBraceCleatRole)
        Dim EavesBraceSecondCleatBeam As StraightBeam = Nothing
        If IsTieOffSetDirectionOpposite Then
            EavesBraceSecondCleatBeam = ThisJoint.CreateStraightBeam(m_StrutData.RidgeCleatClassName, m_StrutData.RidgeCleatSectionName, m_EavesBraceCleatRole, EaveBraceEndPt2, EaveBraceEndPt1, NewCS)
        Else
            EavesBraceSecondCleatBeam = ThisJoint.CreateStraightBeam(m_StrutData.RidgeCleatClassName, m_StrutData.RidgeCleatSectionName, m_EavesBraceCleatRole, EaveBraceEndPt1, EaveBraceEndPt2, NewCS)
        End If
        'Create second Bolt for the Cleat for the Eaves Brace 
        NewCS.RotateCSAroundZ(Math.PI * -1 / 2)
        NewCS.RotateCSAroundX(Math.PI * -1 / 2)
        EavesBraceSecondCleatBeam.refAxis = eProfRefAxis.eProfRefAxisWM
        EavesBraceSecondCleatBeam.Material = EavesBraceCleatMaterial
        EavesBraceSecondCleatBeam.Coating = EavesBraceCleatCoating
        EavesBraceSecondCleatBeam.Denotation = EavesBraceCleatName
        EavesBraceSecondCleatBeam.Note = EavesBraceCleatOthers
        If Not EavesBraceCleatCommodity = "" Then
            EavesBraceSecondCleatBeam.ItemNumber = EavesBraceCleatCommodity
        End If
        ResultObjects.Add(EavesBraceSecondCleatBeam)
        ' NewCS has been turned back by quarter turns about Z and X. When the offset is not
        ' opposite, its origin moves along cleat X by twice the setout plus the cleat thickness
        ' before the base bolts are placed.
        If Not IsTieOffSetDirectionOpposite Then
            EavesBraceVec.setFrom(CleatSystemCS.XAxis)
            EavesBraceVec.Normalize()
            EavesBraceVec.Multiply(m_RidgeEaves.SetoutDistance * 2 + m_RidgeEaves.BottomCleatThickness)
            PointAt.setFrom(NewCS.Origin)
            PointAt.Add(EavesBraceVec)
            NewCS.Origin = PointAt
        End If
        'Cleat Plate Base plate
        Dim EavesBraceCleatBolt As Bolt = ThisJoint.CreateBoltInfinitMid(m_StrutBoltsRole, BoltGrade, BoltType, 0, PurlinData.GaugeLine2, 1, 2, m_AdjDbStrutData.BoltDiameter, NewCS)
        EavesBraceCleatBolt.AssemblyLocation = eAssembleLocation.eLocationFixing
        EavesBraceCleatBolt.BoltSet = BoltAssembly
        EavesBraceCleatBolt.SetHoleTolerance(2, True)
        Dim CleatBoltFixings As AstObjectsArr = ThisJoint.CreateObjectsArray()
        CleatBoltFixings.Add(RidgeEavesBeam)
        CleatBoltFixings.Add(EavesBraceSecondCleatBeam)
        EavesBraceCleatBolt.Connect(CleatBoltFixings, eAssembleLocation.eLocationFixing)
        ResultObjects.Add(EavesBraceCleatBolt)

        'Moment connection plate Base plate
        NewCS.setFrom(EavesBraceBeam.getSysCSStart())
        ' The bolt point is taken in the brace start frame turned half a turn about X, at
        ' -BottomEndDistance along its X and -TieOffset along its Y (the same amounts used to move
        ' the ends). Turning back restores the axes for the bolt.
        NewCS.RotateCSAroundX(Math.PI)
        PointAt.Create(-m_RidgeEaves.BottomEndDistance, -m_RidgeEaves.TieOffset, 0)
        PointAt.TransformBy(NewCS.Matrix3d)
        NewCS.Origin = PointAt
        NewCS.RotateCSAroundX(Math.PI)
        ' Bolt 1 clamps the brace to the first cleat in tension.
        Dim RidgeEavesPlateBolt1 As Bolt = ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts1Role, BoltGrade, BoltType, m_RidgeEaves.BottomHolesPitch, 0, 1, 1, m_RidgeEaves.BottomBoltsDiameter, NewCS)
        RidgeEavesPlateBolt1.AssemblyLocation = eAssembleLocation.eLocationTension
        RidgeEavesPlateBolt1.BoltSet = BoltAssembly
        RidgeEavesPlateBolt1.SetHoleTolerance(2, True)
        CleatBoltFixings = ThisJoint.CreateObjectsArray()
        CleatBoltFixings.Add(EavesBraceBeam)
        CleatBoltFixings.Add(EavesBraceCleatBeam)
        RidgeEavesPlateBolt1.Connect(CleatBoltFixings, eAssembleLocation.eLocationTension)
        ResultObjects.Add(RidgeEavesPlateBolt1)

        'create second bolt
        EavesBraceVec.Create(-m_RidgeEaves.BottomHolesPitch, 0, 0)
        ' Bolt 2 sits one BottomHolesPitch further along -X. It connects only the brace and gets
        ' BottomCleatThickness added to its grip length.
        NewCS.TranslateCS(EavesBraceVec)
        Dim RidgeEavesPlateBolt2 As Bolt = ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts1Role, BoltGrade, BoltType, m_RidgeEaves.BottomHolesPitch, 0, 1, 1, m_RidgeEaves.BottomBoltsDiameter, NewCS)
        RidgeEavesPlateBolt2.AssemblyLocation = eAssembleLocation.eLocationTension
        RidgeEavesPlateBolt2.BoltSet = BoltAssembly
        RidgeEavesPlateBolt2.SetHoleTolerance(2, True)
        RidgeEavesPlateBolt2.BindingLengthAddition = m_RidgeEaves.BottomCleatThickness
        CleatBoltFixings = ThisJoint.CreateObjectsArray()
        CleatBoltFixings.Add(EavesBraceBeam)
        RidgeEavesPlateBolt2.Connect(CleatBoltFixings, eAssembleLocation.eLocationTension)
        ResultObjects.Add(RidgeEavesPlateBolt2)

        'Moment connection plate Base plate
        NewCS.setFrom(EavesBraceBeam.getSysCSEnd())
        ' The end-2 pair mirrors the start pair using +BottomEndDistance and +BottomHolesPitch;
        ' bolt 3 clamps the brace to the second cleat.
        NewCS.RotateCSAroundX(Math.PI)
        PointAt.Create(m_RidgeEaves.BottomEndDistance, -m_RidgeEaves.TieOffset, 0)
        PointAt.TransformBy(NewCS.Matrix3d)
        NewCS.Origin = PointAt
        NewCS.RotateCSAroundX(Math.PI)
        Dim RidgeEavesPlateBolt3 As Bolt = ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts1Role, BoltGrade, BoltType, m_RidgeEaves.BottomHolesPitch, 0, 1, 1, m_RidgeEaves.BottomBoltsDiameter, NewCS)
        RidgeEavesPlateBolt3.AssemblyLocation = eAssembleLocation.eLocationTension
        RidgeEavesPlateBolt3.BoltSet = BoltAssembly
        RidgeEavesPlateBolt3.SetHoleTolerance(2, True)
        CleatBoltFixings = ThisJoint.CreateObjectsArray()
        CleatBoltFixings.Add(EavesBraceBeam)
        CleatBoltFixings.Add(EavesBraceSecondCleatBeam)
        RidgeEavesPlateBolt3.Connect(CleatBoltFixings, eAssembleLocation.eLocationTension)
        ResultObjects.Add(RidgeEavesPlateBolt3)

        'create second bolt
        EavesBraceVec.Create(m_RidgeEaves.BottomHolesPitch, 0, 0)
        NewCS.TranslateCS(EavesBraceVec)
        Dim RidgeEavesPlateBolt4 As Bolt = ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts1Role, BoltGrade, BoltType, m_RidgeEaves.BottomHolesPitch, 0, 1, 1, m_RidgeEaves.BottomBoltsDiameter, NewCS)
        RidgeEavesPlateBolt4.AssemblyLocation = eAssembleLocation.eLocationTension
        RidgeEavesPlateBolt4.BoltSet = BoltAssembly
        RidgeEavesPlateBolt4.SetHoleTolerance(2, True)
        RidgeEavesPlateBolt4.BindingLengthAddition = m_RidgeEaves.BottomCleatThickness
        CleatBoltFixings = ThisJoint.CreateObjectsArray()
        CleatBoltFixings.Add(EavesBraceBeam)
        RidgeEavesPlateBolt4.Connect(CleatBoltFixings, eAssembleLocation.eLocationTension)
        ResultObjects.Add(RidgeEavesPlateBolt4)

        'Create Hole to be put for the RidgeEaves Base Plate Base
        NewCS.setFrom(EavesBraceBeam.getSysCSStart())
        ' The slotted holes reuse the bolt 1 and bolt 3 points. Each uses the brace or cleat frame
        ' turned a quarter turn about Y, then tilted about Z in a direction set by the pitch
        ' flags.
        NewCS.RotateCSAroundX(Math.PI)
        PointAt.Create(-m_RidgeEaves.BottomEndDistance, -m_RidgeEaves.TieOffset, 0)
        PointAt.TransformBy(NewCS.Matrix3d)
        NewCS.setFrom(EavesBraceCS)
        NewCS.Origin = PointAt
        NewCS.RotateCSAroundY(Math.PI / 2)
        If IsPitchPositive Then
            NewCS.RotateCSAroundZ(-0.2617993877991494)
        Else
            NewCS.RotateCSAroundZ(0.2617993877991494)
        End If
        Dim BoltHoleA As Hole = Nothing
        Dim BoltRoleA = ThisJoint.CreateRole("Hole#9")
        BoltHoleA = EavesBraceCleatBeam.CreateHolePattern(BoltRoleA, eHoleType.eSlotted, ePatternArranger.eCircular, m_RidgeEaves.BottomBoltsDiameter + 2, eBeamEnd.eBeamEnd1, NewCS)
        BoltHoleA.SetCircularArrangerInfo(m_RidgeEaves.BottomHolesPitch, 1)
        ' The slot length is a twelfth of the circumference of a circle of radius
        ' BottomHolesPitch, plus the bolt diameter, plus 2. For example, pitch 60 and diameter 16
        ' give 31.42 + 16 + 2 = 49.42.
        BoltHoleA.SetHoleSlotLength(((((m_RidgeEaves.BottomHolesPitch * Math.PI * 2) / 12) + m_RidgeEaves.BottomBoltsDiameter) + 2))
        ResultObjects.Add(BoltHoleA)

        NewCS.setFrom(EavesBraceBeam.getSysCSEnd())
        NewCS.RotateCSAroundX(Math.PI)
        PointAt.Create(m_RidgeEaves.BottomEndDistance, -m_RidgeEaves.TieOffset, 0)
        PointAt.TransformBy(NewCS.Matrix3d)

        NewCS.setFrom(CleatSystemCS)
        NewCS.Origin = PointAt
        NewCS.RotateCSAroundY(Math.PI / 2)
        ' On the second cleat the tilt is positive only for a positive pitch without the opposite
        ' offset. Both holes share the Hole#9 role.
        If IsPitchPositive AndAlso Not IsTieOffSetDirectionOpposite Then
            NewCS.RotateCSAroundZ(0.2617993877991494)
        Else
            NewCS.RotateCSAroundZ(-0.2617993877991494)
        End If
        Dim BoltHoleA1 As Hole = Nothing
        BoltHoleA1 = EavesBraceSecondCleatBeam.CreateHolePattern(BoltRoleA, eHoleType.eSlotted, ePatternArranger.eCircular, m_RidgeEaves.BottomBoltsDiameter + 2, eBeamEnd.eBeamEnd1, NewCS)
        BoltHoleA1.SetCircularArrangerInfo(m_RidgeEaves.BottomHolesPitch, 1)
        BoltHoleA1.SetHoleSlotLength(((((m_RidgeEaves.BottomHolesPitch * Math.PI * 2) / 12) + m_RidgeEaves.BottomBoltsDiameter) + 2))
        ResultObjects.Add(BoltHoleA1)
    End Sub
End Class

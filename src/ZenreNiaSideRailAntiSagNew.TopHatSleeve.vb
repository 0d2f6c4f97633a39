' Builds a top-hat sleeve part on a joint that splices two top-hat beams, shortens both beams on
' either side of the joint, and bolts each beam to the sleeve. Everything is derived from the end
' coordinate system of the first beam and from the dimensions carried by the strut data. The
' sleeve must exist before the bolt steps, because every bolt connects to it and the later bolt
' positions are found by intersecting a line with its body. Each created object is appended to the
' shared ResultObjects collection, and sleeve attributes come from the class's TopHatSleeve
' properties.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib

Partial Public Class ZenreNiaSideRailAntiSagNew

    Inherits SideAntiSagBase2

#Region "Attributes"

    ' ' Save the propertyvalue source before to change it.
    ' ' Save the propertyvalue source before to change it.

#End Region 'Attributes

    ''' <summary>
    ''' Expects tophat1 to end and tophat2 to start at the same joint, since only tophat1's end
    ''' system fixes the placement; throws CancelRuleException if either side-bolt intersection line
    ''' misses the sleeve.
    ''' </summary>
    Private Sub CreateZenreNiaTopHatSleeve(tophat1 As StraightBeam, tophat2 As StraightBeam, tophatData As ColdRolledStrut)

        ' ' Creamos una tophat en la joint desde el punto tophat1.endpoint
        Dim sleevecs As New CS3d
        sleevecs.setFrom(tophat1.getSysCSEnd)

        Dim sleevePointStart As New Point3d
        Dim sleevePointEnd As New Point3d
        Dim tempVector As New Vector3d
        Dim createCS As New CS3d
        sleevePointStart.setFrom(tophat1.EndPoint)
        ' Moves the sleeve line a fixed -1.4 along the end system's Y axis, off tophat1's end
        ' point.
        tempVector.setFrom(sleevecs.YAxis)
        tempVector.Normalize()
        tempVector.Multiply(-1.4)
        sleevePointStart.Add(tempVector)
        sleevePointEnd.setFrom(sleevePointStart)

        tempVector.setFrom(sleevecs.XAxis)
        tempVector.Normalize()
        ' Half the cleat length is applied in both X directions, so the sleeve is centred on the
        ' joint; with Lenght 600 it runs from +300 to -300 along X.
        tempVector.Multiply(tophatData.Cleat.Lenght / 2)
        sleevePointStart.Add(tempVector)

        tempVector.Multiply(-1)
        sleevePointEnd.Add(tempVector)

        createCS.setFrom(sleevecs)
        Dim topHatSleeve As StraightBeam = ThisJoint.CreateStraightBeam(tophatData.Cleat.ClassName, tophatData.Cleat.SectionName, m_TopHatSleeveRole, sleevePointStart, sleevePointEnd, createCS)
        ' The beam is placed on its middle-left reference axis, which decides how the section sits
        ' relative to the start-end line.
        topHatSleeve.SetBeamRefAxis(eProfRefAxis.eMiddleLeft)
        topHatSleeve.Material = TopHatSleeveMaterial
        topHatSleeve.Coating = TopHatSleeveCoating
        topHatSleeve.Denotation = TopHatSleeveName
        topHatSleeve.Note = TopHatSleeveOthers
        ' An empty commodity string leaves the item number as the creation call set it.
        If TopHatSleeveCommodity <> "" Then
            topHatSleeve.ItemNumber = TopHatSleeveCommodity
        End If
        topHatSleeve.IsMainPart = True
        topHatSleeve.MainPartPrefix = TopHatSleevePrefix
        topHatSleeve.Assembly = LotOrPhase

        ResultObjects.Add(topHatSleeve)

        ' ' Cortamos las tophats con la sleeve
        Dim cutPlane As New Plane
        Dim tempPoint As New Point3d
        tempPoint.setFrom(sleevecs.Origin)

        tempVector.setFrom(sleevecs.XAxis)
        tempVector.Normalize()
        ' tempVector now has length EndGap along X and serves both as the offset to the cut point
        ' and as the plane normal for tophat1's end.
        tempVector.Multiply(tophatData.EndGap)
        tempPoint.Add(tempVector)
        cutPlane.CreateFromPointAndNormal(tempPoint, tempVector)
        Dim beamShort1 As BeamShortening = tophat1.addBeamShortening(eBeamEnd.eEndPointBeam, cutPlane)
        ResultObjects.Add(beamShort1)

        ' Flipping and doubling moves the point from +EndGap to -EndGap and reverses the normal;
        ' with EndGap 5 the cuts lie at +5 and -5, leaving a 10 gap between the beam ends.
        tempVector.Multiply(-2)
        tempPoint.Add(tempVector)
        cutPlane.CreateFromPointAndNormal(tempPoint, tempVector)
        Dim beamShort2 As BeamShortening = tophat2.addBeamShortening(eBeamEnd.eStartPointBeam, cutPlane)
        ResultObjects.Add(beamShort2)

        ' Ponemos pernos
        createCS.setFrom(sleevecs)
        ' The first bolt group is shifted by half of CSRotation along X and rotated a quarter turn
        ' about X before the pattern is created along X with HolesPitch_X spacing.
        tempVector.Create(tophatData.CSRotation / 2, 0, 0)
        createCS.TranslateCS(tempVector)
        createCS.RotateCSAroundX(-Math.PI / 2)
        Dim bolt1 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, tophatData.HolesPitch_X, 1, tophatData.NumberOfBolts_X, tophatData.BoltDiameter, createCS)

        bolt1.AssemblyLocation = eAssembleLocation.eAssembleTop
        bolt1.BoltSet = BoltsAssembly
        bolt1.SetHoleTolerance(2, True)
        Dim boltList As AstObjectsArr = ThisJoint.CreateObjectsArray
        boltList.Add(tophat1)
        boltList.Add(topHatSleeve)
        bolt1.Connect(boltList, eAssembleLocation.eAssembleTop)
        ResultObjects.Add(bolt1)

        ' Reverses the shift and doubles it, so the second group sits at -CSRotation/2; with
        ' CSRotation 100 the groups lie at +50 and -50.
        tempVector.Multiply(-2)
        createCS.TranslateCS(tempVector)
        Dim bolt2 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, tophatData.HolesPitch_X, 1, tophatData.NumberOfBolts_X, tophatData.BoltDiameter, createCS)
        bolt2.AssemblyLocation = eAssembleLocation.eAssembleTop
        bolt2.BoltSet = BoltsAssembly
        bolt2.SetHoleTolerance(2, True)
        boltList = ThisJoint.CreateObjectsArray
        boltList.Add(tophat2)
        boltList.Add(topHatSleeve)
        bolt2.Connect(boltList, eAssembleLocation.eAssembleTop)
        ResultObjects.Add(bolt2)

        ' ' Ponemos pernos de los verticales hacia la sleeve.
        tempPoint.setFrom(sleevecs.Origin)
        ' The probe line starts on one side of the joint in SystemCS coordinates, at -Offset/2
        ' across and 31.8 up, and is aimed back along -X so it meets the sleeve body.
        tempVector.Create(999, -tophatData.Offset / 2, 31.8)
        tempVector.TransformBy(SystemCS.Matrix3d)
        tempPoint.Add(tempVector)
        tempVector.setFrom(SystemCS.XAxis)
        tempVector.Multiply(-1)

        Dim tempAxis = New Axis
        tempAxis.Direction.setFrom(tempVector)
        tempAxis.Origin.setFrom(tempPoint)
        Dim sleeveHitPoint As New Point3d
        ' The hit point on the sleeve becomes the origin of a single side bolt; a miss cancels the
        ' rule.
        If Not tempAxis.IntersectWithBeam(topHatSleeve, sleeveHitPoint, eBodyContext.eNormal, True, False) Then
            Throw New CancelRuleException
        End If

        createCS.setFrom(SystemCS)
        createCS.Origin = sleeveHitPoint

        ' Three rotations about Y are combined to give the side-bolt direction; they are applied
        ' in order to a copy of SystemCS.
        createCS.RotateCSAroundY(Math.PI / 2)
        createCS.RotateCSAroundY(-0.1739382042568159)
        createCS.RotateCSAroundY(Math.PI)

        Dim bolt1sleeve As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, tophatData.BoltDiameter, createCS)
        bolt1sleeve.AssemblyLocation = eAssembleLocation.eAssembleTop
        bolt1sleeve.BoltSet = BoltsAssembly
        bolt1sleeve.SetHoleTolerance(2, True)
        boltList = ThisJoint.CreateObjectsArray
        boltList.Add(tophat1)
        boltList.Add(topHatSleeve)
        bolt1sleeve.Connect(boltList, eAssembleLocation.eAssembleTop)
        ResultObjects.Add(bolt1sleeve)

        ' The second side bolt is the same CS shifted by Offset along its own Y axis, and it joins
        ' tophat2 to the sleeve.
        tempVector.Create(0, tophatData.Offset, 0)
        createCS.TranslateCS(tempVector)
        Dim bolt2sleeve As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, tophatData.BoltDiameter, createCS)
        bolt2sleeve.AssemblyLocation = eAssembleLocation.eAssembleTop
        bolt2sleeve.BoltSet = BoltsAssembly
        bolt2sleeve.SetHoleTolerance(2, True)
        boltList = ThisJoint.CreateObjectsArray
        boltList.Add(tophat2)
        boltList.Add(topHatSleeve)
        bolt2sleeve.Connect(boltList, eAssembleLocation.eAssembleTop)
        ResultObjects.Add(bolt2sleeve)

        ' ' Ponemos pernos de los verticales hacia la sleeve.
        tempPoint.setFrom(sleevecs.Origin)
        ' The mirror probe starts at the opposite X side and points along +X, without the negation
        ' used for the first probe.
        tempVector.Create(-999, -tophatData.Offset / 2, 31.8)
        tempVector.TransformBy(SystemCS.Matrix3d)
        tempPoint.Add(tempVector)
        tempVector.setFrom(SystemCS.XAxis)
        tempAxis.Direction.setFrom(tempVector)
        tempAxis.Origin.setFrom(tempPoint)

        If Not tempAxis.IntersectWithBeam(topHatSleeve, sleeveHitPoint, eBodyContext.eNormal, True, False) Then
            Throw New CancelRuleException
        End If

        ' createCS is not reset here, so it keeps the rotations and Offset shift from the first
        ' pair; only the origin is replaced before a further rotation about Y.
        createCS.Origin = sleeveHitPoint
        createCS.RotateCSAroundY(-2.7937162450761615)

        Dim bolt1sleeveB As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, tophatData.BoltDiameter, createCS)
        bolt1sleeveB.AssemblyLocation = eAssembleLocation.eAssembleTop
        bolt1sleeveB.BoltSet = BoltsAssembly
        bolt1sleeveB.SetHoleTolerance(2, True)
        boltList = ThisJoint.CreateObjectsArray
        boltList.Add(tophat1)
        boltList.Add(topHatSleeve)
        bolt1sleeveB.Connect(boltList, eAssembleLocation.eAssembleTop)
        ResultObjects.Add(bolt1sleeveB)

        ' Shifts the CS by Offset again to place the second bolt of this pair, which joins tophat2
        ' to the sleeve.
        tempVector.Create(0, tophatData.Offset, 0)
        createCS.TranslateCS(tempVector)
        Dim bolt2sleeveB As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, tophatData.BoltDiameter, createCS)
        bolt2sleeveB.AssemblyLocation = eAssembleLocation.eAssembleTop
        bolt2sleeveB.BoltSet = BoltsAssembly
        bolt2sleeveB.SetHoleTolerance(2, True)
        boltList = ThisJoint.CreateObjectsArray
        boltList.Add(tophat2)
        boltList.Add(topHatSleeve)
        bolt2sleeveB.Connect(boltList, eAssembleLocation.eAssembleTop)
        ResultObjects.Add(bolt2sleeveB)

    End Sub

End Class

' Builds a splice between two consecutive top-hat members: a cleat is laid across the end of the
' first and the start of the second, both members are cut back from the joint, and six bolt groups
' fix each member to the cleat. All positions come from the coordinate system at the first
' member's end, except the four side bolts, which are placed by casting lines along m_SystemCS's X
' axis onto the cleat. Every created part, shortening and bolt is added to m_ResultObjects. If
' either cast line misses the cleat, a CancelRuleException stops the rule.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib

Partial Public Class ZenreNiaVCRatColumn
    Inherits VCRAtColumnBase1


#Region "Hidden properties"

#Region "Analysis & Design properties"
#End Region

#End Region


#Region "TopHatSleeve Methods"
    ''' <summary>
    ''' The cleat is centred on tophat1's end, so tophat2 is expected to start at that same point.
    ''' Shortenings and bolts are added to the two members in the order they are created.
    ''' </summary>
    Private Sub CreateZenreNiaTopHatSleeve(ByVal tophat1 As StraightBeam, ByVal tophat2 As StraightBeam, ByVal tophatData As ColdRolledStrut)

        ' refCs is the reference frame for the cleat, the end cuts and the first two bolt groups.
        Dim refCs As New CS3d
        refCs.setFrom(tophat1.getSysCSEnd())

        Dim startPoint As Point3d = New Point3dClass()
        Dim endPoint As Point3d = New Point3dClass()
        Dim translVector As Vector3d = New Vector3dClass()

        ' Both cleat end points start at tophat1's end, moved 1.4 against the frame's Y axis. They
        ' are then spread by half the cleat length each way along X. For example, a Lenght of 300
        ' puts them at +150 and -150, centring the cleat on the joint.
        startPoint.setFrom(tophat1.EndPoint)

        translVector.setFrom(refCs.YAxis)
        translVector.Normalize()
        translVector.Multiply(-1.4)
        startPoint.Add(translVector)
        endPoint.setFrom(startPoint)
        translVector.setFrom(refCs.XAxis)
        translVector.Normalize()
        translVector.Multiply(tophatData.Cleat.Lenght / 2)
        startPoint.Add(translVector)
        translVector.Multiply(-1)
        endPoint.Add(translVector)

        '+++++++End cleat

        Dim csBeamEnd As New CS3d
        csBeamEnd.setFrom(refCs)

        ' The cleat takes refCs as its own frame, which sets its orientation about its axis.
        Dim cleat1 As StraightBeam = ThisJoint.CreateStraightBeam(tophatData.Cleat.ClassName, tophatData.Cleat.SectionName, m_TopHatSleeveRole, startPoint, endPoint, csBeamEnd)
        cleat1.SetBeamRefAxis(eProfRefAxis.PRA_Y)

        cleat1.Material = TopHatSleeveMaterial
        cleat1.Coating = TopHatSleeveCoating
        cleat1.Denotation = TopHatSleeveName
        cleat1.Note = TopHatSleeveOthers
        ' ItemNumber is left at its default when no commodity is given.
        If TopHatSleeveCommodity <> "" Then cleat1.ItemNumber = TopHatSleeveCommodity
        cleat1.IsMainPart = True
        cleat1.MainPartPrefix = TopHatSleevePrefix
        cleat1.Assembly = LotOrPhase

        m_ResultObjects.Add(cleat1)

        ' The cut plane sits EndGap along X from the joint, and its normal is that same scaled
        ' vector. Its direction therefore follows the sign of EndGap.
        Dim pln As plane = New planeClass()
        Dim planeOrig As New Point3d
        planeOrig.setFrom(refCs.Origin)

        translVector.setFrom(refCs.XAxis)
        translVector.Normalize()
        translVector.Multiply(tophatData.EndGap)
        planeOrig.Add(translVector)

        pln.CreateFromPointAndNormal(planeOrig, translVector)

        ' tophat1's end is cut back to the plane.
        Dim bms As BeamShortening = tophat1.addBeamShortening(eBeamEnd.BE_End, pln)
        m_ResultObjects.Add(bms)

        ' Multiplying by -2 moves the plane origin to EndGap on the other side of the joint and
        ' flips the normal for tophat2's start. For example, an EndGap of 5 gives planes at +5 and
        ' -5, leaving a gap of 10.
        translVector.Multiply(-2)
        planeOrig.Add(translVector)

        pln.CreateFromPointAndNormal(planeOrig, translVector)

        Dim bmsTmp As BeamShortening = tophat2.addBeamShortening(eBeamEnd.BE_Start, pln)
        m_ResultObjects.Add(bmsTmp)

        '+++++++++ Bolts on offset1
        csBeamEnd.setFrom(refCs)
        ' The first bolt group sits CSRotation/2 along X from the joint. The frame is then turned
        ' a quarter turn about X so the bolts are set through the cleat.
        translVector.Create(tophatData.CSRotation / 2, 0, 0)
        csBeamEnd.TranslateCS(translVector)
        csBeamEnd.RotateCSAroundX(-Math.PI / 2)

        Dim boltParts As AstObjectsArr
        ' The spacing and count come from HolesPitch_X and NumberOfBolts_X. This bolt group joins
        ' tophat1 to the cleat.
        Dim bolt1 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole,
                                        BoltsGrade,
                                        BoltsType,
                                        0, tophatData.HolesPitch_X, 1, tophatData.NumberOfBolts_X,
                                        tophatData.BoltDiameter,
                                        csBeamEnd)
        bolt1.AssemblyLocation = eAssembleLocation.AL_Cold

        bolt1.BoltSet = BoltsAssembly
        bolt1.SetHoleTolerance(2, True)
        boltParts = ThisJoint.CreateObjectsArray()
        boltParts.Add(tophat1)
        boltParts.Add(cleat1)
        bolt1.Connect(boltParts, eAssembleLocation.AL_Cold)
        m_ResultObjects.Add(bolt1)


        '+++++++++ Bolts on symmetrical of offset1

        translVector.Multiply(-2)
        csBeamEnd.TranslateCS(translVector)

        Dim bolt2 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole,
                                        BoltsGrade,
                                        BoltsType,
                                        0, tophatData.HolesPitch_X, 1, tophatData.NumberOfBolts_X,
                                        tophatData.BoltDiameter,
                                        csBeamEnd)
        bolt2.AssemblyLocation = eAssembleLocation.AL_Cold
        bolt2.BoltSet = BoltsAssembly
        bolt2.SetHoleTolerance(2, True)

        boltParts = ThisJoint.CreateObjectsArray()
        boltParts.Add(tophat2)
        boltParts.Add(cleat1)
        bolt2.Connect(boltParts, eAssembleLocation.AL_Cold)
        m_ResultObjects.Add(bolt2)

        '+++++++++++ End First part

        planeOrig.setFrom(refCs.Origin)
        ' The line starts on the positive-X side of m_SystemCS, at -Offset/2 across, and points
        ' back along -X. Where it meets the cleat gives the point for the first side bolt.
        translVector.Create(999, tophatData.Offset / -2, 31.8)
        translVector.TransformBy(m_SystemCS.Matrix3d)
        planeOrig.Add(translVector)
        translVector.setFrom(m_SystemCS.XAxis)
        translVector.Multiply(-1)

        Dim pointAxis As ASBaseLibrary.Axis = New ASBaseLibrary.Axis()
        pointAxis.Direction.setFrom(translVector)
        pointAxis.Origin.setFrom(planeOrig)
        Dim iPoint As Point3d = New Point3dClass()
        ' Without a hit there is no bolt position, so the whole rule is cancelled.
        If Not pointAxis.IntersectWithBeam(cleat1, iPoint, eBodyContext.kNormal, True, False) Then Throw New ASBaseLibrary.CancelRuleException()

        '+++++++++ Bolts on offset2
        csBeamEnd.setFrom(m_SystemCS)
        ' The frame is rebuilt from m_SystemCS at the hit point, then turned about Y to set the
        ' bolt direction. Rotations about Y leave the Y axis unchanged, so the later Offset shifts
        ' still run across the joint.
        csBeamEnd.Origin = iPoint
        csBeamEnd.RotateCSAroundY(Math.PI / 2)
        csBeamEnd.RotateCSAroundY(-0.1739382042568159)
        csBeamEnd.RotateCSAroundY(Math.PI)
        ' Spacing 0 and counts 1 and 1 give a single bolt.
        Dim bolt3 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole,
                                        BoltsGrade,
                                        BoltsType,
                                        0, 0, 1, 1,
                                        tophatData.BoltDiameter,
                                        csBeamEnd)
        bolt3.AssemblyLocation = eAssembleLocation.AL_Cold
        bolt3.BoltSet = BoltsAssembly
        bolt3.SetHoleTolerance(2, True)
        boltParts = ThisJoint.CreateObjectsArray()
        boltParts.Add(tophat1)
        boltParts.Add(cleat1)
        bolt3.Connect(boltParts, eAssembleLocation.AL_Cold)
        m_ResultObjects.Add(bolt3)


        '+++++++++ Bolts on offset3
        translVector.Create(0, tophatData.Offset, 0)
        csBeamEnd.TranslateCS(translVector)
        Dim bolt4 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole,
                                BoltsGrade,
                                BoltsType,
                                0, 0, 1, 1,
                                tophatData.BoltDiameter,
                                csBeamEnd)
        bolt4.AssemblyLocation = eAssembleLocation.AL_Cold
        bolt4.BoltSet = BoltsAssembly
        bolt4.SetHoleTolerance(2, True)
        boltParts = ThisJoint.CreateObjectsArray()
        boltParts.Add(tophat2)
        boltParts.Add(cleat1)
        bolt4.Connect(boltParts, eAssembleLocation.AL_Cold)
        m_ResultObjects.Add(bolt4)

        '+++++++++++ Second Part

        planeOrig.setFrom(refCs.Origin)
        ' This mirrors the first cast line, starting on the negative-X side and pointing along +X
        ' to find the cleat's opposite side. pointAxis and iPoint are reused from the first cast.
        translVector.Create(-999, tophatData.Offset / -2, 31.8)
        translVector.TransformBy(m_SystemCS.Matrix3d)
        planeOrig.Add(translVector)
        translVector.setFrom(m_SystemCS.XAxis)

        pointAxis.Direction.setFrom(translVector)
        pointAxis.Origin.setFrom(planeOrig)
        If Not pointAxis.IntersectWithBeam(cleat1, iPoint, eBodyContext.kNormal, True, False) Then Throw New ASBaseLibrary.CancelRuleException()

        '+++++++++ Bolts on offset4
        csBeamEnd.Origin = iPoint

        ' This is a further fixed turn about Y, added to the orientation left from the first side.
        csBeamEnd.RotateCSAroundY(-2.7937162450761615)

        Dim bolt5 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole,
                                        BoltsGrade,
                                        BoltsType,
                                        0, 0, 1, 1,
                                        tophatData.BoltDiameter,
                                        csBeamEnd)
        bolt5.AssemblyLocation = eAssembleLocation.AL_Cold
        bolt5.BoltSet = BoltsAssembly
        bolt5.SetHoleTolerance(2, True)
        boltParts = ThisJoint.CreateObjectsArray()
        boltParts.Add(tophat1)
        boltParts.Add(cleat1)
        bolt5.Connect(boltParts, eAssembleLocation.AL_Cold)
        m_ResultObjects.Add(bolt5)

        '+++++++++ Bolts on offset5
        translVector.Create(0, tophatData.Offset, 0)
        ' As on the first side, the second bolt is Offset away and joins tophat2 to the cleat.
        csBeamEnd.TranslateCS(translVector)

        Dim bolt6 As Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole,
                                        BoltsGrade,
                                        BoltsType,
                                        0, 0, 1, 1,
                                        tophatData.BoltDiameter,
                                        csBeamEnd)
        bolt6.AssemblyLocation = eAssembleLocation.AL_Cold
        bolt6.BoltSet = BoltsAssembly
        bolt6.SetHoleTolerance(2, True)
        boltParts = ThisJoint.CreateObjectsArray()
        boltParts.Add(tophat2)
        boltParts.Add(cleat1)
        bolt6.Connect(boltParts, eAssembleLocation.AL_Cold)
        m_ResultObjects.Add(bolt6)

        '+++++++++

    End Sub

#End Region

End Class

' Builds one cold-rolled strut with an end cleat at each end, spanning either two neighbouring
' side rails or the top rail and the eaves beam, then bolts and trims it. The handing flag picks
' the left or right rail set and mirrors every X offset. End points come from intersecting one
' line along the strut system's Y axis with both supports. Each cleat is moved by a packing
' thickness derived from an existing fixing bolt, and that bolt is stored back into
' m_StrutFixingBolts at m_RailCount or m_RailCount + 1. Two shortenings trim the strut and two
' bolt groups tie it to its cleats, with every created object added to m_ResultObjects.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib

Partial Public Class ZenreNiaVCRatColumn
    Inherits VCRAtColumnBase1

    ''' <summary>
    ''' settingOut is the distance along the system X axis at which the strut stands; IsEavesStrut
    ''' makes the second end sit on the eaves beam instead of the next rail. If the line misses
    ''' either support, a CancelRuleException is thrown and nothing after that point is created.
    ''' </summary>
    Private Sub CreateSideRailVCRStrut(ByVal settingOut As Double, ByVal strutData As ColdRolledStrut, Optional ByVal IsEavesStrut As Boolean = False)
        ' Sign multiplier, +1 normally and -1 when handed, applied to the X offsets below so the
        ' cleats and strut mirror across the system X axis.
        Dim lChangeHanding As Integer = 1
        If VCRatColumnChangeHanding Then lChangeHanding = -1
        Dim lStrutCleatThickness As Double = 0.0
        Dim lRightStrutCleatThickness As Double = 0.0
        Dim lJntObjects As AstObjectsArr = ThisJoint.CreateObjectsArray()
        Dim lEavesBeam As StraightBeam
        Dim lRailArr As AstObjectsArr
        Dim lNumberOfRail As Integer
        Dim lhpitch As Double
        ' The handing flag chooses the right-hand eaves beam and rails; otherwise the left-hand
        ' set is used, and the rail count comes from the matching side.
        If VCRatColumnChangeHanding Then
            lEavesBeam = m_RightEavesBeam
            lRailArr = m_RightSideRails
            lNumberOfRail = NumberOfRightRails
        Else
            lEavesBeam = m_LeftEavesBeam
            lRailArr = m_LeftSideRails
            lNumberOfRail = NumberOfLeftRails
        End If
        'this part was added to take into account the location of the holes in case they are not centered at the eavesbeam web
        lhpitch = strutData.HolesPitch_X / 2
        ' Example: HolesPitch_X 50 gives lhpitch 25, so settingOut 1000 puts the origin 975 along
        ' X, or 1025 when handed because the sign flips.
        If VCRatColumnChangeHanding Then lhpitch = lhpitch * -1

        ' Starts as m_SystemCS and gets its origin moved to the setting-out position; all later
        ' strut and cleat geometry is measured in this system.
        Dim lStrutSystemPointBase As New CS3d
        lStrutSystemPointBase.setFrom(m_SystemCS)
        ' Vector 1
        Dim lVec As New Vector3d
        Dim lPoint3D As New Point3d
        lVec.setFrom(lStrutSystemPointBase.XAxis)
        lVec.Normalize()
        lVec.Multiply(settingOut - lhpitch)
        lPoint3D.setFrom(lStrutSystemPointBase.Origin)
        lPoint3D.Add(lVec)
        lStrutSystemPointBase.Origin = lPoint3D

        Dim lLeftStrutRail As StraightBeam, lRightStrutRail As StraightBeam
        Dim lLeftStrutPoint As New Point3d, lRightStrutPoint As New Point3d
        ' An eaves strut runs from the last rail (index lNumberOfRail - 1) to the eaves beam; a
        ' side strut runs from rail m_RailCount to m_RailCount + 1, so that next index must exist
        ' in the rail array.
        If IsEavesStrut Then
            lLeftStrutRail = lRailArr(lNumberOfRail - 1)
            lRightStrutRail = lEavesBeam
        Else
            lLeftStrutRail = lRailArr(m_RailCount)
            lRightStrutRail = lRailArr(m_RailCount + 1)
        End If

        ' Local Z is GaugeLine1 + GaugeLine2 - Height/2; for example Height 200, GaugeLine1 60 and
        ' GaugeLine2 70 give Z = 30. The point is then taken to model space before the line is
        ' built.
        lLeftStrutPoint.Create(0, 999999, m_RailData.GaugeLine1 + m_RailData.GaugeLine2 - (m_RailData.Height / 2))
        lLeftStrutPoint.TransformBy(lStrutSystemPointBase.Matrix3d)
        Dim lAxis As New Axis(lStrutSystemPointBase.YAxis, lLeftStrutPoint)
        Dim lStartPoint As New Point3d
        If Not lAxis.IntersectWithBeam(lLeftStrutRail, lStartPoint) Then Throw New CancelRuleException
        lLeftStrutPoint.setFrom(lStartPoint)
        ' The second line passes through the hit on the first support, so both end points lie on
        ' one line along the strut Y axis.
        lAxis = New Axis(lStrutSystemPointBase.YAxis, lLeftStrutPoint)
        If Not lAxis.IntersectWithBeam(lRightStrutRail, lStartPoint) Then Throw New CancelRuleException
        lRightStrutPoint.setFrom(lStartPoint)

        'Update flange
        lVec.setFrom(lStrutSystemPointBase.ZAxis)
        lVec.Normalize()
        ' Both end points move back along Z by half of GaugeLine2; GaugeLine2 70 moves them 35.
        lVec.Multiply(m_RailData.GaugeLine2 / -2)
        lLeftStrutPoint.Add(lVec)
        lRightStrutPoint.Add(lVec)

        Dim lStrutPoint As New Point3d, lStrutPoint2 As New Point3d
        Dim lStrutCS As New CS3d
        lStrutPoint.setFrom(lLeftStrutPoint)
        lVec.setFrom(m_SystemCS.XAxis)
        lVec.Normalize()
        ' The first cleat sits Cleat.Offset off the end point along -X, mirrored to +X when
        ' handed.
        lVec.Multiply(-strutData.Cleat.Offset * lChangeHanding)
        lStrutPoint.Add(lVec)

        lVec.setFrom(m_SystemCS.ZAxis)
        lVec.Normalize()
        ' lStrutPoint is Cleat.Lenght/2 + strutData.Offset along Z, and lStrutPoint2 is one cleat
        ' length back from it. With length 100 and offset 0 the cleat spans +50 to -50 about the
        ' end point. If that sum is negative, the renormalised vector points the other way and
        ' lStrutPoint2 moves in the opposite direction.
        lVec.Multiply(strutData.Cleat.Lenght / 2 + strutData.Offset)
        lStrutPoint.Add(lVec)
        lStrutPoint2.setFrom(lStrutPoint)
        lVec.Normalize()
        lVec.Multiply(-strutData.Cleat.Lenght)
        lStrutPoint2.Add(lVec)

        lVec.setFrom(lStrutSystemPointBase.ZAxis)
        lVec.Normalize()
        ' CSRotation is used here as a length: both cleat points move that far along -Z of the
        ' strut system.
        lVec.Multiply(-strutData.CSRotation)
        lStrutPoint.Add(lVec)
        lStrutPoint2.Add(lVec)

        lStrutCS.setFrom(lStrutSystemPointBase)
        lStrutCS.RotateCSAroundZ(Math.PI / 2)
        ' These role names get a different suffix again before the second cleat is made, so each
        ' cleat is created under its own role name.
        m_LeftStrutEndCleatRole = ConstructRole(StrutEndCleatRoleName & "#6" & CStr(m_RailCount), eClassType.StraightBeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_LeftStrutEndCleatRole)
        m_RightStrutEndCleatRole = ConstructRole(StrutEndCleatRoleName & "#7" & CStr(m_RailCount), eClassType.StraightBeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_RightStrutEndCleatRole)

        Dim lCleat As StraightBeam
        ' Handing swaps start and end, and the later bolt placement depends on this: it always
        ' uses the cleat end built from lStrutPoint.
        If VCRatColumnChangeHanding Then
            lCleat = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_RightStrutEndCleatRole, lStrutPoint2, lStrutPoint, lStrutCS)
        Else
            lCleat = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_LeftStrutEndCleatRole, lStrutPoint, lStrutPoint2, lStrutCS)
        End If

        lCleat.refAxis = eProfRefAxis.eBFAxis
        lCleat.Material = StrutEndCleatMaterial
        lCleat.Coating = StrutEndCleatCoating
        lCleat.Denotation = StrutEndCleatName
        lCleat.Note = StrutEndCleatOthers
        ' ItemNumber is left as created when the commodity string is empty.
        If StrutEndCleatCommodity <> "" Then lCleat.ItemNumber = StrutEndCleatCommodity

        m_ResultObjects.Add(lCleat)

        'update bolt lists to connect purlin only
        Dim lJntObj As AstObjectsArr, lBolt As Bolt
        lJntObj = ThisJoint.CreateObjectsArray()

        ' A bolt already stored for this rail index is reused; otherwise the nearest bolt at half
        ' the hole pitch from the first end point is searched for on the first rail. If neither
        ' exists, the cleat is neither moved nor bolted and lStrutCleatThickness stays 0.
        lBolt = m_StrutFixingBolts(m_RailCount)
        If lBolt Is Nothing Then
            'try to get a blot on the other webs for strut
            lBolt = GetNearestBolt(lLeftStrutRail, strutData.HolesPitch_X / 2, lLeftStrutPoint, False)
        End If
        Dim lHasRailCleat As Boolean, lHasLappedRail As Boolean
        Dim lSagCrDist As Double
        If Not lBolt Is Nothing Then
            lSagCrDist = 0
            ' Probe point 2 along system Y and 70 along X (-70 when handed) from the first end
            ' point. It is passed to GetRailCleatThickness together with the flags and distance
            ' that the branch below reads.
            lPoint3D.setFrom(lLeftStrutPoint)
            lVec.setFrom(m_SystemCS.YAxis)
            lVec.Normalize()
            lVec.Multiply(2)
            lPoint3D.Add(lVec)

            lVec.setFrom(m_SystemCS.XAxis)
            lVec.Normalize()
            If VCRatColumnChangeHanding Then
                lVec.Multiply(-70)
            Else
                lVec.Multiply(70)
            End If
            lPoint3D.Add(lVec)

            lStrutCleatThickness = GetRailCleatThickness(lBolt, lPoint3D, lHasRailCleat, lHasLappedRail, lSagCrDist)
            ' Thickness resolution: if lHasRailCleat is set, the value returned is kept. If only lHasLappedRail is set,
            ' a distance under 0.005 falls back to PointRefFactor for C sections or to the rail
            ' thickness; otherwise the distance itself is used. If neither flag is set, the
            ' thickness is 0.
            If Not lHasRailCleat Then
                If lHasLappedRail Then
                    ' Example: a lapped rail with lSagCrDist 1.5 gives a thickness of 1.5, while
                    ' 0.003 counts as touching and uses PointRefFactor or the rail thickness.
                    If lSagCrDist < 0.005 Then
                        If IsCSection Then
                            lStrutCleatThickness = strutData.PointRefFactor
                        Else
                            lStrutCleatThickness = m_RailData.Thickness
                        End If
                    Else
                        lStrutCleatThickness = lSagCrDist
                    End If
                Else
                    lStrutCleatThickness = 0
                End If
            End If

            'update up and down cleat angle
            lVec.setFrom(m_SystemCS.YAxis)
            lVec.Normalize()
            ' Both cleat ends move by the resolved thickness along +system Y; a thickness of 0
            ' leaves the cleat in place.
            lVec.Multiply(lStrutCleatThickness)
            lPoint3D.setFrom(lCleat.StartPoint)
            lPoint3D.Add(lVec)
            lCleat.StartPoint = lPoint3D

            lPoint3D.setFrom(lCleat.EndPoint)
            lPoint3D.Add(lVec)
            lCleat.EndPoint = lPoint3D

            lJntObjects = ThisJoint.CreateObjectsArray()
            lJntObjects.Add(lCleat)

            lBolt.Connect(lJntObjects)
            ' The bolt now also connects this cleat, and it is stored under this rail index.
            m_StrutFixingBolts(m_RailCount) = lBolt
        End If

        ' Appending the rail count a second time gives the second cleat role names distinct from
        ' those used for the first cleat.
        m_LeftStrutEndCleatRole = ConstructRole(StrutEndCleatRoleName & "#6" & CStr(m_RailCount) & CStr(m_RailCount), eClassType.StraightBeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_LeftStrutEndCleatRole)
        m_RightStrutEndCleatRole = ConstructRole(StrutEndCleatRoleName & "#7" & CStr(m_RailCount) & CStr(m_RailCount), eClassType.StraightBeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_RightStrutEndCleatRole)

        Dim lPlane As New plane
        Dim lSecondCleat As StraightBeam
        Dim lBolt1 As Bolt, lHasRailCleat2 As Boolean, lHasLappedRail2 As Boolean
        ' The eaves branch places a dropped cleat on the eaves beam using the same X offset as the
        ' first cleat.
        If IsEavesStrut Then
            lStrutPoint.setFrom(lRightStrutPoint)
            lVec.setFrom(m_SystemCS.XAxis)
            lVec.Normalize()
            lVec.Multiply(-strutData.Cleat.Offset * lChangeHanding)
            lStrutPoint.Add(lVec)

            lVec.setFrom(lStrutSystemPointBase.ZAxis)
            lVec.Normalize()
            ' Z offset is Height - (GaugeLine1 + GaugeLine2/2); Height 200, GaugeLine1 60 and
            ' GaugeLine2 70 give 105.
            lVec.Multiply(m_RailData.Height - (m_RailData.GaugeLine1 + m_RailData.GaugeLine2 / 2))
            lStrutPoint.Add(lVec)

            lVec.Normalize()
            ' Adds 25 - EavesBeamGaugeLine3 along Z. With EavesBeamGaugeLine3 80 that is -55, so
            ' the net offset in the example is 50.
            lVec.Multiply(-m_EavesBraceData.EavesBeamGaugeLine3 + 25)
            lStrutPoint.Add(lVec)
            lStrutPoint2.setFrom(lStrutPoint)

            ' lVec still carries the sign of the previous scaling. The 105 that follows runs along
            ' -Z when EavesBeamGaugeLine3 exceeds 25, and along +Z otherwise.
            lVec.Normalize()
            lVec.Multiply(105)
            lStrutPoint2.Add(lVec)

            lStrutCS.setFrom(lStrutSystemPointBase)
            ' Turned 90 degrees about Y for the dropped cleat; when handed it is also turned 180
            ' degrees about X and the ends are swapped.
            lStrutCS.RotateCSAroundY(Math.PI / 2)
            If VCRatColumnChangeHanding Then
                lStrutCS.RotateCSAroundX(Math.PI)
                lSecondCleat = ThisJoint.CreateStraightBeam(strutData.DroppedCleatClassName, strutData.DroppedCleatSectionName, m_RightStrutEndCleatRole, lStrutPoint2, lStrutPoint, lStrutCS)
            Else
                lSecondCleat = ThisJoint.CreateStraightBeam(strutData.DroppedCleatClassName, strutData.DroppedCleatSectionName, m_LeftStrutEndCleatRole, lStrutPoint, lStrutPoint2, lStrutCS)
            End If
            lSecondCleat.refAxis = eProfRefAxis.eBFAxis
            lSecondCleat.Material = StrutEndCleatMaterial
            lSecondCleat.Coating = StrutEndCleatCoating
            lSecondCleat.Denotation = StrutEndCleatName
            lSecondCleat.Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then lSecondCleat.ItemNumber = StrutEndCleatCommodity

            m_ResultObjects.Add(lSecondCleat)

            lBolt1 = Nothing
            ' Both eaves beams are passed whatever the handing, and a second bolt may come back in
            ' lBolt1, which is cleared first so no earlier bolt is reused. Each bolt found
            ' connects the dropped cleat; neither is stored in m_StrutFixingBolts.
            lBolt = GetNearestBolt(m_LeftEavesBeam, strutData.HolesPitch_X / 2, Nothing, True, m_RightEavesBeam, lBolt1)
            If Not lBolt Is Nothing Then
                lJntObjects = ThisJoint.CreateObjectsArray()
                lJntObjects.Add(lSecondCleat)
                lBolt.Connect(lJntObjects)
            End If
            If Not lBolt1 Is Nothing Then
                lJntObjects = ThisJoint.CreateObjectsArray()
                lJntObjects.Add(lSecondCleat)
                lBolt1.Connect(lJntObjects)
            End If
        Else
            ' Projecting both points onto the plane through the second end point, normal to Y,
            ' gives the second cleat the same X and Z offsets as the first but at the second rail.
            lPlane.CreateFromPointAndNormal(lRightStrutPoint, lStrutSystemPointBase.YAxis)
            lStrutPoint.orthoProject(lPlane)
            lStrutPoint2.orthoProject(lPlane)
            'add cleat for sides
            lStrutCS.setFrom(lStrutSystemPointBase)
            'update cleat for side rail
            lStrutCS.RotateCSAroundZ(Math.PI)
            lStrutCS.RotateCSAroundX(-(Math.PI / 2))

            ' Create the start cleat    
            If VCRatColumnChangeHanding Then
                ' Start and end are swapped relative to the first cleat, so in both handings the
                ' cleat end built from lStrutPoint is known to the bolt placement below.
                lSecondCleat = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_RightStrutEndCleatRole, lStrutPoint, lStrutPoint2, lStrutCS)
            Else
                lSecondCleat = ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_LeftStrutEndCleatRole, lStrutPoint2, lStrutPoint, lStrutCS)
            End If
            lSecondCleat.refAxis = eProfRefAxis.eBFAxis
            lSecondCleat.Material = StrutEndCleatMaterial
            lSecondCleat.Coating = StrutEndCleatCoating
            lSecondCleat.Denotation = StrutEndCleatName
            lSecondCleat.Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then lSecondCleat.ItemNumber = StrutEndCleatCommodity

            m_ResultObjects.Add(lSecondCleat)

            'if an eaves strut cover the bolt is nothing unless cover is not on then find the side rails
            lStrutCS.setFrom(lStrutSystemPointBase)
            lStrutCS.RotateCSAroundX(Math.PI / 2)
            lStrutCS.Origin = lRightStrutPoint
            If Not CheckRailFlange(lStrutSystemPointBase, lRightStrutRail, lLeftStrutPoint, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                lStrutCS.RotateCSAroundY(Math.PI)
            End If

            ' Same bolt lookup as at the first end, using index m_RailCount + 1 and the second
            ' rail.
            lBolt = m_StrutFixingBolts(m_RailCount + 1)
            If lBolt Is Nothing Then
                'try to get a blot on the other webs for strut
                lBolt = GetNearestBolt(lRightStrutRail, strutData.HolesPitch_X / 2, lRightStrutPoint, False)
            End If
            If Not lBolt Is Nothing Then
                lSagCrDist = 0
                lPoint3D.setFrom(lRightStrutPoint)
                lVec.setFrom(m_SystemCS.YAxis)
                lVec.Normalize()
                lPoint3D.Add(lVec)

                ' The probe ends up 1 below the second end point along system Y (+1 then -2),
                ' mirroring the +2 used at the first end; it also moves 70 along X.
                lVec.Multiply(-2)
                lPoint3D.Add(lVec)

                lVec.setFrom(m_SystemCS.XAxis)
                lVec.Normalize()
                If VCRatColumnChangeHanding Then
                    lVec.Multiply(-70)
                Else
                    lVec.Multiply(70)
                End If
                lPoint3D.Add(lVec)

                lRightStrutCleatThickness = GetRailCleatThickness(lBolt, lPoint3D, lHasRailCleat2, lHasLappedRail2, lSagCrDist)
                If Not lHasRailCleat2 Then
                    If lHasLappedRail2 Then
                        If lSagCrDist < 0.005 Then
                            If IsCSection Then
                                lRightStrutCleatThickness = strutData.PointRefFactor
                            Else
                                lRightStrutCleatThickness = m_RailData.Thickness
                            End If
                        Else
                            lRightStrutCleatThickness = lSagCrDist
                        End If
                    Else
                        lRightStrutCleatThickness = 0
                    End If
                End If

                'update up and down cleat angle
                lVec.setFrom(m_SystemCS.YAxis)
                lVec.Normalize()
                ' The second cleat moves along -Y by its thickness, the opposite direction to the
                ' first cleat.
                lVec.Multiply(-lRightStrutCleatThickness)
                lPoint3D.setFrom(lSecondCleat.StartPoint)
                lPoint3D.Add(lVec)
                lSecondCleat.StartPoint = lPoint3D

                lPoint3D.setFrom(lSecondCleat.EndPoint)
                lPoint3D.Add(lVec)
                lSecondCleat.EndPoint = lPoint3D

                lJntObjects = ThisJoint.CreateObjectsArray()
                lJntObjects.Add(lSecondCleat)

                lBolt.Connect(lJntObjects)
                m_StrutFixingBolts(m_RailCount + 1) = lBolt
            End If

        End If

        'fascia beam support strut points
        Dim lFasciaDepth As Double
        ' The first cleat's profile depth sets the strut's X offset, (depth - Cleat.Offset) times
        ' the handing sign; depth 60 and offset 10 give 50, or -50 when handed.
        lFasciaDepth = lCleat.getProfType.getGeometricalData(eProfCommonData.eDpt)

        lStrutPoint.setFrom(lLeftStrutPoint)
        lVec.setFrom(lStrutSystemPointBase.XAxis)
        lVec.Normalize()
        lVec.Multiply((-strutData.Cleat.Offset + lFasciaDepth) * lChangeHanding)
        lStrutPoint.Add(lVec)

        lVec.setFrom(lStrutSystemPointBase.ZAxis)
        lVec.Normalize()
        ' Z offset is Height - GaugeLine1 - GaugeLine2/2, the same level used for the dropped
        ' cleat before its eaves adjustment.
        lVec.Multiply((m_RailData.GaugeLine2 / -2 - m_RailData.GaugeLine1) + m_RailData.Height)
        lStrutPoint.Add(lVec)

        lPoint3D.setFrom(lRightStrutPoint)
        lPlane.CreateFromPointAndNormal(lPoint3D, lStrutSystemPointBase.YAxis)
        lStrutPoint2.setFrom(lStrutPoint)
        ' The second strut point is the first one projected onto the plane through the second end
        ' point, so the strut runs straight along Y.
        lStrutPoint2.orthoProject(lPlane)
        lStrutCS.setFrom(lStrutSystemPointBase)
        lStrutCS.RotateCSAroundZ(Math.PI / 2)

        m_VCRRole = ConstructRole(VCRRoleName & "#4" & CStr(m_RailCount), eClassType.StraightBeamClass)
        RoofAntiSagBase1.EnableBeamAttributes(m_VCRRole)

        Dim lVCR As StraightBeam
        If VCRatColumnChangeHanding Then
            ' When handed, the strut's start lies at the second support and its end at the first,
            ' which is why the cut branches below swap eStartBeam and eEndBeam.
            lVCR = Me.ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_VCRRole, lStrutPoint2, lStrutPoint, lStrutCS)
        Else
            lVCR = Me.ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_VCRRole, lStrutPoint, lStrutPoint2, lStrutCS)
        End If

        lVCR.refAxis = eProfRefAxis.eLeftAxis
        lVCR.Material = VCRMaterial
        lVCR.Coating = VCRCoating
        lVCR.Denotation = VCRName
        lVCR.Note = VCROthers
        If VCRCommodity <> "" Then lVCR.ItemNumber = VCRCommodity
        lVCR.Assembly = LotOrPhase
        lVCR.IsMainPart = True
        lVCR.MainPartPrefix = VCRPrefix

        m_ResultObjects.Add(lVCR)

        Dim lCutPlane As Double, lCutEndGap As Double
        Dim lEndCut As BeamShortening

        Dim lVCRRailThickness As Double
        If VCRatColumnChangeHanding Then
            ' If CheckRailFlange fails at the first rail, the gap uses EndGap instead of
            ' Cleat.Rotation and the strut end there is pulled back by that rail's thickness along
            ' -Y.
            If CheckRailFlange(lStrutSystemPointBase, lLeftStrutRail, lRightStrutPoint, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                lCutPlane = strutData.Cleat.Rotation + lStrutCleatThickness
            Else
                lCutPlane = strutData.EndGap + lStrutCleatThickness
                lPoint3D.setFrom(lVCR.EndPoint)
                lVec.setFrom(lStrutSystemPointBase.YAxis)
                lVCRRailThickness = SideAntiSagBase2.GetRailThickness(lLeftStrutRail, m_ManufacturerName)
                lVec.Multiply(-lVCRRailThickness)
                lPoint3D.Add(lVec)
                lVCR.EndPoint = lPoint3D
            End If
            ' lRightStrutCleatThickness is only assigned in the side-rail branch. An eaves
            ' strut never uses it and takes a fixed gap of 6 at its upper end.
            If IsEavesStrut Then
                ' Example: Cleat.Rotation 5 and a thickness of 2 give a cut 7 from the strut point
                ' at the first rail, while the eaves end always keeps a gap of 6.
                lCutEndGap = 6
            Else
                If CheckRailFlange(lStrutSystemPointBase, lRightStrutRail, lLeftStrutPoint, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                    lCutEndGap = strutData.Cleat.Rotation + lRightStrutCleatThickness
                Else
                    lCutEndGap = strutData.EndGap + lRightStrutCleatThickness
                    lPoint3D.setFrom(lVCR.StartPoint)
                    lVec.setFrom(lStrutSystemPointBase.YAxis)
                    lVCRRailThickness = SideAntiSagBase2.GetRailThickness(lRightStrutRail, m_ManufacturerName)
                    lVec.Multiply(lVCRRailThickness)
                    lPoint3D.Add(lVec)
                    lVCR.StartPoint = lPoint3D
                End If
            End If

            lPoint3D.setFrom(lStrutPoint)
            lVec.setFrom(lStrutSystemPointBase.YAxis)
            lVec.Normalize()
            ' Cut plane normal to Y, lCutPlane along +Y from the first strut point; it trims the
            ' strut end lying at the first support.
            lVec.Multiply(lCutPlane)
            lPoint3D.Add(lVec)

            lPlane.CreateFromPointAndNormal(lPoint3D, lStrutSystemPointBase.YAxis)

            lEndCut = lVCR.addBeamShortening(eBeamEnd.eEndBeam, lPlane)
            m_ResultObjects.Add(lEndCut)

            lPoint3D.setFrom(lStrutPoint2)
            ' The renormalised vector keeps the sign of lCutPlane, so the second plane lies
            ' lCutEndGap along -Y from the second point only while lCutPlane is positive.
            lVec.Normalize()
            lVec.Multiply(-lCutEndGap)
            lPoint3D.Add(lVec)

            lPlane.CreateFromPointAndNormal(lPoint3D, lStrutSystemPointBase.YAxis)

            lEndCut = lVCR.addBeamShortening(eBeamEnd.eStartBeam, lPlane)
            m_ResultObjects.Add(lEndCut)
        Else
            ' Same decisions as the handed branch, but the first-rail adjustments act on
            ' StartPoint and the second-rail adjustments act on EndPoint.
            If CheckRailFlange(lStrutSystemPointBase, lLeftStrutRail, lRightStrutPoint, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                lCutPlane = strutData.Cleat.Rotation + lStrutCleatThickness
            Else
                lCutPlane = strutData.EndGap + lStrutCleatThickness
                lPoint3D.setFrom(lVCR.StartPoint)
                lVec.setFrom(lStrutSystemPointBase.YAxis)
                lVCRRailThickness = SideAntiSagBase2.GetRailThickness(lLeftStrutRail, m_ManufacturerName)
                lVec.Multiply(-lVCRRailThickness)
                lPoint3D.Add(lVec)
                lVCR.StartPoint = lPoint3D
            End If
            If IsEavesStrut Then
                lCutEndGap = 6
            Else
                If CheckRailFlange(lStrutSystemPointBase, lRightStrutRail, lLeftStrutPoint, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                    lCutEndGap = strutData.Cleat.Rotation + lRightStrutCleatThickness
                Else
                    lCutEndGap = strutData.EndGap + lRightStrutCleatThickness
                    lPoint3D.setFrom(lVCR.EndPoint)
                    lVec.setFrom(lStrutSystemPointBase.YAxis)
                    lVCRRailThickness = SideAntiSagBase2.GetRailThickness(lRightStrutRail, m_ManufacturerName)
                    lVec.Multiply(lVCRRailThickness)
                    lPoint3D.Add(lVec)
                    lVCR.EndPoint = lPoint3D
                End If
            End If
            lPoint3D.setFrom(lStrutPoint)
            lVec.setFrom(lStrutSystemPointBase.YAxis)
            lVec.Normalize()
            lVec.Multiply(lCutPlane)
            lPoint3D.Add(lVec)

            lPlane.CreateFromPointAndNormal(lPoint3D, lStrutSystemPointBase.YAxis)

            ' The first-support cut is the start shortening here and the second-support cut is the
            ' end shortening, the reverse of the handed case.
            lEndCut = lVCR.addBeamShortening(eBeamEnd.eStartBeam, lPlane)
            m_ResultObjects.Add(lEndCut)
            lPoint3D.setFrom(lStrutPoint2)
            ' As in the handed branch, this direction follows the sign of lCutPlane set just
            ' above.
            lVec.Normalize()
            lVec.Multiply(-lCutEndGap)
            lPoint3D.Add(lVec)
            lPlane.CreateFromPointAndNormal(lPoint3D, lStrutSystemPointBase.YAxis)

            lEndCut = lVCR.addBeamShortening(eBeamEnd.eEndBeam, lPlane)
            m_ResultObjects.Add(lEndCut)
        End If
        'create bolt plane
        'first we need to find the origin of the fascia beam
        Dim lFasciaWidth As Double
        lFasciaWidth = lCleat.getProfType.getGeometricalData(eProfCommonData.eWdt)

        If VCRatColumnChangeHanding Then
            ' In both handings this is the first cleat's end that was built from lStrutPoint,
            ' already moved by any packing thickness.
            lPoint3D.setFrom(lCleat.EndPoint)
        Else
            lPoint3D.setFrom(lCleat.StartPoint)
        End If
        lVec.setFrom(lStrutSystemPointBase.YAxis)
        lVec.Normalize()
        ' Bolt origin lies width - 25 along +Y and 52.5 along -Z from that end; a width of 60
        ' gives 35.
        lVec.Multiply(lFasciaWidth - 25)
        lPoint3D.Add(lVec)

        lVec.setFrom(lStrutSystemPointBase.ZAxis)
        lVec.Normalize()
        lVec.Multiply(52.5)

        lVec.Multiply(-1)
        lPoint3D.Add(lVec)

        lStrutCS.setFrom(lStrutSystemPointBase)
        lStrutCS.Origin = lPoint3D
        lStrutCS.RotateCSAroundY(-(Math.PI / 2))

        ' The bolt group uses lStrutCS turned -90 degrees about Y, with a hole tolerance of 2, and
        ' joins the first cleat to the strut on site.
        lBolt1 = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 55, 55, 2, 1, 12, lStrutCS)
        lBolt1.AssemblyLocation = eAssembleLocation.eInfinitStart
        lBolt1.BoltSet = BoltsAssembly
        lBolt1.SetHoleTolerance(2)

        m_ResultObjects.Add(lBolt1)

        lJntObjects = ThisJoint.CreateObjectsArray()
        lJntObjects.Add(lCleat)
        lJntObjects.Add(lVCR)
        lBolt1.Connect(lJntObjects, eAssembleLocation.eOnSite)
        ' if eaves and fascia beam we need to extend the strut
        If IsEavesStrut Then
            ' An eaves strut uses the dropped cleat's height less 28, and a side strut uses the
            ' second cleat's width less 25. Both are measured along -Y from the cleat end built
            ' from lStrutPoint.
            lFasciaDepth = lSecondCleat.getProfType.getGeometricalData(eProfCommonData.eHgt)
            If VCRatColumnChangeHanding Then
                lPoint3D.setFrom(lSecondCleat.EndPoint)
            Else
                lPoint3D.setFrom(lSecondCleat.StartPoint)
            End If
            lVec.setFrom(lStrutSystemPointBase.YAxis)
            lVec.Normalize()
            lVec.Multiply(lFasciaDepth - 28)
            lVec.Multiply(-1)
            lPoint3D.Add(lVec)

            lVec.setFrom(lStrutSystemPointBase.ZAxis)
            lVec.Normalize()
            lVec.Multiply(52.5)

            lVec.Multiply(-1)
            lPoint3D.Add(lVec)
        Else
            lFasciaDepth = lSecondCleat.getProfType.getGeometricalData(eProfCommonData.eWdt)
            If VCRatColumnChangeHanding Then
                lPoint3D.setFrom(lSecondCleat.StartPoint)
            Else
                lPoint3D.setFrom(lSecondCleat.EndPoint)
            End If
            lVec.setFrom(lStrutSystemPointBase.YAxis)
            lVec.Normalize()
            lVec.Multiply(lFasciaDepth - 25)
            lVec.Multiply(-1)
            lPoint3D.Add(lVec)

            lVec.setFrom(lStrutSystemPointBase.ZAxis)
            lVec.Normalize()
            lVec.Multiply(52.5)

            lVec.Multiply(-1)
            lPoint3D.Add(lVec)
        End If

        ' The second bolt group is placed like the first and joins the second cleat to the strut
        ' on site.
        lStrutCS.setFrom(lStrutSystemPointBase)
        lStrutCS.Origin = lPoint3D
        lStrutCS.RotateCSAroundY(-(Math.PI / 2))
        lBolt1 = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 55, 55, 2, 1, 12, lStrutCS)

        lBolt1.AssemblyLocation = eAssembleLocation.eInfinitStart
        lBolt1.BoltSet = BoltsAssembly
        lBolt1.SetHoleTolerance(2)
        m_ResultObjects.Add(lBolt1)

        lJntObjects = ThisJoint.CreateObjectsArray()
        lJntObjects.Add(lSecondCleat)
        lJntObjects.Add(lVCR)
        lBolt1.Connect(lJntObjects, eAssembleLocation.eOnSite)

    End Sub

End Class

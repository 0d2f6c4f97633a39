Option Strict Off
Option Explicit On

Imports ASBaseLibrary
Imports ASBaseLibrary.CommonFunctions.ConstructionFunctions
Imports AstSTEELAUTOMATIONLib
Imports ASBaseLibrary.ConstructionHelpers
Imports DSCGEOMCOMLib
Imports System.Runtime.InteropServices

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

    Private Sub CreateZenreNiaTopHat(ByVal settingOut As Double, ByVal tophatData As ColdRolledStrut)
        'Create system coordinate system
        Dim ThisCS As New CS3d
        ' A working copy of SystemCS moved settingOut along X, so each row sits at its own place
        ' along the wall.
        ThisCS.setFrom(SystemCS)
        'Seek line of Hiwall
        Dim TmpVector As New Vector3d
        Dim BtmRefPoint As New Point3d
        TmpVector.setFrom(ThisCS.XAxis)
        TmpVector.Normalize()
        TmpVector.Multiply(settingOut)
        BtmRefPoint.setFrom(ThisCS.Origin)
        BtmRefPoint.Add(TmpVector)
        ThisCS.Origin = BtmRefPoint
        'Seek top hat (purlin) line in base CS
        Dim TopRefPoint As New Point3d
        ' The point starts 999 back along Y and 3 below the rail height, so the Y axis through it
        ' crosses the bottom rail. The 3 is added back after the hit.
        TopRefPoint.Create(0.0#, -999.0#, RailData.Height - 3.0#)
        'Transform from global to system coordinate system base CS
        TopRefPoint.TransformBy(ThisCS.Matrix3d)
        'Create axis used for crossing
        Dim Axis As New Axis
        Axis.Direction.setFrom(ThisCS.YAxis)
        Axis.Origin.setFrom(TopRefPoint)
        'Cut the beam exactly at the nose
        Dim BtmRefPointGlobal As New Point3d
        Dim IntersectionWithBeam As Boolean = Axis.IntersectWithBeam(SideRails(0), BtmRefPointGlobal, eBodyContext.kNormalBody, True, False) 'Cut at the nose
        If Not IntersectionWithBeam Then
            Throw New CancelRuleException
        End If
        'Create new axis from top hat location to beam's bottom
        TopRefPoint.setFrom(BtmRefPointGlobal)
        'Add 3 mm offset because the beam does not contact the rafter but it is "floated" 3 mm
        TmpVector.setFrom(ThisCS.ZAxis)
        TmpVector.Normalize()
        TmpVector.Multiply(3.0#)
        TopRefPoint.Add(TmpVector)
        'Add top hat bottom projection distance
        TmpVector.setFrom(ThisCS.YAxis)
        TmpVector.Normalize()
        TmpVector.Multiply(-TopHatLowerProjection)
        TopRefPoint.Add(TmpVector)
        Dim TopHatStartPoint As New Point3d, TopHatGapsPoint As New Point3d
        TopHatGapsPoint.setFrom(TopRefPoint)
        Dim TopHatBeams As AstObjectsArr = ThisJoint.CreateObjectsArray()
        Dim TmpCS As New CS3d
        'Create Top Hat rows at specific locations
        For L As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
            TopHatStartPoint.setFrom(TopHatGapsPoint)
            TmpVector.setFrom(ThisCS.YAxis)
            TmpVector.Normalize()
            TmpVector.Multiply(m_TopHatLengths(L))
            'Add next top hat row gap. Also continue to add the gaps from previous top hats
            TopHatGapsPoint.Add(TmpVector)
            TmpCS.setFrom(ThisCS)
            TmpCS.RotateCSAroundZ(Math.PI / 2.0#)
            TmpCS.RotateCSAroundX(-Math.PI / 2.0#)
            'Create top hat (member) role
            m_TopHatRole = ConstructionHelpers.ConstructRole(TopHatRoleName + "#12" & m_RowCount & L, eClassType.CLASS_BEAM, False)
            RoofAntiSagBase1.EnableBeamAttributes(m_TopHatRole)
            m_TopHatSleeveRole = ConstructionHelpers.ConstructRole(TopHatSleeveRoleName + "#13" & m_RowCount & L, eClassType.CLASS_BEAM, False)
            RoofAntiSagBase1.EnableBeamAttributes(m_TopHatSleeveRole)
            'Create Top Hat (member)
            Dim TopHatBeam As StraightBeam = ThisJoint.CreateStraightBeam(tophatData.ClassName, tophatData.SectionName, m_TopHatRole, TopHatStartPoint, TopHatGapsPoint, TmpCS)
            TopHatBeam.SetBeamRefAxis(eProfRefAxis.eLeft)
            TopHatBeam.Material = TopHatMaterial
            TopHatBeam.Coating = TopHatCoating
            TopHatBeam.Denotation = TopHatName
            TopHatBeam.Note = TopHatOthers
            If TopHatCommodity <> "" Then
                TopHatBeam.ItemNumber = TopHatCommodity
            End If
            TopHatBeam.IsMainPart = True
            TopHatBeam.MainPartPrefix = TopHatPrefix
            TopHatBeam.Assembly = LotOrPhase
            ResultObjects.Add(TopHatBeam) 'Preserve results
            'Collect "real top hats" in reference array for deleting
            TopHatBeams.Add(TopHatBeam)
            ' A sleeve joins each segment to the one before it. Item L - 1 is the previous segment
            ' because both arrays start at 0.
            If L > m_TopHatLengths.GetLowerBound(0) Then
                CreateZenreNiaTopHatSleeve(TopHatBeams.Item(L - 1), TopHatBeam, tophatData)
            End If
        Next
        'Recalculate relative top hat distances
        Dim TopHatEnds(0 To m_TopHatLengths.GetUpperBound(0)) As Double
        Dim J As Integer = 0
        For K As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
            For J = 0 To K
                TopHatEnds(K) += m_TopHatLengths(J)
            Next
        Next
        TmpVector.setFrom(SystemCS.YAxis)
        TmpCS.setFrom(SystemCS)
        ' One bolt pass per side rail, plus one for the eaves beam when it carries a hanger strut.
        Dim LoopsNumber As Double = NumberOfRails - 1
        If Me.IsEavesBeam AndAlso Me.EavesHangerStrut Then
            LoopsNumber = NumberOfRails
        End If
        Dim ConnectObjectsArray As AstObjectsArr
        'Create Top Hat Joints (upper and lower)
        For I As Integer = 0 To LoopsNumber
            'Always re-set the value
            BtmRefPoint.setFrom(TopRefPoint)
            ' A fresh array each pass keeps the bolt group from connecting objects from earlier
            ' passes.
            ConnectObjectsArray = ThisJoint.CreateObjectsArray()
            'Set some flange values
            Dim BtmFlangeWidth As Double = 0
            Dim BtmFlangeRefPoint As New Point3d
            Dim BtmFlangeRefVector As New Vector3d
            'First beam
            If I < 1 Then
                'Seek flange width of side rail (beam)
                BtmFlangeRefPoint.setFrom(TopRefPoint)
                BtmFlangeRefVector.setFrom(SystemCS.ZAxis)
                BtmFlangeRefVector.Normalize()
                ' This steps back down the 3 added above, so the flange probe runs at the level
                ' used to find the rail.
                BtmFlangeRefVector.Multiply(-3.0#)
                BtmFlangeRefPoint.Add(BtmFlangeRefVector)
                BtmFlangeWidth = GetFlangeWidth(SideRails(I), BtmFlangeRefPoint)
                'Add flange width and top hat bottom projection
                TmpVector.Normalize()
                ' This moves from the top hat start to the middle of the bottom rail flange,
                ' undoing the lower projection subtracted earlier.
                TmpVector.Multiply(BtmFlangeWidth / 2.0# + TopHatLowerProjection)
                BtmRefPoint.Add(TmpVector)
                'Create a parallel in the web of the side rail (first beam)
                TmpCS.Origin = BtmRefPoint
                ConnectObjectsArray.Add(SideRails(I))
                ConnectObjectsArray.Add(TopHatBeams.Item(0)) 'First "real top hat" has the lowest location
            ElseIf I = NumberOfRails AndAlso Me.IsEavesBeam AndAlso Me.EavesHangerStrut Then
                'Add the address and the top hat upper projection
                TmpVector.Normalize()
                TmpVector.Multiply(m_RelativeRailDistances(I - 1) - TopHatUpperProjection - (EavesBraceData.EavesBeamHeight - EavesBraceData.EavesBeamGaugeLine1 - EavesBraceData.EavesBeamGaugeLine2))
                BtmRefPoint.Add(TmpVector)
                'Create a parallel in the web of the eaves beam
                TmpCS.Origin = BtmRefPoint
                ConnectObjectsArray = ThisJoint.CreateObjectsArray()
                'First beam of the array is the eaves beam
                ConnectObjectsArray.Add(Me.EavesBeam)
                ConnectObjectsArray.Add(TopHatBeams.Item(TopHatBeams.Count - 1)) 'Last "real top hat" has the highest location
            Else
                'Side rail
                If I = NumberOfRails - 1 Then
                    If Me.IsEavesBeam AndAlso Me.EavesHangerStrut Then
                        ' With an eaves hanger, the last side rail is bolted like a central one,
                        ' and the eaves beam gets its own pass at I = NumberOfRails.
                        GoTo AddTopHatJoints
                    End If
                    'Seek flange width of side rail (beam)
                    BtmFlangeRefPoint.setFrom(TopRefPoint)
                    BtmFlangeRefVector.setFrom(SystemCS.ZAxis)
                    BtmFlangeRefVector.Normalize()
                    BtmFlangeRefVector.Multiply(-3.0#)
                    BtmFlangeRefPoint.Add(BtmFlangeRefVector)
                    BtmFlangeWidth = GetFlangeWidth(SideRails(I), BtmFlangeRefPoint)
                    'Add the address and the top hat upper projection
                    TmpVector.Normalize()
                    ' The last distance included half the flange and the upper projection;
                    ' removing both brings the bolts back to the flange centre.
                    TmpVector.Multiply(m_RelativeRailDistances(I - 1) - TopHatUpperProjection - BtmFlangeWidth / 2.0#)
                    BtmRefPoint.Add(TmpVector)
                    'Create a parallel in the web of the side rail (last beam)
                    TmpCS.Origin = BtmRefPoint
                    ConnectObjectsArray.Add(SideRails(I))
                    'Find and add the top hat in array respectivelly
                    ConnectObjectsArray.Add(TopHatBeams.Item(TopHatBeams.Count - 1)) 'Last "real top hat" has the highest location
                Else
AddTopHatJoints:
                    'Add the address 
                    TmpVector.Normalize()
                    TmpVector.Multiply(m_RelativeRailDistances(I - 1))
                    BtmRefPoint.Add(TmpVector)
                    'Create a parallel in the web of the side rail (central beam)
                    TmpCS.Origin = BtmRefPoint
                    ConnectObjectsArray.Add(SideRails(I))
                    'Find and add the top hat in array respectivelly
                    For J = 0 To TopHatEnds.GetUpperBound(0)
                        ' This takes the first segment whose cumulative end lies beyond this rail.
                        ' Since segments end 210 short of rails, each central rail falls inside
                        ' one.
                        If m_RelativeRailDistances(I - 1) < TopHatEnds(J) Then
                            ConnectObjectsArray.Add(TopHatBeams.Item(J))
                            Exit For
                        End If
                    Next
                End If
            End If
            'Connect this object
            Dim TmpBolt As Bolt
            'Calculate bolt connections
            TmpBolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, _
                                                     tophatData.HolesPitch_X, 0, _
                                                     tophatData.NumberOfBolts_X, 1, _
                                                     tophatData.BoltDiameter, TmpCS)
            TmpBolt.AssemblyLocation = eAssembleLocation.BelowBeams
            TmpBolt.BoltSet = BoltsAssembly
            TmpBolt.SetHoleTolerance(2.0#, True)
            TmpBolt.Connect(ConnectObjectsArray, eAssembleLocation.BelowBeams)
            ResultObjects.Add(TmpBolt)
        Next
    End Sub

    ''' <summary>
    '''  Description: Calculate parameters
    ''' </summary>
    Private Sub CalculateTopHats()
        'Create a reference point in order to calculate the exact distances between the beams
        Dim RefPoint As New Point3d
        ' BaySpan / 2 makes the rail spacing get measured at mid-bay.
        RefPoint.Create(BaySpan / 2, -999.0#, RailData.Height - 3.0#)
        RefPoint.TransformBy(SystemCS.Matrix3d)
        Dim BeamAxis As New Axis
        BeamAxis.Direction.setFrom(SystemCS.YAxis)
        BeamAxis.Origin.setFrom(RefPoint)
        Dim RefPoint1 As New Point3d
        'Get point from reference joint
        Dim IntersectionWithBeam As Boolean = BeamAxis.IntersectWithBeam(SideRails(0), RefPoint1, eBodyContext.kNormalBody, True, False)
        If Not IntersectionWithBeam Then
            Throw New CancelRuleException
        End If
        'Create a point normal to the second beam.
        RefPoint.setFrom(RefPoint1)
        'Copy Master Piece Vector
        Dim GaugeVector As New Vector3d
        'Create a vector with the top hat's offset >distance<
        'If base rail is selected add/subtract half of the flange width + top hat profile
        GaugeVector.setFrom(SystemCS.YAxis)
        GaugeVector.Normalize()
        GaugeVector.Multiply(-TopHatLowerProjection)
        RefPoint.Add(GaugeVector)
        'Create the first base axis of the first/central beam(from the base rail to the other end). 
        'Intersect with every beam after your selected base beam 
        BeamAxis.Origin.setFrom(RefPoint)
        'Keep the axis direction
        GaugeVector.setFrom(SystemCS.YAxis)
        'Beam of study
        Dim StraightBeam As StraightBeam
        Dim FlangeDistance As Double
        Dim LocalOriginPoint As New Point3d
        LocalOriginPoint.setFrom(RefPoint)
        ' Distances are local y differences, measured only along the system Y axis.
        LocalOriginPoint.TransformBy(SystemCS.Matrix3d.Inverse)
        Dim I As Integer
        For I = 1 To NumberOfRails - 1
            StraightBeam = SideRails(I)
            IntersectionWithBeam = BeamAxis.IntersectWithBeam(StraightBeam, RefPoint1, eBodyContext.kNormalBody, True, False) 'Cut at the nose
            If Not IntersectionWithBeam Then
                Throw New CancelRuleException
            End If
            FlangeDistance = GetFlangeWidth(StraightBeam, RefPoint)
            GaugeVector.Normalize()
            GaugeVector.Multiply(FlangeDistance / 2.0#)
            RefPoint1.Add(GaugeVector)
            RefPoint1.TransformBy(SystemCS.Matrix3d.Inverse)
            ' The array grows by one per rail. SideRails(0) is the origin, so entry 0 belongs to
            ' rail 1.
            ReDim Preserve m_RelativeRailDistances(0 To I - 1)
            m_RelativeRailDistances(I - 1) = RefPoint1.y - LocalOriginPoint.y
        Next
        If Me.IsEavesBeam AndAlso Me.EavesHangerStrut Then
            StraightBeam = EavesBeam
            IntersectionWithBeam = BeamAxis.IntersectWithBeam(StraightBeam, RefPoint1, eBodyContext.kNormalBody, True, False) 'Cut at the nose
            If Not IntersectionWithBeam Then
                Throw New CancelRuleException
            Else
                RefPoint1.TransformBy(SystemCS.Matrix3d.Inverse)
                ReDim Preserve m_RelativeRailDistances(0 To I - 1)
                m_RelativeRailDistances(I - 1) = RefPoint1.y - LocalOriginPoint.y

            End If
            ' The last entry becomes the whole run: the eaves beam hit plus its height and the
            ' upper projection.
            m_RelativeRailDistances(I - 1) += EavesBraceData.EavesBeamHeight + TopHatUpperProjection
        Else
            ' The loop leaves I = NumberOfRails, so I - 2 is the last rail, and this path needs at
            ' least two side rails. FlangeDistance still holds that rail's width, making the last
            ' entry the whole run.
            m_RelativeRailDistances(I - 2) += FlangeDistance / 2.0# + TopHatUpperProjection
        End If
        Dim MaxBeamLength As Double = 4000.0#
        Dim T As Double
        Dim U As Double = 0.0#
        Dim MaxAllowedLength As Double = MaxBeamLength
        Dim TopHatRows As Integer = 0, M As Integer = 0
        ' A run of up to 4000 is one top hat with no split.
        If m_RelativeRailDistances(m_RelativeRailDistances.GetUpperBound(0)) <= MaxBeamLength Then
            ReDim m_TopHatLengths(0 To 0)
            m_TopHatLengths(0) = m_RelativeRailDistances(m_RelativeRailDistances.GetUpperBound(0))
        Else
            For I = m_RelativeRailDistances.GetLowerBound(0) To m_RelativeRailDistances.GetUpperBound(0)
                T = m_RelativeRailDistances(I)
                'Just to check something
                If T > MaxAllowedLength Then
                    ' A segment ending at the limit still needs 210 of clearance from this rail.
                    ' If even the rail's near side lies past the limit and the previous rail (for
                    ' the first entry, the origin rail at 0) sits 210 inside it, a full 4000
                    ' length fits between them.
                    If T - 210.0# >= MaxAllowedLength Then
                        If I = 0 OrElse m_RelativeRailDistances(I - 1) + 210.0# <= MaxAllowedLength Then
                            ReDim Preserve m_TopHatLengths(0 To TopHatRows)
                            m_TopHatLengths(TopHatRows) = MaxBeamLength
                            MaxAllowedLength += MaxBeamLength
                            TopHatRows += 1
                            GoTo SaveCycle
                        Else
                            'Normally continue
                            ReDim Preserve m_TopHatLengths(0 To TopHatRows)
                            ' This is the remaining distance to the previous rail after the
                            ' earlier segments. The slot just added is still 0, so it adds nothing
                            ' to the sum.
                            T = m_RelativeRailDistances(I - 1)
                            For M = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                                T -= m_TopHatLengths(M)
                            Next
                            ' The segment stops 210 short of the previous rail, so no joint falls
                            ' on a rail.
                            m_TopHatLengths(TopHatRows) = T - 210.0#
                            MaxAllowedLength = 0.0#
                            For M = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                                MaxAllowedLength += m_TopHatLengths(M)
                            Next
                            ' The next segment may reach at most 4000 past the end of the ones
                            ' before it.
                            MaxAllowedLength += MaxBeamLength
                            TopHatRows += 1
                        End If
                    Else
                        'Normally continue
                        ReDim Preserve m_TopHatLengths(0 To TopHatRows)
                        For M = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                            T -= m_TopHatLengths(M)
                        Next
                        m_TopHatLengths(TopHatRows) = T - 210.0#
                        MaxAllowedLength = 0.0#
                        For M = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                            MaxAllowedLength = MaxAllowedLength + m_TopHatLengths(M)
                        Next
                        MaxAllowedLength += MaxBeamLength
                        TopHatRows += 1
                    End If
                End If
SaveCycle:
            Next
            'Adjust last top hat
            U = 0.0#
            If Me.IsEavesBeam AndAlso Me.EavesHangerStrut Then
                U = EavesBraceData.EavesBeamHeight + TopHatUpperProjection
            Else
                U = GetFlangeWidth(SideRails(I), RefPoint) / 2.0# + TopHatUpperProjection
            End If

            ReDim Preserve m_TopHatLengths(0 To TopHatRows)
            T = m_RelativeRailDistances(m_RelativeRailDistances.GetUpperBound(0))
            MaxAllowedLength = 0.0#
            For M = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                MaxAllowedLength += m_TopHatLengths(M)
            Next
            Dim TopHatProfileDifference As Double = 0.0#
            ' If the final support lies less than 210 past the current segment ends, the previous
            ' segment is shortened so the last joint stays 210 short of it. The lengths still add
            ' up to T. Example: T 4300, U 100 and one 4000 segment give a difference of 10, so the
            ' lengths become 3990 and 310.
            If T - U - 210.0# < MaxAllowedLength Then
                TopHatProfileDifference = MaxAllowedLength - (T - U - 210.0#)
                m_TopHatLengths(TopHatRows - 1) = m_TopHatLengths(TopHatRows - 1) - TopHatProfileDifference
                m_TopHatLengths(TopHatRows) = T - (MaxAllowedLength) + TopHatProfileDifference
            Else
                ' Example: T 5200 after a 3890 segment gives a last length of 1310.
                m_TopHatLengths(TopHatRows) = T - MaxAllowedLength
            End If
        End If

    End Sub

    '-------------------------------------------------------------------------------------------------------
    '                   TopHats Beam auto calculation
    '------------------------------------------------------------------------------------------------------

    Private Function GetFlangeWidth(ByVal CRmember As StraightBeam, _
                                    ByVal BtmRefPoint As Point3d) As Double
        ' This measures the flange along the system Y axis: one cast forward to the near face,
        ' then a second from 999 beyond it back to the far face. The flange must be narrower than
        ' 999 for the back cast to start outside it.
        Dim BeamAxis As New Axis
        BeamAxis.Direction.setFrom(SystemCS.YAxis)
        BeamAxis.Origin.setFrom(BtmRefPoint)
        Dim BtmFlangeInt As New Point3d
        Dim IntersectionWithBeam As Boolean = BeamAxis.IntersectWithBeam(CRmember, BtmFlangeInt, eBodyContext.kNormalBody, True, False) 'Cut at the nose
        If Not IntersectionWithBeam Then
            Throw New CancelRuleException
        End If
        Dim BtmFlangePoint1 As New Point3d
        BtmFlangePoint1.setFrom(BtmFlangeInt)
        'Seek the other end of the flanges
        Dim VectorTmp As New Vector3d
        VectorTmp.setFrom(SystemCS.YAxis)
        VectorTmp.Normalize()
        VectorTmp.Multiply(999.0#)
        BtmFlangeInt.Add(VectorTmp)
        'Change vector to other direction
        VectorTmp.Multiply(-1.0#)
        'Change axis direction
        BeamAxis.Direction.setFrom(VectorTmp)
        'New origin
        BeamAxis.Origin.setFrom(BtmFlangeInt)
        'Cut segment
        IntersectionWithBeam = BeamAxis.IntersectWithBeam(CRmember, BtmFlangeInt, eBodyContext.kNormalBody, True, False) 'Cut at the nose
        If Not IntersectionWithBeam Then
            ' If either cast misses, the whole rule is cancelled.
            Throw New CancelRuleException()
        End If
        'Calculate the necessary distance between them
        BtmFlangePoint1.TransformBy(SystemCS.Matrix3d.Inverse)
        BtmFlangeInt.TransformBy(SystemCS.Matrix3d.Inverse)
        GetFlangeWidth = BtmFlangeInt.y - BtmFlangePoint1.y
    End Function

End Class

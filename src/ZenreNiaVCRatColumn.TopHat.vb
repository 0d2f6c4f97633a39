' Builds a run of cold-rolled top hat sections across the side rails at a setting-out distance,
' then bolts them to those rails. A local frame is the system frame with its origin moved along X
' by settingOut, and the top hat base point comes from intersecting a line along local Y with the
' first left side rail. Segments are laid end to end along local Y from m_TopHatLengths, and each
' segment from the second on gets a sleeve to the previous one. For each rail position two bolt
' groups tie the left and right rails to the segment spanning that position, and every created
' object goes into m_ResultObjects.
Option Strict Off
Option Explicit On

Imports ASBaseLibrary

Partial Public Class ZenreNiaVCRatColumn
    Inherits VCRAtColumnBase1

    Private Sub CreateZenreNiaTopHat(settingOut As Double, tophatData As ColdRolledStrut)
        Dim nLeftRails As Integer = NumberOfLeftRails

        ' Get the left rail to use as refererence
        Dim localCS As New DSCGEOMCOMLib.CS3d
        ' Only the origin of this copy is moved below, so its axes stay parallel to m_SystemCS,
        ' which the later flange-width probe relies on.
        localCS.setFrom(m_SystemCS)

        Dim vector As New DSCGEOMCOMLib.Vector3d
        Dim point As New DSCGEOMCOMLib.Point3d

        vector.setFrom(localCS.XAxis)
        vector.Normalize()
        vector.Multiply(settingOut)
        point.setFrom(localCS.Origin)
        point.Add(vector)

        localCS.Origin = point

        'create local log axis 
        Dim topHatBasePoint As New DSCGEOMCOMLib.Point3d
        ' The large negative Y puts the axis origin far before the rail along local Y, at local
        ' height H/2 - 3, where H is the rail height.
        topHatBasePoint.Create(0, -99999, (m_RailData.Height / 2) - 3)
        topHatBasePoint.TransformBy(localCS.Matrix3d)
        Dim tempAxis As New Axis
        tempAxis.Direction.setFrom(localCS.YAxis)
        tempAxis.Origin.setFrom(topHatBasePoint)
        Dim intPoint1 As New DSCGEOMCOMLib.Point3d
        ' Without a hit on the first left rail there is nothing to place the top hats against, so
        ' the rule is cancelled.
        If Not tempAxis.IntersectWithBeam(m_LeftSideRails.Item(0), intPoint1, AstSTEELAUTOMATIONLib.eBodyContext.eBodyContext_ODM, True, False) Then
            Throw New CancelRuleException
        End If

        topHatBasePoint.setFrom(intPoint1)

        ' The axis runs at constant local Z, so adding 3 lifts the hit point from H/2 - 3 back to
        ' exactly H/2, the rail mid-height.
        vector.setFrom(localCS.ZAxis)
        vector.Normalize()
        vector.Multiply(3)
        topHatBasePoint.Add(vector)

        ' Pulls the start back by the lower projection so the first segment overhangs the first
        ' rail.
        vector.setFrom(localCS.YAxis)
        vector.Normalize()
        vector.Multiply(-TopHatLowerProjection)
        topHatBasePoint.Add(vector)

        ' now create the TopHats
        Dim startPoint0 As New DSCGEOMCOMLib.Point3d
        Dim startPoint As New DSCGEOMCOMLib.Point3d
        startPoint.setFrom(topHatBasePoint)

        Dim topHats As AstSTEELAUTOMATIONLib.AstObjectsArr
        topHats = ThisJoint.CreateObjectsArray

        Dim WorkingCS As New DSCGEOMCOMLib.CS3d
        ' startPoint carries the end of the previous segment, so segments chain end to end:
        ' lengths 3000 and 2500 give spans 0 to 3000 and 3000 to 5500 from the base point.
        For i As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)

            startPoint0.setFrom(startPoint)

            vector.setFrom(localCS.YAxis)
            vector.Normalize()
            vector.Multiply(m_TopHatLengths(i))
            startPoint.Add(vector)

            WorkingCS.setFrom(localCS)
            ' Rotate the CS to match the top hat orientation
            WorkingCS.RotateCSAroundZ(Math.PI / 2)
            WorkingCS.RotateCSAroundX(-Math.PI / 2)

            'Create role for components
            m_TopHatRole = ConstructionHelpers.ConstructRole(TopHatRoleName + "#2" + CStr(i), AstSTEELAUTOMATIONLib.eClassType.eStraightBeam, False)
            RoofAntiSagBase1.EnableBeamAttributes(m_TopHatRole)

            'Create role for components
            m_TopHatSleeveRole = ConstructionHelpers.ConstructRole(TopHatSleeveRoleName + "#3" + CStr(i), AstSTEELAUTOMATIONLib.eClassType.eStraightBeam, False)
            RoofAntiSagBase1.EnableBeamAttributes(m_TopHatSleeveRole)

            Dim thisTopHat As AstSTEELAUTOMATIONLib.StraightBeam
            thisTopHat = ThisJoint.CreateStraightBeam(tophatData.ClassName, tophatData.SectionName, m_TopHatRole, startPoint0, startPoint, WorkingCS)
            thisTopHat.SetBeamRefAxis(AstSTEELAUTOMATIONLib.eProfRefAxis.eBaselineAxis)
            thisTopHat.Material = TopHatMaterial
            thisTopHat.Coating = TopHatCoating
            thisTopHat.Denotation = TopHatName
            thisTopHat.Note = TopHatOthers

            If TopHatCommodity <> "" Then
                thisTopHat.ItemNumber = TopHatCommodity
            End If

            thisTopHat.IsMainPart = True
            thisTopHat.MainPartPrefix = TopHatPrefix
            thisTopHat.Assembly = LotOrPhase

            m_ResultObjects.Add(thisTopHat)
            topHats.Add(thisTopHat)

            ' From the second segment on, a sleeve joins this segment to the one created just
            ' before it.
            If (i > m_TopHatLengths.GetLowerBound(0)) Then
                CreateZenreNiaTopHatSleeve(topHats(i - 1), thisTopHat, tophatData)
            End If
        Next

        ' Top hat connection to side rails
        Dim lengthsCumm(m_TopHatLengths.GetUpperBound(0)) As Double
        Dim j As Integer = 0
        For i As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
            For j = 0 To i
                lengthsCumm(i) += m_TopHatLengths(j)
            Next
        Next

        ' get the reference points
        vector.setFrom(m_SystemCS.YAxis)

        ' WorkingCS is no longer needed after the loop, so the same object is reused and reset to
        ' the system frame.
        Dim csLeft As DSCGEOMCOMLib.CS3d = WorkingCS
        csLeft.setFrom(m_SystemCS)

        ' With an eaves beam the loop runs one extra pass, index nLeftRails, for the eaves beam
        ' connection.
        Dim lastRailIndex As Double = nLeftRails - 1

        If IsEavesBeam Then
            lastRailIndex = nLeftRails
        End If

        For i As Integer = 0 To lastRailIndex
            ' Each pass measures from the base point again, so the offsets below are distances
            ' from the start of the first segment, not from the previous rail.
            point.setFrom(topHatBasePoint)

            Dim nodes As AstSTEELAUTOMATIONLib.AstObjectsArr
            Dim nodes2 As AstSTEELAUTOMATIONLib.AstObjectsArr

            nodes = ThisJoint.CreateObjectsArray
            nodes2 = ThisJoint.CreateObjectsArray

            Dim w As Double = 0
            Dim startpoint1 As New DSCGEOMCOMLib.Point3d
            Dim vectorTemp1 As New DSCGEOMCOMLib.Vector3d
            ' First rail: the flange width is probed 3 below the base point, the same height as
            ' the intersection axis, and the bolt point is moved w/2 plus the lower projection,
            ' undoing the earlier pull-back and landing at the flange centre.
            If i < 1 Then

                startpoint1.setFrom(topHatBasePoint)
                vectorTemp1.setFrom(m_SystemCS.ZAxis)
                vectorTemp1.Normalize()
                vectorTemp1.Multiply(-3)

                startpoint1.Add(vectorTemp1)
                w = GetFlangeWidth(m_LeftSideRails(i), startpoint1)

                ' vector is re-normalized each pass because the previous pass left it scaled.
                vector.Normalize()
                vector.Multiply(w / 2 + TopHatLowerProjection)

                point.Add(vector)
                csLeft.Origin = point

                nodes.Add(m_LeftSideRails(i))
                nodes2.Add(m_RightSideRails(i))

                nodes.Add(topHats.Item(0))
                nodes2.Add(topHats.Item(0))
            ElseIf (i = nLeftRails AndAlso IsEavesBeam) Then
                vector.Normalize()
                vector.Multiply(m_RelativeRailDistances(i - 1) - TopHatUpperProjection - (m_EavesBraceData.EavesBeamHeight - m_EavesBraceData.EavesBeamGaugeLine1 - m_EavesBraceData.EavesBeamGaugeLine2))
                point.Add(vector)
                csLeft.Origin = point

                nodes = ThisJoint.CreateObjectsArray
                nodes2 = ThisJoint.CreateObjectsArray

                nodes.Add(m_LeftEavesBeam)
                nodes2.Add(m_RightEavesBeam)

                nodes.Add(topHats.Item(topHats.Count - 1))
                nodes2.Add(topHats.Item(topHats.Count - 1))
            ElseIf (i = nLeftRails - 1 AndAlso Not IsEavesBeam) Then
                startpoint1.setFrom(topHatBasePoint)
                vectorTemp1.setFrom(m_SystemCS.ZAxis)
                vectorTemp1.Normalize()
                vectorTemp1.Multiply(-3)

                startpoint1.Add(vectorTemp1)
                w = GetFlangeWidth(m_LeftSideRails(i), startpoint1)

                vector.Normalize()
                vector.Multiply(m_RelativeRailDistances(i - 1) - TopHatUpperProjection - w / 2)

                point.Add(vector)
                csLeft.Origin = point

                nodes.Add(m_LeftSideRails(i))
                nodes2.Add(m_RightSideRails(i))

                nodes.Add(topHats.Item(topHats.Count - 1))
                nodes2.Add(topHats.Item(topHats.Count - 1))
            Else
                vector.Normalize()
                vector.Multiply(m_RelativeRailDistances(i - 1))

                point.Add(vector)
                csLeft.Origin = point

                nodes.Add(m_LeftSideRails(i))
                nodes2.Add(m_RightSideRails(i))

                ' If no running total exceeds the distance, only the rails are added to the node
                ' arrays.
                For j = 0 To lengthsCumm.GetUpperBound(0)
                    If m_RelativeRailDistances(i - 1) < lengthsCumm(j) Then

                        nodes.Add(topHats.Item(j))
                        nodes2.Add(topHats.Item(j))
                        Exit For
                    End If
                Next
            End If

            Dim tempvector As New DSCGEOMCOMLib.Vector3d
            ' Shifting by minus half the pitch and later by plus the pitch gives two bolt groups
            ' symmetric about the rail point.
            tempvector.Create(tophatData.HolesPitch_X / (-2), 0, 0)
            csLeft.TranslateCS(tempvector)

            Dim bolts1 As AstSTEELAUTOMATIONLib.Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, tophatData.HolesPitch_X, 0.0R, 1.0R, 1.0R, tophatData.BoltDiameter, csLeft)
            bolts1.AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.NotAssigned
            bolts1.BoltSet = BoltsAssembly
            bolts1.SetHoleTolerance(2, True)

            ' bolts1 joins the left rail to the top hat; bolts2 below does the same for the right
            ' rail with nodes2.
            bolts1.Connect(nodes, AstSTEELAUTOMATIONLib.eAssembleLocation.NotAssigned)

            m_ResultObjects.Add(bolts1)

            ' Multiplying by -2 turns the -pitch/2 shift into +pitch, moving the frame from the
            ' left group's position to the mirrored one.
            tempvector.Multiply(-2)
            csLeft.TranslateCS(tempvector)

            Dim bolts2 As AstSTEELAUTOMATIONLib.Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, tophatData.HolesPitch_X, 0.0R, 1.0R, 1.0R, tophatData.BoltDiameter, csLeft)
            bolts2.AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.NotAssigned
            bolts2.BoltSet = BoltsAssembly
            bolts2.SetHoleTolerance(2, True)

            bolts2.Connect(nodes2, AstSTEELAUTOMATIONLib.eAssembleLocation.NotAssigned)

            m_ResultObjects.Add(bolts2)

        Next
    End Sub

End Class

' Computes the lengths of the top hats that span a column's left side rails, from the base rail up
' to either the left eaves beam or the last rail. CalculateTopHats sends an axis along the system
' Y direction through the rails and records each rail's offset from a base point in
' m_RelativeRailDistances. It then splits the total run at a 4000 pitch into m_TopHatLengths,
' keeping every joint 210 clear of rails. GetFlangeWidth measures a member's extent along Y by
' hitting it from both sides, and its half widths place the rail positions. A missed intersection
' throws CancelRuleException, which abandons the calculation.
Imports System.Configuration.ConfigurationSettings
Imports System.Math
Imports System
Imports DSCOMTYPELib
Imports AstSTEELAUTOMATIONLib

Imports ASBaseLibrary
Imports DSCGEOMCOMLib


Partial Public Class ZenreNiaVCRatColumn
    Inherits VCRAtColumnBase1

    Private Sub CalculateTopHats()
        ' Erase leaves the array empty, so each ReDim Preserve below adds a zero slot; the summing
        ' loops include that new slot and rely on it being zero.
        Erase m_TopHatLengths
        Dim EavesCRmember As StraightBeam = m_LeftEavesBeam
        Dim CRMembers As AstObjectsArr = ThisJoint.CreateObjectsArray
        CRMembers = m_LeftSideRails
        Dim MembersCount As Integer = NumberOfLeftRails
        Dim BaseRefPoint As New Point3d
        ' The point starts far out on the negative system Y side, at half rail height less 3 in Z,
        ' so an axis along +Y crosses the rails; it is built in system coordinates and then moved
        ' to world coordinates.
        BaseRefPoint.Create(0, -99999, m_RailData.Height / 2 - 3)
        BaseRefPoint.TransformBy(m_SystemCS.Matrix3d)

        Dim RefAxis As New Axis
        RefAxis.Direction.setFrom(m_SystemCS.YAxis)
        RefAxis.Origin.setFrom(BaseRefPoint)


        Dim ResBeamPoint As New Point3d
        ' The hit on the first rail becomes the base of all measurements; missing it cancels the
        ' rule.
        If RefAxis.IntersectWithBeam(CRMembers(0), ResBeamPoint, eBodyContext.kNormal, True, False) = False Then
            Throw New CancelRuleException
        End If
        BaseRefPoint.setFrom(ResBeamPoint)
        ' Project the distance of the left top hat
        Dim TempVect As New Vector3d
        TempVect.setFrom(m_SystemCS.YAxis)
        TempVect.Normalize()
        ' Shifting the base back by TopHatLowerProjection makes distances count from the lower end
        ' of the top hat rather than from the rail face.
        TempVect.Multiply(-TopHatLowerProjection)
        BaseRefPoint.Add(TempVect)
        RefAxis.Origin.setFrom(BaseRefPoint)

        TempVect.setFrom(m_SystemCS.YAxis)
        Dim CRmember As StraightBeam
        Dim TempDim As Double
        Dim TempRefPointY As New Point3d
        TempRefPointY.setFrom(BaseRefPoint)
        ' This is the base point in system coordinates; every stored distance is a difference of
        ' system Y values against it.
        TempRefPointY.TransformBy(m_SystemCS.Matrix3d.Inverse)
        ' Compute the relative distance of all the top hats except the right top hat (on a right beam)
        Dim MemIndex As Integer
        ' Entry MemIndex-1 holds rail MemIndex, so the base rail has no entry of its own, and the
        ' array grows by one slot per rail.
        For MemIndex = 1 To MembersCount - 1
            CRmember = CRMembers(MemIndex)
            If RefAxis.IntersectWithBeam(CRmember, ResBeamPoint, eBodyContext.kNormal, True, False) Then
                TempDim = GetFlangeWidth(CRmember, BaseRefPoint)
                ' Move the point half the flange to project the position to the left flange
                TempVect.Normalize()
                TempVect.Multiply(TempDim / 2)
                ResBeamPoint.Add(TempVect)
                ResBeamPoint.TransformBy(m_SystemCS.Matrix3d.Inverse)
                ReDim Preserve m_RelativeRailDistances(MemIndex - 1)
                m_RelativeRailDistances(MemIndex - 1) = ResBeamPoint.y - TempRefPointY.y
            Else : Throw New CancelRuleException
            End If
        Next MemIndex

        ' Compute the relative distance of right top hat
        If IsEavesBeam Then
            ' After the loop MemIndex equals MembersCount, so the eaves beam gets a new last
            ' entry: its offset plus its height plus TopHatUpperProjection.
            CRmember = EavesCRmember
            If RefAxis.IntersectWithBeam(CRmember, ResBeamPoint, eBodyContext.kNormal, True, False) = False Then
                Throw New CancelRuleException
            End If
            ResBeamPoint.TransformBy(m_SystemCS.Matrix3d.Inverse)
            ReDim Preserve m_RelativeRailDistances(MemIndex - 1)
            m_RelativeRailDistances(MemIndex - 1) = ResBeamPoint.y - TempRefPointY.y
            ' Project the position to the extrados
            m_RelativeRailDistances(MemIndex - 1) += m_EavesBraceData.EavesBeamHeight + TopHatUpperProjection

        Else ' not lefteavesbeam
            ' Without an eaves beam, the last rail's entry (MemIndex-2) is extended from its
            ' flange midpoint by the other half width, which TempDim still holds, plus
            ' TopHatUpperProjection.
            m_RelativeRailDistances(MemIndex - 2) += (TempDim / 2) + TopHatUpperProjection
        End If

        Dim TopHatMaxPitch As Double = 4000
        Dim TargetRailDist As Double
        ' If the web length is smaller than the maximal pitch, only one top hat is
        ' required
        If m_RelativeRailDistances(m_RelativeRailDistances.GetUpperBound(0)) <= TopHatMaxPitch Then
            ReDim m_TopHatLengths(0)
            m_TopHatLengths(0) = m_RelativeRailDistances(m_RelativeRailDistances.GetUpperBound(0))
        Else
            Dim PrvRailDist As Double ' Previous rail distance
            TargetRailDist = 0
            Dim TopHatTh As Double = TopHatMaxPitch
            Dim TopHatIndex As Integer = 0 ' current
            Dim Index As Integer

            ' Each rail beyond the threshold (the cumulative length plus one pitch) closes one top
            ' hat. For distances 2000, 3900 and 4500, the rail at 4500 passes 4000, but 3900+210
            ' exceeds 4000, so the piece ends at 3900-210=3690.
            For Index = m_RelativeRailDistances.GetLowerBound(0) To m_RelativeRailDistances.GetUpperBound(0)
                ' nominaly spaced top hat
                PrvRailDist = m_RelativeRailDistances(Index)

                If PrvRailDist > TopHatTh Then
                    If PrvRailDist - 210 >= TopHatTh Then
                        ' A full pitch is kept only when the joint is at least 210 clear of both
                        ' the previous and the current rail; before the first entry is the base
                        ' rail, at 0.
                        If Index = 0 OrElse m_RelativeRailDistances(Index - 1) + 210 <= TopHatTh Then
                            ReDim Preserve m_TopHatLengths(TopHatIndex)
                            m_TopHatLengths(TopHatIndex) = TopHatMaxPitch
                            TopHatTh += TopHatMaxPitch
                            TopHatIndex += 1
                        Else
                            ReDim Preserve m_TopHatLengths(TopHatIndex)
                            ' The piece ends 210 short of the previous rail: that rail's distance
                            ' minus the lengths already placed minus 210. The threshold then
                            ' restarts one pitch past the new total.
                            PrvRailDist = m_RelativeRailDistances(Index - 1)
                            For RailDistIndex As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                                PrvRailDist -= m_TopHatLengths(RailDistIndex)
                            Next RailDistIndex
                            m_TopHatLengths(TopHatIndex) = PrvRailDist - 210
                            TopHatTh = 0
                            For RailDistIndex As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                                TopHatTh += m_TopHatLengths(RailDistIndex)
                            Next RailDistIndex
                            TopHatTh += TopHatMaxPitch
                            TopHatIndex += 1
                        End If
                    Else
                        ' The current rail lies within 210 above the threshold, so the piece ends
                        ' 210 before this rail. For example, a rail at 4100 gives 4100-0-210=3890
                        ' and a next threshold of 7890.
                        ReDim Preserve m_TopHatLengths(TopHatIndex)
                        For RailDistIndex As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                            PrvRailDist -= m_TopHatLengths(RailDistIndex)
                        Next RailDistIndex
                        m_TopHatLengths(TopHatIndex) = PrvRailDist - 210
                        TopHatTh = 0
                        For RailDistIndex As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                            TopHatTh += m_TopHatLengths(RailDistIndex)
                        Next RailDistIndex
                        TopHatTh += TopHatMaxPitch
                        TopHatIndex += 1
                    End If
                End If
            Next Index
            ' projection is the part of the last entry beyond the final member's reference point,
            ' which was added earlier. Index has run one past the last entry, and without an eaves
            ' beam that position is the last rail.
            Dim projection As Double = 0
            If IsEavesBeam Then
                projection = m_EavesBraceData.EavesBeamHeight + TopHatUpperProjection
            Else
                projection = GetFlangeWidth(CRMembers(Index), BaseRefPoint) / 2 + TopHatUpperProjection
            End If
            ' One more slot is added for the closing top hat, and PrvRailDist sums the earlier
            ' pieces.
            ReDim Preserve m_TopHatLengths(TopHatIndex)
            TargetRailDist = m_RelativeRailDistances(m_RelativeRailDistances.GetUpperBound(0))
            PrvRailDist = 0
            For RailDistIndex As Integer = m_TopHatLengths.GetLowerBound(0) To m_TopHatLengths.GetUpperBound(0)
                PrvRailDist += m_TopHatLengths(RailDistIndex)
            Next RailDistIndex
            Dim BoundaryDist As Double = 0
            ' If the last joint would fall within 210 of the final member, the previous piece is
            ' shortened by the shortfall and the last one is lengthened by the same amount, so the
            ' total still equals the run. Continuing the 3890 example with a run of 5600 and a
            ' projection of 300: 5090 is not below 3890, so the last piece is 1710.
            If TargetRailDist - projection - 210 < PrvRailDist Then
                BoundaryDist = PrvRailDist - (TargetRailDist - projection - 210)
                m_TopHatLengths(TopHatIndex - 1) -= BoundaryDist
                m_TopHatLengths(TopHatIndex) = TargetRailDist - PrvRailDist + BoundaryDist
            Else
                m_TopHatLengths(TopHatIndex) = TargetRailDist - PrvRailDist
            End If
        End If
    End Sub

    ''' <summary>
    ''' Measures a member's extent along system Y at the height of BtmRefPoint. It takes the hit
    ''' going +Y from that point, then a hit going -Y from a point 999 beyond it, and returns the
    ''' difference of their system Y values.
    ''' </summary>
    Private Function GetFlangeWidth(ByVal CRmember As StraightBeam, ByVal BtmRefPoint As Point3d) As Double
        Dim RefAxis As New Axis
        RefAxis.Direction.setFrom(m_SystemCS.YAxis)
        RefAxis.Origin.setFrom(BtmRefPoint)

        ' The reference point is on the left flange external face
        Dim ResBeamPoint As New Point3d
        If RefAxis.IntersectWithBeam(CRmember, ResBeamPoint, eBodyContext.kNormal, True, False) = False Then
            Throw New CancelRuleException
        End If
        Dim TempRefPointY As New Point3d
        TempRefPointY.setFrom(ResBeamPoint)
        Dim TempVector As New Vector3d

        ' Create a reference point relatively far on the right flange
        ' find the intersection point on the right flange
        TempVector.setFrom(m_SystemCS.YAxis)
        TempVector.Normalize()
        TempVector.Multiply(999)
        ResBeamPoint.Add(TempVector)
        ' Reversing the same vector points the second axis back toward the member, so it reaches
        ' the face opposite the first hit.
        TempVector.Multiply(-1)
        RefAxis.Direction.setFrom(TempVector)
        RefAxis.Origin.setFrom(ResBeamPoint)
        If RefAxis.IntersectWithBeam(CRmember, ResBeamPoint, eBodyContext.kNormal, True, False) = False Then
            Throw New CancelRuleException
        End If
        ' Both points are converted to system coordinates so the difference is taken along the
        ' system Y axis.
        TempRefPointY.TransformBy(m_SystemCS.Matrix3d.Inverse)
        ResBeamPoint.TransformBy(m_SystemCS.Matrix3d.Inverse)
        Return ResBeamPoint.y - TempRefPointY.y
    End Function
End Class

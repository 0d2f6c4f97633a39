' Builds one cold-rolled restrained strut between the current purlin and the next one, at a given
' distance along the joint's X axis, then drills matching oblong bolt holes in the purlins it
' connects. One axis along the system Y direction is intersected with both purlins to find the two
' web points. The strut is drawn between them, offset half a gauge apart, and each end is trimmed
' by the end gap and purlin thickness. The method reads shared counters (m_PurlinCount,
' m_RowCount, m_NumberOfRows) and the m_IsDiagonalBrace grid, which the caller must set first. The
' beam, its shortenings and every hole pattern are added to ResultObjects.
Option Strict Off
Option Explicit On

Imports AstSTEELAUTOMATIONLib
Imports System.IO
Imports ASBaseLibrary
Imports System.Data.Odbc
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib


Partial Public Class ZenreNiaRoofAntiSag
    Inherits RoofAntiSagBase1

#Region "Strut Creation Methods"

    ''' <summary>
    ''' Purlins(m_PurlinCount + 1) is read unguarded, so the caller must not call this for the last
    ''' purlin. Springfix end trims differ from the other strut types.
    ''' </summary>
    Private Sub CreateZenreNiaRestrainedStrut(ByVal SettingOut As Double, ByVal StrutSagBarType As String, ByVal StrutData As ColdRolledStrut)

        ' Set only for Springfix when the next purlin carries a diagonal brace; the bounds test
        ' keeps the index m_PurlinCount + 1 inside the purlin range.
        Dim CreateSagBar As Boolean = False
        If SagbarType = "Springfix" Then
            If m_PurlinCount < NumberOfPurlins - 1 Then
                If (m_IsDiagonalBrace(m_PurlinCount + 1, m_NumberOfRows) = True) Then
                    CreateSagBar = True
                End If
            End If
        End If

        ' The m_PurlinCount > 1 test keeps m_PurlinCount - 2 at zero or above; this flag selects
        ' the adjacent bolt diameter in the extra hole block.
        Dim CreateSagBarAfter As Boolean = False
        If SagbarType = "Springfix" Then
            If m_PurlinCount > 1 Then
                If (m_IsDiagonalBrace(m_PurlinCount - 2, m_NumberOfRows) = True) Then
                    CreateSagBarAfter = True
                End If
            End If
        End If

        ' A copy is used so moving the origin by SettingOut does not alter SystemCS. Only the
        ' origin changes, so its axes still match SystemCS.
        Dim SysCS As New CS3d
        SysCS.setFrom(SystemCS)

        Dim DirectionVector As New Vector3d
        Dim SettingPoint As New Point3d

        DirectionVector.setFrom(SysCS.XAxis)
        DirectionVector.Normalize()
        DirectionVector.Multiply(SettingOut)
        SettingPoint.setFrom(SysCS.Origin)
        SettingPoint.Add(DirectionVector)
        SysCS.Origin = SettingPoint


        Dim IntersectionPt1 As New Point3d
        Dim IntersectionPt2 As New Point3d

        ' In local coordinates the height is GaugeLine1 plus half of GaugeLine2, midway across the
        ' gauge pair. The large negative Y starts the axis well before the purlins so it runs
        ' across them.
        IntersectionPt1.Create(0, -999999999, PurlinData.GaugeLine1 + (PurlinData.GaugeLine2 / 2))
        IntersectionPt1.TransformBy(SysCS.Matrix3d)

        Dim IntrPtPurlinWeb1 As New Point3d
        Dim intersect As Boolean
        Dim VectorDirection As Integer = 1

        Dim MyAxis As New Axis
        MyAxis.Direction.setFrom(SysCS.YAxis)
        MyAxis.Origin.setFrom(IntersectionPt1)

        ' The same Y-direction axis is intersected with both purlins, so both end points share one
        ' line. A miss cancels the whole rule through CancelRuleException.
        intersect = MyAxis.IntersectWithBeam(Purlins(m_PurlinCount), IntrPtPurlinWeb1, eBodyContext.eBodySum, True, False)
        If intersect = False Then
            Throw New CancelRuleException()
        End If
        IntersectionPt1.setFrom(IntrPtPurlinWeb1)

        ' Above 15 degrees of slope the Z offsets are flipped, here and again in the hole blocks.
        If RoofSlope > 15 Then
            VectorDirection = -1
        End If

        intersect = MyAxis.IntersectWithBeam(Purlins(m_PurlinCount + 1), IntrPtPurlinWeb1, eBodyContext.eBodySum, True, False)
        If intersect = False Then
            Throw New CancelRuleException()
        End If
        IntersectionPt2.setFrom(IntrPtPurlinWeb1)

        Dim StartPoint1 As New Point3d
        Dim EndPoint1 As New Point3d
        StartPoint1.setFrom(IntersectionPt1)

        DirectionVector.setFrom(SysCS.ZAxis)
        DirectionVector.Normalize()
        ' With GaugeLine2 = 60 and a slope of 15 or less, the start moves -30 along Z. The negated
        ' vector below moves the end +30, so the strut runs diagonally between opposite gauge
        ' lines.
        DirectionVector.Multiply((PurlinData.GaugeLine2 / 2) * VectorDirection * -1)
        StartPoint1.Add(DirectionVector)


        EndPoint1.setFrom(IntersectionPt2)
        DirectionVector.Multiply(-1)
        EndPoint1.Add(DirectionVector)


        'Create SagBar Role
        m_SagBarRole = ConstructionHelpers.ConstructRole(SagbarRoleName & "#1" & m_PurlinCount & m_RowCount, eClassType.classtype_straightbeam, False)
        ' The role name joins the purlin and row counters, so each strut in the grid gets its own
        ' role.
        EnableBeamAttributes(m_SagBarRole)
        'Create SagBar Beam
        Dim StrutBeam As StraightBeam
        StrutBeam = ThisJoint.CreateStraightBeam(StrutData.ClassName, StrutData.SectionName, m_SagBarRole, StartPoint1, EndPoint1, SysCS)


        StrutBeam.Material = SagbarMaterial
        StrutBeam.Coating = SagbarCoating
        StrutBeam.Denotation = SagbarName
        StrutBeam.Note = SagbarOthers

        ' An empty commodity leaves the beam's item number unchanged.
        If SagbarCommodity <> "" Then StrutBeam.ItemNumber = SagbarCommodity


        StrutBeam.IsMainPart = True
        StrutBeam.MainPartPrefix = SagbarPrefix
        StrutBeam.Assembly = LotOrPhase

        ResultObjects.Add(StrutBeam)


        'Beam Shortening
        Dim SysCS_Strut As New CS3d
        Dim BmShortening As BeamShortening
        Dim cutPlane As New plane
        ' The start trim is measured from the strut's own start system, so the plane normal
        ' follows the strut axis.
        SysCS_Strut = StrutBeam.getSysCSStart
        DirectionVector.setFrom(SysCS.YAxis)
        DirectionVector.Normalize()

        ' With EndGap = 10 and Thickness = 2, Springfix trims 9 at the start and 11 at the end.
        ' Other types trim 12 at the start, 15 for a dropped eaves tie on the first eaves purlin,
        ' and 10 at the end. Non-Springfix offsets run along SysCS.YAxis, set just above.
        If StrutSagBarType = "Springfix" Then
            DirectionVector.setFrom(SysCS_Strut.XAxis)
            DirectionVector.Normalize()
            DirectionVector.Multiply(StrutData.EndGap - (PurlinData.Thickness / 2))
            SettingPoint.setFrom(SysCS_Strut.Origin)
            SettingPoint.Add(DirectionVector)
        Else
            If (m_PurlinCount = 0 And IsEavesBeam = True) Then
                If EavesTieType = "DroppedEavesTie" Then
                    DirectionVector.Multiply(PurlinData.Thickness + StrutData.EndGap + 3)
                Else
                    DirectionVector.Multiply(PurlinData.Thickness + StrutData.EndGap)
                End If
            Else
                DirectionVector.Multiply(PurlinData.Thickness + StrutData.EndGap)
            End If
            SettingPoint.setFrom(SysCS_Strut.Origin)
            SettingPoint.Add(DirectionVector)
        End If

        cutPlane.CreateFromPointAndNormal(SettingPoint, SysCS_Strut.XAxis)
        BmShortening = StrutBeam.addBeamShortening(eBeamEnd.eStart, cutPlane)
        ResultObjects.Add(BmShortening)

        SysCS_Strut = StrutBeam.getSysCSEnd
        DirectionVector.setFrom(SysCS_Strut.XAxis)
        DirectionVector.Normalize()

        If StrutSagBarType = "Springfix" Then
            DirectionVector.Multiply(-1)
            DirectionVector.Multiply(StrutData.EndGap + (PurlinData.Thickness / 2))
            SettingPoint.setFrom(SysCS_Strut.Origin)
            SettingPoint.Add(DirectionVector)
            cutPlane.CreateFromPointAndNormal(SettingPoint, SysCS_Strut.XAxis)
            BmShortening = StrutBeam.addBeamShortening(eBeamEnd.eEnd, cutPlane)
            ResultObjects.Add(BmShortening)
        Else

            DirectionVector.Multiply(-StrutData.EndGap)
            SettingPoint.setFrom(SysCS_Strut.Origin)
            SettingPoint.Add(DirectionVector)
            cutPlane.CreateFromPointAndNormal(SettingPoint, SysCS_Strut.XAxis)
            BmShortening = StrutBeam.addBeamShortening(eBeamEnd.eEnd, cutPlane)
            ResultObjects.Add(BmShortening)
        End If

        ' The hole system is rebuilt from the joint system, not from the strut's end system read
        ' above.
        SysCS_Strut.setFrom(SysCS)

        Dim PurlinCarryingSagBar As StraightBeam = Purlins(m_PurlinCount)
        Dim HoleRole As Role
        Dim Hole As Hole

        HoleRole = ThisJoint.CreateRole("Hole")

        SettingPoint.setFrom(IntersectionPt1)

        Dim y_In As Integer
        y_In = StrutData.HolesIn_Y

        ' These cases use a single hole row (y_In = 1) shifted half a gauge toward one gauge line
        ' instead of HolesIn_Y rows centred on the web point.
        If (IsEavesBeam = True And m_PurlinCount = 0) OrElse (m_PurlinCount = 1 AndAlso IsEavesBeam AndAlso EavesTieType = "DroppedEavesTie") OrElse (CreateSagBar = True OrElse CreateSagBarAfter = True OrElse (m_PurlinCount = NumberOfPurlins - 2 AndAlso IsRidgeEavesBeam AndAlso IsRidgeHotRolled = True)) Then
            y_In = 1

            DirectionVector.setFrom(SystemCS.ZAxis)
            DirectionVector.Normalize()
            DirectionVector.Multiply((PurlinData.GaugeLine2 / 2) * -1)
            If (RoofSlope > 15) Then
                DirectionVector.Multiply(-1)
            End If
            SettingPoint.Add(DirectionVector)
        End If

        SysCS_Strut.Origin = SettingPoint
        ' Rotating 90 degrees about X turns the system into the hole plane on the purlin web.
        SysCS_Strut.RotateCSAroundX(Math.PI / 2)

        ' The oblong hole diameter is the bolt diameter plus 2; the rectangular pattern uses
        ' HolesIn_X columns at HolesPitch_X and y_In rows spaced by GaugeLine2.
        Hole = PurlinCarryingSagBar.CreateHolePattern(HoleRole, eHoleType.eOblongHole, ePatternArranger.eRectangularArranger, StrutData.BoltDiameter + 2, eBeamEnd.eStart, SysCS_Strut)
        Hole.SetRectangularArrangerInfo(StrutData.HolesPitch_X, PurlinData.GaugeLine2, StrutData.HolesIn_X, y_In)
        ResultObjects.Add(Hole)

        'DroppedEaves Bracing
        If CreateSagBar = True OrElse CreateSagBarAfter = True OrElse (m_PurlinCount = NumberOfPurlins - 2 AndAlso IsRidgeEavesBeam AndAlso IsRidgeHotRolled = True) Then


            Dim dBolt_Dia As Double
            Dim Hole_PlusPurlin As Hole

            ' When the following purlin's strut is braced, its bolt size (m_AdjDbStrutData) sizes
            ' this second row.
            If CreateSagBarAfter = True Then
                dBolt_Dia = m_AdjDbStrutData.BoltDiameter
            Else
                dBolt_Dia = m_StrutData.BoltDiameter
            End If

            SettingPoint.setFrom(SysCS_Strut.Origin)
            DirectionVector.Multiply(-2)
            SettingPoint.Add(DirectionVector)
            SysCS_Strut.Origin = SettingPoint

            Hole_PlusPurlin = PurlinCarryingSagBar.CreateHolePattern(HoleRole, eHoleType.eOblongHole, ePatternArranger.eRectangularArranger, dBolt_Dia + 2, eBeamEnd.eStart, SysCS_Strut)
            Hole_PlusPurlin.SetRectangularArrangerInfo(StrutData.HolesPitch_X, PurlinData.GaugeLine2, StrutData.HolesIn_X, y_In)
            ResultObjects.Add(Hole_PlusPurlin)

        End If

        ' DroppedEaves And Propst
        If m_PurlinCount = NumberOfPurlins - 2 OrElse m_IsDiagonalBrace(m_PurlinCount + 1, m_NumberOfRows) OrElse (m_PurlinCount = 0 AndAlso IsEavesBeam = True AndAlso EavesTieType = "DroppedEavesTie") Then

            Dim Hole_PlusOnePurlin As Hole
            y_In = StrutData.HolesIn_Y

            SysCS_Strut.setFrom(SysCS)
            SysCS_Strut.Origin = IntersectionPt2
            SysCS_Strut.RotateCSAroundX(Math.PI / 2)

            ' These cases again use one row, shifted +GaugeLine2/2 along Z (reversed on steep
            ' slopes), opposite to the start-side shift so it meets the strut's end.
            If m_IsDiagonalBrace(m_PurlinCount + 1, m_NumberOfRows) Or (m_PurlinCount = 0 AndAlso IsEavesBeam = True AndAlso EavesTieType = "DroppedEavesTie") Then

                y_In = 1

                SettingPoint.setFrom(IntersectionPt2)
                DirectionVector.setFrom(SysCS.ZAxis)
                DirectionVector.Normalize()
                DirectionVector.Multiply((PurlinData.GaugeLine2 / 2))
                If RoofSlope > 15 Then
                    DirectionVector.Multiply(-1)
                End If

                SettingPoint.Add(DirectionVector)
                SysCS_Strut.Origin = SettingPoint
            End If

            Hole_PlusOnePurlin = Purlins(m_PurlinCount + 1).CreateHolePattern(HoleRole, eHoleType.eOblongHole, ePatternArranger.eRectangularArranger, StrutData.BoltDiameter + 2, eBeamEnd.eStart, SysCS_Strut)

            Hole_PlusOnePurlin.SetRectangularArrangerInfo(StrutData.HolesPitch_X, PurlinData.GaugeLine2, StrutData.HolesIn_X, y_In)
            ResultObjects.Add(Hole_PlusOnePurlin)

        End If

    End Sub

#End Region

End Class

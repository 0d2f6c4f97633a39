' Builds diagonal braces between two neighbouring purlins and finds a cleat's web bolt position
' along SystemCS X. CreateZenreNiaDiagonalBrace finds one point on purlin m_PurlinCount and one on
' purlin m_PurlinCount + 1 at the setting-out position. It then picks the pre side, the post side
' or both from the row, and calls CreateSingleBrace for each. CreateSingleBrace creates the brace
' beam, its two end shortenings and one bolt, and adds each to ResultObjects. GetCleatDistToSysCS
' uses GetCleatWebBolt to find the cleat bolt. All of these read shared state (SystemCS,
' ThisJoint, Purlins, m_PurlinCount, m_RowCount, m_NumberOfRows, m_DiagonalBrace), so that state
' must be set before any call.
Option Strict Off
Option Explicit On

Imports ASBaseLibrary
Imports ASTHELPERLib
Imports System.Runtime.InteropServices
Imports ASBaseLibrary.GeneralHelpers
Imports ASBaseLibrary.Forms
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports System.Windows.Forms
Imports System.Math

Partial Public Class ZenreNiaRoofAntiSag
    Inherits RoofAntiSagBase1

    '==============ZenreNia Diagonal Brace START==================


    Private Function GetCleatDistToSysCS(ByVal cleat As StraightBeam, ByVal eBeam As StraightBeam) As Double
        Dim cleatWebBolt As Bolt
        cleatWebBolt = GetCleatWebBolt(cleat, eBeam)

        ' A missing web bolt warns the user and cancels the whole rule, so callers never receive a
        ' distance for a cleat without a web bolt.
        If cleatWebBolt Is Nothing Then
            MsgBox(DatabaseUtilities.GetGUIString(83600), MsgBoxStyle.Exclamation, ApplicationTitle)
            Throw New CancelRuleException
        End If

        Dim cleatWebBoltOrig As New Point3d
        Dim outDist As Double

        cleatWebBoltOrig = cleatWebBolt.cs.Origin
        ' The inverse SystemCS matrix moves the bolt origin into SystemCS local coordinates, so x
        ' is the distance along SystemCS X. For example, a bolt 250 along that axis returns 250
        ' whatever its Y and Z.
        cleatWebBoltOrig.TransformBy(SystemCS.Matrix3d.Inverse)
        outDist = cleatWebBoltOrig.x

        GetCleatDistToSysCS = outDist

    End Function

    ''' <summary>
    ''' Returns the first connected bolt whose Z axis is parallel to eBeam's start system Y axis, or
    ''' Nothing when none qualifies.
    ''' </summary>
    Private Function GetCleatWebBolt(ByVal cleat As StraightBeam, ByVal eBeam As StraightBeam) As Bolt

        Dim cleatBolt As Bolt = Nothing
        Dim conObjs As AstObjectsArr
        Dim conObj As AstObject
        Dim i As Integer

        conObjs = cleat.GetConnectedObjects

        ' A cleat with no connected objects gives Nothing, which GetCleatDistToSysCS turns into a
        ' cancel.
        If conObjs Is Nothing OrElse conObjs.Count < 1 Then
            GetCleatWebBolt = cleatBolt
            Exit Function
        End If

        Dim curCS As New CS3d
        curCS = eBeam.getSysCSStart
        Dim boltCS As New CS3d
        For i = 0 To conObjs.Count - 1
            conObj = conObjs(i)
            Dim boltCur As Bolt
            ' Nut and washer kinds are accepted too, and each is cast to Bolt before its
            ' coordinate system is read.
            If conObj.IsKindOf(EstPartType.eBoltPart) OrElse conObj.IsKindOf(EstPartType.eNutPart) OrElse conObj.IsKindOf(EstPartType.eWasherPart) Then
                boltCur = conObj
                boltCS.setFrom(boltCur.cs)
                ' The first match in connected-object order wins, so the order of
                ' GetConnectedObjects decides between several parallel bolts.
                If boltCS.ZAxis.IsParallelWith(curCS.YAxis) Then
                    GetCleatWebBolt = boltCur
                    Exit Function
                End If
            End If
        Next i
        GetCleatWebBolt = cleatBolt
    End Function

    Private Function CreateZenreNiaDiagonalBrace(ByVal PreSettingOut As Double, ByVal SettingOut As Double, ByVal PostSettingOut As Double) As Boolean
        Dim rgCS As New CS3d
        rgCS.setFrom(SystemCS)
        Dim offsetVec As New Vector3d
        Dim offsetPt As New Point3d

        ' Move the coordinate system to the setting out location
        offsetVec.setFrom(rgCS.XAxis)
        offsetVec.Normalize()
        offsetVec.Multiply(SettingOut)
        offsetPt.setFrom(rgCS.Origin)
        offsetPt.Add(offsetVec)
        rgCS.Origin = offsetPt

        Dim pt1 As New Point3d, pt2 As New Point3d
        ' Local Y of plus or minus 999999999 starts each search axis far outside the roof. Its
        ' height is the purlin gauge line plus the brace Z offset.
        pt1.Create(0.0#, 999999999, PurlinData.GaugeLine1 + m_DiagonalBrace.OffsetZ)
        pt1.TransformBy(rgCS.Matrix3d)

        Dim rgAxis As New Axis
        rgAxis.Direction.setFrom(rgCS.YAxis)
        rgAxis.Origin.setFrom(pt1)

        Dim intPt As New Point3d
        ' If the axis misses the lower purlin, the rule is cancelled rather than building a brace
        ' without an end point.
        If rgAxis.IntersectWithBeam(Purlins(m_PurlinCount), intPt, EAstBeamContext.eBeamCenter, True, False) = False Then
            Throw New CancelRuleException
        End If

        pt1.setFrom(intPt)

        ' The second search mirrors the first with the axis reversed, so pt2 lands on the next
        ' purlin, m_PurlinCount + 1.
        pt2.Create(0.0#, -999999999, PurlinData.GaugeLine1 + m_DiagonalBrace.OffsetZ)
        pt2.TransformBy(rgCS.Matrix3d)

        rgAxis.Direction.setFrom(rgCS.YAxis)
        rgAxis.Direction.Multiply(-1)
        rgAxis.Origin.setFrom(pt2)
        If rgAxis.IntersectWithBeam(Purlins(m_PurlinCount + 1), intPt, EAstBeamContext.eBeamCenter, True, False) = False Then
            Throw New CancelRuleException
        End If

        pt2.setFrom(intPt)

        Dim ifPreCreateBrace As Boolean = False
        Dim ifPostCreateBrace As Boolean = False
        ' The row is compared with the middle row; for 5 rows the midpoint is 3. Rows 0 and 1
        ' build only the pre side (-1), rows 3 and 4 only the post side (+1), and row 2 builds
        ' both. For 4 rows the midpoint is 2.5, so no row gets both sides.
        If m_RowCount + 1 < (m_NumberOfRows + 1) / 2 Then
            'pre creation
            ifPreCreateBrace = CreateSingleBrace(-1, PreSettingOut, pt1, pt2)
        ElseIf m_RowCount + 1 > (m_NumberOfRows + 1) / 2 Then
            'post creation
            ifPostCreateBrace = CreateSingleBrace(1, PostSettingOut, pt1, pt2)
        Else
            'pre and post creation
            ifPreCreateBrace = CreateSingleBrace(-1, PreSettingOut, pt1, pt2)
            ifPostCreateBrace = CreateSingleBrace(1, PostSettingOut, pt1, pt2)
        End If

        ' True when at least one side passed the angle check; a brace built with the placeholder
        ' section still counts as not created.
        If ifPreCreateBrace = True OrElse ifPostCreateBrace = True Then
            CreateZenreNiaDiagonalBrace = True
        Else
            CreateZenreNiaDiagonalBrace = False
        End If
    End Function

    ''' <summary>
    ''' Creates one brace from BottomPoint to TopPoint on the side given by multiFactor's sign. It
    ''' returns False when the brace angle is outside the allowed range, although the beam,
    ''' shortenings and bolt are still created.
    ''' </summary>
    Private Function CreateSingleBrace(ByVal multiFactor As Double, ByVal settingOut As Double, ByVal BottomPoint As Point3d, ByVal TopPoint As Point3d) As Boolean
        Dim ifCreated As Boolean = True
        Dim offsetVec As New Vector3d
        Dim rgCS As New CS3d
        rgCS.setFrom(SystemCS)

        Dim pointBpt As New Point3d
        Dim pointTpt As New Point3d

        Dim diagonalRole As Role
        If DiagonalBraceType = "Standard" Then
            'diagonal role
            If multiFactor < 0 Then
                ' The post-side role repeats m_RowCount, so the two braces of a middle row get
                ' different role names.
                m_DiagonalBraceStadardRole = ConstructRole(DiagonalBraceRoleName + "#9" + CStr(m_PurlinCount) + CStr(m_RowCount), EstPartType.eStraightBeam, False)
                EnableBeamAttributes(m_DiagonalBraceStadardRole)
            Else
                m_DiagonalBraceStadardRole = ConstructRole(DiagonalBraceRoleName + "#9" + CStr(m_PurlinCount) + CStr(m_RowCount) + CStr(m_RowCount), EstPartType.eStraightBeam, False)
                EnableBeamAttributes(m_DiagonalBraceStadardRole)
            End If

            diagonalRole = m_DiagonalBraceStadardRole
        Else
            'diagonal role
            If multiFactor < 0 Then
                m_DiagonalBraceHeavyRole = ConstructRole(DiagonalBraceHeaRoleName + "#10" + CStr(m_PurlinCount) + CStr(m_RowCount), EstPartType.eStraightBeam, False)
                EnableBeamAttributes(m_DiagonalBraceHeavyRole)
            Else
                m_DiagonalBraceHeavyRole = ConstructRole(DiagonalBraceHeaRoleName + "#10" + CStr(m_PurlinCount) + CStr(m_RowCount) + CStr(m_RowCount), EstPartType.eStraightBeam, False)
                EnableBeamAttributes(m_DiagonalBraceHeavyRole)
            End If

            diagonalRole = m_DiagonalBraceHeavyRole
        End If

        offsetVec.setFrom(rgCS.XAxis)
        offsetVec.Normalize()
        ' The bottom end moves one hole pitch toward the brace side, negative X for pre and
        ' positive X for post.
        offsetVec.Multiply(m_DiagonalBrace.HolesPitchX * multiFactor)

        pointBpt.setFrom(BottomPoint)
        pointBpt.Add(offsetVec)

        ' Normalising keeps the side's sign. With pitch 100 and settingOut 600 on the pre side,
        ' the bottom moves -100 and the top moves -550.
        offsetVec.Normalize()
        offsetVec.Multiply(settingOut - m_DiagonalBrace.HolesPitchX / 2)

        pointTpt.setFrom(TopPoint)
        pointTpt.Add(offsetVec)

        Dim anglevalue As Double = 0.0#
        offsetVec = pointTpt.Subtract(pointBpt)
        anglevalue = offsetVec.GetAngle(SystemCS.XAxis)
        ' The angle against SystemCS X is converted to degrees and folded into 0 to 90, so a brace
        ' at 120 degrees is checked as 60.
        anglevalue = anglevalue * 180 / Math.PI

        If anglevalue > 90 Then
            anglevalue = 180 - anglevalue
        End If

        Dim className As String
        Dim sectionName As String
        className = m_DiagonalBrace.ClassName
        sectionName = m_DiagonalBrace.SectionName
        ' Out-of-range braces are still drawn, but with a placeholder class and section so they
        ' stand out, and the method reports False.
        If anglevalue < Me.MinimumDiagonalBraceAngle OrElse anglevalue > Me.MaximumDiagonalBraceAngle Then
            ifCreated = False
            className = "ZenreNia Purlin Rafter Cleat"
            sectionName = "HIS-Unavailable"
        End If

        Dim diagonalObj As StraightBeam
        diagonalObj = ThisJoint.CreateStraightBeam(className, _
                                                   sectionName, _
                                                   diagonalRole, _
                                                   pointBpt, _
                                                   pointTpt, _
                                                   rgCS)
        If DiagonalBraceType = "Standard" Then
            diagonalObj.Material = DiagonalBraceMaterial
            diagonalObj.Coating = DiagonalBraceCoating
            diagonalObj.Denotation = DiagonalBraceName
            diagonalObj.Note = DiagonalBraceOthers
            ' An empty commodity leaves ItemNumber unchanged instead of clearing it.
            If DiagonalBraceCommodity <> "" Then
                diagonalObj.ItemNumber = DiagonalBraceCommodity
            End If

            diagonalObj.IsMainPart = True
            diagonalObj.MainPartPrefix = DiagonalBracePrefix
        Else
            diagonalObj.Material = DiagonalBraceHeaMaterial
            diagonalObj.Coating = DiagonalBraceHeaCoating
            diagonalObj.Denotation = DiagonalBraceHeaName
            diagonalObj.Note = DiagonalBraceHeaOthers
            If DiagonalBraceHeaCommodity <> "" Then
                diagonalObj.ItemNumber = DiagonalBraceHeaCommodity
            End If

            diagonalObj.IsMainPart = True
            diagonalObj.MainPartPrefix = DiagonalBraceHeaPrefix
        End If

        diagonalObj.Assembly = LotOrPhase
        ResultObjects.Add(diagonalObj)

        ' Add diagonal beam shortening
        Dim offsetPlane As New Plane
        Dim offsetPt As New Point3d
        Dim beamShortening As BeamShortening
        offsetVec.setFrom(pointTpt.Subtract(pointBpt))
        offsetVec.Normalize()
        offsetVec.Multiply(m_DiagonalBrace.ShortenAtStart)
        offsetPt.setFrom(pointBpt)
        offsetPt.Add(offsetVec)
        ' The start cut plane sits ShortenAtStart along the brace from the bottom point, with its
        ' normal pointing along the brace toward the top.
        offsetPlane.CreateFromPointAndNormal(offsetPt, offsetVec)
        beamShortening = diagonalObj.addBeamShortening(eBeamEnd.eBeamStart, offsetPlane)
        ResultObjects.Add(beamShortening)

        offsetVec.Normalize()
        ' The end plane uses the reversed direction, so it sits ShortenAtEnd back from the top
        ' point with its normal pointing toward the bottom.
        offsetVec.Multiply(m_DiagonalBrace.ShortenAtEnd * -1)
        offsetPt.setFrom(pointTpt)
        offsetPt.Add(offsetVec)
        offsetPlane.CreateFromPointAndNormal(offsetPt, offsetVec)
        beamShortening = diagonalObj.addBeamShortening(eBeamEnd.eBeamEnd, offsetPlane)
        ResultObjects.Add(beamShortening)

        ' Purlin bolts
        rgCS.Origin = pointBpt
        ' The bolt is placed at the bottom point in a SystemCS copy turned a quarter turn about X,
        ' which sets the bolt's axis orientation at the lower purlin.
        rgCS.RotateCSAroundX(Math.PI / 2.0#)

        Dim diagonalBolt As Bolt

        ' A single 1 by 1 bolt is created with the brace's bolt diameter; the hole tolerance and
        ' binding length addition are fixed here.
        diagonalBolt = ThisJoint.CreateBoltInfinitMid(m_DiagonalBraceBoltsRole, BoltGrade, BoltType, 0, 0, 1, 1, m_DiagonalBrace.BoltsDiameter, rgCS)
        diagonalBolt.AssemblyLocation = eAssembleLocation.eDstL
        diagonalBolt.BoltSet = BoltAssembly
        diagonalBolt.SetHoleTolerance(2, True)
        diagonalBolt.BindingLengthAddition = 6

        ' Connect to diagonal beam
        Dim boltConObjs As AstObjectsArr
        boltConObjs = ThisJoint.CreateObjectsArray
        ' Only the brace and the lower purlin are clamped; this method creates no bolt at the
        ' upper purlin.
        boltConObjs.Add(diagonalObj)
        boltConObjs.Add(Purlins(m_PurlinCount))
        diagonalBolt.Connect(boltConObjs, eAssembleLocation.eDstL)
        ResultObjects.Add(diagonalBolt)

        CreateSingleBrace = ifCreated

    End Function

    '==============ZenreNia Diagonal Brace END====================

End Class

' Builds one cold-rolled strut between two side rails, or between the top rail and the eaves beam,
' and fixes each end to the supporting column with a rectangular fin plate. The fin plate is
' bolted to the strut and welded to the column. The local frame is shifted along X, and axes cast
' along its Y axis find the two rail points that fix the strut's ends. The strut is then trimmed
' at each end for rail flanges and clearance, and notched where needed. Plate, bolt and weld are
' built once per end, in that order. Every created object goes into m_ResultObjects, and a missed
' intersection throws CancelRuleException. Option Strict Off lets the late-bound Item results be
' assigned to StraightBeam.
Option Strict Off
Option Explicit On

Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports DSCODBCCOMLib
Imports DSCGEOMCOMLib
Imports System.Configuration.ConfigurationManager

Partial Public Class ZenreNiaVCRatColumn
    Inherits VCRAtColumnBase1

    ''' <summary>
    ''' Creates a strut between two rails with a fin plate at each end fixing it to the supporting column.
    ''' </summary>
    Private Sub CreateFinPlateStrut(ByVal settingOut As Double, ByVal strutData As ColdRolledStrut, Optional ByVal IsEavesStrut As Boolean = False)

        ' Handing decides which side's rails and eaves beam are used and the sign of the web
        ' offset. It also decides which strut end lies at leftRail, which later changes whether
        ' start or end cuts and plates use shorteningLength or startPlateOffset.
        Dim changeHanding As Boolean
        changeHanding = VCRatColumnChangeHanding

        'Output references
        Dim eaveBeam As StraightBeam
        Dim sideRailsArr As AstObjectsArr
        Dim railCount As Integer

        sideRailsArr = ThisJoint.CreateObjectsArray()

        ' railCount is read only in the eaves case, to pick the top rail of the chosen side.
        If changeHanding Then
            eaveBeam = m_RightEavesBeam
            sideRailsArr = m_RightSideRails
            railCount = NumberOfRightRails
        Else
            eaveBeam = m_LeftEavesBeam
            sideRailsArr = m_LeftSideRails
            railCount = NumberOfLeftRails
        End If

        Dim webThickness As Double

        ' The check is an exact string match on "Narrow"; any other value takes the 70 offset.
        ' Changed handing negates the offset, so with settingOut 200 on a Narrow face the frame
        ' shifts 167 along X, or 233 when handed.
        If (VCRatColumnFixingFace = "Narrow") Then
            webThickness = 33
        Else
            webThickness = 70
        End If
        If (changeHanding) Then
            webThickness = webThickness * -1
        End If

        'Coordinate system creation
        Dim cs As CS3d
        ' All later points are built in cs, whose origin starts at m_SystemCS's origin and is
        ' moved along its own X axis by settingOut minus webThickness.
        cs = New CS3d
        cs.setFrom(m_SystemCS)

        Dim vector As Vector3d, point As Point3d
        vector = New Vector3d
        point = New Point3d

        vector.setFrom(cs.XAxis)
        vector.Normalize()
        vector.Multiply(settingOut - webThickness)

        point.setFrom(cs.Origin)
        point.Add(vector)
        cs.Origin = point

        'Get output references
        Dim leftRail As StraightBeam
        Dim rightRail As StraightBeam

        ' An eaves strut runs from the last rail (zero-based index railCount - 1) to the eaves
        ' beam. Otherwise it spans rail m_RailCount and the next one, so m_RailCount + 1 must be a
        ' valid index into the side rail array.
        If (IsEavesStrut = True) Then
            leftRail = sideRailsArr.Item(railCount - 1)
            rightRail = eaveBeam
        Else
            leftRail = sideRailsArr.Item(m_RailCount)
            rightRail = sideRailsArr.Item(m_RailCount + 1)
        End If

        Dim pnt As Point3d, intersectPoint As Point3d
        pnt = New Point3d
        intersectPoint = New Point3d

        ' The probe point sits at local Y 999999 and at Z = GaugeLine1 + GaugeLine2 - Height / 2.
        ' It is then transformed to world coordinates so the axis through it, along cs.YAxis, can
        ' be cast at the left rail.
        pnt.Create(0, 999999, (m_RailData.GaugeLine1 + m_RailData.GaugeLine2) - m_RailData.Height / 2)
        pnt.TransformBy(cs.Matrix3d)

        Dim myAxis As Axis
        myAxis = New Axis(cs.YAxis, pnt)

        Dim intersectionPnt As Point3d
        intersectionPnt = New Point3d

        ' No object has been created yet, so cancelling here leaves nothing from this call in
        ' m_ResultObjects.
        If Not myAxis.IntersectWithBeam(leftRail, intersectionPnt, eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException
        End If

        ' pnt now lies on the left rail. A second axis through it along Y finds the matching point
        ' on the right rail, and intersectionPnt is reused as the output of both casts.
        pnt.setFrom(intersectionPnt)

        Dim myAxis2 As Axis
        myAxis2 = New Axis(cs.YAxis, pnt)

        If Not myAxis2.IntersectWithBeam(rightRail, intersectionPnt, eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException
        End If

        intersectPoint.setFrom(intersectionPnt)

        'Translate to side
        vector.setFrom(cs.ZAxis)
        vector.Normalize()
        vector.Multiply(m_RailData.GaugeLine2 / -2)
        pnt.Add(vector)
        intersectPoint.Add(vector)

        Dim insPnt As Point3d, auxPnt As Point3d, auxCS As CS3d
        insPnt = New Point3d
        auxPnt = New Point3d
        auxCS = New CS3d

        ' insPnt, the left-rail end of the strut, is moved along Z by -GaugeLine2/2 - GaugeLine1 +
        ' Height. With GaugeLine1 40, GaugeLine2 60 and Height 200, that is 130 above pnt.
        insPnt.setFrom(pnt)
        vector.setFrom(cs.ZAxis)
        vector.Normalize()
        vector.Multiply((m_RailData.GaugeLine2 / 2 * -1) - m_RailData.GaugeLine1 + m_RailData.Height)
        insPnt.Add(vector)

        Dim pln As plane
        pln = New plane
        ' Projecting insPnt onto the plane through the right-rail point with normal Y gives
        ' auxPnt. Both strut ends then share X and Z, so the strut runs parallel to cs.YAxis.
        pln.CreateFromPointAndNormal(intersectPoint, cs.YAxis)

        auxPnt.setFrom(insPnt)
        auxPnt.orthoProject(pln)
        auxCS.setFrom(cs)
        ' Rotated a quarter turn about Z, auxCS serves as the strut's orientation frame.
        auxCS.RotateCSAroundZ(Math.PI / 2)
        'Creates Roles
        m_CRailRole = ConstructionHelpers.ConstructRole(VCRRoleName & "#5" & m_RailCount, eClassType.SCASDStrut, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_CRailRole)

        'Creates Strut
        Dim strut As StraightBeam
        ' Endpoint order is swapped by handing. When handed, the start is auxPnt at the right rail
        ' and the end is insPnt at the left rail; otherwise the start is at the left rail. Every
        ' later branch mirrors this.
        If changeHanding Then
            strut = ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_CRailRole, auxPnt, insPnt, auxCS)
        Else
            strut = ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_CRailRole, insPnt, auxPnt, auxCS)
        End If

        strut.refAxis = eProfRefAxis.beamRefAxis
        strut.Material = CRailMaterial
        strut.Coating = CRailCoating
        strut.Denotation = CRailName
        strut.Note = CRailOthers
        ' ItemNumber is only written when a commodity is configured; an empty setting leaves the
        ' strut's own value.
        If CRailCommodity <> "" Then
            strut.ItemNumber = CRailCommodity
        End If
        strut.Assembly = LotOrPhase
        strut.IsMainPart = True
        strut.MainPartPrefix = CRailPrefix

        m_ResultObjects.Add(strut)


        'Create Plate
        Dim startPlateOffset As Double
        Dim shorteningLength As Double
        Dim cuts As BeamShortening
        Dim plateThickness As Double
        Dim flangeWidth As Double

        Dim strutWidth As Double
        Dim pntArray As Point3dArray
        Dim pnt1 As Point3d, pnt2 As Point3d, pnt3 As Point3d, pnt4 As Point3d
        pntArray = New Point3dArray
        pnt1 = New Point3d : pnt2 = New Point3d : pnt3 = New Point3d : pnt4 = New Point3d
        Dim notchRole As Role
        ' One notch role is shared by every notch this method adds.
        notchRole = ConstructionHelpers.ConstructRole("Not_Visible", eClassType.SCASDWeldingSurface, False)

        Dim cmnotch As BeamMultiContourNotch
        Dim cmnotch2 As BeamMultiContourNotch
        Dim pointRef As Point3d, pointRef2 As Point3d
        Dim holefit As Double

        Dim finPlate As plate
        Dim cbolt As Bolt, affectedObj As AstObjectsArr, cweld As Weld, cweldObj As AstObjectsArr
        Dim finPlate2 As plate, cbolt2 As Bolt, cweld2 As Weld

        If changeHanding Then

            'eRail
            If CheckRailFlange(cs, leftRail, intersectPoint, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                shorteningLength = VCRatColumnGap
            Else
                plateThickness = SideAntiSagBase2.GetRailThickness(leftRail, m_ManufacturerName)
                point.setFrom(insPnt)
                vector.setFrom(cs.YAxis)
                vector.Normalize()
                ' The flange-width probe starts at insPnt, moved 999 back along -Y and 5 down
                ' along -Z.
                vector.Multiply(-999)
                point.Add(vector)
                vector.setFrom(cs.ZAxis)
                vector.Normalize()
                vector.Multiply(-5)
                point.Add(vector)
                flangeWidth = GetFlangeWidth(leftRail, point)
                shorteningLength = flangeWidth + plateThickness + VCRatColumnGap

                point.setFrom(strut.EndPoint)
                vector.setFrom(cs.YAxis)
                vector.Multiply(-plateThickness)
                point.Add(vector)
                strut.EndPoint = point
            End If

            'eRail 2
            If (IsEavesStrut = True) Then
                startPlateOffset = VCRatColumnGap
            ElseIf CheckRailFlange(cs, rightRail, pnt, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                startPlateOffset = VCRatColumnGap
            Else
                ' plateThickness is overwritten with the right rail's thickness, which is then
                ' used to move the strut start along +Y.
                plateThickness = SideAntiSagBase2.GetRailThickness(rightRail, m_ManufacturerName)
                point.setFrom(insPnt)
                vector.setFrom(cs.ZAxis)
                vector.Normalize()
                vector.Multiply(-5)
                point.Add(vector)
                startPlateOffset = GetFlangeWidth(rightRail, point) + plateThickness + VCRatColumnGap

                point.setFrom(strut.StartPoint)
                vector.setFrom(cs.YAxis)
                vector.Multiply(plateThickness)
                point.Add(vector)
                strut.StartPoint = point
            End If

            'End point it's leading
            point.setFrom(strut.EndPoint)
            vector.setFrom(cs.YAxis)
            vector.Normalize()
            vector.Multiply(shorteningLength)
            point.Add(vector)

            pln.CreateFromPointAndNormal(point, cs.YAxis)
            cuts = strut.addBeamShortening(eBeamEnd.end_End, pln)
            m_ResultObjects.Add(cuts)

            'Start point is leading
            point.setFrom(strut.StartPoint)
            vector.setFrom(cs.YAxis)
            vector.Normalize()
            vector.Multiply(-startPlateOffset)
            point.Add(vector)

            pln.CreateFromPointAndNormal(point, cs.YAxis)

            cuts = strut.addBeamShortening(eBeamEnd.end_Start, pln)
            m_ResultObjects.Add(cuts)

            ' Notches are only added for non-C sections fixed on the Narrow face. Each end is
            ' tested separately, with a flange offset different from the trimming check.
            If Not IsCSection AndAlso VCRatColumnFixingFace = "Narrow" Then
                'Notch if required
                If Not CheckRailFlange(cs, leftRail, intersectPoint, -(m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1 - 5), 3) Then

                    ' The notch is a closed rectangle, strutData.CSRotation wide and
                    ' strutData.Offset high. It is drawn in a frame turned a quarter turn about Y,
                    ' placed at the strut end and shifted along X by the profile's sdAlpha value.
                    ' With width 50 and offset 20, the corners are (0,0), (-50,0), (-50,20) and
                    ' (0,20), and repeating pnt1 closes the loop.
                    holefit = strutData.Offset
                    strutWidth = strutData.CSRotation
                    auxCS.setFrom(cs)
                    auxCS.RotateCSAroundY(Math.PI / 2)
                    auxCS.Origin = strut.EndPoint
                    auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha), 0, 0))

                    pntArray = New Point3dArray

                    pnt1.Create(0, 0, 0)
                    pnt1.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt1)

                    pnt2.Create(-strutWidth, 0, 0)
                    pnt2.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt2)

                    pnt3.Create(-strutWidth, holefit, 0)
                    pnt3.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt3)

                    pnt4.Create(0, holefit, 0)
                    pnt4.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt4)

                    pntArray.Add(pnt1)

                    Dim notchPoly As AugPolygon3d
                    notchPoly = New AugPolygon3d
                    notchPoly.AppendVertices(pntArray)

                    cmnotch = strut.addBeamMultiContourNotch(notchRole, eBeamEnd.end_End, notchPoly)
                    m_ResultObjects.Add(cmnotch)
                End If


                'eRail 2
                If Not CheckRailFlange(cs, rightRail, pnt, -(m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1 - 5), 3) Then

                    holefit = strutData.Offset
                    strutWidth = strutData.CSRotation
                    auxCS.setFrom(cs)
                    auxCS.RotateCSAroundY(Math.PI / 2)
                    auxCS.Origin = strut.StartPoint
                    auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha), 0, 0))

                    pntArray = New Point3dArray

                    pnt1.Create(0, 0, 0)
                    pnt1.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt1)

                    pnt2.Create(-strutWidth, 0, 0)
                    pnt2.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt2)

                    ' This end uses -holefit, so its rectangle lies on the opposite side of the
                    ' frame's X axis from the other end's notch.
                    pnt3.Create(-strutWidth, -holefit, 0)
                    pnt3.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt3)

                    pnt4.Create(0, -holefit, 0)
                    pnt4.TransformBy(auxCS.Matrix3d)
                    pntArray.Add(pnt4)

                    pntArray.Add(pnt1)

                    Dim notchPoly As AugPolygon3d
                    notchPoly = New AugPolygon3d
                    notchPoly.AppendVertices(pntArray)

                    cmnotch2 = strut.addBeamMultiContourNotch(notchRole, eBeamEnd.end_Start, notchPoly)
                    m_ResultObjects.Add(cmnotch2)
                End If

            End If

        Else
            'eRail
            If CheckRailFlange(cs, leftRail, intersectPoint, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                shorteningLength = VCRatColumnGap
            Else
                plateThickness = SideAntiSagBase2.GetRailThickness(leftRail, m_ManufacturerName)

                point.setFrom(insPnt)

                vector.setFrom(cs.YAxis)
                vector.Normalize()
                vector.Multiply(-999)
                point.Add(vector)
                vector.setFrom(cs.ZAxis)
                vector.Normalize()
                vector.Multiply(-5)
                point.Add(vector)

                flangeWidth = GetFlangeWidth(leftRail, point)
                shorteningLength = flangeWidth + plateThickness + VCRatColumnGap

                point.setFrom(strut.StartPoint)
                vector.setFrom(cs.YAxis)
                vector.Multiply(-plateThickness)
                point.Add(vector)
                strut.StartPoint = point
            End If

            'eRail 2
            If (IsEavesStrut = True) Then
                startPlateOffset = VCRatColumnGap
            ElseIf CheckRailFlange(cs, rightRail, pnt, m_RailData.Height - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1) - 5, 3) Then
                startPlateOffset = VCRatColumnGap
            Else
                plateThickness = SideAntiSagBase2.GetRailThickness(rightRail, m_ManufacturerName)

                point.setFrom(insPnt)
                vector.setFrom(cs.ZAxis)
                vector.Normalize()
                vector.Multiply(-5)
                point.Add(vector)

                startPlateOffset = GetFlangeWidth(rightRail, point) + plateThickness + VCRatColumnGap

                point.setFrom(strut.EndPoint)
                vector.setFrom(cs.YAxis)
                vector.Multiply(plateThickness)
                point.Add(vector)
                strut.EndPoint = point
            End If

            'Start point it's leading
            point.setFrom(strut.StartPoint)
            vector.setFrom(cs.YAxis)
            vector.Normalize()
            vector.Multiply(shorteningLength)
            point.Add(vector)

            pln.CreateFromPointAndNormal(point, cs.YAxis)
            cuts = strut.addBeamShortening(eBeamEnd.end_Start, pln)
            m_ResultObjects.Add(cuts)

            'End point is leading
            point.setFrom(strut.EndPoint)
            vector.setFrom(cs.YAxis)
            vector.Normalize()
            vector.Multiply(-startPlateOffset)
            point.Add(vector)

            pln.CreateFromPointAndNormal(point, cs.YAxis)

            cuts = strut.addBeamShortening(eBeamEnd.end_End, pln)
            m_ResultObjects.Add(cuts)

            ' This has the same condition as the handed branch, written as two nested checks.
            If Not IsCSection Then
                If VCRatColumnFixingFace = "Narrow" Then
                    'Notch if required
                    If Not CheckRailFlange(cs, leftRail, intersectPoint, -(m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1 - 5), 3) Then
                        holefit = strutData.Offset
                        strutWidth = strutData.CSRotation
                        auxCS.setFrom(cs)
                        auxCS.RotateCSAroundY(Math.PI / 2)
                        auxCS.Origin = strut.StartPoint
                        auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha), 0, 0))

                        pntArray = New Point3dArray

                        pnt1.Create(0, 0, 0)
                        pnt1.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt1)

                        pnt2.Create(-strutWidth, 0, 0)
                        pnt2.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt2)

                        pnt3.Create(-strutWidth, holefit, 0)
                        pnt3.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt3)

                        pnt4.Create(0, holefit, 0)
                        pnt4.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt4)

                        pntArray.Add(pnt1)

                        Dim notchPoly As AugPolygon3d
                        notchPoly = New AugPolygon3d
                        notchPoly.AppendVertices(pntArray)

                        cmnotch = strut.addBeamMultiContourNotch(notchRole, eBeamEnd.end_Start, notchPoly)
                        m_ResultObjects.Add(cmnotch)
                    End If
                    'eRail 2
                    If Not CheckRailFlange(cs, rightRail, pnt, -(m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1 - 5), 3) Then
                        holefit = strutData.Offset
                        strutWidth = strutData.CSRotation
                        auxCS.setFrom(cs)
                        auxCS.RotateCSAroundY(Math.PI / 2)
                        auxCS.Origin = strut.EndPoint
                        auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha), 0, 0))

                        pntArray = New Point3dArray

                        pnt1.Create(0, 0, 0)
                        pnt1.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt1)

                        pnt2.Create(-strutWidth, 0, 0)
                        pnt2.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt2)

                        pnt3.Create(-strutWidth, -holefit, 0)
                        pnt3.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt3)

                        pnt4.Create(0, -holefit, 0)
                        pnt4.TransformBy(auxCS.Matrix3d)
                        pntArray.Add(pnt4)

                        pntArray.Add(pnt1)

                        Dim notchPoly As AugPolygon3d
                        notchPoly = New AugPolygon3d
                        notchPoly.AppendVertices(pntArray)

                        cmnotch2 = strut.addBeamMultiContourNotch(notchRole, eBeamEnd.end_End, notchPoly)
                        m_ResultObjects.Add(cmnotch2)
                    End If
                End If
            End If
        End If

        ' The first fin plate sits at the left-rail end, which is the strut end when handed and
        ' the start otherwise. Its reference point is moved shorteningLength +
        ' VCRatColumnEndDistance along +Y.
        auxCS.setFrom(cs)

        If changeHanding Then
            point.setFrom(strut.EndPoint)
            auxCS.RotateCSAroundY(Math.PI / 2)
        Else
            point.setFrom(strut.StartPoint)
            auxCS.RotateCSAroundY(Math.PI / 2)
        End If

        vector.setFrom(cs.YAxis)
        vector.Normalize()
        vector.Multiply(shorteningLength + VCRatColumnEndDistance)
        point.Add(vector)

        vector.setFrom(auxCS.XAxis)
        vector.Normalize()
        ' The lateral shift along the rotated X is sdAlpha minus (GaugeLine2/2 + GaugeLine1) on a
        ' Narrow face, and sdAlpha minus 52.5 otherwise. With sdAlpha 100, GaugeLine1 40 and
        ' GaugeLine2 60, the Narrow shift is 30.
        If (VCRatColumnFixingFace = "Narrow") Then
            vector.Multiply(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha) - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1))
        Else
            vector.Multiply(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha) - (27.5 + 25))
        End If
        point.Add(vector)
        auxCS.Origin = point

        pointRef = New Point3d

        pointRef.setFrom(point)
        ' myAxis2 is reused by resetting its direction and origin. pointRef keeps the point before
        ' the cast, for the bolts; pointRef2 takes the hit on the column, for the plate and the
        ' weld.
        myAxis2.Direction.setFrom(auxCS.XAxis)
        myAxis2.Origin.setFrom(point)
        If Not myAxis2.IntersectWithBeam(m_SupportingColumn, intersectionPnt, eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException(" Fin plate is not intersecting the supporting column. ")
        End If
        pointRef2 = New Point3d
        pointRef2.setFrom(intersectionPnt)

        ' In auxCS coordinates, x is the distance from the bolt point to the column hit. For a
        ' Narrow face, plate length is x + GaugeLine2/2 + VCRatColumnPlateEndDistance, so x 80,
        ' GaugeLine2 60 and end distance 30 give 140. Otherwise it is x + 27.5 + the end distance.
        intersectionPnt.TransformBy(auxCS.Matrix3d.Inverse)

        Dim distanceToEnd As Double
        If (VCRatColumnFixingFace = "Narrow") Then
            distanceToEnd = intersectionPnt.x + ((m_RailData.GaugeLine2 / 2) + VCRatColumnPlateEndDistance)
        Else
            distanceToEnd = intersectionPnt.x + 27.5 + VCRatColumnPlateEndDistance

        End If

        ' The plate frame starts at the column hit and moves back half the plate length along X.
        ' Only the unhanded case also shifts it by the plate thickness along -Z.
        auxCS.Origin = pointRef2
        If changeHanding Then
            auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(distanceToEnd / -2, 0, 0))
        Else
            auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(distanceToEnd / -2, 0, -VCRatColumnPlateThickness))
        End If


        'Commodity - Material - Coating - Denotation - Note
        m_FinPlateRole = ConstructionHelpers.ConstructRole(FinPlateRoleName & "#8" & m_RailCount, eClassType.Plate, False)
        finPlate = ThisJoint.CreatePlateRectangular(m_FinPlateRole, distanceToEnd, VCRatColumnPlateWidth, VCRatColumnPlateThickness, auxCS)
        finPlate.Material = FinPlateMaterial
        finPlate.Coating = FinPlateCoating
        finPlate.Denotation = FinPlateName
        finPlate.Note = FinPlateOthers
        If FinPlateCommodity <> "" Then
            finPlate.ItemNumber = FinPlateCommodity
        End If

        finPlate.Assembly = LotOrPhase

        m_ResultObjects.Add(finPlate)

        'Bolts
        auxCS.Origin = pointRef
        If changeHanding Then
            auxCS.RotateCSAroundX(Math.PI)
        End If

        ' A Narrow face passes GaugeLine2 and the strut's bolt diameter; the other face passes
        ' fixed values 55 and 12.
        If (VCRatColumnFixingFace = "Narrow") Then
            cbolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, m_RailData.GaugeLine2, 0, 2, 1, strutData.BoltDiameter, auxCS)
        Else
            cbolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 55, 0, 2, 1, 12, auxCS)
        End If

        cbolt.AssemblyLocation = eAssembleLocation.assLocNormally4Cnc
        cbolt.BoltSet = BoltsAssembly
        cbolt.SetHoleTolerance(2, True)
        ' The bolt group joins only the strut and this fin plate; the column is joined by the weld
        ' below.
        affectedObj = ThisJoint.CreateObjectsArray()
        affectedObj.Add(strut)
        affectedObj.Add(finPlate)

        cbolt.Connect(affectedObj, eAssembleLocation.assLocNormally4Cnc)
        m_ResultObjects.Add(cbolt)

        'Welds
        cweldObj = ThisJoint.CreateObjectsArray()
        cweldObj.Add(finPlate)
        cweldObj.Add(m_SupportingColumn)

        ' The weld frame is the unrotated cs moved to the column hit point.
        auxCS.setFrom(cs)
        auxCS.Origin = pointRef2

        cweld = ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, UpperWeldSize, pointRef2, auxCS)
        cweld.AssemblyLocation = eAssembleLocation.assLocNormally4Cnc
        ' The pri_Web seam takes the upper weld settings and pri_bfUpper the lower ones. Both use
        ' FinPlateWeldSize and the plate thickness rather than UpperWeldSize, which is passed only
        ' at creation.
        cweld.ChangeSeamType(eWeldSeam.pri_Web, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, FinPlateWeldSize, VCRatColumnPlateThickness)
        cweld.ChangeSeamType(eWeldSeam.pri_bfUpper, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, FinPlateWeldSize, VCRatColumnPlateThickness)
        cweld.ChangeWeldInfos(WeldSingleLength, 1, WeldText)
        cweld.Connect(cweldObj, eAssembleLocation.assLocNormally4Cnc)
        m_ResultObjects.Add(cweld)

        'Fin Plate2
        auxCS.setFrom(cs)
        If (changeHanding) Then
            point.setFrom(strut.StartPoint)
            auxCS.RotateCSAroundY(Math.PI / 2)
        Else
            point.setFrom(strut.EndPoint)
            auxCS.RotateCSAroundY(Math.PI / 2)
        End If

        vector.setFrom(cs.YAxis)
        vector.Normalize()
        ' The offset is scaled and then negated, so startPlateOffset 76.6 with end distance 35
        ' moves the point 111.6 along -Y.
        vector.Multiply(startPlateOffset + VCRatColumnEndDistance)
        vector.Multiply(-1)
        point.Add(vector)


        vector.setFrom(auxCS.XAxis)
        vector.Normalize()
        If (VCRatColumnFixingFace = "Narrow") Then
            vector.Multiply(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha) - (m_RailData.GaugeLine2 / 2 + m_RailData.GaugeLine1))
        Else
            vector.Multiply(strut.getProfType.getGeometricalData(eProfCommonData.sdAlpha) - (27.5 + 25))
        End If
        point.Add(vector)
        auxCS.Origin = point


        pointRef.setFrom(point)
        myAxis2.Direction.setFrom(auxCS.XAxis)
        myAxis2.Origin.setFrom(point)
        If Not myAxis2.IntersectWithBeam(m_SupportingColumn, intersectionPnt, eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException(" Fin plate is not intersecting the supporting column. ")
        End If
        pointRef2.setFrom(intersectionPnt)

        ' Plate length follows the same formula as the first plate, measured from this end's bolt
        ' point to its own column hit.
        intersectionPnt.TransformBy(auxCS.Matrix3d.Inverse)

        If (VCRatColumnFixingFace = "Narrow") Then
            distanceToEnd = intersectionPnt.x + ((m_RailData.GaugeLine2 / 2) + VCRatColumnPlateEndDistance)
        Else
            distanceToEnd = intersectionPnt.x + 27.5 + VCRatColumnPlateEndDistance
        End If

        auxCS.Origin = pointRef2
        If (changeHanding) Then
            auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(distanceToEnd / -2, 0, 0))
        Else
            auxCS.TranslateCS(ConstructionHelpers.ConstructVector3d(distanceToEnd / -2, 0, -VCRatColumnPlateThickness))
        End If


        'Commodity - Material - Coating - Denotation - Note
        m_FinPlateRole = ConstructionHelpers.ConstructRole(FinPlateRoleName & "#8" & m_RailCount & m_RailCount, eClassType.Plate, False)
        finPlate2 = ThisJoint.CreatePlateRectangular(m_FinPlateRole, distanceToEnd, VCRatColumnPlateWidth, VCRatColumnPlateThickness, auxCS)
        finPlate2.Material = FinPlateMaterial
        finPlate2.Coating = FinPlateCoating
        finPlate2.Denotation = FinPlateName
        finPlate2.Note = FinPlateOthers
        If FinPlateCommodity <> "" Then
            finPlate2.ItemNumber = FinPlateCommodity
        End If

        finPlate2.Assembly = LotOrPhase

        m_ResultObjects.Add(finPlate2)

        'Bolts
        auxCS.Origin = pointRef
        If (changeHanding) Then
            auxCS.RotateCSAroundX(Math.PI)
        End If

        ' Bolt arguments match the first plate's, including the half-turn about X when handed.
        If (VCRatColumnFixingFace = "Narrow") Then
            cbolt2 = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, m_RailData.GaugeLine2, 0, 2, 1, strutData.BoltDiameter, auxCS)
        Else
            cbolt2 = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 55, 0, 2, 1, 12, auxCS)
        End If

        cbolt2.AssemblyLocation = eAssembleLocation.assLocNormally4Cnc
        cbolt2.BoltSet = BoltsAssembly
        cbolt2.SetHoleTolerance(2, True)
        affectedObj = ThisJoint.CreateObjectsArray()
        affectedObj.Add(strut)
        affectedObj.Add(finPlate2)

        cbolt2.Connect(affectedObj, eAssembleLocation.assLocNormally4Cnc)
        m_ResultObjects.Add(cbolt2)

        'Welds
        cweldObj = ThisJoint.CreateObjectsArray()
        cweldObj.Add(finPlate2)
        cweldObj.Add(m_SupportingColumn)

        auxCS.setFrom(cs)
        auxCS.Origin = pointRef2

        cweld2 = ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, UpperWeldSize, pointRef2, auxCS)
        cweld2.AssemblyLocation = eAssembleLocation.assLocNormally4Cnc
        cweld2.ChangeSeamType(eWeldSeam.pri_Web, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, FinPlateWeldSize, VCRatColumnPlateThickness)
        cweld2.ChangeSeamType(eWeldSeam.pri_bfUpper, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, FinPlateWeldSize, VCRatColumnPlateThickness)
        cweld2.ChangeWeldInfos(WeldSingleLength, 1, WeldText)
        cweld2.Connect(cweldObj, eAssembleLocation.assLocNormally4Cnc)
        m_ResultObjects.Add(cweld2)


    End Sub
End Class

' Builds one eaves or ridge brace assembly at a given set-out along the joint's system X axis. It
' first places a stiffener cleat on the eaves or ridge beam, or reuses the adjacent row's cleat,
' and then a tie end cleat, both bolted to the beam. It then runs a diagonal tie from that cleat
' to the first purlin (eaves) or last purlin (ridge), finishing at a fixing bracket cleat or, for
' a dropped end, at a dropped strut cleat. Slotted and countersunk holes and a fillet weld
' complete the set, and every created object is added to ResultObjects. The same local Bolts,
' Cleats, CleatCS and iVector variables carry state from step to step, and roles and reused bolts
' and welds come from fields indexed by m_RowCount and m_PurlinCount. The rule is cancelled when
' the adjacent cleat has no web bolt or when the set-out axis misses the purlin.
#Region "Imports"
Imports System.IO
Imports ASBaseLibrary
Imports ASBaseLibrary.ConstructionHelpers
Imports ASBaseLibrary.Methods
Imports ASBaseLibrary.GeneralHelpers
Imports ASBaseLibrary.CreateAntiSags
Imports DSCGEOMCOMLib
Imports ASTCONTROLSLib
Imports System.Math
Imports ASBaseLibrary.ConstructionHelpers.DetailingHelpers
Imports ASBaseLibrary.ConstructionHelpers.MemberHelpers
Imports AstSTEELAUTOMATIONLib

#End Region

#Region "Methods"
Partial Public Class ZenreNiaRoofAntiSag
    Inherits ASBaseLibrary.RoofAntiSagBase1

    ''' <summary>
    ''' SettingOut is measured along SystemCS X, and eBrace supplies all dimensions and section
    ''' names. IsRidge switches to the ridge beam, the upper cleats, the last purlin and mirrored
    ''' orientations. IsDropped replaces the fixing bracket cleat with a dropped strut cleat and
    ''' changes the tie's top point. eBrace is only read here.
    ''' </summary>
    Private Sub CreateZenreNiaEavesBrace(ByVal SettingOut As Double,
                                  ByRef eBrace As ASBaseLibrary.EavesBrace,
                                  Optional ByVal IsRidge As Boolean = False,
                                  Optional ByVal IsDropped As Boolean = False)

        Dim AdjBrace As StraightBeam
        Dim ThisBrace As StraightBeam
        Dim Cleats As AstObjectsArr
        Dim Bolts As Bolt
        Dim HasAdjBrace As Boolean
        Dim IsSDTie As Boolean
        Dim iCleat As StraightBeam
        Dim TieEndCleat As StraightBeam
        Dim BeamCS As New CS3d
        Dim CleatCS As New CS3d
        Dim BoltCS As New CS3d
        Dim iVector As New Vector3d
        Dim iPoint As New Point3d
        Dim iPlane As New plane
        ' Set later to the stiffener or adjacent cleat thickness, which pushes the tie end cleat
        ' and the tie out from the beam.
        Dim sTieThk As Double = 0
        ' Stays 0 unless the adjacent cleat's Denotation is numeric, so every AdjTieThk offset
        ' below vanishes when there is no adjacent cleat.
        Dim AdjTieThk As Double = 0
        Dim D As Integer = 1 'Compensate Setout
        Dim EavesTieCleatBW As Role

        ' D multiplies AdjTieThk in the set-out offsets, so at the ridge those offsets drop out.
        ' For example, with AdjTieThk 8 the offset is 8 at the eaves and 0 at the ridge.
        If IsRidge Then
            D = 0
        End If
        ' AdjBrace stays Nothing when the matching cleat count is zero. Otherwise the cleat arrays
        ' must hold an entry for the current m_RowCount.
        If Not IsRidge Then
            ThisBrace = Me.EavesBeam
            If NumberOfLowerEbCleats > 0 Then AdjBrace = LowerEavesBraceCleats(m_RowCount)
        Else
            ThisBrace = Me.RidgeEavesBeam
            If NumberOfUpperEbCleats > 0 Then AdjBrace = UpperEavesBraceCleats(m_RowCount)
        End If
        HasAdjBrace = False
        IsSDTie = False
        BeamCS.setFrom(ThisBrace.getSysCSStart)

        If AdjBrace IsNot Nothing Then
            HasAdjBrace = True
            ' An adjacent cleat whose X axis is not parallel to the beam marks the other tie
            ' style: it then serves directly as the tie end cleat and no stiffener is used.
            If AdjBrace.getSysCSStart.XAxis.IsParallelWith(BeamCS.XAxis) = False Then
                IsSDTie = True
            End If
            ' For example, a Denotation of "8" gives AdjTieThk 8, while a non-numeric one leaves
            ' it at 0.
            If IsNumeric(AdjBrace.Denotation) Then AdjTieThk = CDbl(AdjBrace.Denotation)
        End If

        ' CleatCS is the joint system moved SettingOut along its X axis. For example, SettingOut
        ' 500 puts its origin 500 along X.
        CleatCS.setFrom(Me.SystemCS)
        iVector.setFrom(CleatCS.XAxis)
        iVector.Normalize()
        iVector.Multiply(SettingOut)
        iPoint.setFrom(CleatCS.Origin)
        iPoint.Add(iVector)
        CleatCS.Origin = iPoint

        ' The joint's X and Y are projected into the plane normal to the beam's Z. BeamCS then
        ' keeps the beam's Z but follows the joint in plan, and rebuilding Z from the cross
        ' product keeps it right-handed after projection.
        iPlane.CreateFromPointAndNormal(CleatCS.Origin, BeamCS.ZAxis)
        iVector.setFrom(CleatCS.XAxis)
        iVector.Project(iPlane)
        iVector.Normalize()
        BeamCS.XAxis = iVector
        iVector.setFrom(CleatCS.YAxis)
        iVector.Project(iPlane)
        iVector.Normalize()
        BeamCS.YAxis = iVector
        BeamCS.ZAxis = BeamCS.XAxis.CrossProduct(BeamCS.YAxis)

        ' A point on reference axis 6 is projected onto the plane through the set-out point normal
        ' to X. This gives the station on the beam where every part below is measured from.
        Call ThisBrace.getRefAxisWCS(6, iPoint, iVector)
        iPlane.CreateFromPointAndNormal(CleatCS.Origin, CleatCS.XAxis)
        iPoint.orthoProject(iPlane)
        BeamCS.Origin = iPoint
        ' The half turn flips X and Y, so all later BeamCS-based offsets and cleat directions
        ' mirror for the ridge.
        If IsRidge Then BeamCS.RotateCSAroundZ(PI)

        'Create cleats
        Dim s1 As New Point3d
        Dim e1 As New Point3d
        Cleats = Me.ThisJoint.CreateObjectsArray
        ' With an adjacent cleat, that cleat becomes iCleat unless it is the other tie style. Its
        ' existing web bolt is fetched and later connected to the new tie end cleat, and when none
        ' is found the user is told and the rule is cancelled.
        If HasAdjBrace Then
            If Not IsSDTie Then iCleat = AdjBrace
            Bolts = GetCleatWebBolt(AdjBrace, ThisBrace)
            If Bolts Is Nothing Then
                MsgBox(DatabaseUtilities.GetGUIString(83600), MsgBoxStyle.Exclamation, Me.ApplicationTitle)
                Throw New CancelRuleException
            End If
        Else
            ' The new stiffener cleat's ends are raised StiffenerBottomGap along Z and offset 2.9
            ' along Y. They are then spread half StiffenerLength either side along X, so a length
            ' of 200 puts the ends 100 each way.
            s1.setFrom(BeamCS.Origin)
            e1.setFrom(BeamCS.Origin)
            iVector.setFrom(BeamCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.StiffenerBottomGap)
            s1.Add(iVector)
            e1.Add(iVector)

            iVector.setFrom(BeamCS.YAxis)
            iVector.Normalize()
            iVector.Multiply(2.9) '"(UKNationalAddedThickness + UKNationalWebRadius)/2" radius of curvature
            s1.Add(iVector)
            e1.Add(iVector)

            iVector.setFrom(CleatCS.XAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.StiffenerLength / 2)
            s1.Add(iVector)
            iVector.Multiply(-1)
            e1.Add(iVector)

            ' The role name combines the base name, a fixed tag, the purlin count and the row
            ' count, so each row gets its own role. The same pattern recurs for the other roles
            ' below.
            m_EavesStiffenerCleatRole = ConstructRole(EavesStiffenerCleatRoleName & "#6" & m_PurlinCount & m_RowCount, eClassType.classtype_straightbeam, False)
            EnableBeamAttributes(m_EavesStiffenerCleatRole)

            ' Swapping the end points at the ridge keeps the cleat running the same way relative
            ' to the half-turned BeamCS.
            If IsRidge Then
                iCleat = Me.ThisJoint.CreateStraightBeam(eBrace.StiffenerClassName, eBrace.StiffenerSectionName, m_EavesStiffenerCleatRole, e1, s1, BeamCS)
            Else
                iCleat = Me.ThisJoint.CreateStraightBeam(eBrace.StiffenerClassName, eBrace.StiffenerSectionName, m_EavesStiffenerCleatRole, s1, e1, BeamCS)
            End If

            iCleat.refAxis = 6
            iCleat.Material = EavesStiffenerCleatMaterial
            iCleat.Coating = EavesStiffenerCleatCoating
            iCleat.Denotation = EavesStiffenerCleatName
            iCleat.Note = EavesStiffenerCleatOthers
            If EavesStiffenerCleatCommodity <> "" Then iCleat.ItemNumber = EavesStiffenerCleatCommodity

            Me.ResultObjects.Add(iCleat)

            ' Add Web Bolt.
            CleatCS.setFrom(BeamCS)
            ' A single web bolt is placed EavesBeamGaugeLine3 along BeamCS Y from the station and
            ' joins the beam to the stiffener cleat.
            iVector.setFrom(CleatCS.YAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.EavesBeamGaugeLine3)
            iPoint.setFrom(CleatCS.Origin)
            iPoint.Add(iVector)
            CleatCS.Origin = iPoint

            Bolts = Me.ThisJoint.CreateBoltInfinitMid(m_EavesBoltsRole, BoltGrade, BoltType, 0, 0, 1, 1, eBrace.FlangeBoltsDiameter, CleatCS)
            Bolts.AssemblyLocation = eAssembleLocation.eUpstream
            Bolts.BoltSet = BoltAssembly
            Bolts.SetHoleTolerance(2, True)

            ' This array is kept and gets TieEndCleat appended later, so the countersunk bolts end
            ' up joining beam, stiffener and tie end cleat.
            Cleats = Me.ThisJoint.CreateObjectsArray
            Cleats.Add(ThisBrace)
            Cleats.Add(iCleat)
            Bolts.Connect(Cleats, eAssembleLocation.eUpstream)

            Me.ResultObjects.Add(Bolts)
            'End of web bolt.

            ' Fix web bold to top flange
            iVector.setFrom(CleatCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.EavesBeamGaugeLine1 + (eBrace.EavesBeamGaugeLine2 / 2))
            iPoint.setFrom(BeamCS.Origin)
            iPoint.Add(iVector)
            CleatCS.Origin = iPoint

            CleatCS.RotateCSAroundX(Math.PI / 2)
            Bolts = Me.ThisJoint.CreateBoltInfinitMid(m_EavesStiffBoltsRole, BoltGrade, "CSK", 0, eBrace.EavesBeamGaugeLine2, 1, 2, eBrace.WebBoltsDiameter, CleatCS)
            Bolts.AssemblyLocation = eAssembleLocation.eUpstream
            Bolts.BoltSet = BoltAssembly
            Bolts.SetHoleTolerance(2, True)

            Me.ResultObjects.Add(Bolts)
        End If
        ' For the other tie style the adjacent cleat is the tie end cleat and a fixed thickness is
        ' used. Otherwise the thickness is the stiffener profile's depth.
        If IsSDTie Then
            TieEndCleat = AdjBrace
            sTieThk = 8
        Else
            sTieThk = iCleat.getProfType.getGeometricalData(eProfCommonData.ePCD_DEPTH)

            ' The tie end cleat sits at the same height as the countersunk bolts and is turned to
            ' face out. It is then pushed 2.9 + sTieThk along that face normal so it lies beyond
            ' the stiffener.
            CleatCS.setFrom(BeamCS)
            iVector.setFrom(CleatCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.EavesBeamGaugeLine1 + (eBrace.EavesBeamGaugeLine2 / 2))
            iPoint.setFrom(BeamCS.Origin)
            iPoint.Add(iVector)
            CleatCS.Origin = iPoint
            CleatCS.RotateCSAroundX(Math.PI / 2)
            CleatCS.RotateCSAroundX(PI)
            iVector.setFrom(CleatCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(2.9 + sTieThk)
            iPoint.setFrom(CleatCS.Origin)
            iPoint.Add(iVector)
            CleatCS.Origin = iPoint

            s1.setFrom(CleatCS.Origin)
            e1.setFrom(CleatCS.Origin)
            ' The cleat spans half BottomCleatLength either way along beam Z. It is then shifted
            ' AdjTieThk*D along X (mirrored at the ridge) and a further SetoutDistance +
            ' BottomCleatThickness back from the set-out side.
            iVector.setFrom(BeamCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.BottomCleatLength / 2)
            s1.Add(iVector)
            iVector.Multiply(-1)
            e1.Add(iVector)

            iVector.setFrom(BeamCS.XAxis)
            iVector.Normalize()
            iVector.Multiply(AdjTieThk * D)
            If IsRidge Then iVector.Multiply(-1)
            s1.Add(iVector)
            e1.Add(iVector)

            iVector.setFrom(BeamCS.XAxis)
            iVector.Normalize()

            m_EavesBraceCleatRole = ConstructRole(EavesBraceCleatRoleName & "#4" & m_PurlinCount & m_RowCount, eClassType.classtype_straightbeam, False)
            EnableBeamAttributes(m_EavesBraceCleatRole)
            If IsRidge Then
                iVector.Multiply(1 * (eBrace.SetoutDistance + eBrace.BottomCleatThickness))
                s1.Add(iVector)
                e1.Add(iVector)
                TieEndCleat = Me.ThisJoint.CreateStraightBeam(eBrace.BottomCleatClassName, eBrace.BottomCleatSectionName, m_EavesBraceCleatRole, e1, s1, CleatCS)
            Else
                iVector.Multiply(-1 * (eBrace.SetoutDistance + eBrace.BottomCleatThickness))
                s1.Add(iVector)
                e1.Add(iVector)
                TieEndCleat = Me.ThisJoint.CreateStraightBeam(eBrace.BottomCleatClassName, eBrace.BottomCleatSectionName, m_EavesBraceCleatRole, s1, e1, CleatCS)
            End If

            TieEndCleat.refAxis = 6
            TieEndCleat.Material = EavesBraceCleatMaterial
            TieEndCleat.Coating = EavesBraceCleatCoating
            TieEndCleat.Denotation = EavesBraceCleatName
            TieEndCleat.Note = EavesBraceCleatOthers
            If EavesBraceCleatCommodity <> "" Then TieEndCleat.ItemNumber = EavesBraceCleatCommodity
            Me.ResultObjects.Add(TieEndCleat)

            ' Bolts here is either the countersunk pair or the adjacent cleat's web bolt, so the
            ' new cleat joins whichever connection already holds the stiffener.
            Cleats.Add(TieEndCleat)
            Bolts.Connect(Cleats, eAssembleLocation.eUpstream)

            ' Head diameters are twice the bolt diameter on the beam and 2 more on the cleat, with
            ' depths 7 and 8. For a 6 diameter bolt this gives heads of 12 and 14.
            Dim CountersunkHole As BoltHoleDefinition = Me.ThisJoint.CreateBoltHoleParameter()
            CountersunkHole.HoleType = eHoleType.SUNKEN_BOLT_HOLE
            CountersunkHole.HoleTolerance = 2    ' tolerance only from purlin side.
            CountersunkHole.HoleHeadDiameter = eBrace.WebBoltsDiameter * 2
            CountersunkHole.HoleSunkDepth = 7
            CountersunkHole.HoleAlpha_e = 90
            Bolts.ChangeHole(ThisBrace, CountersunkHole)
            CountersunkHole.HoleHeadDiameter = eBrace.WebBoltsDiameter * 2 + 2
            CountersunkHole.HoleSunkDepth = 8
            Bolts.ChangeHole(iCleat, CountersunkHole)

        End If

        'Set out brace based on cleat
        CleatCS.setFrom(BeamCS)
        ' The tie's bottom point starts at the bolt height and is moved out along Y past the
        ' radius allowance, BottomPointOffset and the cleat thickness.
        iVector.Create(0, 0, eBrace.EavesBeamGaugeLine1 + (eBrace.EavesBeamGaugeLine2 / 2))
        CleatCS.TranslateCS(iVector)

        iVector.Create(0, 2.9 + eBrace.BottomPointOffset + sTieThk, 0)
        CleatCS.TranslateCS(iVector)


        s1.setFrom(CleatCS.Origin)

        ' For a dropped end the X shift is the set-out plus the tie end cleat depth. Otherwise it
        ' is -SetoutDistance + AdjTieThk*D; for example, set-out 50 and adjacent thickness 8 give
        ' -42 at the eaves, while the ridge gives -50 before the flip.
        iVector.setFrom(BeamCS.XAxis)
        iVector.Normalize()
        If IsDropped Then
            iVector.Multiply(-1 * (eBrace.SetoutDistance + TieEndCleat.getProfType.getGeometricalData(eProfCommonData.ePCD_DEPTH)))
        Else
            iVector.Multiply(-1 * eBrace.SetoutDistance + AdjTieThk * D)
        End If
        If IsRidge Then iVector.Multiply(-1)
        s1.Add(iVector)
        Dim iAxis As New Axis

        ' The search axis points along -SystemCS Y and is reversed for the dropped end.
        iAxis.Direction.setFrom(Me.SystemCS.YAxis)
        iAxis.Direction.Multiply(-1)

        If IsDropped Then
            iPoint.Create(SettingOut, 999999, Me.PurlinData.GaugeLine1)
            iAxis.Direction.Multiply(-1) 'Reverse the vector for dropped strut end
        Else
            If RoofSlope > 15 Then
                If IsRidge Then
                    iPoint.Create(SettingOut, 999999, Me.PurlinData.GaugeLine1 + Me.PurlinData.GaugeLine2)
                Else
                    iPoint.Create(SettingOut, -999999, Me.PurlinData.GaugeLine1)
                End If
            Else
                If IsRidge Then
                    iPoint.Create(SettingOut, 999999, Me.PurlinData.GaugeLine1)
                Else
                    iPoint.Create(SettingOut, -999999, Me.PurlinData.GaugeLine1 + Me.PurlinData.GaugeLine2)
                End If
            End If
        End If

        ' The point is built in joint coordinates and must be moved to world coordinates before it
        ' becomes the axis origin.
        iPoint.TransformBy(Me.SystemCS.Matrix3d)
        iAxis.Origin.setFrom(iPoint)

        Dim Intersected As Boolean = False
        Dim bPoint As New Point3d
        ' The ridge tie lands on the last purlin and the eaves tie on the first. If the axis
        ' misses, the rule is cancelled rather than building a tie with no top point.
        If IsRidge Then
            Intersected = iAxis.IntersectWithBeam(Me.Purlins.Item(Me.Purlins.Count - 1), bPoint, eBodyContext.eNear, True, False)
        Else
            Intersected = iAxis.IntersectWithBeam(Me.Purlins.Item(0), bPoint, eBodyContext.eNear, True, False)
        End If

        If Not Intersected Then
            Throw New CancelRuleException()
        End If

        e1.setFrom(bPoint)

        ' The top point moves along Y by TieOffset for a dropped end or by -TopPointOffset
        ' otherwise, with both reversed at the ridge. It is also shifted AdjTieThk*D along X to
        ' line up with the bottom.
        iVector.setFrom(Me.SystemCS.YAxis)
        iVector.Normalize()
        If IsRidge Then iVector.Multiply(-1)
        If IsDropped Then
            iVector.Multiply(eBrace.TieOffset)
        Else
            iVector.Multiply(eBrace.TopPointOffset * -1)
        End If
        e1.Add(iVector)

        iVector.setFrom(Me.SystemCS.XAxis)
        iVector.Normalize()
        iVector.Multiply(AdjTieThk * D)
        e1.Add(iVector)
        ' For a dropped end the top point also steps back by the set-out plus the tie end cleat
        ' depth, and down GaugeLine1 + TieOffset + 10 along Z.
        If IsDropped Then
            ' We defined a plane at the top of Brace TieTop Span

            iVector.setFrom(Me.SystemCS.XAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.SetoutDistance + TieEndCleat.getProfType.getGeometricalData(eProfCommonData.ePCD_DEPTH))
            iVector.Multiply(-1)
            e1.Add(iVector)
            iVector.setFrom(Me.SystemCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.EavesBeamGaugeLine1 + eBrace.TieOffset + 10)
            iVector.Multiply(-1)
            e1.Add(iVector)

            ' The dropped strut cleat runs from the purlin point up by GaugeLine2 + TopEndDistance
            ' to down by GaugeLine1 + TieOffset + 10 + TopEndDistance. Both ends are then shifted
            ' -TieOffset along X.
            Dim sPoint As New Point3d
            Dim ePoint As New Point3d
            sPoint.setFrom(bPoint) 'the purlin point
            iVector.setFrom(Me.SystemCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.EavesBeamGaugeLine2 + eBrace.TopEndDistance)
            sPoint.Add(iVector)

            ' Renormalising the previous Z vector reuses the Z direction, so the negated multiple
            ' sends ePoint downward.
            iVector.Normalize()
            iVector.Multiply(-1)
            iVector.Multiply(eBrace.EavesBeamGaugeLine1 + eBrace.TieOffset + 10 + eBrace.TopEndDistance)
            ePoint.setFrom(bPoint) 'the purlin point
            ePoint.Add(iVector)
            iVector.setFrom(Me.SystemCS.XAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.TieOffset * -1)
            sPoint.Add(iVector)
            ePoint.Add(iVector)

            BoltCS.setFrom(Me.SystemCS)
            BoltCS.RotateCSAroundZ(Math.PI / 2)

            m_EavesBraceBW1Role = ConstructRole(EavesBraceCleatBW1RoleName & "#5" & m_PurlinCount & m_RowCount, eClassType.classtype_straightbeam, False)
            EnableBeamAttributes(m_EavesBraceBW1Role)
            Dim BraceBW1 As StraightBeam = Me.ThisJoint.CreateStraightBeam(m_StrutData.DroppedCleatClassName, _
                                                                         m_StrutData.DroppedCleatSectionName, _
                                                                         m_EavesBraceBW1Role, _
                                                                         sPoint, ePoint, BoltCS)

            BraceBW1.refAxis = 6
            BraceBW1.Material = EavesBraceCleatBW1Material
            BraceBW1.Coating = EavesBraceCleatBW1Coating
            BraceBW1.Denotation = EavesBraceCleatBW1Name
            BraceBW1.Note = EavesBraceCleatBW1Others
            If EavesBraceCleatBW1Commodity <> "" Then BraceBW1.ItemNumber = EavesBraceCleatBW1Commodity
            Me.ResultObjects.Add(BraceBW1)

            ' Connect the purlin to the bracing with the first hole.
            If m_FirstRowWelds(m_RowCount) IsNot Nothing Then
                Dim WldConnObj As AstObjectsArr = Me.ThisJoint.CreateObjectsArray
                WldConnObj.Add(BraceBW1)
                m_FirstRowWelds(m_RowCount).Connect(WldConnObj, eAssembleLocation.eDownstream)
            End If

            Cleats = Me.ThisJoint.CreateObjectsArray
            Cleats.Add(BraceBW1)
            ' An existing strut fixing bolt for this row is reused. Otherwise a new bolt joins the
            ' cleat to the first purlin, and a separate round hole is cut in the cleat at the
            ' purlin point.
            If m_StrutFixingBolts(m_RowCount, 0) Is Nothing Then
                ' Add a bolt to connect the diagonal strut to this web
                BoltCS.setFrom(Me.SystemCS)
                iPoint.setFrom(bPoint)
                iVector.setFrom(Me.SystemCS.ZAxis)
                iVector.Normalize()
                iVector.Multiply(Me.PurlinData.GaugeLine2)
                ' The bolt sits GaugeLine2 along Z from the purlin point, downward when the roof
                ' slope exceeds 15.
                If RoofSlope > 15 Then iVector.Multiply(-1)
                iPoint.Add(iVector)
                BoltCS.Origin = iPoint
                BoltCS.RotateCSAroundX(-PI / 2)

                ' AndAlso binds tighter than OrElse. The adjacent strut's bolt diameter is
                ' therefore used when there are at least two purlins and either the
                ' Restrained/Springfix pair holds or the diagonal brace flag is set.
                Dim BoltSW As Integer = m_StrutData.BoltDiameter
                Dim iBolt As Bolt
                If Me.NumberOfPurlins > 1 Then
                    If Me.CladdingType = "Restrained" AndAlso Me.SagbarType = "Springfix" OrElse m_IsDiagonalBrace(1, m_NumberOfRows) Then BoltSW = m_AdjDbStrutData.BoltDiameter
                End If
                iBolt = Me.ThisJoint.CreateBoltInfinitMid(m_StrutBoltsRole, BoltGrade, BoltType, 0, 0, 1, 1, BoltSW, BoltCS)
                iBolt.AssemblyLocation = eAssembleLocation.eUpstream
                iBolt.BoltSet = BoltAssembly

                iBolt.SetHoleTolerance(2, True)
                Cleats.Add(Me.Purlins.Item(0))
                iBolt.Connect(Cleats, eAssembleLocation.eUpstream)

                Me.ResultObjects.Add(iBolt)
                iPoint.setFrom(bPoint)
                BoltCS.Origin = iPoint

                'Create Hole Pattern on the Strut
                Dim RoleHole As Role = Me.ThisJoint.CreateRole("Hole#11")
                ' The hole diameter is the bolt diameter plus 2, for example 14 for a 12 bolt.
                Dim Pattern As Hole = BraceBW1.CreateHolePattern(RoleHole, eHoleType.eCIRCLE_HOLE, ePatternArranger.eRectangularArranger, BoltSW + 2, eBeamEnd.eEndStart, BoltCS)
                Pattern.SetRectangularArrangerInfo(0, 0, 1, 1)
                Me.ResultObjects.Add(Pattern)

            Else
                m_StrutFixingBolts(m_RowCount, 0).Connect(Cleats, eAssembleLocation.eUpstream)
            End If

            'fix screw in the brace top
            BoltCS.setFrom(Me.SystemCS)
            BoltCS.RotateCSAroundY(PI / 2)
            iVector.setFrom(Me.SystemCS.YAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.TieOffset)
            ePoint.Add(iVector)

            iVector.setFrom(Me.SystemCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.TopEndDistance)
            ePoint.Add(iVector)
            BoltCS.Origin = ePoint
            Bolts = Me.ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts2Role, BoltGrade, BoltType, 0, 0, 1, 1, eBrace.TopBoltsDiameter, BoltCS)
            Bolts.AssemblyLocation = eAssembleLocation.eDownstream
            Bolts.BoltSet = BoltAssembly
            Bolts.SetHoleTolerance(2, True)

            Cleats = Me.ThisJoint.CreateObjectsArray
            Cleats.Add(BraceBW1)
            Me.ResultObjects.Add(Bolts)

        Else
            ' Without a dropped end the top point simply steps back SetoutDistance along X.
            iVector.setFrom(Me.SystemCS.XAxis)
            iVector.Normalize()
            iVector.Multiply(-1 * eBrace.SetoutDistance)
            e1.Add(iVector)
        End If

        ' The tie direction turned a quarter turn about BeamCS X gives a sideways vector. Both
        ' ends move TieOffset along it, keeping the tie parallel to its set-out line.
        iVector = e1.Subtract(s1)
        iVector.RotateBy(BeamCS.XAxis, PI / 2)
        iVector.Normalize()
        iVector.Multiply(eBrace.TieOffset)
        s1.Add(iVector)
        e1.Add(iVector)
        CleatCS.RotateCSAroundY(PI / 2)

        ' A Standard tie gets its own role and attributes. Any other type reuses the dropped cleat
        ' role and its material set, though the member is still a main part with the eaves brace
        ' prefix.
        If EavesTieType = "Standard" Then

            m_EavesBraceRole = ConstructRole(EavesBraceRoleName & "#3" & m_PurlinCount & m_RowCount, eClassType.classtype_straightbeam, False)
            EnableBeamAttributes(m_EavesBraceRole)
            EavesTieCleatBW = m_EavesBraceRole
        Else
            m_EavesBraceBW1Role = ConstructRole(EavesBraceCleatBW1RoleName & "#5" & m_PurlinCount & m_RowCount, eClassType.classtype_straightbeam, False)
            EnableBeamAttributes(m_EavesBraceBW1Role)
            EavesTieCleatBW = m_EavesBraceBW1Role
        End If

        ' The ridge and the dropped end need an extra quarter turn of the profile orientation
        ' before the tie is created.
        If IsRidge Then
            CleatCS.RotateCSAroundY(PI / 2)
        ElseIf IsDropped Then
            CleatCS.RotateCSAroundY(PI / 2)
        End If

        Dim BraceMember As StraightBeam = Me.ThisJoint.CreateStraightBeam(eBrace.TieClassName, eBrace.TieSectionName, EavesTieCleatBW, s1, e1, CleatCS)

        If IsRidge Then
            CleatCS.RotateCSAroundY(PI / 2)
        End If
        If IsDropped Then
            CleatCS.RotateCSAroundY(-PI / 2)
        End If

        BraceMember.refAxis = 6
        If EavesTieType = "Standard" Then
            BraceMember.Material = EavesBraceMaterial
            BraceMember.Coating = EavesBraceCoating
            BraceMember.Denotation = EavesBraceName
            BraceMember.Note = EavesBraceOthers
            If EavesBraceCommodity <> "" Then BraceMember.ItemNumber = EavesBraceCommodity
            BraceMember.IsMainPart = True
            BraceMember.MainPartPrefix = EavesBracePrefix
        Else
            BraceMember.Material = EavesBraceCleatBW1Material
            BraceMember.Coating = EavesBraceCleatBW1Coating
            BraceMember.Denotation = EavesBraceCleatBW1Name
            BraceMember.Note = EavesBraceCleatBW1Others
            If EavesBraceCleatBW1Commodity <> "" Then BraceMember.ItemNumber = EavesBraceCleatBW1Commodity
            BraceMember.IsMainPart = True
            BraceMember.MainPartPrefix = EavesBracePrefix
        End If
        BraceMember.Assembly = LotOrPhase
        Me.ResultObjects.Add(BraceMember)
        ' The start is extended BottomEndDistance beyond the bottom set-out point and the end
        ' TopEndDistance beyond the top. For example, a 1000 tie with 30 at each end becomes 1060,
        ' and TieEndPoint keeps the extended start for the weld.
        iVector = s1.Subtract(e1)
        iVector.Normalize()
        iVector.Multiply(eBrace.BottomEndDistance)
        s1.Add(iVector)
        BraceMember.StartPoint = s1
        Dim TieEndPoint As New Point3d
        TieEndPoint.setFrom(s1)
        iVector = e1.Subtract(s1)
        iVector.Normalize()
        iVector.Multiply(eBrace.TopEndDistance)
        e1.Add(iVector)
        BraceMember.EndPoint = e1

        If IsDropped Then

            ' This completes the dropped end's top screw, joining the strut cleat to the tie.
            Cleats.Add(BraceMember)
            Bolts.Connect(Cleats, eAssembleLocation.eUpstream)

        Else
            ' The fixing bracket cleat is centred at the purlin point, stepped back the set-out
            ' plus the bottom cleat thickness. It spans half TopCleatLength either way along Z.
            s1.setFrom(bPoint)
            iVector.setFrom(Me.SystemCS.XAxis)
            iVector.Normalize()
            iVector.Multiply((eBrace.SetoutDistance + eBrace.BottomCleatThickness) * -1)
            s1.Add(iVector)
            e1.setFrom(s1)

            iVector.setFrom(Me.SystemCS.ZAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.TopCleatLength / 2)
            s1.Add(iVector)
            iVector.Multiply(-1)
            e1.Add(iVector)

            CleatCS.setFrom(Me.SystemCS)
            m_FBCleatRole = ConstructRole(FixingBracketCleatRoleName & "#7" & m_PurlinCount & m_RowCount, eClassType.classtype_straightbeam, False)
            EnableBeamAttributes(m_FBCleatRole)
            Dim FBCleat As StraightBeam
            ' The ridge and eaves cleats use opposite quarter turns and swapped ends so they face
            ' their own purlins.
            If IsRidge Then
                CleatCS.RotateCSAroundX(-PI / 2)
                FBCleat = Me.ThisJoint.CreateStraightBeam(eBrace.TopCleatClassName, eBrace.TopCleatSectoinName, m_FBCleatRole, s1, e1, CleatCS)
            Else

                CleatCS.RotateCSAroundX(PI / 2)
                FBCleat = Me.ThisJoint.CreateStraightBeam(eBrace.TopCleatClassName, eBrace.TopCleatSectoinName, m_FBCleatRole, e1, s1, CleatCS)
            End If
            FBCleat.refAxis = 6
            FBCleat.Material = FixingBracketCleatMaterial
            FBCleat.Coating = FixingBracketCleatCoating
            FBCleat.Denotation = FixingBracketCleatName
            FBCleat.Note = FixingBracketCleatOthers
            If FixingBracketCleatCommodity <> "" Then FBCleat.ItemNumber = FixingBracketCleatCommodity

            Me.ResultObjects.Add(FBCleat)

            Dim ExistingPurlinBolt As AstObjectsArr = Me.ThisJoint.CreateObjectsArray
            Dim PurlinIndex As Integer = 0

            If IsRidge Then
                PurlinIndex = Me.Purlins.Count - 1
            End If
            ' When a strut fixing bolt already holds this purlin, its connected objects are taken
            ' so the new bolt joins all of them plus the bracket. Otherwise only the end purlin is
            ' joined.
            If m_StrutFixingBolts(m_RowCount, PurlinIndex) IsNot Nothing Then
                ExistingPurlinBolt = m_StrutFixingBolts(m_RowCount, PurlinIndex).GetConnectedObjects()
            Else
                If IsRidge Then
                    ExistingPurlinBolt.Add(Me.Purlins.Item(Me.Purlins.Count - 1))
                Else
                    ExistingPurlinBolt.Add(Me.Purlins.Item(0))
                End If

            End If

            ExistingPurlinBolt.Add(FBCleat)

            CleatCS.Origin = bPoint
            ' Add Fixing Bold to Brace End and Existing Purlin Bolt
            Dim FixingBoltRole As Role = ConstructRole(BoltRoleName & "#99", eClassType.classtype_FittingDetail, False)
            EnableBoltAttributes(FixingBoltRole)
            Dim iBolt As Bolt = Me.ThisJoint.CreateBoltInfinitMid(FixingBoltRole, BoltGrade, BoltType, 0, 0, 1, 1, m_StrutData.BoltDiameter, CleatCS)
            iBolt.AssemblyLocation = eAssembleLocation.eUpstream
            iBolt.BoltSet = BoltAssembly

            iBolt.SetHoleTolerance(2, False)
            iBolt.Connect(ExistingPurlinBolt, eAssembleLocation.eUpstream)


            Dim bolthole As BoltHoleDefinition
            bolthole = Me.ThisJoint.CreateBoltHoleParameter()
            bolthole.HoleType = eHoleType.SINGLE_HOLE
            ' Diameter plus tolerance always totals 18 in the bracket, so a 12 bolt gets a
            ' tolerance of 6.
            bolthole.HoleTolerance = 18 - m_StrutData.BoltDiameter
            iBolt.ChangeHole(FBCleat, bolthole)

            Me.ResultObjects.Add(iBolt)

            'To fix the clea to the eaves tie cleat
            iVector.setFrom(Me.SystemCS.XAxis)
            iVector.Normalize()
            iVector.Multiply(-1 * eBrace.SetoutDistance)
            iPoint.setFrom(bPoint)
            iPoint.Add(iVector)
            iVector.setFrom(Me.SystemCS.YAxis)
            iVector.Normalize()
            iVector.Multiply(eBrace.TopPointOffset * -1)
            If IsRidge Then iVector.Multiply(-1)
            iPoint.Add(iVector)
            CleatCS.setFrom(Me.SystemCS)
            CleatCS.RotateCSAroundY(-PI / 2)
            CleatCS.Origin = iPoint
            Dim EavesTieBoltA As Bolt
            EavesTieBoltA = Me.ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts2Role, BoltGrade, BoltType, 0, 0, 1, 1, eBrace.TopBoltsDiameter, CleatCS)
            EavesTieBoltA.AssemblyLocation = eAssembleLocation.eDownstream
            EavesTieBoltA.BoltSet = BoltAssembly
            EavesTieBoltA.SetHoleTolerance(2, True)
            Cleats = Me.ThisJoint.CreateObjectsArray
            Cleats.Add(FBCleat)
            Cleats.Add(BraceMember)
            ' At the eaves with an adjacent cleat, the binding length is shortened by that cleat's
            ' thickness. The gap flag is cleared after connecting.
            If AdjTieThk > 0 AndAlso Not IsRidge Then
                EavesTieBoltA.BindingLengthAddition = -AdjTieThk * D
                EavesTieBoltA.Connect(Cleats, eAssembleLocation.eDownstream)
                Me.ResultObjects.Add(EavesTieBoltA)
                EavesTieBoltA.FinishCalculationAtGap = False
            Else
                EavesTieBoltA.Connect(Cleats, eAssembleLocation.eDownstream)
                Me.ResultObjects.Add(EavesTieBoltA)
            End If
        End If
        ' The bottom bolts are laid out in the tie's start system, with the eaves case turned a
        ' half turn about X. The origin sits -(pitch/2 + BottomEndDistance) along X and moves
        ' +pitch/2 to the first bolt, so pitch 60 and end distance 30 give -60 and then -30.
        CleatCS.setFrom(BraceMember.getSysCSStart)
        If IsRidge Then
            iPoint.Create(eBrace.BottomHolesPitch / -2 + (-eBrace.BottomEndDistance), 0, eBrace.TieOffset)
            iPoint.TransformBy(CleatCS.Matrix3d)
            CleatCS.Origin = iPoint
            CleatCS.RotateCSAroundX(PI / 2)
        ElseIf IsDropped Then
            iPoint.Create(eBrace.BottomHolesPitch / -2 + (-eBrace.BottomEndDistance), 0, eBrace.TieOffset)
            iPoint.TransformBy(CleatCS.Matrix3d)
            CleatCS.Origin = iPoint
            CleatCS.RotateCSAroundX(PI / 2)
        Else
            CleatCS.RotateCSAroundX(PI)
            iPoint.Create(eBrace.BottomHolesPitch / -2 + (-eBrace.BottomEndDistance), -eBrace.TieOffset, 0)
            iPoint.TransformBy(CleatCS.Matrix3d)
            CleatCS.Origin = iPoint
        End If
        BoltCS.setFrom(CleatCS)
        iVector.setFrom(BoltCS.XAxis)
        iVector.Normalize()
        iVector.Multiply(eBrace.BottomHolesPitch / 2)
        iPoint.setFrom(BoltCS.Origin)
        iPoint.Add(iVector)
        BoltCS.Origin = iPoint
        BoltCS.RotateCSAroundX(PI)
        ' The first bottom bolt joins tie and tie end cleat. At the ridge with an adjacent cleat,
        ' its binding length is shortened by that thickness.
        Bolts = Me.ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts1Role, BoltGrade, BoltType, eBrace.BottomHolesPitch, 0, 1, 1, eBrace.BottomBoltsDiameter, BoltCS)
        Bolts.AssemblyLocation = eAssembleLocation.eDownstream
        Bolts.BoltSet = BoltAssembly
        Bolts.SetHoleTolerance(2, True)

        Cleats = Me.ThisJoint.CreateObjectsArray
        Cleats.Add(BraceMember)
        Cleats.Add(TieEndCleat)

        If AdjTieThk > 0 AndAlso IsRidge Then
            Bolts.BindingLengthAddition = -AdjTieThk
            Bolts.Connect(Cleats, eAssembleLocation.eDownstream)
            Me.ResultObjects.Add(Bolts)
            Bolts.FinishCalculationAtGap = False
        Else
            Bolts.Connect(Cleats, eAssembleLocation.eDownstream)
            Me.ResultObjects.Add(Bolts)
        End If

        ' The second bottom bolt is one pitch further along the tie.
        iVector.setFrom(BoltCS.XAxis)
        iVector.Normalize()
        iVector.Multiply(eBrace.BottomHolesPitch * -1)
        iPoint.setFrom(BoltCS.Origin)
        iPoint.Add(iVector)
        BoltCS.Origin = iPoint

        Bolts = Me.ThisJoint.CreateBoltInfinitMid(m_EavesBraceBolts1Role, BoltGrade, BoltType, eBrace.BottomHolesPitch, 0, 1, 1, eBrace.BottomBoltsDiameter, BoltCS)
        Bolts.AssemblyLocation = eAssembleLocation.eDownstream
        Bolts.BoltSet = BoltAssembly
        Bolts.SetHoleTolerance(2, True)
        ' The second bolt goes through the tie only, so its binding length is extended by the
        ' bottom cleat thickness instead.
        Bolts.BindingLengthAddition = eBrace.BottomCleatThickness

        Cleats = Me.ThisJoint.CreateObjectsArray
        Cleats.Add(BraceMember)
        Bolts.Connect(Cleats, eAssembleLocation.eDownstream)
        Me.ResultObjects.Add(Bolts)


        ' The slot is based at the first bottom bolt in the beam orientation. It is turned ±15°
        ' (with an extra AdjTieThk shift along Z at the ridge), and the circular arranger uses the
        ' pitch as its first value.
        iPoint.Create(eBrace.BottomHolesPitch / 2, 0, 0)
        iPoint.TransformBy(CleatCS.Matrix3d)
        CleatCS.setFrom(BeamCS)
        CleatCS.Origin = iPoint
        CleatCS.RotateCSAroundY(PI / 2)
        If IsRidge Then
            iVector.Create(0, 0, AdjTieThk)
            CleatCS.TranslateCS(iVector)
            CleatCS.RotateCSAroundZ(-PI / 12)
        Else
            CleatCS.RotateCSAroundZ(PI / 12)
        End If
        Dim SlotHoleRole As Role = Me.ThisJoint.CreateRole("Hole")
        Dim SlotHole As Hole = TieEndCleat.CreateHolePattern(SlotHoleRole, eHoleType.eSLOT_HOLE, ePatternArranger.eCircularArranger, eBrace.BottomBoltsDiameter + 2, eBeamEnd.eEndStart, CleatCS)
        SlotHole.SetCircularArrangerInfo(eBrace.BottomHolesPitch, 1)
        ' The slot length is a 30° arc at radius BottomHolesPitch plus the hole width. For
        ' example, pitch 60 and a 12 bolt give 31.4 + 14 = 45.4.
        SlotHole.SetHoleSlotLength(eBrace.BottomHolesPitch * PI * 2 / 12 + eBrace.BottomBoltsDiameter + 2)

        Me.ResultObjects.Add(SlotHole)

        Dim AngleEaves As Weld
        ' The fillet weld sits at the tie's extended start and joins the tie, the tie end cleat
        ' and the stiffener.
        AngleEaves = Me.ThisJoint.CreateWeld(m_WeldRole, eWeldType.eFillet_Weld, UpperWeldSize, TieEndPoint, Me.SystemCS)
        Dim WeldConnObj1 As AstObjectsArr = Me.ThisJoint.CreateObjectsArray
        WeldConnObj1.Add(BraceMember)
        WeldConnObj1.Add(TieEndCleat)
        ' For the other tie style, the stiffener is found as the first straight beam connected to
        ' the tie end cleat whose section name matches StiffenerSectionName. If none matches, only
        ' two parts are welded.
        If IsSDTie Then
            Dim NewCleats As AstObjectsArr = Me.ThisJoint.CreateObjectsArray
            NewCleats = TieEndCleat.GetConnectedObjects
            For Each vElm As IAstObject In NewCleats
                If vElm.IsKindOf(eClassType.classtype_straightbeam) Then
                    Dim sBeam As StraightBeam = vElm
                    If eBrace.StiffenerSectionName = sBeam.getProfType.getSectionName Then
                        WeldConnObj1.Add(sBeam)
                        Exit For
                    End If
                End If
            Next
        Else
            WeldConnObj1.Add(iCleat)
        End If
        AngleEaves.Connect(WeldConnObj1, eAssembleLocation.eDownstream)
        Me.ResultObjects.Add(AngleEaves)

    End Sub


End Class
#End Region

' Builds one diagonal side-rail brace between a bottom point and a top point and bolts it to the
' rails. The brace ends are pushed sideways along the system X axis by hole pitch and setting-out
' values, and the sign of multiFactor picks the side. The brace angle is checked against
' configured limits, and web clamp plates are added where a C-section rail fails the flange check.
' Both brace ends are then shortened and bolts tie the brace to the rails and plates. The
' Vector3d, the point objects and CSForBolt are reused from step to step, so each step resets them
' with setFrom, Normalize or Create before use. Each plate, the brace, both shortenings and each
' bolt go into ResultObjects.
Imports ASBaseLibrary
Imports ASBaseLibrary.ASTModel
Imports ASBaseLibrary.ASTModel.ASTModel
Imports ASBaseLibrary.AutoSteelsRoutines
Imports ASBaseLibrary.ConstructionHelpers
Imports ASBaseLibrary.VBSteelRoutines
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports DSCODBCCOMLib

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

#Region "Methods"
    ''' <summary>
    ''' Returns True unless the angle check fails or IsTest is set on a non-eaves brace. A negative
    ''' multiFactor selects the Left top-fixing settings and a positive one the Right settings. The
    ''' early return for staggered SS struts also returns res.
    ''' </summary>
    Private Function CreateSingleZenreNiaBrace(multiFactor As Double,
                                       settingOut As Double,
                                       BottomPoint As DSCGEOMCOMLib.Point3d,
                                       TopPoint As DSCGEOMCOMLib.Point3d,
                                       strutType As String, IsQuarterMid As Boolean,
                                       bottomRail As StraightBeam,
                                       topRail As StraightBeam,
                                       forEaves As Boolean,
                                       IsTest As Boolean) As Boolean

        ' These stay Nothing unless a flange check creates them. bAddForBottomRail and
        ' bAddForTopRail record that a plate exists before any bolt joins it.
        Dim BottomClampPlate As StraightBeam = Nothing, TopClampPlate As StraightBeam = Nothing
        Dim res = True
        Dim vector As Vector3d = New Vector3dClass(),
            CS As CS3d = New CS3dClass()
        ' The brace, plates and bolt frames are all placed in this copy of the system frame.
        CS.setFrom(SystemCS)

        Dim point1 As Point3d = New Point3dClass(), point2 As Point3d = New Point3dClass()
        Dim BraceRole As Role
        ' The role name differs by side because the positive side appends m_RowCount twice. For
        ' example, m_RailCount 1 and m_RowCount 2 give suffix "#412" for negative multiFactor and
        ' "#4122" for positive.
        If DiagonalBraceType = "Standard" Then
            If multiFactor < 0 Then
                m_DiagonalBraceRole = ConstructRole(DiagonalBraceRoleName & "#4" & m_RailCount & m_RowCount, eClassType.eMember, False)
                RoofAntiSagBase1.EnableBeamAttributes(m_DiagonalBraceRole)
            Else
                m_DiagonalBraceRole = ConstructRole(DiagonalBraceRoleName & "#4" & m_RailCount & m_RowCount & m_RowCount, eClassType.eMember, False)
                RoofAntiSagBase1.EnableBeamAttributes(m_DiagonalBraceRole)
            End If
            BraceRole = m_DiagonalBraceRole
        Else
            If multiFactor < 0 Then
                m_DiagonalBraceHeaRole = ConstructRole(DiagonalBraceHeavyRoleName & "#5" & m_RailCount & m_RowCount, eClassType.eMember, False)
                RoofAntiSagBase1.EnableBeamAttributes(m_DiagonalBraceHeaRole)
            Else
                m_DiagonalBraceHeaRole = ConstructRole(DiagonalBraceHeavyRoleName & "#5" & m_RailCount & m_RowCount & m_RowCount, eClassType.eMember, False)
                RoofAntiSagBase1.EnableBeamAttributes(m_DiagonalBraceHeaRole)
            End If
            BraceRole = m_DiagonalBraceHeaRole
        End If
        ' point1 is BottomPoint moved along X by HolesPitchX times multiFactor. With a pitch of 40
        ' and multiFactor -1, it moves 40 in the -X direction.
        vector.setFrom(CS.XAxis)
        vector.Normalize()
        vector.Multiply(m_DiagonalBrace.HolesPitchX * multiFactor)
        point1.setFrom(BottomPoint)
        point1.Add(vector)
        ' Normalizing keeps the sign of multiFactor in the direction, so point2 is offset toward
        ' the same side as point1.
        vector.Normalize()

        ' A quarter-mid brace offsets its top end by settingOut minus the brace pitch. For
        ' example, settingOut 300 and pitch 40 move point2 by 260.
        If IsQuarterMid Then
            ' If a fixing value matches none of the three cleat types, vector stays a unit vector
            ' and point2 moves by only one unit.
            vector.Multiply(settingOut - m_DiagonalBrace.HolesPitchX)
        Else
            ' Otherwise the top cleat type of this side decides what is subtracted from
            ' settingOut. A standard cleat subtracts half the strut hole pitch, a non-standard
            ' cleat subtracts the configured bolt position, and a firewall cleat subtracts a fixed
            ' 55.
            If multiFactor < 0 Then
                If SideDiagonalBraceTopFixingLeft = "RailCleatStandard" Then
                    vector.Multiply(settingOut - m_StrutData.HolesPitch_X / 2)
                ElseIf SideDiagonalBraceTopFixingLeft = "RailCleatNonStandard" Then
                    vector.Multiply(settingOut - SideDiagonalBraceBoltPositionXLeft)
                ElseIf SideDiagonalBraceTopFixingLeft = "RailCleatFirewall" Then
                    vector.Multiply(settingOut - 55)
                End If
            Else
                If SideDiagonalBraceTopFixingRight = "RailCleatStandard" Then
                    vector.Multiply(settingOut - m_StrutData.HolesPitch_X / 2)
                ElseIf SideDiagonalBraceTopFixingRight = "RailCleatNonStandard" Then
                    vector.Multiply(settingOut - SideDiagonalBraceBoltPositionXRight)
                ElseIf SideDiagonalBraceTopFixingRight = "RailCleatFirewall" Then
                    vector.Multiply(settingOut - 55)
                End If
            End If
        End If

        point2.setFrom(TopPoint)
        point2.Add(vector)
        Dim dAngleOfDiagonalBrace As Double = 0
        Dim strDiagonalBraceClassName = m_DiagonalBrace.ClassName
        Dim strDiagonalBraceSectionName = m_DiagonalBrace.SectionName
        ' The angle check is skipped for eaves braces. The angle to X is converted to degrees and
        ' folded into 0–90, so 120° is tested as 60°.
        If Not forEaves Then
            vector = point2.Subtract(point1)
            dAngleOfDiagonalBrace = vector.GetAngle(SystemCS.XAxis)
            dAngleOfDiagonalBrace = dAngleOfDiagonalBrace * 180 / Math.PI
            If dAngleOfDiagonalBrace > 90 Then dAngleOfDiagonalBrace = 180 - dAngleOfDiagonalBrace
            ' A failing brace is still created, but with the placeholder class and section, and
            ' the function returns False.
            If dAngleOfDiagonalBrace < MinAngleOfDiagonalBrace OrElse dAngleOfDiagonalBrace > MaxAngleOfDiagonalBrace Then
                res = False
                strDiagonalBraceClassName = "ZenreNia Purlin Rafter Cleat"
                strDiagonalBraceSectionName = "HIS-Unavailable"
            ElseIf IsTest Then
                res = False
                strDiagonalBraceClassName = "ZenreNia Purlin Rafter Cleat"
                strDiagonalBraceSectionName = "HIS-Unavailable"
            End If
        End If

        ' CSForBolt serves first as the clamp plate orientation and later as each bolt's placement
        ' frame.
        Dim CSForBolt = New CS3d
        Dim bAddForBottomRail = False
        Dim bAddForTopRail = False
        Dim BoltRole = ConstructRole("Bolt#99", eClassType.eBolt, False)
        RoofAntiSagBase1.EnableBoltAttributes(BoltRole)

        Dim plateStart As Point3d = New Point3d
        Dim plateEnd As Point3d = New Point3d
        ' A bottom clamp plate is made only on the first rail of a C section. It also needs flush
        ' web set to Both or Bottom and CheckRailFlange to return False.
        If m_RailCount = 0 AndAlso IsCSection Then
            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Bottom" Then
                If CheckRailFlange(CS, bottomRail, TopPoint, RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2),
                                       3) = False Then
                    ' Moving point1 also moves the brace start, because the brace is created later
                    ' from point1.
                    vector.setFrom(CS.YAxis)
                    vector.Normalize()
                    vector.Multiply(10)
                    point1.Add(vector)

                    plateStart.setFrom(point1)
                    plateEnd.setFrom(point1)

                    vector.setFrom(SystemCS.ZAxis)
                    vector.Normalize()
                    ' For SW struts the plate centre is raised by Height - GaugeLine1 -
                    ' GaugeLine2/2 - 75 and the plate spans ±50 about it. Otherwise it spans
                    ' ±(GaugeLine2+50)/2 about point1, so GaugeLine2 60 gives ±55.
                    If strutType = "SW" Then
                        vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - 75)
                        plateStart.Add(vector)
                        plateEnd.setFrom(plateStart)

                        vector.setFrom(SystemCS.ZAxis)
                        vector.Normalize()
                        vector.Multiply(50)
                    Else
                        vector.Multiply((RailData.GaugeLine2 + 50) / 2)
                    End If
                    plateStart.Add(vector)

                    ' Reversing the vector makes plateEnd the mirror of plateStart about the plate centre.
                    vector.Multiply(-1)
                    plateEnd.Add(vector)

                    vector.setFrom(CS.YAxis)
                    vector.Normalize()
                    ' The plate lies 5 along -Y from the brace end, which itself moved +10. That
                    ' leaves the plate between the brace and its original line.
                    vector.Multiply(-5)
                    plateStart.Add(vector)
                    plateEnd.Add(vector)

                    ' The two quarter-turns orient the plate section relative to the brace frame.
                    CSForBolt.setFrom(CS)
                    CSForBolt.RotateCSAroundY(90 * Math.PI / 180)
                    CSForBolt.RotateCSAroundX(90 * Math.PI / 180)
                    m_CounterFormPlateRole = ConstructRole(CounterformPlateRoleName & "#3" & m_RailCount & m_RowCount, eClassType.eMember, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_CounterFormPlateRole)
                    BottomClampPlate = ThisJoint.CreateStraightBeam(m_DBStrutData.RidgeCleatClassName, m_DBStrutData.RidgeCleatSectionName,
                                                                  m_CounterFormPlateRole,
                                                                  plateStart, plateEnd, CSForBolt)
                    BottomClampPlate.Material = ClampPlateMaterial
                    BottomClampPlate.Coating = ClampPlateCoating
                    BottomClampPlate.Denotation = ClampPlateName
                    BottomClampPlate.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        BottomClampPlate.ItemNumber = ClampPlateCommodity
                    End If
                    ResultObjects.Add(BottomClampPlate)
                    bAddForBottomRail = True
                End If
            End If
        End If
        ' A top clamp plate is made only for a quarter-mid brace at rail NumberOfRails-2 on a C
        ' section with flush web Both or Top. No plate is made for an eaves beam with a hanger
        ' strut.
        If IsQuarterMid AndAlso m_RailCount = NumberOfRails - 2 AndAlso IsCSection Then
            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Top" Then
                If IsEavesBeam AndAlso EavesHangerStrut Then

                Else
                    If CheckRailFlange(CS, topRail, BottomPoint, RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2),
                                       3) = False Then
                        vector.setFrom(CS.YAxis)
                        vector.Normalize()
                        ' The offsets mirror the bottom plate (-10 for the end, +5 for the plate),
                        ' so this plate sits on the opposite side of the brace.
                        vector.Multiply(-10)
                        point2.Add(vector)

                        plateStart.setFrom(point2)
                        plateEnd.setFrom(point2)
                        vector.setFrom(SystemCS.ZAxis)
                        vector.Normalize()
                        If strutType = "SW" Then
                            vector.Multiply(RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - 75)
                            plateStart.Add(vector)
                            plateEnd.setFrom(plateStart)

                            vector.setFrom(SystemCS.ZAxis)
                            vector.Normalize()
                            vector.Multiply(50)
                        Else
                            vector.Multiply((RailData.GaugeLine2 + 50) / 2)
                        End If
                        plateStart.Add(vector)

                        vector.Multiply(-1)
                        plateEnd.Add(vector)

                        vector.setFrom(CS.YAxis)
                        vector.Normalize()
                        vector.Multiply(5)
                        plateStart.Add(vector)
                        plateEnd.Add(vector)

                        CSForBolt.setFrom(CS)
                        CSForBolt.RotateCSAroundY(90 * Math.PI / 180)
                        CSForBolt.RotateCSAroundX(90 * Math.PI / 180)
                        ' This reuses the bottom plate's role name, so both plates share one role
                        ' pattern per rail and row.
                        m_CounterFormPlateRole = ConstructRole(CounterformPlateRoleName & "#3" & m_RailCount & m_RowCount, eClassType.eMember, False)
                        RoofAntiSagBase1.EnableBeamAttributes(m_CounterFormPlateRole)
                        TopClampPlate = ThisJoint.CreateStraightBeam(m_DBStrutData.RidgeCleatClassName, m_DBStrutData.RidgeCleatSectionName,
                                                                      m_CounterFormPlateRole,
                                                                      plateStart, plateEnd, CSForBolt)
                        TopClampPlate.Material = ClampPlateMaterial
                        TopClampPlate.Coating = ClampPlateCoating
                        TopClampPlate.Denotation = ClampPlateName
                        TopClampPlate.Note = ClampPlateOthers
                        If ClampPlateCommodity <> "" Then
                            TopClampPlate.ItemNumber = ClampPlateCommodity
                        End If
                        ResultObjects.Add(TopClampPlate)
                        bAddForTopRail = True
                    End If
                End If
            End If
        End If
        ''end code for clampplate on the web
        Dim brace = ThisJoint.CreateStraightBeam(strDiagonalBraceClassName,
                                          strDiagonalBraceSectionName,
                                          BraceRole,
                                          point1, point2, CS)

        ' Standard braces take the standard attribute set and every other type takes the heavy
        ' set. Either way the brace is a main part with its own prefix.
        If DiagonalBraceType = "Standard" Then
            brace.Material = DiagonalBraceMaterial
            brace.Coating = DiagonalBraceCoating
            brace.Denotation = DiagonalBraceName
            brace.Note = DiagonalBraceOthers
            If DiagonalBraceCommodity <> "" Then
                brace.ItemNumber = DiagonalBraceCommodity
            End If
            brace.IsMainPart = True
            brace.MainPartPrefix = DiagonalBracePrefix
        Else
            brace.Material = DiagonalBraceHeavyMaterial
            brace.Coating = DiagonalBraceHeavyCoating
            brace.Denotation = DiagonalBraceHeavyName
            brace.Note = DiagonalBraceHeavyOthers
            If DiagonalBraceHeavyCommodity <> "" Then
                brace.ItemNumber = DiagonalBraceHeavyCommodity
            End If
            brace.IsMainPart = True
            brace.MainPartPrefix = DiagonalBraceHeavyPrefix
        End If
        ' The brace is assigned to LotOrPhase and kept in ResultObjects.
        brace.Assembly = LotOrPhase
        ResultObjects.Add(brace)

        'first brace shortening
        vector.setFrom(point2.Subtract(point1))
        ' The start cut plane sits ShortenAtStart from point1 along the brace, with its normal
        ' pointing toward point2. Both points already include any plate offsets.
        vector.Normalize()
        vector.Multiply(m_DiagonalBrace.ShortenAtStart)
        Dim point As Point3d = New Point3dClass()
        point.setFrom(point1)
        point.Add(vector)

        Dim plane As plane = New planeClass()
        plane.CreateFromPointAndNormal(point, vector)
        Dim shortening1 = brace.addBeamShortening(eBeamEnd.eBeamEnd1, plane)
        ResultObjects.Add(shortening1)

        'second brace shortening
        vector.Normalize()
        ' Normalizing drops the previous length, and the negative factor places the end plane
        ' ShortenAtEnd back from point2 with its normal pointing toward point1.
        vector.Multiply(-1 * m_DiagonalBrace.ShortenAtEnd)
        point.setFrom(point2)
        point.Add(vector)

        plane.CreateFromPointAndNormal(point, vector)
        Dim shortening2 = brace.addBeamShortening(eBeamEnd.eBeamEnd2, plane)
        ResultObjects.Add(shortening2)

        Dim boltJointArray As AstSTEELAUTOMATIONLib.AstObjectsArr
        Dim Bolt As Bolt, Bolt2 As Bolt
        ' A top bolt is considered only for quarter-mid braces. Its frame starts at point2, moves
        ' -OffsetZ along the brace Z axis and turns -90° about X.
        If IsQuarterMid Then
            point.setFrom(point2)
            vector.setFrom(CS.ZAxis)
            vector.Normalize()
            vector.Multiply(-1 * m_DiagonalBrace.OffsetZ)
            point.Add(vector)
            CSForBolt.setFrom(CS)
            CSForBolt.Origin = point
            CSForBolt.RotateCSAroundX(-90 * Math.PI / 180)
            ' With a top plate, a two-bolt CSK group joins brace, rail and plate. For SW struts
            ' the frame also undoes OffsetZ and the plate's raise, and 50 is passed where other
            ' struts pass GaugeLine2.
            If bAddForTopRail Then
                If strutType = "SW" Then
                    vector.Create(0, -m_DiagonalBrace.OffsetZ, 0)
                    CSForBolt.TranslateCS(vector)
                    vector.Create(0, -RailData.Height + RailData.GaugeLine1 + RailData.GaugeLine2 / 2 + 75, 0)
                    CSForBolt.TranslateCS(vector)
                    Bolt = ThisJoint.CreateBoltInfinitMid(BoltRole, BoltsGrade, "CSK", 0, 50, 1, 2, m_DiagonalBrace.BoltsDiameter, CSForBolt)
                Else
                    vector.Create(0, RailData.GaugeLine2 / -2, 0)
                    CSForBolt.TranslateCS(vector)
                    Bolt = ThisJoint.CreateBoltInfinitMid(BoltRole, BoltsGrade, "CSK", 0, RailData.GaugeLine2, 1, 2, m_DiagonalBrace.BoltsDiameter, CSForBolt)
                End If


                Bolt.AssemblyLocation = eAssembleLocation.eLocationInside
                Bolt.BoltSet = BoltsAssembly
                Bolt.SetHoleTolerance(2, True)
                Bolt.BindingLengthAddition = 6

                ' All three parts are connected so the bolt can change holes separately in the
                ' rail and the plate.
                boltJointArray = ThisJoint.CreateObjectsArray()
                boltJointArray.Add(brace)
                boltJointArray.Add(topRail)
                boltJointArray.Add(TopClampPlate)
                Bolt.Connect(boltJointArray, eAssembleLocation.eLocationInside)
                ResultObjects.Add(Bolt)

                ' The rail gets vertical slots with a head diameter twice the bolt diameter. For a
                ' 12 bolt the sunk depth is (24-12-2)/2 = 5.
                Dim holeDefinition = ThisJoint.CreateBoltHoleParameter()

                holeDefinition.HoleType = eHoleType.eVertSlot
                holeDefinition.HoleTolerance = 2
                holeDefinition.HoleHeadDiameter = m_DiagonalBrace.BoltsDiameter * 2
                holeDefinition.HoleSunkDepth = (m_DiagonalBrace.BoltsDiameter * 2 - m_DiagonalBrace.BoltsDiameter - 2) / 2
                holeDefinition.HoleAlpha_e = 90
                Bolt.ChangeHole(topRail, holeDefinition)

                ' The plate gets round holes widened to 32 overall. A 12 bolt gives a tolerance of
                ' 20.
                holeDefinition.HoleType = eHoleType.eRound
                holeDefinition.HoleTolerance = 32 - m_DiagonalBrace.BoltsDiameter
                Bolt.ChangeHole(TopClampPlate, holeDefinition)

            ElseIf ((m_StrutStaggerFact < 0 AndAlso multiFactor > 0) OrElse (m_StrutStaggerFact > 0 AndAlso multiFactor < 0) OrElse strutType <> "SS") OrElse m_RailCount = NumberOfRails - 2 Then
                ' Without a top plate, one plain bolt joins brace and rail. It is placed only when
                ' the stagger sign opposes multiFactor, the strut is not SS, or this is rail
                ' NumberOfRails-2, and otherwise the top end gets no bolt.
                Bolt = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, m_DiagonalBrace.BoltsDiameter, CSForBolt)

                Bolt.AssemblyLocation = eAssembleLocation.eLocationInside
                Bolt.BoltSet = BoltsAssembly
                Bolt.SetHoleTolerance(2, True)
                Bolt.BindingLengthAddition = 6

                boltJointArray = ThisJoint.CreateObjectsArray()
                boltJointArray.Add(brace)
                boltJointArray.Add(topRail)
                Bolt.Connect(boltJointArray, eAssembleLocation.eLocationInside)
                ResultObjects.Add(Bolt)
            End If
        End If
        ' For SS struts beyond the first rail, a stagger sign opposite to multiFactor ends here
        ' without a bottom bolt. For example, stagger 1 with multiFactor -1 returns early.
        If strutType = "SS" AndAlso Not m_RailCount <= 0 Then
            If m_StrutStaggerFact > 0 AndAlso multiFactor < 0 Then
                Return res
            ElseIf m_StrutStaggerFact < 0 AndAlso multiFactor > 0 Then
                Return res
            End If
        End If

        ' The bottom bolt frame mirrors the top one: it starts at point1, moves -OffsetZ along Z
        ' and turns +90° about X.
        point.setFrom(point1)
        vector.setFrom(CS.ZAxis)
        vector.Normalize()
        vector.Multiply(-1 * m_DiagonalBrace.OffsetZ)
        point.Add(vector)
        CSForBolt.setFrom(CS)
        CSForBolt.Origin = point
        CSForBolt.RotateCSAroundX(90 * Math.PI / 180)
        ' With a bottom plate the signs of the top-plate branch are reversed. For SW struts the
        ' frame is moved +OffsetZ and up by the plate raise.
        If bAddForBottomRail Then
            If strutType = "SW" Then
                vector.Create(0, m_DiagonalBrace.OffsetZ, 0)
                CSForBolt.TranslateCS(vector)
                vector.Create(0, RailData.Height - RailData.GaugeLine1 - RailData.GaugeLine2 / 2 - 75, 0)
                CSForBolt.TranslateCS(vector)
                Bolt2 = ThisJoint.CreateBoltInfinitMid(BoltRole, BoltsGrade, "CSK", 0, 50, 1, 2, m_DiagonalBrace.BoltsDiameter, CSForBolt)
            Else
                vector.Create(0, RailData.GaugeLine2 / 2, 0)
                CSForBolt.TranslateCS(vector)
                Bolt2 = ThisJoint.CreateBoltInfinitMid(BoltRole, BoltsGrade, "CSK", 0, RailData.GaugeLine2, 1, 2, m_DiagonalBrace.BoltsDiameter, CSForBolt)
            End If
            Bolt2.AssemblyLocation = eAssembleLocation.eLocationInside
            Bolt2.BoltSet = BoltsAssembly
            Bolt2.SetHoleTolerance(2, True)
            Bolt2.BindingLengthAddition = 6

            boltJointArray = ThisJoint.CreateObjectsArray()
            boltJointArray.Add(brace)
            boltJointArray.Add(bottomRail)
            boltJointArray.Add(BottomClampPlate)
            Bolt2.Connect(boltJointArray, eAssembleLocation.eLocationInside)
            ResultObjects.Add(Bolt2)

            ' These use the same hole rules as the top plate, with slots in the rail and widened
            ' round holes in the plate.
            Dim holeDefinition = ThisJoint.CreateBoltHoleParameter()

            holeDefinition.HoleType = eHoleType.eVertSlot
            holeDefinition.HoleTolerance = 2
            holeDefinition.HoleHeadDiameter = m_DiagonalBrace.BoltsDiameter * 2
            holeDefinition.HoleSunkDepth = (m_DiagonalBrace.BoltsDiameter * 2 - m_DiagonalBrace.BoltsDiameter - 2) / 2
            holeDefinition.HoleAlpha_e = 90
            Bolt2.ChangeHole(bottomRail, holeDefinition)

            holeDefinition.HoleType = eHoleType.eRound
            holeDefinition.HoleTolerance = 32 - m_DiagonalBrace.BoltsDiameter
            Bolt2.ChangeHole(BottomClampPlate, holeDefinition)

        Else
            ' Without a bottom plate, one plain bolt of the configured type joins brace and bottom
            ' rail.
            Bolt2 = ThisJoint.CreateBoltInfinitMid(m_BoltsRole, BoltsGrade, BoltsType, 0, 0, 1, 1, m_DiagonalBrace.BoltsDiameter, CSForBolt)

            Bolt2.AssemblyLocation = eAssembleLocation.eLocationInside
            Bolt2.BoltSet = BoltsAssembly
            Bolt2.SetHoleTolerance(2, True)
            Bolt2.BindingLengthAddition = 6

            boltJointArray = ThisJoint.CreateObjectsArray()
            boltJointArray.Add(brace)
            boltJointArray.Add(bottomRail)
            Bolt2.Connect(boltJointArray, eAssembleLocation.eLocationInside)
            ResultObjects.Add(Bolt2)
        End If

        ' Reaching here means every requested bolt was created, and res still reflects only the
        ' angle and test checks.
        Return res
    End Function
#End Region
End Class

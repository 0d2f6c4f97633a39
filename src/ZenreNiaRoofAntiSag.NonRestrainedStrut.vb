Option Strict Off
Option Explicit On
Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib
Imports ASBaseLibrary

Partial Public Class ZenreNiaRoofAntiSag : Inherits RoofAntiSagBase1

#Region "Global Variables"
#End Region


#Region "Strut End Main Cleat"

    ''' <summary>
    ''' Builds one strut between the current purlin and the next, with its two end cleats,
    ''' shortenings, weld, bolts and holes. It cancels the rule when either purlin cannot be hit.
    ''' </summary>
    Private Sub CreateZenreNiaNonRestrainedStrut(ByVal SettingOut As Double,
                             ByVal StrutData As ColdRolledStrut,
                             Optional ByVal strutType As String = "")

        Dim ThisCS As New CS3d
        ' A copy is used so that moving and rotating it leaves SystemCS unchanged.
        ThisCS.setFrom(SystemCS)

        Dim isDiagBraceOnPurlin As Boolean = False
        ' The next purlin's brace flag is read only when a next purlin exists.
        If m_PurlinCount < NumberOfPurlins - 1 Then
            If m_IsDiagonalBrace(m_PurlinCount + 1, m_NumberOfRows) = True Then
                'Next purlin has a diagonal brace on this row so there isn't an eaves tie
                isDiagBraceOnPurlin = True
            End If
        End If

        ' Traslate Origine along X of insertion point
        Dim ThisVector As New Vector3d
        Dim ThisPoint As New Point3d

        ThisVector.setFrom(ThisCS.XAxis)
        ThisVector.Normalize()
        ThisVector.Multiply(SettingOut)
        ThisPoint.setFrom(ThisCS.Origin)
        ThisPoint.Add(ThisVector)
        ThisCS.Origin = ThisPoint

        ' Define global points on the two purlins
        Dim GlobalCornerPoint1 As New Point3d
        Dim GlobalCornerPoint2 As New Point3d
        ' The start point lies far out along Y so that the ray cast back along -Y reaches both
        ' purlins. Its Z is GaugeLine1 + GaugeLine2/2.
        GlobalCornerPoint1.Create(0, 999999999, PurlinData.GaugeLine1 + PurlinData.GaugeLine2 / 2)
        GlobalCornerPoint1.TransformBy(ThisCS.Matrix3d) ' Rotates to ThisCS

        Dim ProbeAxis As Axis
        ProbeAxis = New Axis
        ProbeAxis.Direction.setFrom(ThisCS.YAxis)
        ProbeAxis.Direction.Multiply(-1)
        ProbeAxis.Origin.setFrom(GlobalCornerPoint1)

        Dim ThisPoint1 As New Point3d
        ' Any missed intersection cancels the whole rule rather than placing parts at an undefined
        ' point.
        If ProbeAxis.IntersectWithBeam(Purlins(m_PurlinCount), ThisPoint1,, True) = False Then Throw New CancelRuleException
        GlobalCornerPoint1.setFrom(ThisPoint1)

        If ProbeAxis.IntersectWithBeam(Purlins(m_PurlinCount + 1), ThisPoint1,, True) = False Then Throw New CancelRuleException
        GlobalCornerPoint2.setFrom(ThisPoint1)

        ' Create solution for the rigid beam from end cleat to end cleat
        Dim CornerCleatCS1 As New CS3d

        ' Define center points of cleats
        Dim CornerCleatP1 As New Point3d
        Dim CornerCleatP2 As New Point3d

        ' The cleat is shifted -Cleat.Offset along X and spans Lenght in Z around the corner
        ' point. For example, Lenght 100 gives +50 for P1 and -50 for P2.
        CornerCleatP1.setFrom(GlobalCornerPoint1)
        ThisVector.setFrom(ThisCS.XAxis)
        ThisVector.Normalize()
        ThisVector.Multiply((StrutData.Cleat.Offset) * -1)
        CornerCleatP1.Add(ThisVector)

        ThisVector.setFrom(ThisCS.ZAxis)
        ThisVector.Normalize()
        ThisVector.Multiply(StrutData.Cleat.Lenght / 2)
        CornerCleatP1.Add(ThisVector)

        CornerCleatP2.setFrom(CornerCleatP1)
        ' The vector holds +Lenght/2, so multiplying by -2 moves P2 a full Lenght below P1.
        ThisVector.Multiply(-2)
        CornerCleatP2.Add(ThisVector)


        ' Dichiarazione Joint, Beam, CS e punti per i connettori d'estremità

        ' Creates the eaves end cleat
        '*********************************************************
        ' Define End main cleats coordinate system
        CornerCleatCS1.setFrom(ThisCS)
        CornerCleatCS1.RotateCSAroundZ(Math.PI)
        CornerCleatCS1.RotateCSAroundX(Math.PI / 2)

        ' Create Roles
        m_StrutEndCleatRole = ConstructionHelpers.ConstructRole(StrutEndCleatRoleName & "#8" & CStr(m_PurlinCount) & CStr(m_RowCount), eClassType.FlatBar, False)
        EnableBeamAttributes(m_StrutEndCleatRole)

        ' Construction of the eaves beam cleat. Note there is no cleat when at the eaves of dropped eaves type leanto and vice versa
        Dim ClEaveSem As AstSTEELAUTOMATIONLib.StraightBeam
        Dim createClEaveSem As Boolean = True
        ' The first purlin of a dropped-eaves-tie eaves beam gets no eaves-side cleat. ClEaveSem
        ' is then left unassigned, so every later use of it is guarded by createClEaveSem.
        If m_PurlinCount = 0 Then 'eaves beam ---------------------------------
            If IsEavesBeam = True And EavesTieType = "DroppedEavesTie" Then
                createClEaveSem = False
            End If
        End If
        If createClEaveSem = True Then
            ClEaveSem = ThisJoint.CreateStraightBeam(StrutData.Cleat.ClassName, StrutData.Cleat.SectionName, m_StrutEndCleatRole, CornerCleatP1, CornerCleatP2, CornerCleatCS1)
            '********************************************************
            '********************************************************
            ' End main cleats attributes
            With ClEaveSem
                .refAxis = AstSTEELAUTOMATIONLib.eProfRefAxis.web
                .Material = StrutEndCleatMaterial
                .Coating = StrutEndCleatCoating
                .Denotation = StrutEndCleatName
                .Note = StrutEndCleatOthers
                If StrutEndCleatCommodity <> "" Then .ItemNumber = StrutEndCleatCommodity
            End With
            ' End main cleats attributes
            '*********************************************************

            ' Adds external end cleat to results
            ResultObjects.Add(ClEaveSem)
        End If

        ' Purlin end cleat contact
        m_StrutEndCleatRole = ConstructionHelpers.ConstructRole(StrutEndCleatRoleName & "#8" & CStr(m_PurlinCount) & CStr(m_RowCount) & CStr(m_RowCount), eClassType.FlatBar, False)
        EnableBeamAttributes(m_StrutEndCleatRole)


        ' Reversing the ray and restarting it from each cleat centre moves both points onto the
        ' next purlin at the same X and Z. This is why ClEaveDest sits on purlin m_PurlinCount +
        ' 1.
        ProbeAxis.Direction.Multiply(-1)
        ProbeAxis.Origin.setFrom(CornerCleatP1)
        If ProbeAxis.IntersectWithBeam(Purlins(m_PurlinCount + 1), CornerCleatP1,, True) = False Then Throw New CancelRuleException
        ProbeAxis.Origin.setFrom(CornerCleatP2)
        If ProbeAxis.IntersectWithBeam(Purlins(m_PurlinCount + 1), CornerCleatP2,, True) = False Then Throw New CancelRuleException

        CornerCleatCS1.setFrom(ThisCS)
        CornerCleatCS1.RotateCSAroundX(Math.PI / 2)


        ' Start and end are swapped and the CS is not turned about Z, so this cleat faces the
        ' opposite way to the eaves-side cleat.
        Dim ClEaveDest As AstSTEELAUTOMATIONLib.StraightBeam = ThisJoint.CreateStraightBeam(StrutData.Cleat.ClassName, StrutData.Cleat.SectionName, m_StrutEndCleatRole, CornerCleatP2, CornerCleatP1, CornerCleatCS1)

        ' Set Cleat Attributes
        With ClEaveDest
            .refAxis = AstSTEELAUTOMATIONLib.eProfRefAxis.web
            .Material = StrutEndCleatMaterial
            .Coating = StrutEndCleatCoating
            .Denotation = StrutEndCleatName
            .Note = StrutEndCleatOthers
            If StrutEndCleatCommodity <> "" Then .ItemNumber = StrutEndCleatCommodity
        End With

        ' Adds external end cleat to results
        ResultObjects.Add(ClEaveDest)
        ' End of eaves end cleat creation
        '*******************************************************

        ' Get the leg of the cleat on the end
        Dim ClEaveDestLeg As Double = ClEaveDest.getProfType().getGeometricalData(eProfCommonData.Conn_Width)

        ' CORNER PIECE -----------------------------------------------------------------

        ' Define coordinate system for the strut
        Dim FromSCP1 As New Point3d
        Dim FromSCP2 As New Point3d

        FromSCP1.setFrom(GlobalCornerPoint1)
        FromSCP2.setFrom(GlobalCornerPoint2) ' because ClEaveDest and ClEaveSem are actually one single beam

        '------ ADD CORNER PIECE
        ' Draw Strut 
        ' Translate CS origin to start up of beam (connected with Corner Cleat)
        ' Note: global points inserted define the bottom side of the eaves tie

        ' Define CS origin on the purlin web
        ThisVector.setFrom(ThisCS.ZAxis)
        ThisVector.Normalize()
        ' This raises the strut by GaugeLine2/2 - StrutData.Offset. For example, 60 and 10 give
        ' 20.
        ThisVector.Multiply(PurlinData.GaugeLine2 / 2 - StrutData.Offset)

        FromSCP1.Add(ThisVector)
        FromSCP2.Add(ThisVector)
        ThisVector.setFrom(ThisCS.XAxis)
        ThisVector.Normalize()
        ' The cleat centre was moved -Cleat.Offset, so this places the strut one full leg beyond
        ' it. For example, a leg of 50 with an offset of 10 gives +40 from the corner point.
        ThisVector.Multiply(ClEaveDestLeg - StrutData.Cleat.Offset)
        FromSCP1.Add(ThisVector)
        FromSCP2.Add(ThisVector)

        ' Set Direction Cosine of beam
        CornerCleatCS1.setFrom(ThisCS)


        ' CSRotation is in degrees.
        CornerCleatCS1.RotateCSAroundY(StrutData.CSRotation * Math.PI / 180)

        ' Dichiarazione Joint, Beam, CS e punti per Corner piece
        m_StrutRole = ConstructionHelpers.ConstructRole(RigidFixStrutRoleName & "#1" & CStr(m_PurlinCount) & CStr(m_RowCount), eClassType.FlatBar, False)
        EnableBeamAttributes(m_StrutRole)


        ' Create Corner piece
        Dim CornerBeam As AstSTEELAUTOMATIONLib.StraightBeam = ThisJoint.CreateStraightBeam(StrutData.ClassName, StrutData.SectionName, m_StrutRole, FromSCP1, FromSCP2, CornerCleatCS1)
        ' End definition of corner piece CS and points


        ' Corner piece attributes
        '********************************************************
        With CornerBeam
            .refAxis = AstSTEELAUTOMATIONLib.eProfRefAxis.web
            .Material = RigidFixStrutMaterial
            .Coating = RigidFixStrutCoating
            .Denotation = RigidFixStrutName
            .Note = RigidFixStrutOthers
            If RigidFixStrutCommodity <> "" Then .ItemNumber = RigidFixStrutCommodity
            .IsMainPart = True
            .MainPartPrefix = RigidFixStrutPrefix
            .Assembly = LotOrPhase
        End With
        ' end corner piece attributes
        '********************************************************

        ' Add Corner piece to results
        ResultObjects.Add(CornerBeam)

        ' Create Corner piece shortenings
        '*********************************************************


        ' Shortening on the web of the purlin on the wall side
        Dim CornerPieceShorteningPlane As New plane

        CornerPieceShorteningPlane.CreateFromPointAndNormal(GlobalCornerPoint1, ThisCS.YAxis)
        CornerPieceShorteningPlane.Translate(StrutData.EndGap)

        Dim CornerShortening As BeamShortening = CornerBeam.addBeamShortening(eBeamEnd.eEndStart, CornerPieceShorteningPlane)
        ResultObjects.Add(CornerShortening)


        ' Shortening on the web of the sub purlin
        CornerPieceShorteningPlane.CreateFromPointAndNormal(GlobalCornerPoint2, ThisCS.YAxis)
        ' The far end is pulled back by EndGap plus the purlin thickness. For example, EndGap 5
        ' and Thickness 2 give 7.
        CornerPieceShorteningPlane.Translate((StrutData.EndGap + PurlinData.Thickness) * -1)

        CornerShortening = CornerBeam.addBeamShortening(eBeamEnd.eEndEnd, CornerPieceShorteningPlane)
        ResultObjects.Add(CornerShortening)
        '*********************************************************
        ' End Corner piece shortenings

        ' Welds the sides of the eaves tie to the cleats
        '*********************************************************
        'Create Welds

        Dim Weld1 As Weld
        Dim CornerBeamToCleatsAos As AstObjectsArr
        Dim OrthoProjPoint As New Point3d

        ' Cleat to Corner Piece welds
        OrthoProjPoint.setFrom(FromSCP2)
        ' CornerPieceShorteningPlane now holds the far-end plane from the second shortening, so the
        ' weld point lands at the next-purlin end of the strut. Moving this block above that
        ' shortening would put the weld at the start end.
        OrthoProjPoint.orthoProject(CornerPieceShorteningPlane)

        ' Corner beam and cleat weld
        CornerBeamToCleatsAos = ThisJoint.CreateObjectsArray()
        CornerBeamToCleatsAos.Add(CornerBeam)
        CornerBeamToCleatsAos.Add(ClEaveDest)

        Weld1 = ThisJoint.CreateWeld(m_WeldRole, UpperWeldType, UpperWeldSize, OrthoProjPoint, ThisCS)
        ' Set seams (welds) Attributes
        With Weld1
            .AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.ASSLOC_SECONDARY
            .ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eWeldSeamGeneric, UpperWeldType,
                                  UpperWeldShape, UpperWeldPreparation, UpperWeldSize, LowerWeldUpperDist)
            .ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eWeldLowerSeam, LowerWeldType, LowerWeldShape,
                                  LowerWeldPreparation, LowerWeldSize, LowerWeldUpperDist)
            .ChangeWeldInfos(Me.WeldSingleLength, Me.WeldContinuous, Me.WeldText)
        End With

        ' Without an eaves-side cleat, the weld is kept per row in m_FirstRowWelds so later code
        ' can connect it. The array must already cover m_RowCount.
        If createClEaveSem = True Then
            CornerBeamToCleatsAos.Add(ClEaveSem)
        Else
            m_FirstRowWelds(m_RowCount) = Weld1
        End If
        '---------------------------------------------------------------------------------
        Weld1.Connect(CornerBeamToCleatsAos, AstSTEELAUTOMATIONLib.eAssembleLocation.ASSLOC_SECONDARY)

        ' Adds Weld to results
        ResultObjects.Add(Weld1)
        '*********************************************************
        ' End of management of seams

        ' Inserts Holes
        '*********************************************************
        Dim TwoPurlinsBolt As AstSTEELAUTOMATIONLib.Bolt
        Dim ThisAos As AstObjectsArr = ThisJoint.CreateObjectsArray()
        If createClEaveSem = True Then ThisAos.Add(ClEaveSem)

        ' Bullone tra arcareccio e traverso
        Dim StrutFixNumber As Integer = CInt(StrutData.NumberOfBolts_Y)
        ' Bolts are keyed by (row, purlin). When a bolt already exists here, it is reused and only
        ' this strut's eaves-side cleat is added to it. The purlin is not added again because the
        ' earlier bolt already connects it.
        If m_StrutFixingBolts(m_RowCount, m_PurlinCount) Is Nothing Then

            ' Get the first insertion point for the bolt
            ThisPoint.setFrom(GlobalCornerPoint1)

            If IsEavesBeam = True Then
                If m_PurlinCount = 0 Then 'eaves beam -------------------------
                    ' A Standard eaves tie gets one bolt row, moved half a GaugeLine2 along -Z of
                    ' SystemCS. When RoofSlope is above 15, the shift is reversed.
                    If EavesTieType = "Standard" Then
                        ' Strut end contact on eaves. NOTE: eaves ties can only be StandardEaves or nofor, not sure if nofor is still been implemented
                        StrutFixNumber = 1

                        ' Move checkpoint point on leg
                        ThisVector.setFrom(SystemCS.ZAxis)
                        ThisVector.Normalize()
                        ThisVector.Multiply(PurlinData.GaugeLine2 / -2)
                        If RoofSlope > 15 Then
                            ThisVector.Multiply(-1)
                        End If
                        ThisPoint.Add(ThisVector)
                    End If
                End If
            End If

            '***************************************************************************
            'start method to add connection bolt for tie between first two standard purlins when diagonal brace is present
            '****************************************************************************
            If m_IsDiagonalBrace(m_PurlinCount, m_NumberOfRows) = True Then
                ' For an RS strut next to a diagonal brace, only one bolt row is used. A single
                ' hole is drilled in the eaves-side cleat on one gauge line, and the bolt goes on
                ' the other.
                If strutType = "RS" Then
                    ' Get the first insertion point for the bolt
                    ThisPoint.setFrom(GlobalCornerPoint1)

                    StrutFixNumber = 1
                    ThisVector.setFrom(SystemCS.ZAxis)
                    ThisVector.Normalize()
                    ThisVector.Multiply(PurlinData.GaugeLine2 / 2)
                    If RoofSlope > 15 Then
                        ThisVector.Multiply(-1)
                    End If
                    ThisPoint.Add(ThisVector)
                    CornerCleatCS1.setFrom(SystemCS)
                    CornerCleatCS1.Origin = ThisPoint
                    CornerCleatCS1.RotateCSAroundX(-Math.PI / 2)
                    Dim StrutHoleRole1 As Role
                    Dim BraceZigHole1 As Hole
                    StrutHoleRole1 = ThisJoint.CreateRole("Hole#12")
                    If createClEaveSem = True Then
                        ' The hole diameter is BoltDiameter + 2. The arranger info gives a
                        ' one-by-one pattern. No hole is made when the eaves-side cleat was
                        ' skipped.
                        BraceZigHole1 = ClEaveSem.CreateHolePattern(StrutHoleRole1, AstSTEELAUTOMATIONLib.eHoleType.AstRectangularPatternHole, AstSTEELAUTOMATIONLib.ePatternArranger.AstRectangularArranger, StrutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eEndStart, CornerCleatCS1)
                        With BraceZigHole1
                            .SetRectangularArrangerInfo(0, 0, 1, 1)
                        End With
                        ResultObjects.Add(BraceZigHole1)
                    End If

                    ' The point jumps by a whole GaugeLine2 to the opposite gauge line. For
                    ' example, with GaugeLine2 = 60, the hole is at +30 and the bolt goes at -30.
                    ThisVector.Multiply(-2)
                    ThisPoint.Add(ThisVector)
                End If
            End If

            ' ThisCS is rebuilt for the bolt. The strut no longer needs the set-out CS.
            ThisCS.setFrom(SystemCS)
            ThisCS.Origin = ThisPoint
            ThisCS.RotateCSAroundX(-Math.PI / 2)

            ' Create Bolt on start (stile/wall side) and adds result
            TwoPurlinsBolt = ThisJoint.CreateBoltInfinitMid(m_StrutBoltsRole, BoltGrade, BoltType, StrutData.HolesPitch_X, PurlinData.GaugeLine2, StrutData.NumberOfBolts_X, StrutFixNumber, StrutData.BoltDiameter, ThisCS)

            With TwoPurlinsBolt
                .AssemblyLocation = eAssembleLocation.ASSLOC_OBJECTBASED
                .BoltSet = BoltAssembly
                .SetHoleTolerance(2, True) ' Expansion = 2mm
            End With
            m_StrutFixingBolts(m_RowCount, m_PurlinCount) = TwoPurlinsBolt
            ThisAos.Add(Purlins(m_PurlinCount))
            ResultObjects.Add(TwoPurlinsBolt)
        Else
            TwoPurlinsBolt = m_StrutFixingBolts(m_RowCount, m_PurlinCount)
        End If

        ' This connect runs for both a new and a reused bolt.
        TwoPurlinsBolt.Connect(ThisAos, AstSTEELAUTOMATIONLib.eAssembleLocation.ASSLOC_OBJECTBASED)

        ' Bullone tra i due arcarecci
        ThisCS.setFrom(SystemCS)
        ThisCS.RotateCSAroundX(-Math.PI / 2)
        ThisPoint.setFrom(GlobalCornerPoint2)

        StrutFixNumber = CInt(StrutData.NumberOfBolts_Y)

        ' Add an extra bolt for the hot rolled portal when only 2 purlins in the eaves area
        If IsRidgeEavesBeam = True Then
            ' On the ridge eaves strut of a purlin that is not hot rolled, the far-end bolt is
            ' reduced to one row on a half-gauge offset.
            If m_PurlinCount = NumberOfPurlins - 2 Then 'ridge eaves beam --------------------
                If IsRidgeHotRolled = False Then
                    StrutFixNumber = 1
                    ThisVector.setFrom(SystemCS.ZAxis)
                    ThisVector.Normalize()
                    ThisVector.Multiply(PurlinData.GaugeLine2 / 2)
                    If RoofSlope > 15 Then
                        ThisVector.Multiply(-1)
                    End If
                    ThisPoint.Add(ThisVector)
                End If
            End If
        End If

        'start method to add connection bolt for tie between first two standard purlins when diagonal brace is present
        If isDiagBraceOnPurlin = False Then
            If m_IsDiagonalBrace(m_PurlinCount, m_NumberOfRows) = True Then
                If strutType = "RS" Then
                    ThisPoint.setFrom(GlobalCornerPoint2)
                    StrutFixNumber = 1
                    ThisVector.setFrom(SystemCS.ZAxis)
                    ThisVector.Normalize()
                    ThisVector.Multiply(PurlinData.GaugeLine2 / -2)
                    If RoofSlope > 15 Then
                        ThisVector.Multiply(-1)
                    End If
                    ThisPoint.Add(ThisVector)

                    CornerCleatCS1.setFrom(SystemCS)
                    CornerCleatCS1.Origin = ThisPoint
                    CornerCleatCS1.RotateCSAroundX(-Math.PI / 2)
                    Dim StrutHoleRole2 As Role
                    Dim BraceZigHole As Hole
                    StrutHoleRole2 = ThisJoint.CreateRole("Hole#12")
                    BraceZigHole = ClEaveDest.CreateHolePattern(StrutHoleRole2, AstSTEELAUTOMATIONLib.eHoleType.AstRectangularPatternHole, AstSTEELAUTOMATIONLib.ePatternArranger.AstRectangularArranger, StrutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eEndStart, CornerCleatCS1)
                    With BraceZigHole
                        .SetRectangularArrangerInfo(0, 0, 1, 1)
                    End With
                    ResultObjects.Add(BraceZigHole)

                    ' The same gauge-line swap as on the start side: the hole is at -GaugeLine2/2
                    ' and the bolt is at +GaugeLine2/2.
                    ThisVector.Multiply(-2)
                    ThisPoint.Add(ThisVector)
                End If
            End If
        End If
        'end method to add connection bolt for tie between first two standard purlins when diagonal brace is present


        ThisCS.Origin = ThisPoint

        ' Fix for rotation of CS for subpurlin fixing in Tiled roof condition as web is towards the side of the purlin on the last purlin
        If Me.RoofCondition = "Standard" OrElse Me.RoofCondition = "Tiled" Then
            ' On the last strut of a Standard or Tiled roof, the bolt CS is turned half a turn
            ' about Y so the bolts point toward the web side.
            If m_PurlinCount = NumberOfPurlins - 2 Then
                ThisCS.RotateCSAroundY(Math.PI)
            End If
        End If

        Dim TwoPurlinsBolt2 As AstSTEELAUTOMATIONLib.Bolt = ThisJoint.CreateBoltInfinitMid(m_StrutBoltsRole, BoltGrade, BoltType, StrutData.HolesPitch_X, PurlinData.GaugeLine2, StrutData.NumberOfBolts_X, StrutFixNumber, StrutData.BoltDiameter, ThisCS)

        With TwoPurlinsBolt2
            .AssemblyLocation = eAssembleLocation.ASSLOC_OBJECTBASED
            .BoltSet = BoltAssembly
            .SetHoleTolerance(2, True) ' Expansion = 2mm
        End With

        ThisAos = ThisJoint.CreateObjectsArray()
        ThisAos.Add(ClEaveDest)
        ThisAos.Add(Purlins(m_PurlinCount + 1))
        ' The bolt is stored under the next purlin's index, so the next strut along the row finds
        ' it at the reuse check and connects its own eaves-side cleat to it instead of creating a
        ' second bolt. This relies on struts being built in rising purlin order.
        m_StrutFixingBolts(m_RowCount, m_PurlinCount + 1) = TwoPurlinsBolt2


        TwoPurlinsBolt2.Connect(ThisAos, AstSTEELAUTOMATIONLib.eAssembleLocation.ASSLOC_OBJECTBASED)
        ResultObjects.Add(TwoPurlinsBolt2)

        ' Add tie length correction for the tie bolted to the last purlin for Standard roof condition and Tiled
        If Me.RoofCondition = "Standard" OrElse Me.RoofCondition = "Tiled" Then
            If (m_PurlinCount = NumberOfPurlins - 2) Then
                ' The bolt length is extended by the cleat leg plus 1. For example, a 40 leg gives
                ' 41.
                TwoPurlinsBolt2.BindingLengthAddition = ClEaveDestLeg + 1.0
            End If
        End If

    End Sub

#End Region


End Class

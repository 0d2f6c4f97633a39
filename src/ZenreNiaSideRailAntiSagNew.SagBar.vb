Imports System.Diagnostics.CodeAnalysis
Imports ASBaseLibrary

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2
    ''' <summary>
    ''' Builds two sag bars between side rails m_RailCount and m_RailCount + 1, set out settingOut
    ''' along the system X axis, then trims them and punches matching holes. At the bottom of the
    ''' first pair and the top of the last pair of C-section rails, it may instead add two clamp
    ''' plates, their holes and a weld. Throws CancelRuleException if the axis misses either rail,
    ''' and can change SideRailFlushWeb for later calls.
    ''' </summary>
    Private Sub CreateSideRailSagBar(ByVal settingOut As Double, ByVal strutData As ColdRolledStrut, Optional IsPreDiagonalBrace As Boolean = False, Optional IsPostDiagonalBrace As Boolean = False)

        Dim plane_0 As DSCGEOMCOMLib.CS3d = New DSCGEOMCOMLib.CS3dClass()

        ' Only the origin of this copy changes below, so plane_0 keeps the axes of SystemCS, and
        ' the code uses either set of axes interchangeably. Example: settingOut 1500 moves the
        ' origin 1500 along X.
        plane_0.setFrom(Me.SystemCS)

        Dim vector3d_0 As DSCGEOMCOMLib.Vector3d = New DSCGEOMCOMLib.Vector3dClass()
        Dim point3d_2 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

        vector3d_0.setFrom(plane_0.XAxis)
        vector3d_0.Normalize()
        vector3d_0.Multiply(settingOut)
        point3d_2.setFrom(plane_0.Origin)
        point3d_2.Add(vector3d_0)

        plane_0.Origin = point3d_2
        Dim point3d_0 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass(), point3d_1 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()
        ' Local Z is GaugeLine1 + GaugeLine2 / 2, halfway between Z GaugeLine1 and GaugeLine1 +
        ' GaugeLine2. Example: 40 and 60 give 70. The axis runs along plane Y, so both rail hits
        ' keep this X and Z.
        point3d_0.Create(0, -9999, Me.RailData.GaugeLine1 + Me.RailData.GaugeLine2 / 2)
        point3d_0.TransformBy(plane_0.Matrix3d)

        Dim axis_0 As New Axis()
        axis_0.Direction.setFrom(plane_0.YAxis)
        axis_0.Origin.setFrom(point3d_0)

        ' SideRails must hold an item at m_RailCount + 1.
        Dim RailFirst As AstSTEELAUTOMATIONLib.StraightBeam = Me.SideRails.Item(m_RailCount)

        Dim RailSecond As AstSTEELAUTOMATIONLib.StraightBeam = Me.SideRails.Item(m_RailCount + 1)

        Dim dbl_1 As Double = GetRailThickness(RailFirst, Me.ManufacturerName)
        Dim dbl_3 As Double = GetRailThickness(RailSecond, Me.ManufacturerName)

        Dim point3d_3 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()
        ' Nothing has been added to ResultObjects yet in this call, so cancelling here leaves no
        ' partial output for this pair.
        If Not axis_0.IntersectWithBeam(RailFirst, point3d_3, AstSTEELAUTOMATIONLib.eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException()
        End If

        ' Both intersections write into point3d_3, so the first hit must be copied out before the
        ' second call overwrites it.
        point3d_0.setFrom(point3d_3)
        If Not axis_0.IntersectWithBeam(RailSecond, point3d_3, AstSTEELAUTOMATIONLib.eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException()
        End If

        point3d_1.setFrom(point3d_3)

        Dim cs3d_1 As DSCGEOMCOMLib.CS3d = New DSCGEOMCOMLib.CS3dClass()
        Dim point3d_4 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass(), point3d_5 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

        ' bool_0 and bool_1 record that clamp plates were built at the first or second rail. They
        ' later switch the end trims and stop that rail from being punched.
        Dim bool_0 As Boolean = False
        Dim bool_1 As Boolean = False

        ' Bottom-end clamp plates are considered only for the first pair of C-section rails.
        If m_RailCount = 0 AndAlso Me.IsCSection Then

            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Bottom" Then

                ' Example for the height argument: Height 200, GaugeLine1 40 and GaugeLine2 60
                ' give 200 − 70 = 130. A True result builds no clamps, so the rail is punched
                ' further down instead.
                If Me.CheckRailFlange(plane_0, RailFirst, point3d_1, RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2), 3) Then

                    ' Downgrades the flush-web setting on the member itself: Both becomes Top and
                    ' Bottom becomes None. The top-end test below in this call and every later
                    ' call see the reduced value.
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Top"
                    ElseIf SideRailFlushWeb = "Bottom" Then
                        SideRailFlushWeb = "None"
                    End If

                Else

                    vector3d_0.setFrom(plane_0.YAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(RailFirst.ProfType.GeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonData_Height))
                    ' Moves point3d_0 itself, not a copy, so the sag bar start and the clamp-plate
                    ' holes both begin from this raised point. Example: a profile height of 200
                    ' lifts it 200 along plane Y.
                    point3d_0.Add(vector3d_0)
                    point3d_4.setFrom(point3d_0)
                    point3d_5.setFrom(point3d_0)

                    vector3d_0.setFrom(Me.SystemCS.ZAxis)
                    vector3d_0.Normalize()
                    ' The same vector, reversed, gives the other end, so the plate is centred on
                    ' the raised point. Example: a Lenght of 120 puts the ends at +60 and −60
                    ' along Z.
                    vector3d_0.Multiply(strutData.Cleat.Lenght / 2)
                    point3d_4.Add(vector3d_0)
                    vector3d_0.Multiply(-1)
                    point3d_5.Add(vector3d_0)

                    vector3d_0.setFrom(Me.SystemCS.XAxis)
                    vector3d_0.Normalize()
                    ' The stagger along X is m_StrutStaggerFact × HolesPitch_X / 2. Example: pitch
                    ' 60 and factor 1 give 30. The same shift at the holes and bars keeps plates,
                    ' bars and holes in line.
                    vector3d_0.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                    point3d_4.Add(vector3d_0)
                    point3d_5.Add(vector3d_0)

                    Dim point3d_7 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

                    ' Saved before the Y offsets, so the weld sits on the plate centre line at the
                    ' rail rather than on either plate.
                    point3d_7.setFrom(point3d_4)

                    vector3d_0.setFrom(plane_0.YAxis)
                    vector3d_0.Normalize()
                    ' The plates end up on opposite sides: the first at +Offset/2, the second at
                    ' Offset/2 − (Offset + dbl_1). Example: Offset 10 and dbl_1 2 give +5 and −7.
                    vector3d_0.Multiply(strutData.Offset / 2)

                    point3d_4.Add(vector3d_0)
                    point3d_5.Add(vector3d_0)

                    cs3d_1.setFrom(plane_0)
                    ' The order matters: rotating about Y and then X gives the plate frame.
                    ' Swapping the two rotations gives a different frame.
                    cs3d_1.RotateCSAroundY(Math.PI / 2)
                    cs3d_1.RotateCSAroundX(Math.PI / 2)

                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim SB_AntiSagBar As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, point3d_4, point3d_5, cs3d_1)
                    SB_AntiSagBar.Material = ClampPlateMaterial
                    SB_AntiSagBar.Coating = ClampPlateCoating
                    SB_AntiSagBar.Denotation = ClampPlateName
                    SB_AntiSagBar.Note = ClampPlateOthers
                    ' ItemNumber is assigned only when a commodity is given.
                    If ClampPlateCommodity <> "" Then
                        SB_AntiSagBar.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(SB_AntiSagBar)

                    'Eaves Beam  Draw 
                    vector3d_0.setFrom(plane_0.YAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(strutData.Offset + dbl_1)
                    vector3d_0.Multiply(-1)

                    point3d_4.Add(vector3d_0)
                    point3d_5.Add(vector3d_0)
                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)

                    Dim sbAntiSag As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, point3d_4, point3d_5, cs3d_1)
                    sbAntiSag.Material = ClampPlateMaterial
                    sbAntiSag.Coating = ClampPlateCoating
                    sbAntiSag.Denotation = ClampPlateName
                    sbAntiSag.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        sbAntiSag.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(sbAntiSag)

                    ' Resets cs3d_1, discarding the plate rotations, before the hole frame is
                    ' built.
                    cs3d_1.setFrom(plane_0)

                    Dim eaicRole As AstSTEELAUTOMATIONLib.Role = Me.ThisJoint.CreateRole("Hole#11")

                    point3d_2.setFrom(point3d_0)

                    vector3d_0.setFrom(Me.SystemCS.XAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))

                    point3d_2.Add(vector3d_0)
                    cs3d_1.Origin = point3d_2

                    cs3d_1.RotateCSAroundX(Math.PI / 2)

                    ' The hole diameter is BoltDiameter + 2; example: 12 gives 14. Both plates use
                    ' the same frame, so their holes line up.
                    Dim hole As AstSTEELAUTOMATIONLib.Hole = SB_AntiSagBar.CreateHolePattern(eaicRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_1)

                    ' One column with zero X pitch, holding HolesIn_Y holes spaced GaugeLine2
                    ' apart.
                    hole.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole)

                    Dim hole1 As AstSTEELAUTOMATIONLib.Hole = sbAntiSag.CreateHolePattern(eaicRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_1)

                    hole1.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole1)

                    'EavesBeam Welds Draw
                    Dim objWeld_EB As AstSTEELAUTOMATIONLib.Weld
                    Dim objectsArray_EB As AstSTEELAUTOMATIONLib.AstObjectsArr

                    objectsArray_EB = Me.ThisJoint.CreateObjectsArray()
                    objectsArray_EB.Add(SB_AntiSagBar)
                    objectsArray_EB.Add(RailFirst)
                    objectsArray_EB.Add(sbAntiSag)
                    cs3d_1.setFrom(plane_0)
                    ' The weld frame is turned −90° about X here; the top end uses +90°.
                    cs3d_1.RotateCSAroundX(-Math.PI / 2)
                    cs3d_1.Origin = point3d_7
                    objWeld_EB = Me.ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, strutData.Offset, point3d_7, cs3d_1)
                    objWeld_EB.AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1
                    objWeld_EB.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_All, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, strutData.Offset, dbl_1)
                    objWeld_EB.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_2nd, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, strutData.Offset, dbl_1)
                    objWeld_EB.ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
                    objWeld_EB.Connect(objectsArray_EB, AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1)
                    Me.ResultObjects.Add(objWeld_EB)

                    bool_0 = True
                End If
            End If
        End If

        ' Top-end clamp plates are considered only for the last pair. When NumberOfRails is 2,
        ' both blocks run in the same call.
        If m_RailCount = NumberOfRails - 2 AndAlso Me.IsCSection Then

            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Top" Then

                ' VB binds AndAlso tighter than OrElse, so this reads (IsEavesBeam AndAlso
                ' EavesHangerStrut) OrElse CheckRailFlange(...). For an eaves beam with a hanger
                ' strut the flange check is never called, and the setting is downgraded with no
                ' clamp plates. If NumberOfRails is 2, point3d_0 may already have been raised by
                ' the rail height in the bottom-end block.
                If IsEavesBeam AndAlso EavesHangerStrut OrElse Me.CheckRailFlange(plane_0, RailSecond, point3d_0, RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2), 3) Then
                    ' Mirrors the bottom-end downgrade: Both becomes Bottom and Top becomes None.
                    ' The change also persists on the member.
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Bottom"
                    ElseIf SideRailFlushWeb = "Top" Then
                        SideRailFlushWeb = "None"
                    End If
                Else

                    vector3d_0.setFrom(plane_0.YAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(RailFirst.ProfType.GeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonData_Height) - dbl_1)
                    vector3d_0.Multiply(-1)
                    ' Moves point3d_1 itself, so the sag bar end follows it. The distance is
                    ' RailFirst's profile height less dbl_1. Example: height 200 and dbl_1 2 move
                    ' it 198 back along plane Y.
                    point3d_1.Add(vector3d_0)
                    point3d_4.setFrom(point3d_1)
                    point3d_5.setFrom(point3d_1)

                    vector3d_0.setFrom(Me.SystemCS.ZAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(strutData.Cleat.Lenght / 2)
                    point3d_4.Add(vector3d_0)
                    vector3d_0.Multiply(-1)
                    point3d_5.Add(vector3d_0)

                    vector3d_0.setFrom(Me.SystemCS.XAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                    point3d_4.Add(vector3d_0)
                    point3d_5.Add(vector3d_0)

                    Dim point3d_7 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

                    point3d_7.setFrom(point3d_4)

                    vector3d_0.setFrom(plane_0.YAxis)
                    vector3d_0.Normalize()
                    ' This mirrors the bottom end: the first plate at −Offset/2, the second moved
                    ' +(Offset + dbl_3). Example: Offset 10 and dbl_3 2 give −5 and +7.
                    vector3d_0.Multiply(strutData.Offset / -2)
                    point3d_4.Add(vector3d_0)
                    point3d_5.Add(vector3d_0)

                    cs3d_1.setFrom(plane_0)
                    cs3d_1.RotateCSAroundY(Math.PI / 2)
                    cs3d_1.RotateCSAroundX(Math.PI / 2)

                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim SB_AntiSagBar As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, point3d_4, point3d_5, cs3d_1)
                    SB_AntiSagBar.Material = ClampPlateMaterial
                    SB_AntiSagBar.Coating = ClampPlateCoating
                    SB_AntiSagBar.Denotation = ClampPlateName
                    SB_AntiSagBar.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        SB_AntiSagBar.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(SB_AntiSagBar)

                    'Eaves Beam Draw 
                    vector3d_0.setFrom(plane_0.YAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(strutData.Offset + dbl_3)
                    point3d_4.Add(vector3d_0)
                    point3d_5.Add(vector3d_0)
                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim sbAntiSag As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, point3d_4, point3d_5, cs3d_1)
                    sbAntiSag.Material = ClampPlateMaterial
                    sbAntiSag.Coating = ClampPlateCoating
                    sbAntiSag.Denotation = ClampPlateName
                    sbAntiSag.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        sbAntiSag.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(sbAntiSag)

                    cs3d_1.setFrom(plane_0)

                    Dim EAICRole As AstSTEELAUTOMATIONLib.Role = Me.ThisJoint.CreateRole("Hole#11")

                    point3d_2.setFrom(point3d_1)

                    vector3d_0.setFrom(Me.SystemCS.XAxis)
                    vector3d_0.Normalize()
                    vector3d_0.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))

                    point3d_2.Add(vector3d_0)
                    cs3d_1.Origin = point3d_2

                    cs3d_1.RotateCSAroundX(Math.PI / 2)

                    Dim hole As AstSTEELAUTOMATIONLib.Hole = SB_AntiSagBar.CreateHolePattern(EAICRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_1)

                    hole.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole)

                    Dim hole1 As AstSTEELAUTOMATIONLib.Hole = sbAntiSag.CreateHolePattern(EAICRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_1)

                    hole1.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole1)

                    'EavesBeam Welds Draw
                    Dim objWeld_EB As AstSTEELAUTOMATIONLib.Weld
                    Dim objectsArray_EB As AstSTEELAUTOMATIONLib.AstObjectsArr

                    objectsArray_EB = Me.ThisJoint.CreateObjectsArray()
                    objectsArray_EB.Add(SB_AntiSagBar)
                    objectsArray_EB.Add(RailSecond)
                    objectsArray_EB.Add(sbAntiSag)
                    cs3d_1.setFrom(plane_0)
                    cs3d_1.RotateCSAroundX(Math.PI / 2)
                    cs3d_1.Origin = point3d_7
                    objWeld_EB = Me.ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, strutData.Offset, point3d_7, cs3d_1)
                    objWeld_EB.AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1
                    objWeld_EB.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_All, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, strutData.Offset, dbl_3)
                    objWeld_EB.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_2nd, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, strutData.Offset, dbl_3)
                    objWeld_EB.ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
                    objWeld_EB.Connect(objectsArray_EB, AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1)
                    Me.ResultObjects.Add(objWeld_EB)

                    bool_1 = True

                End If
            End If

        End If

        point3d_4.setFrom(point3d_0)

        point3d_5.setFrom(point3d_1)

        vector3d_0.setFrom(Me.SystemCS.XAxis)
        vector3d_0.Normalize()
        vector3d_0.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
        point3d_4.Add(vector3d_0)
        point3d_5.Add(vector3d_0)

        vector3d_0.setFrom(Me.SystemCS.ZAxis)
        vector3d_0.Normalize()
        ' Places the first bar GaugeLine2 / 2 above the hit line along Z; the second is then moved
        ' −GaugeLine2. Example: with GaugeLine1 40 and GaugeLine2 60 the bars sit at local Z 100
        ' and 40.
        vector3d_0.Multiply(Me.RailData.GaugeLine2 / 2)
        point3d_4.Add(vector3d_0)
        point3d_5.Add(vector3d_0)

        'Draw The Sagbar Strut

        m_SagbarRole = ConstructionHelpers.ConstructRole(SagbarRoleName & "#10" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_SagbarRole)

        Dim SB_SagBarFirst As AstSTEELAUTOMATIONLib.StraightBeam
        Dim SB_SagBarSecond As AstSTEELAUTOMATIONLib.StraightBeam
        ' Pre-diagonal braces, and post-diagonal ones with more than 2 rows, use the cleat
        ' section. The test for the second bar must match so both bars get the same section.
        If IsPreDiagonalBrace OrElse (IsPostDiagonalBrace AndAlso m_NumberOfRows > 2) Then
            SB_SagBarFirst = Me.ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_SagbarRole, point3d_4, point3d_5, plane_0)
        Else
            SB_SagBarFirst = Me.ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_SagbarRole, point3d_4, point3d_5, plane_0)
        End If
        SB_SagBarFirst.Material = SagbarMaterial
        SB_SagBarFirst.Coating = SagbarCoating
        SB_SagBarFirst.Denotation = SagbarName
        SB_SagBarFirst.Note = SagbarOthers
        If SagbarCommodity <> "" Then
            SB_SagBarFirst.ItemNumber = SagbarCommodity
        End If
        SB_SagBarFirst.IsMainPart = True
        SB_SagBarFirst.MainPartPrefix = SagbarPrefix
        SB_SagBarFirst.Assembly = Me.LotOrPhase
        Me.ResultObjects.Add(SB_SagBarFirst)

        vector3d_0.setFrom(Me.SystemCS.ZAxis)
        vector3d_0.Normalize()
        vector3d_0.Multiply(Me.RailData.GaugeLine2 * -1)
        point3d_4.Add(vector3d_0)
        point3d_5.Add(vector3d_0)

        'Draw The Sagbar Strut
        m_SagbarRole = ConstructionHelpers.ConstructRole(SagbarRoleName & "#10" & m_RailCount & m_RowCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_SagbarRole)

        If IsPreDiagonalBrace OrElse (IsPostDiagonalBrace AndAlso m_NumberOfRows > 2) Then
            SB_SagBarSecond = Me.ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_SagbarRole, point3d_4, point3d_5, plane_0)
        Else
            SB_SagBarSecond = Me.ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_SagbarRole, point3d_4, point3d_5, plane_0)
        End If

        SB_SagBarSecond.Material = SagbarMaterial
        SB_SagBarSecond.Coating = SagbarCoating
        SB_SagBarSecond.Denotation = SagbarName
        SB_SagBarSecond.Note = SagbarOthers
        If SagbarCommodity <> "" Then
            SB_SagBarSecond.ItemNumber = SagbarCommodity
        End If
        SB_SagBarSecond.IsMainPart = True
        SB_SagBarSecond.MainPartPrefix = SagbarPrefix
        SB_SagBarSecond.Assembly = Me.LotOrPhase
        Me.ResultObjects.Add(SB_SagBarSecond)

        ' Despite its name, cs3d_2 is a plane, and it is reused for both cut planes.
        Dim cs3d_2 As DSCGEOMCOMLib.plane = New DSCGEOMCOMLib.planeClass()
        cs3d_1.setFrom(plane_0)

        vector3d_0.setFrom(plane_0.YAxis)
        vector3d_0.Normalize()
        If bool_0 Then
            vector3d_0.Multiply(strutData.Offset)
        Else
            vector3d_0.Multiply(strutData.EndGap + dbl_1)
        End If

        point3d_2.setFrom(point3d_4)
        point3d_2.Add(vector3d_0)
        ' The plane is built from point3d_4, the second bar's start. The bars differ only along Z
        ' and the normal is plane Y, so one plane trims both. The cut is Offset with a clamp, else
        ' EndGap + dbl_1. Example: EndGap 10 and dbl_1 2 give a cut 12 from the start.
        cs3d_2.CreateFromPointAndNormal(point3d_2, plane_0.YAxis)

        Dim ObjBeamshortening As AstSTEELAUTOMATIONLib.BeamShortening = SB_SagBarFirst.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_2)
        Me.ResultObjects.Add(ObjBeamshortening)

        ObjBeamshortening = SB_SagBarSecond.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_2)
        Me.ResultObjects.Add(ObjBeamshortening)

        vector3d_0.setFrom(plane_0.YAxis)
        vector3d_0.Normalize()

        ' At the top end the cut is −Offset with a clamp, else −EndGap with no rail thickness
        ' added.
        If bool_1 Then
            vector3d_0.Multiply(-strutData.Offset)
        Else
            vector3d_0.Multiply(-strutData.EndGap)
        End If

        point3d_2.setFrom(point3d_5)
        point3d_2.Add(vector3d_0)

        ' Length is a magnitude, so the end trim is skipped only when EndGap is 0 and there is no
        ' clamp; the bars then end where point3d_5 put them. With a clamp the trim runs even if
        ' Offset is 0.
        If vector3d_0.Length > 0 OrElse bool_1 Then
            cs3d_2.CreateFromPointAndNormal(point3d_2, plane_0.YAxis)

            ObjBeamshortening = SB_SagBarFirst.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_End, cs3d_2)
            Me.ResultObjects.Add(ObjBeamshortening)

            ObjBeamshortening = SB_SagBarSecond.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_End, cs3d_2)
            Me.ResultObjects.Add(ObjBeamshortening)
        End If

        Dim hole_1 As AstSTEELAUTOMATIONLib.Hole

        Dim int_0 As Integer = strutData.HolesIn_X

        Dim eaicRole1 As AstSTEELAUTOMATIONLib.Role = Me.ThisJoint.CreateRole("Hole")

        ' With clamp plates at the start, their holes replace the rail holes, so RailFirst is
        ' punched only without them.
        If Not bool_0 Then

            cs3d_1.setFrom(plane_0)
            point3d_2.setFrom(point3d_0)

            ' A post-diagonal brace gets a single column shifted half a pitch, in line with the
            ' bar stagger.
            If IsPostDiagonalBrace Then
                int_0 = 1
                vector3d_0.setFrom(plane_0.XAxis)
                vector3d_0.Normalize()
                vector3d_0.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                point3d_2.Add(vector3d_0)
            End If


            cs3d_1.Origin = point3d_2
            cs3d_1.RotateCSAroundX(Math.PI / 2)
            hole_1 = RailFirst.CreateHolePattern(eaicRole1, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_1)
            hole_1.SetRectangularArrangerInfo(strutData.HolesPitch_X, Me.RailData.GaugeLine2, int_0, strutData.HolesIn_Y)

            Me.ResultObjects.Add(hole_1)

        End If

        If Not bool_1 Then

            cs3d_1.setFrom(plane_0)
            point3d_2.setFrom(point3d_1)
            cs3d_1.Origin = point3d_2
            cs3d_1.RotateCSAroundX(Math.PI / 2)
            ' Reset, because the RailFirst block may have set int_0 to 1.
            int_0 = strutData.HolesIn_X

            ' RailSecond is punched only for the last pair or a pre-diagonal brace. For other
            ' pairs that rail is RailFirst, at index m_RailCount + 1, of the next pair.
            If m_RailCount = NumberOfRails - 2 OrElse IsPreDiagonalBrace Then

                If Me.IsEavesBeam OrElse IsPreDiagonalBrace Then

                    int_0 = 1

                    ' Example: pitch 60 and factor 1 shift the single column 30 along X.
                    vector3d_0.Create(strutData.HolesPitch_X / 2 * m_StrutStaggerFact, 0, 0)
                    cs3d_1.TranslateCS(vector3d_0)
                End If

                hole_1 = RailSecond.CreateHolePattern(eaicRole1, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cs3d_1)
                hole_1.SetRectangularArrangerInfo(strutData.HolesPitch_X, Me.RailData.GaugeLine2, int_0, strutData.HolesIn_Y)

                Me.ResultObjects.Add(hole_1)
            End If

        End If

    End Sub

End Class

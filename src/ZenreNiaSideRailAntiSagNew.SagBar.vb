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
        CType(plane_0, DSCGEOMCOMLib.ICS3d).setFrom(Me.SystemCS)

        Dim vector3d_0 As DSCGEOMCOMLib.Vector3d = New DSCGEOMCOMLib.Vector3dClass()
        Dim point3d_2 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).XAxis)
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(settingOut)
        CType(point3d_2, DSCGEOMCOMLib.IPoint3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).Origin)
        CType(point3d_2, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

        CType(plane_0, DSCGEOMCOMLib.ICS3d).Origin = point3d_2
        Dim point3d_0 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass(), point3d_1 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()
        ' Local Z is GaugeLine1 + GaugeLine2 / 2, halfway between Z GaugeLine1 and GaugeLine1 +
        ' GaugeLine2. Example: 40 and 60 give 70. The axis runs along plane Y, so both rail hits
        ' keep this X and Z.
        point3d_0.Create(0, -9999, Me.RailData.GaugeLine1 + Me.RailData.GaugeLine2 / 2)
        CType(point3d_0, DSCGEOMCOMLib.IPoint3d).TransformBy(CType(plane_0, DSCGEOMCOMLib.ICS3d).Matrix3d)

        Dim axis_0 As New Axis()
        CType(axis_0.Direction, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
        CType(axis_0.Origin, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_0)

        ' SideRails must hold an item at m_RailCount + 1.
        Dim RailFirst As AstSTEELAUTOMATIONLib.StraightBeam = CType(Me.SideRails.Item(m_RailCount), AstSTEELAUTOMATIONLib.StraightBeam)

        Dim RailSecond As AstSTEELAUTOMATIONLib.StraightBeam = CType(Me.SideRails.Item(m_RailCount + 1), AstSTEELAUTOMATIONLib.StraightBeam)

        Dim dbl_1 As Double = GetRailThickness(RailFirst, Me.ManufacturerName)
        Dim dbl_3 As Double = GetRailThickness(RailSecond, Me.ManufacturerName)

        Dim point3d_3 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()
        ' Nothing has been added to ResultObjects yet in this call, so cancelling here leaves no
        ' partial output for this pair.
        If Not axis_0.IntersectWithBeam(RailFirst, point3d_3, CType(0, AstSTEELAUTOMATIONLib.eBodyContext), True, False) Then
            Throw New CancelRuleException()
        End If

        ' Both intersections write into point3d_3, so the first hit must be copied out before the
        ' second call overwrites it.
        CType(point3d_0, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_3)
        If Not axis_0.IntersectWithBeam(RailSecond, point3d_3, CType(0, AstSTEELAUTOMATIONLib.eBodyContext), True, False) Then
            Throw New CancelRuleException()
        End If

        CType(point3d_1, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_3)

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

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(CType(RailFirst, AstSTEELAUTOMATIONLib.IStraightBeam).ProfType.GeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonData_Height))
                    ' Moves point3d_0 itself, not a copy, so the sag bar start and the clamp-plate
                    ' holes both begin from this raised point. Example: a profile height of 200
                    ' lifts it 200 along plane Y.
                    CType(point3d_0, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_0)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_0)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).ZAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    ' The same vector, reversed, gives the other end, so the plate is centred on
                    ' the raised point. Example: a Lenght of 120 puts the ends at +60 and −60
                    ' along Z.
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.Cleat.Lenght / 2)
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(-1)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).XAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    ' The stagger along X is m_StrutStaggerFact × HolesPitch_X / 2. Example: pitch
                    ' 60 and factor 1 give 30. The same shift at the holes and bars keeps plates,
                    ' bars and holes in line.
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

                    Dim point3d_7 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

                    ' Saved before the Y offsets, so the weld sits on the plate centre line at the
                    ' rail rather than on either plate.
                    CType(point3d_7, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_4)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    ' The plates end up on opposite sides: the first at +Offset/2, the second at
                    ' Offset/2 − (Offset + dbl_1). Example: Offset 10 and dbl_1 2 give +5 and −7.
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.Offset / 2)

                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)
                    ' The order matters: rotating about Y and then X gives the plate frame.
                    ' Swapping the two rotations gives a different frame.
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundY(Math.PI / 2)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(Math.PI / 2)

                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, CType(203, AstSTEELAUTOMATIONLib.eClassType), False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim SB_AntiSagBar As AstSTEELAUTOMATIONLib.StraightBeam = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Material = ClampPlateMaterial
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Coating = ClampPlateCoating
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Denotation = ClampPlateName
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Note = ClampPlateOthers
                    ' ItemNumber is assigned only when a commodity is given.
                    If ClampPlateCommodity <> "" Then
                        CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).ItemNumber = ClampPlateCommodity
                    End If

                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IAstObject))

                    'Eaves Beam  Draw 
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.Offset + dbl_1)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(-1)

                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, CType(203, AstSTEELAUTOMATIONLib.eClassType), False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)

                    Dim sbAntiSag As AstSTEELAUTOMATIONLib.StraightBeam = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Material = ClampPlateMaterial
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Coating = ClampPlateCoating
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Denotation = ClampPlateName
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).ItemNumber = ClampPlateCommodity
                    End If

                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(sbAntiSag, AstSTEELAUTOMATIONLib.IAstObject))

                    ' Resets cs3d_1, discarding the plate rotations, before the hole frame is
                    ' built.
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)

                    Dim eaicRole As AstSTEELAUTOMATIONLib.Role = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateRole("Hole#11")

                    CType(point3d_2, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_0)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).XAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))

                    CType(point3d_2, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).Origin = point3d_2

                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(Math.PI / 2)

                    ' The hole diameter is BoltDiameter + 2; example: 12 gives 14. Both plates use
                    ' the same frame, so their holes line up.
                    Dim hole As AstSTEELAUTOMATIONLib.Hole = CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).CreateHolePattern(eaicRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))

                    ' One column with zero X pitch, holding HolesIn_Y holes spaced GaugeLine2
                    ' apart.
                    CType(hole, AstSTEELAUTOMATIONLib.IHole).SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(hole, AstSTEELAUTOMATIONLib.IAstObject))

                    Dim hole1 As AstSTEELAUTOMATIONLib.Hole = CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).CreateHolePattern(eaicRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))

                    CType(hole1, AstSTEELAUTOMATIONLib.IHole).SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(hole1, AstSTEELAUTOMATIONLib.IAstObject))

                    'EavesBeam Welds Draw
                    Dim objWeld_EB As AstSTEELAUTOMATIONLib.Weld
                    Dim objectsArray_EB As AstSTEELAUTOMATIONLib.AstObjectsArr

                    objectsArray_EB = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateObjectsArray()
                    CType(objectsArray_EB, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IAstObject))
                    CType(objectsArray_EB, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(RailFirst, AstSTEELAUTOMATIONLib.IAstObject))
                    CType(objectsArray_EB, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(sbAntiSag, AstSTEELAUTOMATIONLib.IAstObject))
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)
                    ' The weld frame is turned −90° about X here; the top end uses +90°.
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(-Math.PI / 2)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).Origin = point3d_7
                    objWeld_EB = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateWeld(m_WeldsRole, UpperWeldType, strutData.Offset, CType(point3d_7, AstSTEELAUTOMATIONLib.IPoint3d), CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_All, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, strutData.Offset, dbl_1)
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_2nd, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, strutData.Offset, dbl_1)
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).Connect(objectsArray_EB, AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1)
                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(objWeld_EB, AstSTEELAUTOMATIONLib.IAstObject))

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

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(CType(RailFirst, AstSTEELAUTOMATIONLib.IStraightBeam).ProfType.GeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonData_Height) - dbl_1)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(-1)
                    ' Moves point3d_1 itself, so the sag bar end follows it. The distance is
                    ' RailFirst's profile height less dbl_1. Example: height 200 and dbl_1 2 move
                    ' it 198 back along plane Y.
                    CType(point3d_1, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_1)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_1)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).ZAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.Cleat.Lenght / 2)
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(-1)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).XAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

                    Dim point3d_7 As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

                    CType(point3d_7, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_4)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    ' This mirrors the bottom end: the first plate at −Offset/2, the second moved
                    ' +(Offset + dbl_3). Example: Offset 10 and dbl_3 2 give −5 and +7.
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.Offset / -2)
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundY(Math.PI / 2)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(Math.PI / 2)

                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, CType(203, AstSTEELAUTOMATIONLib.eClassType), False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim SB_AntiSagBar As AstSTEELAUTOMATIONLib.StraightBeam = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Material = ClampPlateMaterial
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Coating = ClampPlateCoating
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Denotation = ClampPlateName
                    CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).ItemNumber = ClampPlateCommodity
                    End If

                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IAstObject))

                    'Eaves Beam Draw 
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.Offset + dbl_3)
                    CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, CType(203, AstSTEELAUTOMATIONLib.eClassType), False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim sbAntiSag As AstSTEELAUTOMATIONLib.StraightBeam = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Material = ClampPlateMaterial
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Coating = ClampPlateCoating
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Denotation = ClampPlateName
                    CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).ItemNumber = ClampPlateCommodity
                    End If

                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(sbAntiSag, AstSTEELAUTOMATIONLib.IAstObject))

                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)

                    Dim EAICRole As AstSTEELAUTOMATIONLib.Role = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateRole("Hole#11")

                    CType(point3d_2, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_1)

                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).XAxis)
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))

                    CType(point3d_2, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).Origin = point3d_2

                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(Math.PI / 2)

                    Dim hole As AstSTEELAUTOMATIONLib.Hole = CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IStraightBeam).CreateHolePattern(EAICRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))

                    CType(hole, AstSTEELAUTOMATIONLib.IHole).SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(hole, AstSTEELAUTOMATIONLib.IAstObject))

                    Dim hole1 As AstSTEELAUTOMATIONLib.Hole = CType(sbAntiSag, AstSTEELAUTOMATIONLib.IStraightBeam).CreateHolePattern(EAICRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))

                    CType(hole1, AstSTEELAUTOMATIONLib.IHole).SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(hole1, AstSTEELAUTOMATIONLib.IAstObject))

                    'EavesBeam Welds Draw
                    Dim objWeld_EB As AstSTEELAUTOMATIONLib.Weld
                    Dim objectsArray_EB As AstSTEELAUTOMATIONLib.AstObjectsArr

                    objectsArray_EB = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateObjectsArray()
                    CType(objectsArray_EB, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(SB_AntiSagBar, AstSTEELAUTOMATIONLib.IAstObject))
                    CType(objectsArray_EB, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(RailSecond, AstSTEELAUTOMATIONLib.IAstObject))
                    CType(objectsArray_EB, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(sbAntiSag, AstSTEELAUTOMATIONLib.IAstObject))
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(Math.PI / 2)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).Origin = point3d_7
                    objWeld_EB = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateWeld(m_WeldsRole, UpperWeldType, strutData.Offset, CType(point3d_7, AstSTEELAUTOMATIONLib.IPoint3d), CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_All, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, strutData.Offset, dbl_3)
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_2nd, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, strutData.Offset, dbl_3)
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
                    CType(objWeld_EB, AstSTEELAUTOMATIONLib.IWeld).Connect(objectsArray_EB, AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1)
                    CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(objWeld_EB, AstSTEELAUTOMATIONLib.IAstObject))

                    bool_1 = True

                End If
            End If

        End If

        CType(point3d_4, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_0)

        CType(point3d_5, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_1)

        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).XAxis)
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
        CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
        CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).ZAxis)
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
        ' Places the first bar GaugeLine2 / 2 above the hit line along Z; the second is then moved
        ' −GaugeLine2. Example: with GaugeLine1 40 and GaugeLine2 60 the bars sit at local Z 100
        ' and 40.
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(Me.RailData.GaugeLine2 / 2)
        CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
        CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

        'Draw The Sagbar Strut

        m_SagbarRole = ConstructionHelpers.ConstructRole(SagbarRoleName & "#10" & m_RailCount & m_RowCount, CType(203, AstSTEELAUTOMATIONLib.eClassType), False)
        RoofAntiSagBase1.EnableBeamAttributes(m_SagbarRole)

        Dim SB_SagBarFirst As AstSTEELAUTOMATIONLib.StraightBeam
        Dim SB_SagBarSecond As AstSTEELAUTOMATIONLib.StraightBeam
        ' Pre-diagonal braces, and post-diagonal ones with more than 2 rows, use the cleat
        ' section. The test for the second bar must match so both bars get the same section.
        If IsPreDiagonalBrace OrElse (IsPostDiagonalBrace AndAlso m_NumberOfRows > 2) Then
            SB_SagBarFirst = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_SagbarRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(plane_0, AstSTEELAUTOMATIONLib.ICS3d))
        Else
            SB_SagBarFirst = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_SagbarRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(plane_0, AstSTEELAUTOMATIONLib.ICS3d))
        End If
        CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).Material = SagbarMaterial
        CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).Coating = SagbarCoating
        CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).Denotation = SagbarName
        CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).Note = SagbarOthers
        If SagbarCommodity <> "" Then
            CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).ItemNumber = SagbarCommodity
        End If
        CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).IsMainPart = True
        CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).MainPartPrefix = SagbarPrefix
        CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).Assembly = Me.LotOrPhase
        CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IAstObject))

        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(Me.SystemCS, DSCGEOMCOMLib.ICS3d).ZAxis)
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(Me.RailData.GaugeLine2 * -1)
        CType(point3d_4, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
        CType(point3d_5, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

        'Draw The Sagbar Strut
        m_SagbarRole = ConstructionHelpers.ConstructRole(SagbarRoleName & "#10" & m_RailCount & m_RowCount & m_RowCount, CType(203, AstSTEELAUTOMATIONLib.eClassType), False)
        RoofAntiSagBase1.EnableBeamAttributes(m_SagbarRole)

        If IsPreDiagonalBrace OrElse (IsPostDiagonalBrace AndAlso m_NumberOfRows > 2) Then
            SB_SagBarSecond = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_SagbarRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(plane_0, AstSTEELAUTOMATIONLib.ICS3d))
        Else
            SB_SagBarSecond = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_SagbarRole, CType(point3d_4, AstSTEELAUTOMATIONLib.IPoint3d), CType(point3d_5, AstSTEELAUTOMATIONLib.IPoint3d), CType(plane_0, AstSTEELAUTOMATIONLib.ICS3d))
        End If

        CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).Material = SagbarMaterial
        CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).Coating = SagbarCoating
        CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).Denotation = SagbarName
        CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).Note = SagbarOthers
        If SagbarCommodity <> "" Then
            CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).ItemNumber = SagbarCommodity
        End If
        CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).IsMainPart = True
        CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).MainPartPrefix = SagbarPrefix
        CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).Assembly = Me.LotOrPhase
        CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IAstObject))

        ' Despite its name, cs3d_2 is a plane, and it is reused for both cut planes.
        Dim cs3d_2 As DSCGEOMCOMLib.plane = New DSCGEOMCOMLib.planeClass()
        CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)

        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
        If bool_0 Then
            CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.Offset)
        Else
            CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(strutData.EndGap + dbl_1)
        End If

        CType(point3d_2, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_4)
        CType(point3d_2, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
        ' The plane is built from point3d_4, the second bar's start. The bars differ only along Z
        ' and the normal is plane Y, so one plane trims both. The cut is Offset with a clamp, else
        ' EndGap + dbl_1. Example: EndGap 10 and dbl_1 2 give a cut 12 from the start.
        CType(cs3d_2, DSCGEOMCOMLib.IPlane).CreateFromPointAndNormal(point3d_2, CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)

        Dim ObjBeamshortening As AstSTEELAUTOMATIONLib.BeamShortening = CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_2, AstSTEELAUTOMATIONLib.IPlane))
        CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(ObjBeamshortening, AstSTEELAUTOMATIONLib.IAstObject))

        ObjBeamshortening = CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_2, AstSTEELAUTOMATIONLib.IPlane))
        CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(ObjBeamshortening, AstSTEELAUTOMATIONLib.IAstObject))

        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)
        CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()

        ' At the top end the cut is −Offset with a clamp, else −EndGap with no rail thickness
        ' added.
        If bool_1 Then
            CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(-strutData.Offset)
        Else
            CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(-strutData.EndGap)
        End If

        CType(point3d_2, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_5)
        CType(point3d_2, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)

        ' Length is a magnitude, so the end trim is skipped only when EndGap is 0 and there is no
        ' clamp; the bars then end where point3d_5 put them. With a clamp the trim runs even if
        ' Offset is 0.
        If CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Length > 0 OrElse bool_1 Then
            CType(cs3d_2, DSCGEOMCOMLib.IPlane).CreateFromPointAndNormal(point3d_2, CType(plane_0, DSCGEOMCOMLib.ICS3d).YAxis)

            ObjBeamshortening = CType(SB_SagBarFirst, AstSTEELAUTOMATIONLib.IStraightBeam).addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_End, CType(cs3d_2, AstSTEELAUTOMATIONLib.IPlane))
            CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(ObjBeamshortening, AstSTEELAUTOMATIONLib.IAstObject))

            ObjBeamshortening = CType(SB_SagBarSecond, AstSTEELAUTOMATIONLib.IStraightBeam).addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_End, CType(cs3d_2, AstSTEELAUTOMATIONLib.IPlane))
            CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(ObjBeamshortening, AstSTEELAUTOMATIONLib.IAstObject))
        End If

        Dim hole_1 As AstSTEELAUTOMATIONLib.Hole

        Dim int_0 As Integer = strutData.HolesIn_X

        Dim eaicRole1 As AstSTEELAUTOMATIONLib.Role = CType(Me.ThisJoint, AstSTEELAUTOMATIONLib.IJoint).CreateRole("Hole")

        ' With clamp plates at the start, their holes replace the rail holes, so RailFirst is
        ' punched only without them.
        If Not bool_0 Then

            CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)
            CType(point3d_2, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_0)

            ' A post-diagonal brace gets a single column shifted half a pitch, in line with the
            ' bar stagger.
            If IsPostDiagonalBrace Then
                int_0 = 1
                CType(vector3d_0, DSCGEOMCOMLib.IVector3d).setFrom(CType(plane_0, DSCGEOMCOMLib.ICS3d).XAxis)
                CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Normalize()
                CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                CType(point3d_2, DSCGEOMCOMLib.IPoint3d).Add(vector3d_0)
            End If


            CType(cs3d_1, DSCGEOMCOMLib.ICS3d).Origin = point3d_2
            CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(Math.PI / 2)
            hole_1 = CType(RailFirst, AstSTEELAUTOMATIONLib.IStraightBeam).CreateHolePattern(eaicRole1, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
            CType(hole_1, AstSTEELAUTOMATIONLib.IHole).SetRectangularArrangerInfo(strutData.HolesPitch_X, Me.RailData.GaugeLine2, int_0, strutData.HolesIn_Y)

            CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(hole_1, AstSTEELAUTOMATIONLib.IAstObject))

        End If

        If Not bool_1 Then

            CType(cs3d_1, DSCGEOMCOMLib.ICS3d).setFrom(plane_0)
            CType(point3d_2, DSCGEOMCOMLib.IPoint3d).setFrom(point3d_1)
            CType(cs3d_1, DSCGEOMCOMLib.ICS3d).Origin = point3d_2
            CType(cs3d_1, DSCGEOMCOMLib.ICS3d).RotateCSAroundX(Math.PI / 2)
            ' Reset, because the RailFirst block may have set int_0 to 1.
            int_0 = strutData.HolesIn_X

            ' RailSecond is punched only for the last pair or a pre-diagonal brace. For other
            ' pairs that rail is RailFirst, at index m_RailCount + 1, of the next pair.
            If m_RailCount = NumberOfRails - 2 OrElse IsPreDiagonalBrace Then

                If Me.IsEavesBeam OrElse IsPreDiagonalBrace Then

                    int_0 = 1

                    ' Example: pitch 60 and factor 1 shift the single column 30 along X.
                    CType(vector3d_0, DSCGEOMCOMLib.IVector3d).Create(strutData.HolesPitch_X / 2 * m_StrutStaggerFact, 0, 0)
                    CType(cs3d_1, DSCGEOMCOMLib.ICS3d).TranslateCS(vector3d_0)
                End If

                hole_1 = CType(RailSecond, AstSTEELAUTOMATIONLib.IStraightBeam).CreateHolePattern(eaicRole1, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, CType(cs3d_1, AstSTEELAUTOMATIONLib.ICS3d))
                CType(hole_1, AstSTEELAUTOMATIONLib.IHole).SetRectangularArrangerInfo(strutData.HolesPitch_X, Me.RailData.GaugeLine2, int_0, strutData.HolesIn_Y)

                CType(Me.ResultObjects, AstSTEELAUTOMATIONLib.IAstObjectsArr).Add(CType(hole_1, AstSTEELAUTOMATIONLib.IAstObject))
            End If

        End If

    End Sub

End Class

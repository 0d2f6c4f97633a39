' Builds one pair of sag bars between the side rail at index m_RailCount and the next rail, set
' out settingOut along the system X axis. A line along plane Y is intersected with both rails to
' find the bar ends. At the first pair or the last pair of a C-section run, the method may instead
' weld a pair of clamp plates at that rail and move the bar end. If clamps are not possible there,
' it removes that end from SideRailFlushWeb. It then creates two parallel bars on the two gauge
' lines, trims both ends with cut planes, and punches holes in each rail end that got no clamps.
' Every created object is added to ResultObjects.
Imports System.Diagnostics.CodeAnalysis
Imports ASBaseLibrary

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2
    ''' <summary>
    ''' Throws CancelRuleException before creating anything if the bar line misses either rail. The
    ''' two optional flags change the bar section and the hole layout. IsPostDiagonalBrace changes
    ''' the section only when m_NumberOfRows is above 2.
    ''' </summary>
    Private Sub CreateSideRailSagBar(ByVal settingOut As Double, ByVal strutData As ColdRolledStrut, Optional IsPreDiagonalBrace As Boolean = False, Optional IsPostDiagonalBrace As Boolean = False)

        Dim sagBarCS As DSCGEOMCOMLib.CS3d = New DSCGEOMCOMLib.CS3dClass()

        ' Only the origin of this copy changes below, so sagBarCS keeps the axes of SystemCS, and
        ' the code uses either set of axes interchangeably. Example: settingOut 1500 moves the
        ' origin 1500 along X.
        sagBarCS.setFrom(Me.SystemCS)

        ' offsetVector and originPoint are scratch objects reused through the whole method.
        ' Multiply and Add change them in place, so each use begins with setFrom or Create.
        Dim offsetVector As DSCGEOMCOMLib.Vector3d = New DSCGEOMCOMLib.Vector3dClass()
        Dim originPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

        offsetVector.setFrom(sagBarCS.XAxis)
        offsetVector.Normalize()
        offsetVector.Multiply(settingOut)
        originPoint.setFrom(sagBarCS.Origin)
        originPoint.Add(offsetVector)

        sagBarCS.Origin = originPoint
        Dim firstRailPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass(), secondRailPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()
        ' Local point in sagBarCS: X 0 on the setting-out line, 9999 back along −Y, and Z midway
        ' between the two gauge lines. Example: GaugeLine1 60 and GaugeLine2 40 give Z 80.
        ' TransformBy converts it to world coordinates.
        firstRailPoint.Create(0, -9999, Me.RailData.GaugeLine1 + Me.RailData.GaugeLine2 / 2)
        firstRailPoint.TransformBy(sagBarCS.Matrix3d)

        ' The axis runs parallel to plane Y through that point, so each rail hit keeps the same X
        ' and Z in sagBarCS and only its Y position differs.
        Dim sagBarAxis As New Axis()
        sagBarAxis.Direction.setFrom(sagBarCS.YAxis)
        sagBarAxis.Origin.setFrom(firstRailPoint)

        ' The pair is rail m_RailCount and rail m_RailCount + 1. The last pair has m_RailCount =
        ' NumberOfRails − 2.
        Dim RailFirst As AstSTEELAUTOMATIONLib.StraightBeam = Me.SideRails.Item(m_RailCount)

        Dim RailSecond As AstSTEELAUTOMATIONLib.StraightBeam = Me.SideRails.Item(m_RailCount + 1)

        ' The thicknesses feed the clamp plate spacing, the weld seams and the start trim.
        Dim firstRailThickness As Double = GetRailThickness(RailFirst, Me.ManufacturerName)
        Dim secondRailThickness As Double = GetRailThickness(RailSecond, Me.ManufacturerName)

        Dim hitPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()
        ' A miss on either rail aborts the call at this point, when nothing from this call has
        ' been created or added to ResultObjects.
        If Not sagBarAxis.IntersectWithBeam(RailFirst, hitPoint, AstSTEELAUTOMATIONLib.eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException()
        End If

        ' Both intersections write into hitPoint, so the first hit must be copied out before the
        ' second call overwrites it.
        firstRailPoint.setFrom(hitPoint)
        If Not sagBarAxis.IntersectWithBeam(RailSecond, hitPoint, AstSTEELAUTOMATIONLib.eBodyContext.kNormal, True, False) Then
            Throw New CancelRuleException()
        End If

        secondRailPoint.setFrom(hitPoint)

        Dim placementCS As DSCGEOMCOMLib.CS3d = New DSCGEOMCOMLib.CS3dClass()
        Dim startPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass(), endPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

        ' bottomClampsBuilt and topClampsBuilt record that clamp plates were built at the first or second rail. They
        ' later switch the end trims and stop that rail from being punched.
        Dim bottomClampsBuilt As Boolean = False
        Dim topClampsBuilt As Boolean = False

        ' Bottom end: runs only for the pair that starts at rail 0, and only for a C-section run.
        If m_RailCount = 0 AndAlso Me.IsCSection Then

            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Bottom" Then

                ' CheckRailFlange is given the distance from the gauge midpoint up to the rail
                ' height. Example: Height 200, GaugeLine1 60 and GaugeLine2 40 give 200 − 80 =
                ' 120. A True result skips the clamps and drops the bottom from SideRailFlushWeb.
                If Me.CheckRailFlange(sagBarCS, RailFirst, secondRailPoint, RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2), 3) Then

                    ' SideRailFlushWeb is not a local, so the top-end test below reads this
                    ' downgraded value. "Both" becomes "Top", so a two-rail run can still get top
                    ' clamps in the same call.
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Top"
                    ElseIf SideRailFlushWeb = "Bottom" Then
                        SideRailFlushWeb = "None"
                    End If

                Else

                    offsetVector.setFrom(sagBarCS.YAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(RailFirst.ProfType.GeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonData_Height))
                    ' Moves firstRailPoint itself, not a copy, so the sag bar start and the clamp-plate
                    ' holes both begin from this raised point. Example: a profile height of 200
                    ' lifts it 200 along plane Y.
                    firstRailPoint.Add(offsetVector)
                    ' The plate ends lie half of Cleat.Lenght either side along system Z.
                    ' Multiply(-1) flips that same vector, so with Cleat.Lenght 100 the start is
                    ' 50 up and the end 50 down, giving a 100-long plate centred on the raised
                    ' point.
                    startPoint.setFrom(firstRailPoint)
                    endPoint.setFrom(firstRailPoint)

                    offsetVector.setFrom(Me.SystemCS.ZAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(strutData.Cleat.Lenght / 2)
                    startPoint.Add(offsetVector)
                    offsetVector.Multiply(-1)
                    endPoint.Add(offsetVector)

                    offsetVector.setFrom(Me.SystemCS.XAxis)
                    offsetVector.Normalize()
                    ' Applies the same X stagger the bars get later, so the plates line up with
                    ' them. Example: m_StrutStaggerFact 1 and HolesPitch_X 100 shift by 50.
                    offsetVector.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                    startPoint.Add(offsetVector)
                    endPoint.Add(offsetVector)

                    Dim weldPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

                    ' weldPoint is copied before the Y shift that follows, so the weld is anchored
                    ' on the raised point line and not on either plate.
                    weldPoint.setFrom(startPoint)

                    offsetVector.setFrom(sagBarCS.YAxis)
                    offsetVector.Normalize()
                    ' The plates end up on opposite sides: the first at +Offset/2, the second at
                    ' Offset/2 − (Offset + firstRailThickness). Example: Offset 10 and firstRailThickness 2 give +5 and −7.
                    offsetVector.Multiply(strutData.Offset / 2)

                    startPoint.Add(offsetVector)
                    endPoint.Add(offsetVector)

                    placementCS.setFrom(sagBarCS)
                    ' The plate frame is sagBarCS turned a quarter turn about Y and then about X.
                    ' The top end uses the same two rotations.
                    placementCS.RotateCSAroundY(Math.PI / 2)
                    placementCS.RotateCSAroundX(Math.PI / 2)

                    ' Both plates at this end are created under one role name. Example:
                    ' m_RailCount 0 and m_RowCount 3 append "#203" to ClampPlateRoleName.
                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim firstClampPlate As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, startPoint, endPoint, placementCS)
                    firstClampPlate.Material = ClampPlateMaterial
                    firstClampPlate.Coating = ClampPlateCoating
                    firstClampPlate.Denotation = ClampPlateName
                    firstClampPlate.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        firstClampPlate.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(firstClampPlate)

                    'Eaves Beam  Draw 
                    offsetVector.setFrom(sagBarCS.YAxis)
                    offsetVector.Normalize()
                    ' Negating Offset + firstRailThickness moves the ends from the first plate's
                    ' side across to the far side for the second plate.
                    offsetVector.Multiply(strutData.Offset + firstRailThickness)
                    offsetVector.Multiply(-1)

                    startPoint.Add(offsetVector)
                    endPoint.Add(offsetVector)
                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)

                    Dim secondClampPlate As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, startPoint, endPoint, placementCS)
                    secondClampPlate.Material = ClampPlateMaterial
                    secondClampPlate.Coating = ClampPlateCoating
                    secondClampPlate.Denotation = ClampPlateName
                    secondClampPlate.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        secondClampPlate.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(secondClampPlate)

                    ' Resets placementCS, discarding the plate rotations, before the hole frame is
                    ' built.
                    placementCS.setFrom(sagBarCS)

                    ' Clamp plate holes use the role "Hole#11", separate from the "Hole" role
                    ' given to rail holes further down.
                    Dim clampHoleRole As AstSTEELAUTOMATIONLib.Role = Me.ThisJoint.CreateRole("Hole#11")

                    originPoint.setFrom(firstRailPoint)

                    offsetVector.setFrom(Me.SystemCS.XAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))

                    originPoint.Add(offsetVector)
                    ' The hole frame origin is the raised point plus the stagger only, with no
                    ' plate Y or Z offset, so one frame serves both plates.
                    placementCS.Origin = originPoint

                    placementCS.RotateCSAroundX(Math.PI / 2)

                    ' Hole diameter is BoltDiameter + 2 (for example 12 gives 14), the same size
                    ' the rail holes use.
                    Dim hole As AstSTEELAUTOMATIONLib.Hole = firstClampPlate.CreateHolePattern(clampHoleRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, placementCS)

                    ' Passes 0 and 1 where the rail-hole calls pass HolesPitch_X and holesInX,
                    ' leaving HolesIn_Y holes spaced GaugeLine2.
                    hole.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole)

                    Dim hole1 As AstSTEELAUTOMATIONLib.Hole = secondClampPlate.CreateHolePattern(clampHoleRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, placementCS)

                    hole1.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole1)

                    'EavesBeam Welds Draw
                    Dim clampWeld As AstSTEELAUTOMATIONLib.Weld
                    Dim weldedParts As AstSTEELAUTOMATIONLib.AstObjectsArr

                    ' One weld joins both plates and RailFirst through this single array.
                    weldedParts = Me.ThisJoint.CreateObjectsArray()
                    weldedParts.Add(firstClampPlate)
                    weldedParts.Add(RailFirst)
                    weldedParts.Add(secondClampPlate)
                    placementCS.setFrom(sagBarCS)
                    ' The weld frame is sagBarCS turned −π/2 about X here and +π/2 at the top end,
                    ' with weldPoint as its origin.
                    placementCS.RotateCSAroundX(-Math.PI / 2)
                    placementCS.Origin = weldPoint
                    clampWeld = Me.ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, strutData.Offset, weldPoint, placementCS)
                    clampWeld.AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1
                    ' The eSeam_All call comes first and the eSeam_2nd call follows it, so the
                    ' lower settings are the last ones applied to the second seam.
                    clampWeld.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_All, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, strutData.Offset, firstRailThickness)
                    clampWeld.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_2nd, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, strutData.Offset, firstRailThickness)
                    clampWeld.ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
                    clampWeld.Connect(weldedParts, AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1)
                    Me.ResultObjects.Add(clampWeld)

                    bottomClampsBuilt = True
                End If
            End If
        End If

        ' Top end: the pair whose second rail has index NumberOfRails − 1. With NumberOfRails 2,
        ' m_RailCount 0 passes both end tests, so one call can build clamps at both ends.
        If m_RailCount = NumberOfRails - 2 AndAlso Me.IsCSection Then

            If SideRailFlushWeb = "Both" OrElse SideRailFlushWeb = "Top" Then

                ' VB binds AndAlso tighter than OrElse, so this reads (IsEavesBeam AndAlso
                ' EavesHangerStrut) OrElse CheckRailFlange(...). For an eaves beam with a hanger
                ' strut the flange check is never called, and the setting is downgraded with no
                ' clamp plates. If NumberOfRails is 2, firstRailPoint may already have been raised by
                ' the rail height in the bottom-end block.
                If IsEavesBeam AndAlso EavesHangerStrut OrElse Me.CheckRailFlange(sagBarCS, RailSecond, firstRailPoint, RailData.Height - (RailData.GaugeLine1 + RailData.GaugeLine2 / 2), 3) Then
                    If SideRailFlushWeb = "Both" Then
                        SideRailFlushWeb = "Bottom"
                    ElseIf SideRailFlushWeb = "Top" Then
                        SideRailFlushWeb = "None"
                    End If
                Else

                    offsetVector.setFrom(sagBarCS.YAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(RailFirst.ProfType.GeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonData_Height) - firstRailThickness)
                    offsetVector.Multiply(-1)
                    ' Moves secondRailPoint itself, so the sag bar end follows it. The distance is
                    ' RailFirst's profile height less firstRailThickness. Example: height 200 and firstRailThickness 2 move
                    ' it 198 back along plane Y.
                    secondRailPoint.Add(offsetVector)
                    ' Plate ends, stagger and weldPoint are built as at the bottom end, but around
                    ' the moved secondRailPoint.
                    startPoint.setFrom(secondRailPoint)
                    endPoint.setFrom(secondRailPoint)

                    offsetVector.setFrom(Me.SystemCS.ZAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(strutData.Cleat.Lenght / 2)
                    startPoint.Add(offsetVector)
                    offsetVector.Multiply(-1)
                    endPoint.Add(offsetVector)

                    offsetVector.setFrom(Me.SystemCS.XAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                    startPoint.Add(offsetVector)
                    endPoint.Add(offsetVector)

                    Dim weldPoint As DSCGEOMCOMLib.Point3d = New DSCGEOMCOMLib.Point3dClass()

                    weldPoint.setFrom(startPoint)

                    offsetVector.setFrom(sagBarCS.YAxis)
                    offsetVector.Normalize()
                    ' This mirrors the bottom end: the first plate at −Offset/2, the second moved
                    ' +(Offset + secondRailThickness). Example: Offset 10 and secondRailThickness 2 give −5 and +7.
                    offsetVector.Multiply(strutData.Offset / -2)
                    startPoint.Add(offsetVector)
                    endPoint.Add(offsetVector)

                    placementCS.setFrom(sagBarCS)
                    placementCS.RotateCSAroundY(Math.PI / 2)
                    placementCS.RotateCSAroundX(Math.PI / 2)

                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim firstClampPlate As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, startPoint, endPoint, placementCS)
                    firstClampPlate.Material = ClampPlateMaterial
                    firstClampPlate.Coating = ClampPlateCoating
                    firstClampPlate.Denotation = ClampPlateName
                    firstClampPlate.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        firstClampPlate.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(firstClampPlate)

                    'Eaves Beam Draw 
                    offsetVector.setFrom(sagBarCS.YAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(strutData.Offset + secondRailThickness)
                    startPoint.Add(offsetVector)
                    endPoint.Add(offsetVector)
                    m_ClampPlateRole = ConstructionHelpers.ConstructRole(ClampPlateRoleName & "#2" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
                    RoofAntiSagBase1.EnableBeamAttributes(m_ClampPlateRole)
                    Dim secondClampPlate As AstSTEELAUTOMATIONLib.StraightBeam = Me.ThisJoint.CreateStraightBeam(strutData.RidgeCleatClassName, strutData.RidgeCleatSectionName, m_ClampPlateRole, startPoint, endPoint, placementCS)
                    secondClampPlate.Material = ClampPlateMaterial
                    secondClampPlate.Coating = ClampPlateCoating
                    secondClampPlate.Denotation = ClampPlateName
                    secondClampPlate.Note = ClampPlateOthers
                    If ClampPlateCommodity <> "" Then
                        secondClampPlate.ItemNumber = ClampPlateCommodity
                    End If

                    Me.ResultObjects.Add(secondClampPlate)

                    placementCS.setFrom(sagBarCS)

                    Dim clampHoleRole As AstSTEELAUTOMATIONLib.Role = Me.ThisJoint.CreateRole("Hole#11")

                    ' The top hole frame starts at the moved secondRailPoint plus the stagger,
                    ' mirroring the bottom end.
                    originPoint.setFrom(secondRailPoint)

                    offsetVector.setFrom(Me.SystemCS.XAxis)
                    offsetVector.Normalize()
                    offsetVector.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))

                    originPoint.Add(offsetVector)
                    placementCS.Origin = originPoint

                    placementCS.RotateCSAroundX(Math.PI / 2)

                    Dim hole As AstSTEELAUTOMATIONLib.Hole = firstClampPlate.CreateHolePattern(clampHoleRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, placementCS)

                    hole.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole)

                    Dim hole1 As AstSTEELAUTOMATIONLib.Hole = secondClampPlate.CreateHolePattern(clampHoleRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, placementCS)

                    hole1.SetRectangularArrangerInfo(0, Me.RailData.GaugeLine2, 1, strutData.HolesIn_Y)
                    Me.ResultObjects.Add(hole1)

                    'EavesBeam Welds Draw
                    Dim clampWeld As AstSTEELAUTOMATIONLib.Weld
                    Dim weldedParts As AstSTEELAUTOMATIONLib.AstObjectsArr

                    weldedParts = Me.ThisJoint.CreateObjectsArray()
                    weldedParts.Add(firstClampPlate)
                    ' This weld joins the two top plates to RailSecond.
                    weldedParts.Add(RailSecond)
                    weldedParts.Add(secondClampPlate)
                    placementCS.setFrom(sagBarCS)
                    placementCS.RotateCSAroundX(Math.PI / 2)
                    placementCS.Origin = weldPoint
                    clampWeld = Me.ThisJoint.CreateWeld(m_WeldsRole, UpperWeldType, strutData.Offset, weldPoint, placementCS)
                    clampWeld.AssemblyLocation = AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1
                    clampWeld.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_All, UpperWeldType, UpperWeldSurfaceShape, UpperWeldPreparation, strutData.Offset, secondRailThickness)
                    clampWeld.ChangeSeamType(AstSTEELAUTOMATIONLib.eWeldSeam.eSeam_2nd, LowerWeldType, LowerWeldSurfaceShape, LowerWeldPreparation, strutData.Offset, secondRailThickness)
                    clampWeld.ChangeWeldInfos(WeldSingleLength, WeldContinuous, WeldText)
                    clampWeld.Connect(weldedParts, AstSTEELAUTOMATIONLib.eAssembleLocation.eAssemblyLoc_1)
                    Me.ResultObjects.Add(clampWeld)

                    topClampsBuilt = True

                End If
            End If

        End If

        ' The bar ends start from firstRailPoint and secondRailPoint, which already include any
        ' clamp shifts made above.
        startPoint.setFrom(firstRailPoint)

        endPoint.setFrom(secondRailPoint)

        offsetVector.setFrom(Me.SystemCS.XAxis)
        offsetVector.Normalize()
        offsetVector.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
        startPoint.Add(offsetVector)
        endPoint.Add(offsetVector)

        offsetVector.setFrom(Me.SystemCS.ZAxis)
        offsetVector.Normalize()
        ' Adds half of GaugeLine2 along Z. Example: from the midpoint Z 80 with GaugeLine2 40, the
        ' first bar lies at Z 100, on GaugeLine1 + GaugeLine2.
        offsetVector.Multiply(Me.RailData.GaugeLine2 / 2)
        startPoint.Add(offsetVector)
        endPoint.Add(offsetVector)

        'Draw The Sagbar Strut

        m_SagbarRole = ConstructionHelpers.ConstructRole(SagbarRoleName & "#10" & m_RailCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_SagbarRole)

        Dim SB_SagBarFirst As AstSTEELAUTOMATIONLib.StraightBeam
        Dim SB_SagBarSecond As AstSTEELAUTOMATIONLib.StraightBeam
        ' A pre diagonal brace, or a post diagonal brace with more than 2 rows, takes the cleat
        ' class and section. Anything else, including a post brace with 2 rows, takes the strut's
        ' own.
        If IsPreDiagonalBrace OrElse (IsPostDiagonalBrace AndAlso m_NumberOfRows > 2) Then
            SB_SagBarFirst = Me.ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_SagbarRole, startPoint, endPoint, sagBarCS)
        Else
            SB_SagBarFirst = Me.ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_SagbarRole, startPoint, endPoint, sagBarCS)
        End If
        SB_SagBarFirst.Material = SagbarMaterial
        SB_SagBarFirst.Coating = SagbarCoating
        SB_SagBarFirst.Denotation = SagbarName
        SB_SagBarFirst.Note = SagbarOthers
        If SagbarCommodity <> "" Then
            SB_SagBarFirst.ItemNumber = SagbarCommodity
        End If
        ' Each bar is made a main part with SagbarPrefix and placed in LotOrPhase.
        SB_SagBarFirst.IsMainPart = True
        SB_SagBarFirst.MainPartPrefix = SagbarPrefix
        SB_SagBarFirst.Assembly = Me.LotOrPhase
        Me.ResultObjects.Add(SB_SagBarFirst)

        offsetVector.setFrom(Me.SystemCS.ZAxis)
        offsetVector.Normalize()
        ' Moves down a full GaugeLine2, so in the example above the second bar lies at Z 60, on
        ' GaugeLine1. startPoint and endPoint now hold the second bar's ends.
        offsetVector.Multiply(Me.RailData.GaugeLine2 * -1)
        startPoint.Add(offsetVector)
        endPoint.Add(offsetVector)

        'Draw The Sagbar Strut
        m_SagbarRole = ConstructionHelpers.ConstructRole(SagbarRoleName & "#10" & m_RailCount & m_RowCount & m_RowCount, AstSTEELAUTOMATIONLib.eClassType.StraightBeamClass, False)
        RoofAntiSagBase1.EnableBeamAttributes(m_SagbarRole)

        If IsPreDiagonalBrace OrElse (IsPostDiagonalBrace AndAlso m_NumberOfRows > 2) Then
            SB_SagBarSecond = Me.ThisJoint.CreateStraightBeam(strutData.Cleat.ClassName, strutData.Cleat.SectionName, m_SagbarRole, startPoint, endPoint, sagBarCS)
        Else
            SB_SagBarSecond = Me.ThisJoint.CreateStraightBeam(strutData.ClassName, strutData.SectionName, m_SagbarRole, startPoint, endPoint, sagBarCS)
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

        ' cutPlane is reused for both cut planes.
        Dim cutPlane As DSCGEOMCOMLib.plane = New DSCGEOMCOMLib.planeClass()
        placementCS.setFrom(sagBarCS)

        offsetVector.setFrom(sagBarCS.YAxis)
        offsetVector.Normalize()
        ' With bottom clamps, the start point was already raised by the rail height, so the Offset
        ' cut is measured from that raised point.
        If bottomClampsBuilt Then
            offsetVector.Multiply(strutData.Offset)
        Else
            offsetVector.Multiply(strutData.EndGap + firstRailThickness)
        End If

        originPoint.setFrom(startPoint)
        originPoint.Add(offsetVector)
        ' The plane is built from startPoint, the second bar's start. The bars differ only along Z
        ' and the normal is plane Y, so one plane trims both. The cut is Offset with a clamp, else
        ' EndGap + firstRailThickness. Example: EndGap 10 and firstRailThickness 2 give a cut 12 from the start.
        cutPlane.CreateFromPointAndNormal(originPoint, sagBarCS.YAxis)

        ' Both bars are shortened at their start with the same plane, and each shortening is kept
        ' in ResultObjects.
        Dim ObjBeamshortening As AstSTEELAUTOMATIONLib.BeamShortening = SB_SagBarFirst.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cutPlane)
        Me.ResultObjects.Add(ObjBeamshortening)

        ObjBeamshortening = SB_SagBarSecond.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, cutPlane)
        Me.ResultObjects.Add(ObjBeamshortening)

        offsetVector.setFrom(sagBarCS.YAxis)
        offsetVector.Normalize()

        ' At the top end the cut is −Offset with a clamp, else −EndGap with no rail thickness
        ' added.
        If topClampsBuilt Then
            offsetVector.Multiply(-strutData.Offset)
        Else
            offsetVector.Multiply(-strutData.EndGap)
        End If

        originPoint.setFrom(endPoint)
        originPoint.Add(offsetVector)

        ' Length is a magnitude, so the end trim is skipped only when EndGap is 0 and there is no
        ' clamp; the bars then end where endPoint put them. With a clamp the trim runs even if
        ' Offset is 0.
        If offsetVector.Length > 0 OrElse topClampsBuilt Then
            cutPlane.CreateFromPointAndNormal(originPoint, sagBarCS.YAxis)

            ObjBeamshortening = SB_SagBarFirst.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_End, cutPlane)
            Me.ResultObjects.Add(ObjBeamshortening)

            ObjBeamshortening = SB_SagBarSecond.addBeamShortening(AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_End, cutPlane)
            Me.ResultObjects.Add(ObjBeamshortening)
        End If

        Dim railHoles As AstSTEELAUTOMATIONLib.Hole

        ' holesInX defaults to the strut's column count and is reduced to 1 for brace or eaves
        ' cases below.
        Dim holesInX As Integer = strutData.HolesIn_X

        Dim railHoleRole As AstSTEELAUTOMATIONLib.Role = Me.ThisJoint.CreateRole("Hole")

        ' A rail end that got clamps has holes only in its plates. RailFirst is punched here only
        ' when none were built at the bottom.
        If Not bottomClampsBuilt Then

            placementCS.setFrom(sagBarCS)
            originPoint.setFrom(firstRailPoint)

            ' A post diagonal brace gets a single column moved by the bar stagger. Otherwise
            ' holesInX columns start at firstRailPoint with no stagger shift.
            If IsPostDiagonalBrace Then
                holesInX = 1
                offsetVector.setFrom(sagBarCS.XAxis)
                offsetVector.Normalize()
                offsetVector.Multiply(m_StrutStaggerFact * (strutData.HolesPitch_X / 2))
                originPoint.Add(offsetVector)
            End If


            placementCS.Origin = originPoint
            placementCS.RotateCSAroundX(Math.PI / 2)
            railHoles = RailFirst.CreateHolePattern(railHoleRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                                      AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, placementCS)
            ' The columns are spaced HolesPitch_X and the rows GaugeLine2, with the same hole size
            ' as the clamp holes.
            railHoles.SetRectangularArrangerInfo(strutData.HolesPitch_X, Me.RailData.GaugeLine2, holesInX, strutData.HolesIn_Y)

            Me.ResultObjects.Add(railHoles)

        End If

        If Not topClampsBuilt Then

            placementCS.setFrom(sagBarCS)
            originPoint.setFrom(secondRailPoint)
            placementCS.Origin = originPoint
            placementCS.RotateCSAroundX(Math.PI / 2)
            ' Reset, because the RailFirst block may have set holesInX to 1.
            holesInX = strutData.HolesIn_X

            ' RailSecond is punched here only for the last pair or a pre diagonal brace. In other
            ' cases this call leaves it unpunched, and only a call whose RailFirst is that rail
            ' punches it.
            If m_RailCount = NumberOfRails - 2 OrElse IsPreDiagonalBrace Then

                ' Eaves beams and pre diagonal braces get one column, with the frame moved by half
                ' HolesPitch_X times m_StrutStaggerFact through TranslateCS.
                If Me.IsEavesBeam OrElse IsPreDiagonalBrace Then

                    holesInX = 1

                    offsetVector.Create(strutData.HolesPitch_X / 2 * m_StrutStaggerFact, 0, 0)
                    placementCS.TranslateCS(offsetVector)
                End If

                railHoles = RailSecond.CreateHolePattern(railHoleRole, AstSTEELAUTOMATIONLib.eHoleType.eHoleCircular,
                                                                                                                AstSTEELAUTOMATIONLib.ePatternArranger.eArr_Rectangular, strutData.BoltDiameter + 2, AstSTEELAUTOMATIONLib.eBeamEnd.eBEnd_Start, placementCS)
                railHoles.SetRectangularArrangerInfo(strutData.HolesPitch_X, Me.RailData.GaugeLine2, holesInX, strutData.HolesIn_Y)

                Me.ResultObjects.Add(railHoles)
            End If

        End If

    End Sub

End Class

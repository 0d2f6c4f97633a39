' Builds the side-rail restraints of one bay: anti-sag rows across the span, diagonal braces
' between chosen rail gaps, top hats, and the struts or eaves hangers at each rail. The single
' method first turns the bay span into row spacings and picks the rail gaps for diagonal braces.
' It then reads strut, top-hat and brace data from the accessory tables. Next it places braces gap
' by gap, and places top hats when vertical rails use them. It then places the struts and the
' top-rail fittings, and finally writes back the braced-gap list. Shared fields such as
' m_SettingOut, m_IsDiagonalBrace, m_RailCount, m_RowCount and m_StrutStaggerFact carry state into
' the Create* helpers, so the order of these steps matters.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DralaRen.ModRules
Imports ASBaseLibrary
Imports DralaRen.ZenreNiaMainModule
Imports Microsoft.VisualBasic.Strings
Imports ASBaseLibrary.GeneralHelpers
Imports ASBaseLibrary.RoofAntiSagBase1
Imports DSCODBCCOMLib

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

    ''' <summary>
    ''' Runs the whole layout in a fixed order: roles, spacings, brace levels, database lookups,
    ''' braces, top hats, struts, and finally the eaves-level fittings and the refreshed
    ''' DiagonalBraceRailLevels. Any lookup that returns -1 aborts the rule with
    ''' CancelRuleException.
    ''' </summary>
    Public Sub ZenreNiaCreateObjects()

        '>>create side_Roles for adding attributes
        CreateAllRoles()

        '>>Allocate setting out dimention for antisag runners
        If SideRailSystemType = "Standard" Then

            ' Metal cladding allows longer bays per restraint line than other cladding, so its
            ' span thresholds are higher.
            If SideRailCladdingType = "Metal" Then
                ' Up to 6500 the bay is halved, which gives one restraint line at mid-span; for
                ' example 6000 gives 3000 and 3000.
                If BaySpan <= 6500 Then
                    SettingOut1 = BaySpan / 2
                    SettingOut2 = BaySpan / 2
                    SettingOut3 = 0
                    SettingOut4 = 0
                ElseIf BaySpan <= 8000 Then
                    ' Between 6500 and 8000 the bay is split into thirds, giving two lines; for
                    ' example 7500 gives three spacings of 2500.
                    SettingOut1 = BaySpan / 3
                    SettingOut2 = BaySpan / 3
                    SettingOut3 = BaySpan / 3
                    SettingOut4 = 0

                ElseIf BaySpan <= 10000 Then
                    ' Between 8000 and 10000 the bay is split into quarters, giving three lines;
                    ' for example 9000 gives four spacings of 2250.
                    SettingOut1 = BaySpan / 4
                    SettingOut2 = BaySpan / 4
                    SettingOut3 = BaySpan / 4
                    SettingOut4 = BaySpan / 4
                Else
                    ' Spans above the supported range fall back to halves and show an information
                    ' message, so the layout still completes.
                    SettingOut1 = BaySpan / 2
                    SettingOut2 = BaySpan / 2
                    SettingOut3 = 0
                    SettingOut4 = 0
                    MsgBox(GeneralHelpers.DatabaseUtilities.GetGUIString(83569), vbInformation, ApplicationTitle)
                End If
            Else
                ' For cladding other than metal, halves are used only up to 4500, and thirds are
                ' used below 10000 (a strict comparison here, unlike the metal branch).
                If BaySpan <= 4500 Then
                    SettingOut1 = BaySpan / 2
                    SettingOut2 = BaySpan / 2
                    SettingOut3 = 0
                    SettingOut4 = 0
                ElseIf BaySpan < 10000 Then
                    SettingOut1 = BaySpan / 3
                    SettingOut2 = BaySpan / 3
                    SettingOut3 = BaySpan / 3
                    SettingOut4 = 0
                Else
                    SettingOut1 = BaySpan / 2
                    SettingOut2 = BaySpan / 2
                    SettingOut3 = 0
                    SettingOut4 = 0
                    MsgBox(GeneralHelpers.DatabaseUtilities.GetGUIString(83569), vbInformation, ApplicationTitle)
                End If
            End If
        ElseIf SideRailSystemType = "ThirdSpan" Then
            ' ThirdSpan and QuarterSpan force thirds or quarters whatever the span. An
            ' unrecognised system type leaves the SettingOut values as they already were.
            SettingOut1 = BaySpan / 3
            SettingOut2 = BaySpan / 3
            SettingOut3 = BaySpan / 3
            SettingOut4 = 0
        ElseIf SideRailSystemType = "QuarterSpan" Then
            SettingOut1 = BaySpan / 4
            SettingOut2 = BaySpan / 4
            SettingOut3 = BaySpan / 4
            SettingOut4 = BaySpan / 4

        End If


        '//Store settings out into an array
        Dim lSettingOut As Double()
        Dim lNumberOfLines As Integer
        Dim lCount As Integer
        Dim lSectionStart As Integer
        Dim lIndex As Integer

        ' Collects the four spacings so the zero entries can be squeezed out below.
        ReDim lSettingOut(3)
        lSettingOut(0) = SettingOut1
        lSettingOut(1) = SettingOut2
        lSettingOut(2) = SettingOut3
        lSettingOut(3) = SettingOut4

        ' Starting at -1 makes lNumberOfLines end as one less than the count of positive spacings,
        ' which is the number of restraint lines inside the bay. Thirds give three spacings and so
        ' two lines.
        lNumberOfLines = -1
        lCount = 0
        For lSectionStart = 0 To 3
            If lSettingOut(lSectionStart) > 0 Then
                ' Copies only the positive spacings to the front of m_SettingOut, in order. If
                ' every spacing is zero, lNumberOfLines stays -1 and the row loops below do
                ' nothing.
                m_SettingOut(lCount) = lSettingOut(lSectionStart)
                lCount = lCount + 1
                lNumberOfLines = lNumberOfLines + 1
            End If
        Next
        ' m_NumberOfRows holds the same line count for other members; the brace-at-rail-end test
        ' below reads it.
        m_NumberOfRows = lNumberOfLines

        '//Check for need for diagonal braces
        Dim lNumDiagonalBraces As Integer
        Dim lSideRailGap As Integer
        Dim lDiagonalBraceRailLevels As String = ""

        Dim lDiagBraceMaxSpacing As Double = 0
        Dim lTempBraceRailLevels() As String

        Dim lRailCentreStart As DSCGEOMCOMLib.Point3d
        Dim lRailCentreEnd As DSCGEOMCOMLib.Point3d
        Dim lRailWidthStart As Double
        Dim lRailWidthEnd As Double
        Dim lDistanceBetweenRails As Double


        lRailCentreStart = New DSCGEOMCOMLib.Point3d
        lRailCentreEnd = New DSCGEOMCOMLib.Point3d
        lRailWidthStart = 0
        lRailWidthEnd = 0

        ' The first rail's section centre and width at its start end give the lower reference for
        ' the braced height.
        lRailCentreStart = ASBaseLibrary.GeometryHelpers.CrossSectionCentre(SideRails(0), AstSTEELAUTOMATIONLib.eBeamEnd.kStart)
        lRailWidthStart = SideRails(0).getProfType.getGeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonW)

        ' When an eaves beam carries hanger struts, the eaves beam replaces the last rail as the
        ' far reference, and its H1 dimension is used instead of W.
        If IsEavesBeam = True AndAlso EavesHangerStrut = True Then
            lRailCentreEnd = ASBaseLibrary.GeometryHelpers.CrossSectionCentre(EavesBeam, AstSTEELAUTOMATIONLib.eBeamEnd.kStart)
            lRailWidthEnd = EavesBeam.getProfType.getGeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonH1)
        Else

            lRailCentreEnd = ASBaseLibrary.GeometryHelpers.CrossSectionCentre(SideRails(NumberOfRails - 1), AstSTEELAUTOMATIONLib.eBeamEnd.kStart)
            lRailWidthEnd = SideRails(NumberOfRails - 1).getProfType.getGeometricalData(AstSTEELAUTOMATIONLib.eProfCommonData.eProfCommonW)
        End If

        ' Both centres are moved into the system coordinate frame so that their y values can be
        ' subtracted directly.
        lRailCentreStart.TransformBy(SystemCS.Matrix3d.Inverse)
        lRailCentreEnd.TransformBy(SystemCS.Matrix3d.Inverse)

        ' Outer-edge distance from the first rail to the far member: the centre difference plus
        ' half of each width. For example, centres at y=0 and y=9000 with widths of 200 give 9200.
        lDistanceBetweenRails = lRailCentreEnd.y - lRailCentreStart.y + (lRailWidthStart / 2) + (lRailWidthEnd / 2)
        Dim lUseBraceAtRailEnd As Boolean

        lUseBraceAtRailEnd = False

        ' With top hats on vertical rails, a brace is also wanted at the rail end for the Narrow
        ' face, for Alternate with the first type swapped, or for Alternate with more than one
        ' restraint line.
        If SideRailRestraintType = "Verticalrail" AndAlso UseTopHat = True Then
            If VerticalRailFixingFace = "Alternate" Then
                If SwapFirstType = True Then
                    lUseBraceAtRailEnd = True
                ElseIf m_NumberOfRows > 1 Then
                    lUseBraceAtRailEnd = True
                End If
            ElseIf VerticalRailFixingFace = "Narrow" Then
                lUseBraceAtRailEnd = True
            End If
        End If

        '//Check max spacing of side rails for need to place diagonal braces
        If DiagonalBraceUseDesingRule = True Then
            '>>if criteria met set out diagonal braces accordingly
            If SideRailCladdingType = "Metal" Then
                ' Maximum height one diagonal brace may cover: 10000 for metal cladding and 7500
                ' otherwise.
                lDiagBraceMaxSpacing = 10000
            Else
                lDiagBraceMaxSpacing = 7500
            End If

            Dim lStartTopDiagonalBraceBelowRoofRail As Boolean = False
            Dim lStartSawdiagonalBrace As Boolean = False


            ' Without an eaves hanger strut, or when a brace is wanted at the rail end, the list
            ' is seeded with one extra gap. Sagbar seeds the gap below the last rail; every other
            ' type seeds gap 1.
            If IsEavesBeam = False OrElse EavesHangerStrut = False OrElse lUseBraceAtRailEnd = True Then
                If SideRailRestraintType = "Sagbar" Then
                    lDiagonalBraceRailLevels = CStr(NumberOfRails - 1) & ","
                    lStartTopDiagonalBraceBelowRoofRail = True
                Else
                    lDiagonalBraceRailLevels = "1" & ","
                    lStartSawdiagonalBrace = True
                End If
            End If

            ' Extra braces are spread through the height only when the braced distance exceeds the
            ' maximum spacing.
            If lDistanceBetweenRails > lDiagBraceMaxSpacing Then
                ' With Option Strict Off the Double ratio is rounded to an Integer on assignment.
                ' For example, 23000 / 10000 = 2.3 gives 2 braces.
                lNumDiagonalBraces = lDistanceBetweenRails / lDiagBraceMaxSpacing
                If (lDistanceBetweenRails / lDiagBraceMaxSpacing) + 0.5 < lNumDiagonalBraces Then
                    lNumDiagonalBraces = lNumDiagonalBraces - 1
                End If
                If lNumDiagonalBraces > 0 Then
                    ' Rails between successive braces, rounded; for example 9 rails and 2 braces
                    ' give CInt(8 / 2) = 4.
                    lSideRailGap = CInt((NumberOfRails - 1) / lNumDiagonalBraces)
                End If

                Dim lDiagonalBraceList As String
                lDiagonalBraceList = ""
                ' Brace levels are whole multiples of the gap; with a gap of 4 and 2 braces this
                ' builds "4,8,".
                For lSectionStart = 1 To lNumDiagonalBraces
                    lDiagonalBraceList = lDiagonalBraceList + CStr(lSideRailGap * (lSectionStart)) & ","
                Next
                ' The trailing comma is removed so that Split yields only real levels.
                If lDiagonalBraceList.EndsWith(",") Then
                    lDiagonalBraceList = lDiagonalBraceList.Substring(0, lDiagonalBraceList.Length - 1)
                End If
                Dim lBraceLevels() As String
                If lDiagonalBraceList IsNot Nothing AndAlso lDiagonalBraceList <> "" Then
                    lBraceLevels = lDiagonalBraceList.Split(",")
                End If

                Dim lTopLevel As Integer
                lTopLevel = 0
                Dim lBottomBraceLevel As Integer

                Dim lBottomLevel As Integer
                lBottomLevel = NumberOfRails - 1

                ' The first and last computed levels bound the group of braces that is centred
                ' next.
                If lBraceLevels IsNot Nothing AndAlso lBraceLevels.Length > 0 Then
                    lTopLevel = CInt(lBraceLevels(0))
                    lBottomLevel = CInt(lBraceLevels(lBraceLevels.GetUpperBound(0)))

                End If
                ' Counts the spare rails beyond the last brace. When Sagbar has already claimed
                ' the gap below the last rail, one fewer rail is spare.
                If lStartTopDiagonalBraceBelowRoofRail = True Then
                    lBottomBraceLevel = NumberOfRails - 2 - lBottomLevel
                Else
                    lBottomBraceLevel = NumberOfRails - 1 - lBottomLevel
                End If

                Dim lTopBraceLevel As Integer
                ' Counts the spare rails before the first brace. One more is taken off when gap 1
                ' was already seeded, and the result is clamped at zero.
                If lStartSawdiagonalBrace = True Then
                    lTopBraceLevel = lTopLevel - 2
                Else
                    lTopBraceLevel = lTopLevel - 1
                End If

                If lTopBraceLevel < 0 Then
                    lTopBraceLevel = 0
                End If

                Dim lOffSet As Integer
                ' Half the difference between the spare rails at the two ends, rounded on
                ' assignment to Integer. Subtracting it shifts the braces toward the middle.
                lOffSet = lTopBraceLevel - lBottomBraceLevel
                lOffSet = lOffSet / 2

                'Working offset
                lDiagonalBraceList = ""
                If lBraceLevels IsNot Nothing Then
                    For lSectionStart = lBraceLevels.GetLowerBound(0) To lBraceLevels.GetUpperBound(0)
                        ' Shifts each level by the offset. With 9 rails, levels 4 and 8, no seed,
                        ' 3 spare rails before and 0 after: the offset is 1.5, which rounds to 2,
                        ' and the levels become "2,6,".
                        lIndex = CInt(CDbl(lBraceLevels(lSectionStart)) - lOffSet)
                        lDiagonalBraceList = lDiagonalBraceList & CStr(lIndex & ",")
                    Next
                End If
                'End of working offset

                lDiagonalBraceRailLevels = lDiagonalBraceRailLevels & lDiagonalBraceList

            End If

            ' Stored only when the design rule is on. Otherwise the existing
            ' DiagonalBraceRailLevels is used unchanged below.
            DiagonalBraceRailLevels = lDiagonalBraceRailLevels
        End If

        '//Get Strut Data from Database
        Dim lStrutKey As String
        Dim lAltStrutKey As String
        Dim lStrutType As String
        Dim lAltStrutType As String
        Dim lHeight As String
        Dim lFaceCode As String
        Dim lAltFaceCode As String

        '>>Create channel section if required
        If Left(RailData.StandardKEY, 10) = "ZenreNia_C" Then
            ' A standard key that starts with the ZenreNia_C prefix marks the rails as channel
            ' sections.
            IsCSection = True
        Else
            IsCSection = False
        End If

        Dim lAccessoryTable As OdbcTable
        lAccessoryTable = New OdbcTable
        ' The strut, its alternate and the top hats are all read from this accessories dataview,
        ' through the same table object.
        lAccessoryTable.SetCurrent("AstorRules.UK_SPT_CR_Accessories_Stds")

        'Genereate key for accessories dataview based on rail restraint type, cladding type, vertical  rail fixing face, swapfirst type and usetophat
        If SideRailRestraintType = "Verticalrail" Then
            If UseTopHat = True Then
                ' With top hats, both rows use the rigid fixing strut. Without them, the fixing
                ' face chooses WCP or VCR, and Alternate swaps which of the two comes first.
                lStrutKey = "side_Rigidfixstrut"
                lAltStrutKey = "side_Rigidfixstrut"
            Else
                If VerticalRailFixingFace = "Narrow" Then
                    lStrutKey = "side_WCP"
                    lAltStrutKey = "side_WCP"
                ElseIf VerticalRailFixingFace = "Wide" Then
                    lStrutKey = "side_VCR"
                    lAltStrutKey = "side_VCR"
                ElseIf VerticalRailFixingFace = "Alternate" Then
                    If SwapFirstType = True Then
                        lStrutKey = "side_VCR"
                        lAltStrutKey = "side_WCP"
                    Else
                        lStrutKey = "side_WCP"
                        lAltStrutKey = "side_VCR"
                    End If
                End If
            End If
        Else
            ' Restraint types other than vertical rail build the key from the type name, and the
            ' alternate row uses the same strut.
            lStrutKey = "Side_" & SideRailRestraintType
            lAltStrutKey = lStrutKey
        End If
        ' Column 1 matches the rail standard key and column 2 matches the strut key.
        lAccessoryTable.AddSearchCriteria(1, RailData.StandardKEY)
        lAccessoryTable.AddSearchCriteria(2, lStrutKey)
        Dim lResult As Object
        lResult = lAccessoryTable.Search


        ' A numeric -1 from Search means no row was found, which cancels the rule.
        If IsNumeric(lResult) = True Then
            If lResult.ToString = "-1" Then
                Throw New CancelRuleException("Support database not found for the selected cold rolled members")
            End If
        End If

        lStrutType = New String("")
        lAltStrutType = New String("")
        ' Column 5 is the row strut, column 6 is the strut used on braced gaps, column 9 is the
        ' face code that drives the creation switch below, and column 10 is the height.
        lStrutType = CStr(lAccessoryTable.GetAt(5))
        Dim lDBStrutType As String = CStr(lAccessoryTable.GetAt(6))

        lFaceCode = CStr(lAccessoryTable.GetAt(9))
        lHeight = CStr(lAccessoryTable.GetAt(10))

        m_StrutData = New ColdRolledStrut
        m_DBStrutData = New ColdRolledStrut
        RoofAntiSagBase1.GetStrutData(lStrutType, m_StrutData)
        RoofAntiSagBase1.GetStrutData(lDBStrutType, m_DBStrutData)

        If IsEavesBeam = True Then
            m_EavesHangerData = New ColdRolledStrut
            ' The eaves hanger strut is looked up by the rail standard key with an SE_ prefix.
            RoofAntiSagBase1.GetStrutData("SE_" & RailData.StandardKEY, m_EavesHangerData)
        End If

        ' A second search with the alternate key supplies the strut and face code for row index 1.
        lAccessoryTable.AddSearchCriteria(1, RailData.StandardKEY)
        lAccessoryTable.AddSearchCriteria(2, lAltStrutKey)
        lResult = lAccessoryTable.Search
        If IsNumeric(lResult) = True Then
            If lResult.ToString = "-1" Then
                Throw New CancelRuleException("Support database not found for the selected cold rolled members")
            End If
        End If
        lAltStrutType = CStr(lAccessoryTable.GetAt(5))
        lAltFaceCode = CStr(lAccessoryTable.GetAt(9))

        m_AltStrutData = New ColdRolledStrut
        RoofAntiSagBase1.GetStrutData(lAltStrutType, m_AltStrutData)

        If IsEavesBeam Then
            ' Eaves brace data always comes from the Standard_1 entry.
            RoofAntiSagBase1.GetEavesBraceData(EavesBraceData, "Standard_1")
        End If

        Dim lFaceNumber As Integer
        lFaceNumber = 1

        '>>Create top hats when required
        If SideRailRestraintType = "Verticalrail" AndAlso UseTopHat = True Then

            ' Top hats are looked up by standard key, the Side_Tophat key and a face number in
            ' column 4.
            lAccessoryTable.AddSearchCriteria(1, RailData.StandardKEY)
            lAccessoryTable.AddSearchCriteria(2, "Side_Tophat")

            ' The first top hat uses face 2 for Narrow, or for Alternate with the first type
            ' swapped, and face 1 otherwise.
            If VerticalRailFixingFace = "Alternate" Then
                If SwapFirstType = True Then
                    lFaceNumber = 2
                Else
                    lFaceNumber = 1
                End If
            ElseIf VerticalRailFixingFace = "Wide" Then
                lFaceNumber = 1
            ElseIf VerticalRailFixingFace = "Narrow" Then
                lFaceNumber = 2
            End If

            lAccessoryTable.AddSearchCriteria(4, lFaceNumber)
            lResult = lAccessoryTable.Search

            If IsNumeric(lResult) = True Then
                If lResult.ToString = "-1" Then
                    Throw New CancelRuleException("Support database not found for the selected cold rolled members")
                End If
            End If
            Dim lTopHatType As String
            lTopHatType = CStr(lAccessoryTable.GetAt(5))
            lHeight = CStr(lAccessoryTable.GetAt(9))

            m_TopHatData = New ColdRolledStrut
            RoofAntiSagBase1.GetStrutData(lTopHatType, m_TopHatData)

            lAccessoryTable.AddSearchCriteria(1, RailData.StandardKEY)
            lAccessoryTable.AddSearchCriteria(2, "Side_Tophat")

            ' For Alternate the second top hat takes the opposite face, so rows alternate. Wide
            ' and Narrow repeat the same face.
            If VerticalRailFixingFace = "Alternate" Then
                If SwapFirstType = True Then
                    lFaceNumber = 1
                Else
                    lFaceNumber = 2
                End If
            ElseIf VerticalRailFixingFace = "Wide" Then
                lFaceNumber = 1
            ElseIf VerticalRailFixingFace = "Narrow" Then
                lFaceNumber = 2
            End If

            lAccessoryTable.AddSearchCriteria(4, lFaceNumber)
            lResult = lAccessoryTable.Search

            If IsNumeric(lResult) = True Then
                If lResult.ToString = "-1" Then
                    Throw New CancelRuleException("Support database not found for the selected cold rolled members")
                End If
            End If
            Dim lAltTopHatType As String
            lAltTopHatType = CStr(lAccessoryTable.GetAt(5))
            lHeight = CStr(lAccessoryTable.GetAt(9))

            m_AltTopHatData = New ColdRolledStrut
            RoofAntiSagBase1.GetStrutData(lAltTopHatType, m_AltTopHatData)
        End If

        Dim lOdbcDiagonalBraceClassData As OdbcTable


        '>>Override TopFixing angle and bolt data if required
        If SideDiagonalBraceTopFixingEqualBothSides Then
            ' When both sides must match, the right-hand top fixing and bolt X position are copied
            ' from the left.
            SideDiagonalBraceTopFixingRight = SideDiagonalBraceTopFixingLeft
            SideDiagonalBraceBoltPositionXRight = SideDiagonalBraceBoltPositionXLeft
        End If


        ' The brace row key combines wire or tube profile, standard or heavy type, and the rail
        ' standard key.
        lAccessoryTable.SetCurrent("AstorRules.UK_SPT_CR_Accessories_DiagBrace")
        If DiagonalBraceProfile = "Wire" Then
            If DiagonalBraceType = "Standard" Then
                lAccessoryTable.SetCurrentKey("DB_Side_Std_" & RailData.StandardKEY)
            Else
                lAccessoryTable.SetCurrentKey("DB_Side_Hea_" & RailData.StandardKEY)
            End If
        Else
            If DiagonalBraceType = "Standard" Then
                lAccessoryTable.SetCurrentKey("DB_Side_StdTube_" & RailData.StandardKEY)
            Else
                lAccessoryTable.SetCurrentKey("DB_Side_HeaTube_" & RailData.StandardKEY)
            End If
        End If

        '>>Get details of Diagonal Brace object to be created
        m_DiagonalBrace = New DiagonalBrace
        ' Section name, Z offset, shortening at each end, hole pitch and bolt diameter come from
        ' fixed columns of that row.
        m_DiagonalBrace.SectionName = CStr(lAccessoryTable.GetAt(1))
        m_DiagonalBrace.OffsetZ = CDbl(lAccessoryTable.GetAt(3))
        m_DiagonalBrace.ShortenAtStart = CDbl(lAccessoryTable.GetAt(4))
        m_DiagonalBrace.ShortenAtEnd = CDbl(lAccessoryTable.GetAt(5))
        m_DiagonalBrace.HolesPitchX = CDbl(lAccessoryTable.GetAt(6))
        m_DiagonalBrace.BoltsDiameter = CDbl(lAccessoryTable.GetAt(10))

        '>>Open SR_DiagonalBrace_Sections dataview to get details of section class
        lOdbcDiagonalBraceClassData = New OdbcTableClass
        ' The section name read above is the key into the sections dataview, which replaces it
        ' with the section name and class to create.
        lOdbcDiagonalBraceClassData.SetCurrent("AstorRules.UK_SPT_CR_Accessories_Sections")
        lOdbcDiagonalBraceClassData.SetCurrentKey(m_DiagonalBrace.SectionName)
        m_DiagonalBrace.SectionName = CStr(lOdbcDiagonalBraceClassData.GetAt(1))
        m_DiagonalBrace.ClassName = CStr(lOdbcDiagonalBraceClassData.GetAt(2))

        Dim lStartAt As Double
        m_RailCount = 0
        m_RowCount = 0
        '//Create diagonal/sagrods
        ReDim m_IsDiagonalBrace(NumberOfRails - 1, lNumberOfLines + 1)

        ' m_IsDiagonalBrace is indexed by rail gap and row. Column lNumberOfLines holds whether
        ' the gap is braced at all, and columns 0 to lNumberOfLines-1 hold whether a brace was
        ' actually created in each row.
        lTempBraceRailLevels = Nothing
        lDiagonalBraceRailLevels = DiagonalBraceRailLevels
        ' A trailing comma leaves empty entries after Split; the IsNumeric test skips these and
        ' any other non-numbers.
        lTempBraceRailLevels = lDiagonalBraceRailLevels.Split(",")

        For m_RailCount = 0 To NumberOfRails - 2
            m_IsDiagonalBrace(m_RailCount, lNumberOfLines) = False
            For Each lRailNumber As String In lTempBraceRailLevels
                If IsNumeric(lRailNumber) Then
                    ' Listed levels are 1-based, so level 1 marks gap 0 between the first and
                    ' second rails. Levels outside 1 to NumberOfRails-1 match no gap.
                    If CInt(lRailNumber) = m_RailCount + 1 Then
                        m_IsDiagonalBrace(m_RailCount, lNumberOfLines) = True
                        Exit For
                    End If
                End If
            Next
        Next

        Dim AddDiagBraceAboveRail As Boolean = False
        Dim AddDiagBraceBelowRail As Boolean = False

        '>>Locate sagrods/diagonal braces for each side rail
        '>>Check levels where they are created to ensure they are not too close
        lStartAt = 0

        Dim lAmIDiagonalBraceAddedAtLastOfRails As Boolean = False
        lStartAt = 0
        lAmIDiagonalBraceAddedAtLastOfRails = False
        Dim lSpacingInY As Double
        Dim lPreviousSpacingInY As Double
        Dim lStartOfStrut As Double = m_SettingOut(0)
        Dim lFaceCodeConsider As String
        Dim lStrutToConsider As ColdRolledStrut = New ColdRolledStrut
        Dim lExtension As Double

        ' Half the hole pitch of whichever strut has the SV face. The value stays 0 when neither
        ' face code is SV, and then the row adjustments below change nothing.
        If lFaceCode = "SV" Then
            lExtension = m_StrutData.HolesPitch_X / 2
        ElseIf lAltFaceCode = "SV" Then
            lExtension = m_AltStrutData.HolesPitch_X / 2
        End If

        ' The stagger starts at +1 for an even rail count and -1 for an odd one. It is inverted
        ' when the last gap is braced, then flipped after every gap so that neighbouring gaps
        ' alternate.
        If NumberOfRails Mod 2 < 1 Then
            m_StrutStaggerFact = 1
        Else
            m_StrutStaggerFact = -1
        End If
        If NumberOfRails > 1 AndAlso m_IsDiagonalBrace(NumberOfRails - 2, lNumberOfLines) = True Then
            m_StrutStaggerFact *= -1
        End If
        For m_RailCount = 0 To NumberOfRails - 2
            lAmIDiagonalBraceAddedAtLastOfRails = False
            lStartOfStrut = m_SettingOut(0)
            For m_RowCount = 0 To lNumberOfLines - 1

                ' lStartAt accumulates spacings to give this row's position along the bay. It is
                ' reset after each gap.
                lStartAt = lStartAt + m_SettingOut(m_RowCount)

                lSpacingInY = lStartAt
                ' The brace is drawn from the previous spacing to the current position.
                ' lStartOfStrut takes the next spacing, which is always one of the positive
                ' entries, because the row index stays below lNumberOfLines.
                lPreviousSpacingInY = lStartOfStrut
                lStartOfStrut = m_SettingOut(m_RowCount + 1)

                If m_IsDiagonalBrace(m_RailCount, lNumberOfLines) = True Then
                    If m_RowCount = 1 Then
                        ' Row index 1 uses the alternate strut and face code, and every other row
                        ' uses the main ones. This matches the Alternate fixing pattern.
                        lFaceCodeConsider = lAltFaceCode
                        lStrutToConsider = m_AltStrutData
                    Else
                        lFaceCodeConsider = lFaceCode
                        lStrutToConsider = m_StrutData
                    End If

                    ' Vertical rails without top hats shift the brace ends by lExtension on the
                    ' first three rows. The shift depends on the face order and on how many lines
                    ' follow, so the ends clear the SV strut holes.
                    If m_RowCount = 0 AndAlso SideRailRestraintType = "Verticalrail" AndAlso UseTopHat = False Then
                        If VerticalRailFixingFace = "Alternate" AndAlso SwapFirstType = True Then
                            lSpacingInY -= lExtension
                            lPreviousSpacingInY -= lExtension
                            lStartOfStrut += lExtension
                        ElseIf lFaceCodeConsider = "SV" Then
                            lSpacingInY -= lExtension
                            lPreviousSpacingInY -= lExtension
                            If lNumberOfLines = 1 Then
                                lStartOfStrut += lExtension
                            End If
                        Else
                            If lNumberOfLines > 1 Then
                                lStartOfStrut -= lExtension
                            End If
                        End If
                    ElseIf m_RowCount = 1 AndAlso SideRailRestraintType = "Verticalrail" AndAlso UseTopHat = False Then

                        If VerticalRailFixingFace = "Alternate" AndAlso SwapFirstType = True Then
                            If lNumberOfLines > 2 Then
                                lStartOfStrut -= lExtension
                            End If
                        ElseIf lFaceCodeConsider = "SV" Then
                            lSpacingInY -= lExtension
                            If lNumberOfLines = 2 Then
                                lStartOfStrut += lExtension
                            End If
                        Else
                            lSpacingInY -= lExtension
                            lStartOfStrut += lExtension
                        End If
                    ElseIf m_RowCount = 2 AndAlso SideRailRestraintType = "Verticalrail" AndAlso UseTopHat = False Then

                        If VerticalRailFixingFace = "Alternate" AndAlso SwapFirstType = True Then
                            lSpacingInY -= lExtension
                            lStartOfStrut += lExtension
                        ElseIf lFaceCodeConsider = "SV" Then
                            lSpacingInY -= lExtension
                            lStartOfStrut += lExtension
                        End If

                    End If

                    '>>Set method to create sagrod/diagonal brace
                    m_IsDiagonalBrace(m_RailCount, m_RowCount) = CreateZenreNiaSideDiagonalBrace(lPreviousSpacingInY, lSpacingInY, lStartOfStrut, lFaceCodeConsider, False, False)
                    If m_IsDiagonalBrace(m_RailCount, m_RowCount) Then
                        lAmIDiagonalBraceAddedAtLastOfRails = True
                    End If

                End If
            Next

            ' A gap marked for bracing where no row produced a brace gets a message naming the
            ' 1-based rail and the allowed angle range.
            If m_IsDiagonalBrace(m_RailCount, lNumberOfLines) = True And lAmIDiagonalBraceAddedAtLastOfRails = False Then
                MsgBox(String.Format(GeneralHelpers.DatabaseUtilities.GetGUIString(83593) & " " & GeneralHelpers.DatabaseUtilities.GetGUIString(83599) & " " & GeneralHelpers.DatabaseUtilities.GetGUIString(83596), m_RailCount + 1, MinAngleOfDiagonalBrace, MaxAngleOfDiagonalBrace), vbInformation, ApplicationTitle)
            End If

            lStartAt = 0
            m_StrutStaggerFact *= -1
        Next m_RailCount

        lStartAt = 0
        If SideRailRestraintType = "Verticalrail" AndAlso UseTopHat = True Then
            ' Top hats are calculated once and then placed at each row position, with the
            ' alternate top hat on row index 1.
            CalculateTopHats()
            For m_RowCount = 0 To lNumberOfLines - 1
                lStartAt += m_SettingOut(m_RowCount)
                If m_RowCount = 1 Then
                    lStrutToConsider = m_AltTopHatData
                Else
                    lStrutToConsider = m_TopHatData
                End If
                CreateZenreNiaTopHat(lStartAt, lStrutToConsider)
            Next
        End If

        ' The stagger is reset to the same starting sign as the brace pass, so struts and braces
        ' alternate in step.
        If NumberOfRails Mod 2 < 1 Then
            m_StrutStaggerFact = 1
        Else
            m_StrutStaggerFact = -1
        End If
        If NumberOfRails > 1 AndAlso m_IsDiagonalBrace(NumberOfRails - 2, lNumberOfLines) = True Then
            m_StrutStaggerFact = m_StrutStaggerFact * -1
        End If

        For m_RailCount = 0 To NumberOfRails - 2
            lStartAt = 0
            If m_RailCount < NumberOfRails - 2 Then
                ' Tells the sag bar whether the gap above or below this one is braced. At the last
                ' gap the above flag is not reassigned.
                AddDiagBraceAboveRail = m_IsDiagonalBrace(m_RailCount + 1, lNumberOfLines)
            End If
            If m_RailCount > 0 Then
                AddDiagBraceBelowRail = m_IsDiagonalBrace(m_RailCount - 1, lNumberOfLines)
            End If
            For m_RowCount = 0 To lNumberOfLines - 1
                lStartAt = lStartAt + m_SettingOut(m_RowCount)

                '//Get setting out for running across supports within rail
                If m_RowCount = 1 Then
                    lFaceCodeConsider = lAltFaceCode
                    lStrutToConsider = m_AltStrutData
                Else
                    lFaceCodeConsider = lFaceCode
                    lStrutToConsider = m_StrutData
                End If

                ' The face code decides which strut to build. ST builds nothing, and an unknown
                ' code is ignored.
                Select Case lFaceCodeConsider
                    Case "SS"
                        If m_IsDiagonalBrace(m_RailCount, lNumberOfLines) = True Then
                            ' In a braced gap, SS rows get an angle strut made from the brace
                            ' strut data instead of a sag bar.
                            CreateSideRailAngleStrut(lStartAt, m_DBStrutData, True)
                        Else
                            CreateSideRailSagBar(lStartAt, lStrutToConsider, AddDiagBraceAboveRail, AddDiagBraceBelowRail)
                        End If
                    Case "SR"
                        CreateSideRailAngleStrut(lStartAt, lStrutToConsider, False)
                    Case "ST"

                    Case "SV"
                        CreateSideRailVCRStrut(lStartAt, lStrutToConsider, False)
                    Case "SW"
                        CreateSideRailWCPStrut(lStartAt, lStrutToConsider, False)

                End Select
            Next m_RowCount
            m_StrutStaggerFact *= -1
        Next

        '//Create strut at each rail
        If lFaceCodeConsider = "SS" AndAlso m_IsDiagonalBrace(NumberOfRails - 2, lNumberOfLines) = True Then
            ' When the final face code is SS and the last gap is braced, the stagger is inverted
            ' once more before the top-rail fittings.
            m_StrutStaggerFact *= -1
        End If
        ' The last rail index is set so that the eaves fittings below attach at that rail.
        m_RailCount = NumberOfRails - 1

        ' Eaves-level fittings are created only when an eaves beam uses hanger struts, one per
        ' restraint row.
        If IsEavesBeam = True AndAlso EavesHangerStrut = True Then
            lStartAt = 0

            For m_RowCount = 0 To lNumberOfLines - 1
                lStartAt = lStartAt + m_SettingOut(m_RowCount)

                '//Get setting out for running across supports within rail
                If m_RowCount = 1 Then
                    lFaceCodeConsider = lAltFaceCode
                    lStrutToConsider = m_AltStrutData
                Else
                    lFaceCodeConsider = lFaceCode
                    lStrutToConsider = m_StrutData
                End If

                Select Case lFaceCodeConsider
                    Case "SS", "SR"
                        ' SS and SR rows get an eaves hanger unless a brace is already placed at
                        ' the rail end. SV and SW rows get a strut built with its final flag set
                        ' to True.
                        If lUseBraceAtRailEnd = False Then
                            CreateZenreNiaEavesHanger(lStartAt, lFaceCodeConsider)
                        End If
                    Case "SV"
                        CreateSideRailVCRStrut(lStartAt, lStrutToConsider, True)
                    Case "SW"
                        CreateSideRailWCPStrut(lStartAt, lStrutToConsider, True)

                End Select
            Next m_RowCount
        End If

        '>>Update Diagonal Brace applied rails for this side
        lDiagonalBraceRailLevels = ""
        ' The braced-gap list is rebuilt from the flags in ascending 1-based order with a trailing
        ' comma. This drops duplicates, non-numbers and out-of-range levels; for example, with 9
        ' rails, "8,2,6,2," becomes "2,6,8,".
        For m_RailCount = 0 To NumberOfRails - 2
            If m_IsDiagonalBrace(m_RailCount, lNumberOfLines) = True Then
                lDiagonalBraceRailLevels = lDiagonalBraceRailLevels & CStr(m_RailCount + 1) & ","
            End If
        Next m_RailCount
        DiagonalBraceRailLevels = lDiagonalBraceRailLevels

    End Sub

End Class

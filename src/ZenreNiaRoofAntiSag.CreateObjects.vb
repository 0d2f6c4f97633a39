' Works out where the anti-sag members of a cold-rolled roof slope go, then places them through
' the creation helpers on this class. First it measures the slope length to pick diagonal-brace
' purlin levels. It checks eaves-brace cleat spacings against one another to fix the setting-out
' rows along the bay. It reads strut and diagonal-brace records from the AstorRules ODBC tables.
' Finally it walks every purlin gap and row, placing diagonal braces, struts and eaves or ridge
' braces. SagbarType and CladdingType are overridden for the run and restored before the joint
' saves its data.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports DSCODBCCOMLib
Imports DSCGEOMCOMLib
Partial Public Class ZenreNiaRoofAntiSag
    Inherits RoofAntiSagBase1

#Region "Methods"
    ''' <summary>
    ''' Runs the base creation first, then derives everything else from purlins, cleats and roof
    ''' properties; any failure ends in CancelRuleException, so the rule is cancelled rather than
    ''' left half built.
    ''' </summary>
    Public Overrides Sub CreateObjects()
        Try
            ' The base call must run first because the purlins, eaves beams, cleat lists and
            ' SystemCS read below are used as already populated.
            MyBase.CreateObjects()

            Dim SlopeLength As Double
            Dim BraceLevelCount As Integer
            Dim i As Integer
            Dim diagonalBraceLevel As String = ""
            Dim maxSpace As Double = 0

            Dim StartCentre As New Point3d
            Dim EndCentre As New Point3d
            Dim StartDepth As Double
            ' The bottom of the slope is the eaves beam when present, otherwise the first purlin;
            ' its profile depth is kept so the slope length can reach the member's outer edge.
            If IsEavesBeam Then
                StartCentre = GeometryHelpers.CrossSectionCentre(EavesBeam, eBeamEnd.eEnd)
                StartDepth = EavesBeam.getProfType.getGeometricalData(eProfCommonData.eProfDepth)
            Else
                StartCentre = GeometryHelpers.CrossSectionCentre(Purlins(0), eBeamEnd.eEnd)
                StartDepth = Purlins(0).getProfType.getGeometricalData(eProfCommonData.eProfDepth)
            End If
            Dim EndDepth As Double
            ' The top of the slope is chosen the same way, from the ridge eaves beam or else the
            ' last purlin.
            If IsRidgeEavesBeam Then
                EndCentre = GeometryHelpers.CrossSectionCentre(RidgeEavesBeam, eBeamEnd.eEnd)
                EndDepth = RidgeEavesBeam.getProfType.getGeometricalData(eProfCommonData.eProfDepth)
            Else
                EndCentre = GeometryHelpers.CrossSectionCentre(Purlins(NumberOfPurlins - 1), eBeamEnd.eEnd)
                EndDepth = Purlins(NumberOfPurlins - 1).getProfType.getGeometricalData(eProfCommonData.eProfDepth)
            End If

            ' Moving both centres into the roof system coordinates makes y a distance along the
            ' slope, which the length below relies on.
            StartCentre.TransformBy(SystemCS.Matrix3d.Inverse())
            EndCentre.TransformBy(SystemCS.Matrix3d.Inverse())

            ' Centre-to-centre distance plus half of each end depth; e.g. y values 200 and 15200
            ' with depths 200 and 300 give 15000 + 100 + 150 = 15250.
            SlopeLength = EndCentre.y - StartCentre.y + StartDepth / 2 + EndDepth / 2

            'calculate how many diagonal brace rules to place				
            If DiagonaBraceDesingRule Then


                ' maxSpace is the greatest slope length one diagonal-brace level may serve for
                ' each roof condition; a roof condition outside these cases leaves it at 0.
                Select Case RoofCondition
                    Case "Standard", "Cantilever"
                        maxSpace = 18000
                    Case "Tiled"
                        maxSpace = 6000
                        ' For Tiled and MonoPitch roofs without a hot-rolled ridge, the top gap
                        ' (Purlins.Count - 1) is always listed first; with 5 purlins the prefix is
                        ' "4,".
                        If Not IsRidgeHotRolled Then
                            If Purlins.Count > 2 Then
                                diagonalBraceLevel = (Purlins.Count - 1).ToString + ","
                            End If
                        End If
                    Case "MonoPitch"
                        maxSpace = 18000
                        If Not IsRidgeHotRolled Then
                            If Purlins.Count > 2 Then
                                diagonalBraceLevel = (Purlins.Count - 1).ToString + ","
                            End If

                        End If
                End Select
                ' Slopes no longer than maxSpace get no computed levels, so only the prefix above,
                ' possibly empty, is stored.
                If SlopeLength > maxSpace Then
                    Dim m As Double
                    m = SlopeLength / maxSpace
                    ' Assigning a Double to an Integer rounds to the nearest whole number, ties to
                    ' even: 40000 / 18000 = 2.22 gives 2 and 45000 / 18000 = 2.5 also gives 2.
                    BraceLevelCount = SlopeLength / maxSpace
                    If m + 0.5 < BraceLevelCount Then
                        BraceLevelCount -= 1
                    End If
                    Dim interval As Integer
                    If BraceLevelCount > 0 Then
                        ' Levels are spread evenly over the gaps; with 9 purlins and 2 levels,
                        ' interval = 8 / 2 = 4, giving the list "4,8".
                        interval = (Purlins.Count - 1) / BraceLevelCount
                    End If
                    Dim stringPurlinLevel As String = ""
                    For i = 1 To BraceLevelCount
                        stringPurlinLevel += (interval * i).ToString + ","
                    Next
                    If stringPurlinLevel.EndsWith(",") Then
                        stringPurlinLevel = stringPurlinLevel.Substring(0, stringPurlinLevel.Length - 1)
                    End If


                    Dim arrStringPurlinLevel As String()
                    If stringPurlinLevel IsNot Nothing Then
                        If stringPurlinLevel <> "" Then
                            arrStringPurlinLevel = stringPurlinLevel.Split(",")
                        End If

                    End If

                    ' With no computed levels these defaults span the whole slope, from the first
                    ' purlin to the last.
                    Dim LowerY As Integer = 0
                    Dim upperY As Integer = NumberOfPurlins - 1


                    If arrStringPurlinLevel IsNot Nothing Then
                        If arrStringPurlinLevel.Length > 0 Then


                            LowerY = arrStringPurlinLevel(0)
                            upperY = (arrStringPurlinLevel(arrStringPurlinLevel.GetUpperBound(0)))
                        End If
                    End If

                    ' CalUpperY counts the gaps left above the top computed level, and CalLowerY
                    ' the gaps left below the bottom one; Tiled counts one fewer above, matching
                    ' its fixed top level.
                    Dim CalUpperY As Integer
                    If RoofCondition = "Tiled" Then
                        CalUpperY = NumberOfPurlins - 2 - upperY
                    Else
                        CalUpperY = NumberOfPurlins - 1 - upperY
                    End If
                    Dim CalLowerY As Integer
                    CalLowerY = LowerY - 1
                    If CalLowerY < 0 Then
                        CalLowerY = 0
                    End If

                    ' The shift centres the levels: with 9 purlins and levels 4,8 a non-Tiled roof
                    ' gets CalUpperY 0 and CalLowerY 3, so (3 - 0) / 2 = 1.5 rounds to 2.
                    Dim MaxVariation As Integer
                    If RoofCondition = "Tiled" Then
                        MaxVariation = CalLowerY - CalUpperY
                    Else
                        MaxVariation = (CalLowerY - CalUpperY) / 2
                    End If

                    Dim NewStrPurlinLevel As String = ""
                    If arrStringPurlinLevel IsNot Nothing Then
                        For i = arrStringPurlinLevel.GetLowerBound(0) To arrStringPurlinLevel.GetUpperBound(0)
                            Dim newLevel As Integer
                            ' Each level moves down by the shift, so 4,8 becomes 2,6; the string
                            ' keeps a trailing comma, which later Split turns into an empty item
                            ' that IsNumeric skips.
                            newLevel = CDbl(arrStringPurlinLevel(i)) - MaxVariation
                            NewStrPurlinLevel = NewStrPurlinLevel & newLevel.ToString + ","
                        Next
                    End If


                    'Fix for TS-9887: Fix for ZenreNia diagonal Bar while building Ridge Splice. 

                    diagonalBraceLevel = diagonalBraceLevel & NewStrPurlinLevel


                End If
                ' Only set when the design rule is on; otherwise the levels already in
                ' DiagonalBracePurlinLevels are used unchanged.
                DiagonalBracePurlinLevels = diagonalBraceLevel
            End If

            ' The user's sag bar and cladding choices are saved so the roof-condition overrides
            ' below only last for this run.
            Dim savedSagbarType As String
            Dim savedCladdingType As String
            savedSagbarType = SagbarType
            savedCladdingType = CladdingType
            ' Any roof other than Standard forces threaded sag bars, and a cantilever decides
            ' cladding from its type, with the non-rigid case also forcing threaded bars.
            If RoofCondition <> "Standard" Then
                SagbarType = "Threaded"
            End If
            If RoofCondition = "Tiled" Then CladdingType = "NonRestrained"
            If (RoofCondition <> "Standard" OrElse RoofCondition <> "MonoPitch") AndAlso RoofSlope > 25 Then
                CladdingType = "NonRestrained"
            End If
            If IsCantilever Then
                If CantileverType = "RigidFixStrut" Then
                    CladdingType = "NonRestrained"
                Else
                    CladdingType = "Restrained"
                    SagbarType = "Threaded"
                End If
            End If


            ' Four slots hold up to three cleat spacings plus one spare; unused slots stay 0 and
            ' count as no row later.
            Dim settingOuts(3) As Double
            Dim lowerDiff(3) As Double
            Dim diff(3) As Double

            Dim dblDistance As Double = 0
            Dim cleat As StraightBeam
            Dim dblAdjust As Double = 0
            Dim totalBraceCount As Integer = NumberOfUpperEbCleats
            If totalBraceCount > 3 Then
                totalBraceCount = 3
            End If

            ' Only the first three upper cleats are used; each spacing is measured from the
            ' previous cleat, since dblDistance carries the running total.
            For i = 0 To totalBraceCount - 1
                cleat = UpperEavesBraceCleats.Item(i)
                If IsNumeric((cleat.Denotation)) Then
                    dblAdjust = Double.Parse(cleat.Denotation)
                End If


                ' A numeric cleat denotation adds an offset to its measured distance; e.g. cleats
                ' at 3000 and 6000 with no offsets give spacings 3000 and 3000.
                diff(i) = GetCleatDistToSysCS(UpperEavesBraceCleats.Item(i), RidgeEavesBeam) - dblDistance + dblAdjust
                dblDistance += diff(i)
                settingOuts(i) = diff(i)


                dblAdjust = 0
            Next i


            dblDistance = 0
            totalBraceCount = NumberOfLowerEbCleats
            dblAdjust = 0
            If totalBraceCount > 3 Then
                totalBraceCount = 3
            End If

            For i = 0 To totalBraceCount - 1
                cleat = LowerEavesBraceCleats.Item(i)
                If IsNumeric((cleat.Denotation)) Then
                    dblAdjust = Double.Parse(cleat.Denotation)
                End If


                ' Lower cleats subtract their denotation offset, where upper cleats add it. Their
                ' spacings overwrite settingOuts, so the lower side sets the rows when both sides
                ' exist.
                lowerDiff(i) = GetCleatDistToSysCS(LowerEavesBraceCleats.Item(i), EavesBeam) - dblDistance - dblAdjust
                dblDistance += lowerDiff(i)
                settingOuts(i) = lowerDiff(i)


                dblAdjust = 0
            Next i


            Dim cleatCS As New CS3d
            totalBraceCount = Math.Min(3, CInt(IIf(NumberOfLowerEbCleats > NumberOfUpperEbCleats, NumberOfLowerEbCleats, NumberOfUpperEbCleats)))
            ' When both sides have cleats, every rounded spacing must match pair by pair,
            ' otherwise the user is warned and the rule is cancelled.
            If NumberOfLowerEbCleats > 0 AndAlso NumberOfUpperEbCleats > 0 Then
                For i = 0 To 3
                    If Math.Round(lowerDiff(i), 0) = Math.Round(diff(i), 0) Then
                        Continue For
                    Else
                        MsgBox(GeneralHelpers.DatabaseUtilities.GetGUIString(83586), MsgBoxStyle.Exclamation, ApplicationTitle)
                        Throw New CancelRuleException
                    End If
                Next
            End If

            dblDistance = 0
            ' dblDistance becomes the running end of each setting out, and every cleat's x in the
            ' roof system, adjusted by its denotation, must lie strictly before that end.
            For i = 0 To totalBraceCount - 1
                dblDistance = dblDistance + settingOuts(i)

                Dim lowerCleatX As Double
                Dim upperCleatX As Double


                ' for LowerEbCleat
                If i < NumberOfLowerEbCleats Then
                    cleatCS = (CType(LowerEavesBraceCleats.Item(i), IStraightBeam).getSysCSMid)
                    EndCentre.setFrom(cleatCS.Origin)
                    EndCentre.TransformBy(SystemCS.Matrix3d.Inverse())
                    lowerCleatX = Math.Round(EndCentre.x, 0)
                    dblAdjust = 0
                    cleat = LowerEavesBraceCleats.Item(i)
                    If IsNumeric((cleat.Denotation)) Then
                        dblAdjust = Double.Parse(cleat.Denotation)
                    End If


                    lowerCleatX -= dblAdjust
                    ' A lower cleat at or past the end of its setting out stops the rule with a
                    ' warning.
                    If Not (lowerCleatX < dblDistance) Then 'Fix for TS-8424
                        MsgBox(GeneralHelpers.DatabaseUtilities.GetGUIString(83588), MsgBoxStyle.Exclamation, ApplicationTitle)
                        Throw New CancelRuleException
                    End If
                End If

                If i < NumberOfUpperEbCleats Then

                    cleatCS = (CType(UpperEavesBraceCleats.Item(i), IStraightBeam).getSysCSMid)
                    EndCentre.setFrom(cleatCS.Origin)
                    EndCentre.TransformBy(SystemCS.Matrix3d.Inverse())
                    upperCleatX = Math.Round(EndCentre.x, 0)
                    dblAdjust = 0
                    cleat = UpperEavesBraceCleats.Item(i)
                    If IsNumeric((cleat.Denotation)) Then
                        dblAdjust = Double.Parse(cleat.Denotation)
                    End If


                    upperCleatX += dblAdjust
                    If Not (upperCleatX < dblDistance) Then 'fix for TS-8424
                        MsgBox(GeneralHelpers.DatabaseUtilities.GetGUIString(83589), MsgBoxStyle.Exclamation, ApplicationTitle)
                        Throw New CancelRuleException
                    End If

                End If

                ' Where both sides have a cleat in the same row, their adjusted x positions must
                ' be identical, otherwise the rule is cancelled.
                If i < NumberOfLowerEbCleats AndAlso i < NumberOfUpperEbCleats Then
                    If lowerCleatX <> upperCleatX Then
                        MsgBox(GeneralHelpers.DatabaseUtilities.GetGUIString(83586), MsgBoxStyle.Exclamation, ApplicationTitle)
                        Throw New CancelRuleException
                    End If
                End If

            Next i

            'set the setting out
            If settingOuts(0) > 0 Then SettingOut1 = settingOuts(0)
            ' Only positive spacings replace the stored setting outs, so a side with fewer cleats
            ' keeps the earlier values for later rows.
            If settingOuts(1) > 0 Then SettingOut2 = settingOuts(1)
            If settingOuts(2) > 0 Then SettingOut3 = settingOuts(2)
            If settingOuts(3) > 0 Then SettingOut4 = settingOuts(3)

            ' A Standard system splits the bay by span: 4600 up to 7600 gives halves, and 7600 up
            ' to 10000 gives thirds, e.g. 9000 gives three rows of 3000.
            Select Case RoofSystemType
                Case "Standard"
                    If RoofBaySpan >= 4600 AndAlso RoofBaySpan < 7600 Then
                        SettingOut1 = RoofBaySpan / 2
                        SettingOut2 = RoofBaySpan / 2
                        SettingOut3 = 0
                        SettingOut4 = 0
                    ElseIf RoofBaySpan >= 7600 AndAlso RoofBaySpan < 10000 Then
                        SettingOut1 = RoofBaySpan / 3
                        SettingOut2 = RoofBaySpan / 3
                        SettingOut3 = RoofBaySpan / 3
                        SettingOut4 = 0
                    Else
                        ' Spans outside both bands switch the system to UserDefined with two
                        ' halves, and an information message is shown.
                        RoofSystemType = "UserDefined"
                        SettingOut1 = RoofBaySpan / 2
                        SettingOut2 = RoofBaySpan / 2
                        SettingOut3 = 0
                        SettingOut4 = 0
                        MsgBox(GeneralHelpers.DatabaseUtilities.GetGUIString(83569), MsgBoxStyle.Information, ApplicationTitle)
                    End If
                Case "UserDefined"
                    ' The third setting out takes whatever span remains, e.g. span 9000 with 3000
                    ' and 2500 leaves 3500.
                    SettingOut3 = RoofBaySpan - SettingOut1 - SettingOut2
            End Select
            ' The fourth setting out is always cleared, so at most three take part in placement.
            SettingOut4 = 0


            settingOuts(0) = SettingOut1
            settingOuts(1) = SettingOut2
            settingOuts(2) = SettingOut3
            settingOuts(3) = SettingOut4

            ' Positive setting outs are packed to the front of m_SettingOut; index ends as the
            ' count minus one, e.g. 4500,4500,0,0 gives index 1.
            Dim index As Integer = -1
            Dim i1 As Integer = 0
            For i = 0 To 3
                If settingOuts(i) > 0 Then
                    m_SettingOut(i1) = settingOuts(i)
                    i1 += 1
                    index += 1
                End If
            Next
            ' Row loops below run from 0 to index - 1, so rows sit at the running totals between
            ' setting outs and none at the far end of the bay.
            m_NumberOfRows = index

            'Get Current Sagbar Data
            Dim roofConditionKey As New Object
            Dim iCladdingType As New Object
            Dim iSagbarType As New Object

            roofConditionKey = "Roof_" + RoofCondition
            iCladdingType = CladdingType
            If SagbarType = "Springfix" Then
                iSagbarType = 1
            Else
                iSagbarType = 2
            End If


            Dim StrutTable As New OdbcTable


            ' The accessories standard is looked up by purlin standard, roof condition key,
            ' cladding type and sag bar code 1 for Springfix or 2 for anything else.
            StrutTable.SetCurrent("AstorRules.UK_SPT_CR_Accessories_Stds")
            StrutTable.AddSearchCriteria(1, PurlinData.StandardKEY)
            StrutTable.AddSearchCriteria(2, roofConditionKey)
            StrutTable.AddSearchCriteria(3, iCladdingType)
            StrutTable.AddSearchCriteria(4, iSagbarType)

            StrutTable.Search()

            Dim strCode As New String("")
            Dim strDBCode As New String("")
            Dim strAdjDBCode As New String("")


            ' Column 5 gives the normal strut, 6 the strut used in brace gaps, 12 the restrained
            ' strut next to brace gaps, and 9 the strut mode.
            strCode = (CType(StrutTable.GetAt(5), String))
            strDBCode = CType(StrutTable.GetAt(6), String)
            strAdjDBCode = CType(StrutTable.GetAt(12), String)
            Dim strutMode As String
            strutMode = CType(StrutTable.GetAt(9), String)
            Dim diagStrutCode As String
            diagStrutCode = CType(StrutTable.GetAt(10), String)
            Dim extraStrutCode As String
            extraStrutCode = CType(StrutTable.GetAt(13), String)


            'Get strut records from strut table
            m_StrutData = New ColdRolledStrut
            ' Each code is filled into its own ColdRolledStrut record, so the three kinds of strut
            ' can differ in section.
            RoofAntiSagBase1.GetStrutData(strCode, m_StrutData)
            m_DBStrutData = New ColdRolledStrut
            RoofAntiSagBase1.GetStrutData(strDBCode, m_DBStrutData)
            m_AdjDbStrutData = New ColdRolledStrut
            RoofAntiSagBase1.GetStrutData(strAdjDBCode, m_AdjDbStrutData)

            StrutTable.SetCurrent("AstorRules.UK_SPT_CR_Accessories_DiagBrace")

            ' The diagonal-brace record key depends on whether the profile is Wire or a tube and
            ' on whether the brace type is Standard.
            If DiagonalBraceProfile = "Wire" Then
                If DiagonalBraceType = "Standard" Then
                    StrutTable.SetCurrentKey("DB_Roof_Std_" & PurlinData.StandardKEY)
                Else
                    StrutTable.SetCurrentKey("DB_Roof_Hea_" & PurlinData.StandardKEY)
                End If
            Else
                If DiagonalBraceType = "Standard" Then
                    StrutTable.SetCurrentKey("DB_Roof_StdTube_" & PurlinData.StandardKEY)
                Else
                    StrutTable.SetCurrentKey("DB_Roof_HeaTube_" & PurlinData.StandardKEY)

                End If
            End If

            m_DiagonalBrace = New DiagonalBrace
            m_DiagonalBrace.SectionName = CType(StrutTable.GetAt(1), String)
            m_DiagonalBrace.OffsetZ = CType(StrutTable.GetAt(3), Double)
            m_DiagonalBrace.ShortenAtStart = CType(StrutTable.GetAt(4), Double)
            m_DiagonalBrace.ShortenAtEnd = CType(StrutTable.GetAt(5), Double)
            m_DiagonalBrace.HolesPitchX = CType(StrutTable.GetAt(6), Double)
            m_DiagonalBrace.BoltsDiameter = CType(StrutTable.GetAt(10), Double)

            ' The brace record holds only a section key, so the Sections table supplies the real
            ' section name and class, overwriting that key.
            Dim DiagBraceSection As New OdbcTable
            DiagBraceSection.SetCurrent("AstorRules.UK_SPT_CR_Accessories_Sections")
            DiagBraceSection.SetCurrentKey(m_DiagonalBrace.SectionName)
            m_DiagonalBrace.SectionName = CType(DiagBraceSection.GetAt(1), String)
            m_DiagonalBrace.ClassName = CType(DiagBraceSection.GetAt(2), String)


            m_PurlinCount = 0
            m_RowCount = 0
            Dim sumSettingout As Double = 0

            ' Column index of m_IsDiagonalBrace flags whether a purlin gap is a brace level, and
            ' columns 0 to index - 1 record, per row, whether a brace was actually placed.
            ReDim m_IsDiagonalBrace(NumberOfPurlins - 1, index + 1)

            Dim DiagonalBracePurlinLevelArray() As String = Nothing
            Dim strDiagonalBracePurlinLevels As String = DiagonalBracePurlinLevels
            DiagonalBracePurlinLevelArray = strDiagonalBracePurlinLevels.Split(",")

            ' Levels are 1-based, so gap m_PurlinCount is flagged when the list holds
            ' m_PurlinCount + 1; non-numeric items, including the empty one after a trailing
            ' comma, are ignored.
            For m_PurlinCount = 0 To NumberOfPurlins - 2
                m_IsDiagonalBrace(m_PurlinCount, index) = False 'Initially default it to false
                Dim purLinNumber As String
                For Each purLinNumber In DiagonalBracePurlinLevelArray
                    If IsNumeric(purLinNumber) AndAlso CInt(purLinNumber) = m_PurlinCount + 1 Then
                        m_IsDiagonalBrace(m_PurlinCount, index) = True
                        Exit For
                    End If
                Next


            Next

            Dim isAboveDbStrut, isBelowDbStrut As Boolean
            isAboveDbStrut = False
            isBelowDbStrut = False
            sumSettingout = 0
            Dim isDiagonalBracePlaced As Boolean = False
            For m_PurlinCount = 0 To NumberOfPurlins - 2
                isDiagonalBracePlaced = False 'initially assume that no diagonal bar is planc
                ' sumSettingout builds up along the bay for one gap and is reset after it, so each
                ' gap measures its rows from the same start.
                For m_RowCount = 0 To index - 1
                    sumSettingout = sumSettingout + m_SettingOut(m_RowCount)
                    If m_IsDiagonalBrace(m_PurlinCount, index) Then
                        ' The brace gets its own setting out, the running position and the next
                        ' setting out; m_RowCount + 1 never passes index, so that slot exists.
                        m_IsDiagonalBrace(m_PurlinCount, m_RowCount) = CreateZenreNiaDiagonalBrace(m_SettingOut(m_RowCount), sumSettingout, m_SettingOut(m_RowCount + 1))
                        If m_IsDiagonalBrace(m_PurlinCount, m_RowCount) Then
                            'set the bool value true if the diagonal brace is placed on at least one setting out
                            isDiagonalBracePlaced = True
                        End If
                    End If

                Next

                ' A flagged gap whose brace fits no row yields a message naming the purlin level
                ' and the allowed angle range; the gap stays flagged.
                If m_IsDiagonalBrace(m_PurlinCount, index) AndAlso Not isDiagonalBracePlaced Then
                    'Change for TS-9874 message will not be displayed if single diagonal bar is placed on multiple settingous.
                    'display a message if the diagonalbrace points are outside the permissible range

                    MsgBox(String.Format(GeneralHelpers.DatabaseUtilities.GetGUIString(83597) & " " & GeneralHelpers.DatabaseUtilities.GetGUIString(83599) & " " & GeneralHelpers.DatabaseUtilities.GetGUIString(83596), m_PurlinCount + 1, MinimumDiagonalBraceAngle, MaximumDiagonalBraceAngle), MsgBoxStyle.Exclamation, ApplicationTitle)
                End If
                sumSettingout = 0
            Next

            sumSettingout = 0
            ' At the top gap isAboveDbStrut keeps the value from the previous pass, which was this
            ' gap's own flag, so it is false whenever the restrained branch is reached.
            For m_PurlinCount = 0 To NumberOfPurlins - 2
                If m_PurlinCount < NumberOfPurlins - 2 Then
                    isAboveDbStrut = m_IsDiagonalBrace(m_PurlinCount + 1, index)
                End If

                If m_PurlinCount > 0 Then
                    isBelowDbStrut = m_IsDiagonalBrace(m_PurlinCount - 1, index)
                End If

                For m_RowCount = 0 To index - 1
                    sumSettingout = sumSettingout + m_SettingOut(m_RowCount)
                    ' Brace gaps always get the brace-gap strut; restrained cladding gives gaps
                    ' next to a brace, or the top gap under a hot-rolled ridge eaves beam, the
                    ' adjacent restrained strut instead.
                    If m_IsDiagonalBrace(m_PurlinCount, index) Then
                        'create diagonal brace strut
                        CreateZenreNiaNonRestrainedStrut(sumSettingout, m_DBStrutData, strutMode)
                    Else
                        If CladdingType = "Restrained" Then

                            'start a row for the purlins adjacent to the diagonal brace
                            If isAboveDbStrut OrElse isBelowDbStrut OrElse (m_PurlinCount = NumberOfPurlins - 2 AndAlso IsRidgeEavesBeam AndAlso IsRidgeHotRolled) Then
                                CreateZenreNiaRestrainedStrut(sumSettingout, "Threaded", m_AdjDbStrutData)
                                Continue For
                            End If
                        End If
                        'Fix for TS-10982 Start: Create a restrained row on the first purlin adjacent to Dropped Eaves Tie
                        If m_PurlinCount = 0 Then
                            If IsEavesBeam AndAlso EavesTieType = "DroppedEavesTie" AndAlso CladdingType = "Restrained" Then
                                CreateZenreNiaRestrainedStrut(sumSettingout, "Threaded", m_AdjDbStrutData)
                                Continue For
                            End If
                        End If
                        'Fix for TS-10982 End

                        Select Case strutMode
                            ' The strut mode from the standard decides between non-restrained and
                            ' restrained struts; "TS" creates nothing here.
                            Case "NS"
                                CreateZenreNiaNonRestrainedStrut(sumSettingout, m_StrutData, strutMode)

                            Case "RS"
                                CreateZenreNiaRestrainedStrut(sumSettingout, SagbarType, m_StrutData)

                            Case "TS"
                        End Select
                    End If
                Next
                sumSettingout = 0
            Next


            sumSettingout = 0
            ' Only the Standard eaves tie key gains a slope suffix, _2 above 15 degrees and _1
            ' otherwise; a dropped eaves tie is passed True as the last argument.
            Dim eavesBraceKey As String = EavesTieType
            If IsEavesBeam Then
                If EavesTieType = "Standard" Then
                    If RoofSlope > 15 Then
                        eavesBraceKey += "_2"
                    Else
                        eavesBraceKey += "_1"
                    End If

                End If

                'Get the EavesBrace record from the eaves table based on eavestietype
                GetEavesBraceData(m_EavesBrace, eavesBraceKey)
                For m_RowCount = 0 To index - 1
                    sumSettingout = sumSettingout + m_SettingOut(m_RowCount)
                    If EavesTieType = "DroppedEavesTie" Then
                        CreateZenreNiaEavesBrace(sumSettingout, m_EavesBrace, False, True)
                    Else
                        CreateZenreNiaEavesBrace(sumSettingout, m_EavesBrace, False, False)
                    End If
                Next
            End If


            'Create the ridge eaves brace based on the RidgeType User selectes
            sumSettingout = 0
            ' The ridge side always uses the Standard eaves brace record with the same slope
            ' suffix, but a hot-rolled ridge gets the high-eaves member instead.
            If IsRidgeEavesBeam Then
                eavesBraceKey = "Standard"


                If RoofSlope > 15 Then
                    eavesBraceKey = eavesBraceKey + "_2"
                Else
                    eavesBraceKey = eavesBraceKey + "_1"
                End If
                GetEavesBraceData(m_RidgeEaves, eavesBraceKey)
                For m_RowCount = 0 To index - 1
                    sumSettingout = sumSettingout + m_SettingOut(m_RowCount)
                    If IsRidgeHotRolled Then
                        CreateZenreNiaHighEaves(sumSettingout)
                    Else
                        CreateZenreNiaEavesBrace(sumSettingout, m_RidgeEaves, True, False)
                    End If
                Next
            End If

            'Write the purlinlevels where diagonal brace placed in the text feild
            diagonalBraceLevel = ""
            For m_PurlinCount = 0 To NumberOfPurlins - 2
                If m_IsDiagonalBrace(m_PurlinCount, index) Then
                    diagonalBraceLevel += (m_PurlinCount + 1).ToString + ","
                End If
            Next
            ' The property receives the same list that was split for placement, including levels
            ' where no brace could be fitted.
            DiagonalBracePurlinLevels = strDiagonalBracePurlinLevels

            ' Restoring the user's choices before SaveData keeps the run's overrides out of the
            ' saved joint data.
            SagbarType = savedSagbarType
            CladdingType = savedCladdingType
            ' The created objects are handed to the joint before saving and the displays are
            ' refreshed last, once the data is stored.
            ThisJoint.CreatedObjects = ResultObjects
            ThisJoint.SaveData(Me)
            Dialogs.UpdateDisplays()
        Catch COMex As System.Runtime.InteropServices.COMException
            ' Only COM errors with this code show their message; every COM error still cancels the
            ' rule.
            If (COMex.ErrorCode = 999999) Then
                MessageBox.Show(COMex.Message, ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Throw New CancelRuleException
        Catch Ex As Exception
            MessageBox.Show(Ex.Message, ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Throw New CancelRuleException
        End Try

    End Sub

#End Region


End Class

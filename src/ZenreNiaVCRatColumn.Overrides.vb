' Defines a cold-rolled vertical-rail-at-column joint. It registers the joint's tagged values,
' builds three property pages, and on CreateObjects runs the base recognition before generating
' struts, fin plates or top hats from two accessory database tables. ZenreNiaCreateVrObjects picks
' the rail side from the handing flag. When the existing rail-cleat or eaves-cleat bolts cannot be
' found, it switches from RailCleat to FinPlate and then chooses a creation routine from the strut
' string held in the database. On the first run any bolts it found are appended to the joint's
' inputs, and every failure in CreateObjects ends as a CancelRuleException.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib

Partial Public Class ZenreNiaVCRatColumn
    Inherits VCRAtColumnBase1
#Region "Tagged Values"
    ''' <summary>
    ''' Calls the base first so its values exist, then adds this joint's entries. The Boolean flags
    ''' differ by group: for example, True, False on the material attributes and False, False on
    ''' IsCSection and the dummy method. The default's literal type also varies (0, 0.0 or a
    ''' string), so copy a neighbour from the same group when adding an entry.
    ''' </summary>
    Protected Overrides Sub SupplyProperties()
        MyBase.SupplyProperties()
        With JointProperties
            'Visible Specific
            .Add("VerticalRailatColumnFixingFace", "", ePersistency.Persistent, 1, , True, True)
            .Add("UseTopHat", 0, ePersistency.Persistent, 1, , True, True)
            .Add("TopHatLowerProjection", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("TopHatUpperProjection", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("VerticalRailatColumnFixingMethod", "", ePersistency.Persistent, 1, , True, True)
            .Add("VerticalRailatColumnFixingMethodDummy", "", ePersistency.Persistent, 1, , False, False)
            .Add("VerticalRailatColumnChangeHanding", 0, ePersistency.Persistent, 1, , True, True)
            .Add("VerticalRailatColumnOffset", 0.0, ePersistency.Persistent, 1, , True, True)
            ' ZenreNiaCreateVrObjects sets an IsCSection member from the prefix of the rail's
            ' standard key rather than taking it from user input.
            .Add("IsCSection", 0, ePersistency.Persistent, 1, , False, False)
            .Add("LotOrPhase", "", ePersistency.Persistent, 1, , True, False)
            'non visible
            .Add("VerticalRailatColumnPlateThickness", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("VerticalRailatColumnPlateWidth", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("VerticalRailatColumnPlateEndDistance", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("VerticalRailatColumnGap", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("VerticalRailatColumnEndDistance", 0.0, ePersistency.Persistent, 1, , True, True)
            'Finplate parameters
            .Add("FinPlateWeldSize", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("FinPlateLowerWeldDistanceFromUpper", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("FinPlateWeldSingleLength", 0.0, ePersistency.Persistent, 1, , True, True)
            .Add("FinPlateWeldContinuous", 0, ePersistency.Persistent, 1, , True, True)
            .Add("FinPlateWeldText", "", ePersistency.Persistent, 1, , True, True)
            'Material Attributes
            .Add("VCRMaterial", "ColdRolled", ePersistency.OLEOnly, 1, , True, False)
            .Add("VCRCoating", "Galvanised", ePersistency.OLEOnly, 1, , True, False)
            .Add("VCRName", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("VCRCommodity", "", ePersistency.OLEOnly, 1, , True, False)
            ' The model role names are registered Persistent, unlike the surrounding material
            ' attributes, which are OLEOnly.
            .Add("VCRModelRoleName", "Cold_Rolled_Tie", ePersistency.Persistent, 1, , True, False)  'Model Role name
            .Add("VCRPrefix", "SG", ePersistency.OLEOnly, 1, , True, False)
            .Add("VCROthers", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("CRailMaterial", "ColdRolled", ePersistency.OLEOnly, 1, , True, False)
            .Add("CRailCoating", "Galvanised", ePersistency.OLEOnly, 1, , True, False)
            .Add("CRailName", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("CRailCommodity", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("CRailModelRoleName", "Cold_Rolled_Tie", ePersistency.Persistent, 1, , True, False)  'Model Role name
            .Add("CRailPrefix", "SG", ePersistency.OLEOnly, 1, , True, False)
            .Add("CRailOthers", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatMaterial", "ColdRolled", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatCoating", "Galvanised", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatName", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatCommodity", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatModelRoleName", "Cold_Rolled_Tie", ePersistency.Persistent, 1, , True, False)  'Model Role name
            .Add("TopHatPrefix", "SG", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatOthers", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatSleeveMaterial", "ColdRolled", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatSleeveCoating", "Galvanised", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatSleeveName", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatSleeveCommodity", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatSleeveModelRoleName", "Cold_Rolled_Tie", ePersistency.Persistent, 1, , True, False)  'Model Role name
            .Add("TopHatSleevePrefix", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("TopHatSleeveOthers", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("FinPlateMaterial", "ColdRolled", ePersistency.OLEOnly, 1, , True, False)
            .Add("FinPlateCoating", "Galvanised", ePersistency.OLEOnly, 1, , True, False)
            .Add("FinPlateName", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("FinPlateCommodity", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("FinPlateModelRoleName", "Cold_Rolled_Tie", ePersistency.Persistent, 1, , True, False)  'Model Role name
            .Add("FinPlateOthers", "", ePersistency.OLEOnly, 1, , True, False)
            'Vertical Rail  Bolts
            .Add("BoltsType", "SET", ePersistency.OLEOnly, 1, , True, False)
            .Add("BoltsGrade", "8.8", ePersistency.OLEOnly, 1, , True, False)
            .Add("BoltsAssembly", "Standard", ePersistency.OLEOnly, 1, , True, False)
            .Add("BoltsCoating", "BZP", ePersistency.OLEOnly, 1, , True, False)
            ' CreateAllRoles builds the bolt role name from a BoltsModelRoleName member plus "#1",
            ' which gives "Bolt#1" with this default.
            .Add("BoltsModelRoleName", "Bolt", ePersistency.OLEOnly, 1, , True, False)  'Model Role name
            'Vertical Rail Finplate Upper Welds (Direct Welding)
            .Add("UpperWeldType", 9, ePersistency.OLEOnly, 1, , True, False)
            .Add("UpperWeldSurfaceShape", 0, ePersistency.OLEOnly, 1, , True, False)
            .Add("UpperWeldPreparation", 0, ePersistency.OLEOnly, 1, , True, False)
            .Add("UpperWeldSize", 6.0, ePersistency.OLEOnly, 1, , True, False)
            'Vertical Rail Finplate Lower Welds (Direct Welding)
            .Add("LowerWeldType", 9, ePersistency.OLEOnly, 1, , True, False)
            .Add("LowerWeldSurfaceShape", 0, ePersistency.OLEOnly, 1, , True, False)
            .Add("LowerWeldPreparation", 0, ePersistency.OLEOnly, 1, , True, False)
            .Add("LowerWeldSize", 6.0, ePersistency.OLEOnly, 1, , True, False)
            .Add("LowerWeldDistanceFromUpper", 0.1, ePersistency.OLEOnly, 1, , True, False)
            .Add("WeldLocation", "Shop", ePersistency.OLEOnly, 1, , True, False)
            .Add("WeldSingleLength", 0.0, ePersistency.OLEOnly, 1, , True, False)
            .Add("WeldContinuous", 0, ePersistency.OLEOnly, 1, , True, False)
            .Add("WeldText", "", ePersistency.OLEOnly, 1, , True, False)
            'StrutEndCleat
            .Add("StrutEndCleatMaterial", "ColdRolled", ePersistency.OLEOnly, 1, , True, False)
            .Add("StrutEndCleatCoating", "Galvanised", ePersistency.OLEOnly, 1, , True, False)
            .Add("StrutEndCleatName", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("StrutEndCleatCommodity", "", ePersistency.OLEOnly, 1, , True, False)
            .Add("StrutEndCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Persistent, 1, , True, False)
            .Add("StrutEndCleatOthers", "", ePersistency.OLEOnly, 1, , True, False)
        End With
    End Sub
#End Region
    ''' <summary>
    ''' Adds nothing of its own; the query is handled entirely by the base class.
    ''' </summary>
    Public Overrides Sub Query(pAstUI As AstSTEELAUTOMATIONLib.AstUI)
        MyBase.Query(pAstUI)
    End Sub
    ''' <summary>
    ''' Hands back the same feature name and returns True on every call, whatever the joint's state.
    ''' </summary>
    Public Overrides Function GetFeatureName(ByRef FeatureName As String) As Boolean
        FeatureName = "HSColdRolledJoints"
        Return True 'always use the license feature
    End Function
    ''' <summary>
    ''' Pages are added to Dialogs in the order ASP1, ASP2, ASP3 before the base call that returns
    ''' them. A page added after that call would not be part of what is returned.
    ''' </summary>
    Public Overrides Sub GetUserPages(pagesRet As AstSTEELAUTOMATIONLib.RulePageArray, pPropSheetData As AstSTEELAUTOMATIONLib.PropertySheetData)
        Try
            Me.ApplicationPrompt = 83970
            Me.Dialogs.MainTitle = Me.ApplicationPrompt
            Me.Dialogs.FirstPageBitmap = 21049
            '*** ASP1 Single_Vertical Rail page
            Me.Dialogs.Add(New ZenreNiaVCRatColumnVerticalRailsPage, 83961)

            '*** ASP2 Fixing Method page
            Me.Dialogs.Add(New ZenreNiaVCRatColumnFixingMethodPage, 83971)

            '*** ASP3 Fixing parameters page
            Dialogs.Add(New ZenreNiaVCRatColumnFixingparametersPage, 83972)
            'return the pages
            MyBase.GetUserPages(pagesRet, pPropSheetData)
        Catch ex As Exception
            ' The exception is shown and then swallowed, so the dialog opens with only the pages
            ' added before the failure. CreateObjects, in contrast, cancels the rule on any error.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.ApplicationTitle)
        End Try
    End Sub
#Region "Object Creations"
    ''' <summary>
    ''' Sets the m_BoltsRole and m_WeldsRole fields. CreateObjects calls this before
    ''' ZenreNiaCreateVrObjects, so both roles are in place when objects are generated.
    ''' </summary>
    Private Sub CreateAllRoles()
        'Build Roles
        'Bolt ####
        m_BoltsRole = ConstructRole(BoltsModelRoleName & "#1", eClassType.BoltType, False)
        EnableBoltAttributes(m_BoltsRole)
        'weld role
        m_WeldsRole = ConstructRole("Weld#9", eClassType.WeldType, False)
        m_WeldsRole.Attribute(eAttributeCodes.specWeldContinuousIntermittent) = 1
        m_WeldsRole.Attribute(eAttributeCodes.specWeldStrength) = 1
        ' The attribute code is a raw number cast to eAttributeCodes, not a named member of that
        ' enum.
        m_WeldsRole.Attribute(CType(248, eAttributeCodes)) = 1
    End Sub
    Public Overrides Sub CreateObjects()
        Try
            ' The base call must come first because the rail collections and counts read below
            ' come from it.
            MyBase.CreateObjects() 'Basic UK recognition... IJoint
            ' The side is chosen the same way as in ZenreNiaCreateVrObjects. ReDim takes an upper
            ' bound, so with 4 rails the array holds indices 0 to 4, five slots, and only slots 0
            ' to 3 can be filled by the rail-cleat search.
            If VCRatColumnChangeHanding Then
                ReDim m_StrutFixingBolts(m_RightSideRails.Count)
            Else
                ReDim m_StrutFixingBolts(m_LeftSideRails.Count)
            End If
            CreateAllRoles()
            ZenreNiaCreateVrObjects()
            Dim jointInputs As AstObjectsArr = ThisJoint.CreateObjectsArray
            ' Replaces the array created on the line above with the joint's current inputs, which
            ' the found bolts are then appended to.
            jointInputs = ThisJoint.InputObjects()
            ' Only the first run appends bolts, so a later run does not add the same bolts to the
            ' inputs again.
            If Status.IsFirstRun Then
                If m_StrutFixingBolts IsNot Nothing Then
                    For Index As Integer = m_StrutFixingBolts.GetLowerBound(0) To m_StrutFixingBolts.GetUpperBound(0)
                        ' Slots stay Nothing when the rail-cleat path is not taken, when the
                        ' search stops at a missing bolt, and always for the extra slot from
                        ' ReDim. Each of these is skipped here.
                        If m_StrutFixingBolts(Index) IsNot Nothing Then
                            jointInputs.Add(m_StrutFixingBolts(Index))
                        End If
                    Next
                    ThisJoint.InputObjects = jointInputs
                End If
            End If
            '' Output Recognitions
            ThisJoint.CreatedObjects = m_ResultObjects
            ThisJoint.SaveData(Me)
            Dialogs.UpdateDisplays()
        Catch ex As System.Runtime.InteropServices.COMException
            If ex.ErrorCode = 999999 Then
                System.Windows.Forms.MessageBox.Show(ex.Message, Me.ApplicationTitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If
            Throw New CancelRuleException 'exit macro
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.ApplicationTitle)
            Throw New CancelRuleException 'exit macro
        End Try
    End Sub
    ''' <summary>
    ''' Fills m_StrutData, and m_EavesHangerData or m_TopHatData when needed, then creates either
    ''' one top hat or one strut per rail gap plus an optional eaves hanger. It may change
    ''' VCRatColumnFixingMethod as a side effect.
    ''' </summary>
    Private Sub ZenreNiaCreateVrObjects()
        'Check whether it is a C Section or Zed Section
        If Left(m_RailData.StandardKEY, 10) = "ZenreNia_C" Then
            Me.IsCSection = True
        Else
            Me.IsCSection = False
        End If
        Dim AstAccessories As New DSCODBCCOMLib.OdbcTableClass
        AstAccessories.SetCurrent("AstorRules.UK_SPT_CR_Accessories")

        Dim railSectionName As String
        Dim railSteelGrade As String = ""
        ' Reads the first left-side rail whatever the handing, so m_LeftSideRails must hold at
        ' least one StraightBeam.
        Dim railProfType As AstSTEELAUTOMATIONLib.IProfType = CType(m_LeftSideRails(0), AstSTEELAUTOMATIONLib.StraightBeam).getProfType
        ' Only SteelName is kept, passed back into railSteelGrade. The other two arguments receive
        ' throwaway strings.
        railProfType.getSectionClass(ClassSystem:=New String(""), Grade:=New String(""), SteelName:=railSteelGrade)
        ' This holds the rail's section name, which is then used as search
        ' criterion 2 and in the error text.
        railSectionName = CType(m_LeftSideRails(0), AstSTEELAUTOMATIONLib.StraightBeam).getProfType.getSectionName
        AstAccessories.AddSearchCriteria(1, railSteelGrade)
        AstAccessories.AddSearchCriteria(2, railSectionName)
        AstAccessories.AddSearchCriteria(3, m_ManufacturerName)

        ' Search criteria are keyed by column number. Column 10 is matched against 1, next to
        ' grade, section name and manufacturer.
        AstAccessories.AddSearchCriteria(10, 1)
        ' A negative result means no accessory row matched. The GUI string 83550 is formatted with
        ' the section name to build the cancel message.
        If AstAccessories.Search < 0 Then
            Throw New ASBaseLibrary.CancelRuleException(String.Format(GeneralHelpers.DatabaseUtilities.GetGUIString(83550), railSectionName))
        End If

        ' Column 14 of the matched row is used later as criterion 4, and only for narrow-face
        ' fixing.
        Dim orient As Integer = AstAccessories.GetAt(14)

        Dim MaxRails As Integer
        Dim SideRail As AstObjectsArr
        If VCRatColumnChangeHanding Then
            MaxRails = NumberOfRightRails
            SideRail = m_RightSideRails
        Else
            MaxRails = NumberOfLeftRails
            SideRail = m_LeftSideRails
        End If

        Dim bolt As Bolt
        ' RailCleat reuses bolts already in the model. The first rail without a bolt shows a
        ' message, switches the method to FinPlate and stops the loop, while bolts found for
        ' earlier rails stay in the array.
        If Not UseTopHat AndAlso VCRatColumnFixingFace = "Wide" AndAlso VCRatColumnFixingMethod = "RailCleat" Then
            'Get existing Rail cleat bolts
            For m_RailCount = 0 To MaxRails - 1
                m_StrutFixingBolts(m_RailCount) = GetNearestBolt(CType(SideRail(m_RailCount), StraightBeam), 35.0, Nothing, False, Nothing, Nothing)
                If m_StrutFixingBolts(m_RailCount) Is Nothing Then
                    MsgBox("Existing Rail Cleat bolts are not found or not in STANDARD position. Macro is forced to create Fin Plate fixing method.", MsgBoxStyle.Information, ApplicationTitle)
                    VCRatColumnFixingMethod = "FinPlate"
                    Exit For
                End If
            Next
        End If

        'Get Eaves stiffener cleat bolts
        If IsEavesBeam AndAlso Not UseTopHat AndAlso VCRatColumnFixingFace = "Wide" AndAlso VCRatColumnFixingMethod = "RailCleat" Then
            bolt = Nothing
            ' The fallback happens only when both the return value and the ByRef bolt are Nothing.
            If GetNearestBolt(m_LeftEavesBeam, 35.0, Nothing, True, m_RightEavesBeam, bolt) Is Nothing AndAlso bolt Is Nothing Then
                MsgBox("Existing Eaves Stiffener Cleat bolts are not found or not in STANDARD position. Macro is forced to create Fin Plate fixing method.", MsgBoxStyle.Information, ApplicationTitle)
                VCRatColumnFixingMethod = "FinPlate"
            End If
        End If
        Dim ZenreNiaRail As Boolean = False
        'Get the Strut Data
        VCRatColumnFixingMethodDummy = VCRatColumnFixingMethod
        Dim strutdatakey As String
        'Get strut data for the rail
        'Depends upon the presence or absence of the top-hat
        'Retrieve side_Rigid fix or side VCR strut
        Dim strutSearch As New DSCODBCCOMLib.OdbcTableClass
        strutSearch.SetCurrent("AstorRules.UK_SPT_CR_Accessories_Stds")
        ' Key choice: a top hat gives side_Rigidfixstrut, a narrow face gives side_CSection, and
        ' any other face gives side_VCR.
        If UseTopHat Then
            strutdatakey = "side_Rigidfixstrut"
        Else
            If VCRatColumnFixingFace = "Narrow" Then
                strutdatakey = "side_CSection"
                ZenreNiaRail = True
                VCRatColumnFixingMethodDummy = "FinPlate"
            Else
                strutdatakey = "side_VCR"
            End If
        End If
        strutSearch.AddSearchCriteria(1, m_RailData.StandardKEY)
        strutSearch.AddSearchCriteria(2, strutdatakey)


        If ZenreNiaRail Then
            'Narrow face fixing
            'LowerFlangeOrientation =  ( "Up In" , "Up Out" , "Down In" , "Down Out" )
            'Logic:  '4-Down Out 3-Down In 2-Up Out  1-Up In
            strutSearch.AddSearchCriteria(4, orient)
        End If
        ' The rule cancels only when Search returns a numeric -1. This differs from the accessory
        ' check above, which cancels on any negative value.
        Dim Existence = strutSearch.Search
        If IsNumeric(Existence) Then
            If Existence.ToString() = "-1" Then
                Throw New CancelRuleException("Support database not found for the selected cold rolled members")
            End If
        End If
        ' Column 5 is the key that GetStrutData uses to fill m_StrutData. Column 9 is the strut
        ' string, "SV" or "SC", which selects the creation routine below.
        Dim SideBraceKey As String = strutSearch.GetAt(5)
        Dim LastStrutString As String = strutSearch.GetAt(9) 'Get Strut String
        m_StrutData = New ColdRolledStrut
        GetStrutData(SideBraceKey, m_StrutData)
        If IsEavesBeam Then
            m_EavesHangerData = New ColdRolledStrut
            ' The eaves hanger key is "SE_" followed by the rail key. For example, a rail key
            ' ZenreNia_C200 looks up SE_ZenreNia_C200.
            GetStrutData("SE_" & m_RailData.StandardKEY, m_EavesHangerData)
        End If

        'Is top-hat flush left or flush right
        Dim topHatOrientation As Integer = 1
        'Case of a ZenreNia Rail
        'LowerFlangeOrientation =  ( "Up In" , "Up Out" , "Down In" , "Down Out" )
        If UseTopHat Then
            strutSearch.AddSearchCriteria(1, m_RailData.StandardKEY)
            strutSearch.AddSearchCriteria(2, "Side_Tophat")
            ' Orientation is 1 for Wide and 2 for Narrow. Any other face value leaves it at its
            ' initial 1.
            If VCRatColumnFixingFace = "Wide" Then
                topHatOrientation = 1
            ElseIf VCRatColumnFixingFace = "Narrow" Then
                topHatOrientation = 2
            End If
            strutSearch.AddSearchCriteria(4, topHatOrientation)
            ' Runs a second search on the same table object, with criterion 2 set to Side_Tophat.
            Existence = strutSearch.Search
            If IsNumeric(Existence) Then
                If Existence.ToString() = "-1" Then
                    Throw New CancelRuleException("Support database not found for the selected cold rolled members")
                End If
            End If
            Dim TopHatKey As String = strutSearch.GetAt(5)
            Dim TopHatString As String = strutSearch.GetAt(9) 'Get Strut String
            m_TopHatData = New ColdRolledStrut
            GetStrutData(TopHatKey, m_TopHatData)
        End If

        Dim railOffset As Double = 0
        ' The top-hat path returns straight after creating the top hat, so no struts and no eaves
        ' hanger are made by this method.
        If UseTopHat Then
            CalculateTopHats()
            railOffset = VCRatColumnOffset
            CreateZenreNiaTopHat(railOffset, m_TopHatData)
            Exit Sub
        End If

        ' m_RailCount is a field, not a local, so its current value is in place each time a Create
        ' routine runs. The loop makes one strut per gap between consecutive rails: 4 rails give
        ' counts 0, 1 and 2, three struts, and with fewer than 2 rails the loop does not run.
        For m_RailCount = 0 To MaxRails - 2
            ' "SV" uses a fin plate when the dummy says FinPlate and a VCR strut otherwise. "SC"
            ' always uses a fin plate. Any other strut string creates nothing.
            If LastStrutString = "SV" Then
                If VCRatColumnFixingMethodDummy = "FinPlate" Then
                    railOffset = VCRatColumnOffset
                    CreateFinPlateStrut(railOffset, m_StrutData, False)
                Else
                    CreateSideRailVCRStrut(railOffset, m_StrutData, False)
                End If
            ElseIf LastStrutString = "SC" Then
                railOffset = VCRatColumnOffset
                CreateFinPlateStrut(railOffset, m_StrutData, False)
            End If
        Next

        'Eaves hanger
        If IsEavesBeam Then
            ' Uses the same branching with True as the last argument. railOffset carries over from
            ' the loop, so it is still 0 here if the loop did not run or only the VCR branch was
            ' taken.
            If LastStrutString = "SV" Then
                If VCRatColumnFixingMethodDummy = "FinPlate" Then
                    CreateFinPlateStrut(railOffset, m_StrutData, True)
                Else
                    CreateSideRailVCRStrut(railOffset, m_StrutData, True)
                End If
            ElseIf LastStrutString = "SC" Then
                CreateFinPlateStrut(railOffset, m_StrutData, True)
            End If
        End If
    End Sub
#End Region
End Class

' Supplies the side-rail anti-sag joint's settings and runs its create, query and dialog steps.
' SupplyProperties registers every joint and per-part property after the base class has registered
' its own. Query clears the eaves brace cleat hand flag before the base query runs. CreateObjects
' builds the base objects, then the ZenreNia objects, merges the eaves brace cleats and
' ResultObjects into the joint's created list, saves and refreshes, and turns any failure into a
' CancelRuleException. GetUserPages assembles the dialog pages, and CreateAllRoles sets up the
' bolt and weld roles from the bolt property values.
Imports ASBaseLibrary

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2

    ''' <summary>
    ''' The base call comes first so the base properties are registered before these. Each Add
    ''' passes a name, a default, a persistency and a number; the number is 1 for most entries, 5
    ''' for the side diagonal fixing entries and 6 for the equal-sides flag. The default's literal
    ''' type varies: CInt(0) and 1 are Integer, 0.0 is Double, and the rest are String or Boolean.
    ''' </summary>
    Protected Overrides Sub SupplyProperties()
        MyBase.SupplyProperties()

        With JointProperties
            'sidewall railtie
            .Add("SideRailRestraintType", "", ePersistency.Joint, 1)
            .Add("SideRailCladdingType", "", ePersistency.Joint, 1)
            .Add("SideRailFlushWeb", "", ePersistency.Joint, 1)
            .Add("VerticalRailFixingFace", "", ePersistency.Joint, 1)

            'side diagonals
            .Add("SwapFirstType", CInt(0), ePersistency.Joint, 1) 'diagonals pointing down for heigher chord, up for lower chord
            ' UseTopHat is an Integer flag defaulting to 0, while the two projection lengths after
            ' it are Doubles defaulting to 0.0.
            .Add("UseTopHat", CInt(0), ePersistency.Joint, 1) 'Tophats for OHE and reinforced webs
            .Add("TopHatLowerProjection", 0.0, ePersistency.Joint, 1)
            .Add("TopHatUpperProjection", 0.0, ePersistency.Joint, 1)

            .Add("EavesHangerStrut", 1, ePersistency.Joint, 1)

            'Brace cleats
            .Add("EavesBraceCleat", 1, ePersistency.Joint, 1)
            ' Passes False, False for the last two optional arguments, like IsCSection, whereas
            ' most later entries pass True, False.
            .Add("EavesBraceCleatChangeHand", 0, ePersistency.Joint, 1, , False, False)

            'diagonals            
            .Add("DiagonalBraceUseDesingRule", 1, ePersistency.Joint, 1)
            .Add("DiagonalBraceRailLevels", "", ePersistency.Joint, 1)
            .Add("DiagonalBraceProfile", "", ePersistency.Joint, 1)
            .Add("DiagonalBraceType", "", ePersistency.Joint, 1)

            ' Left and right fixings share the same defaults ("RailCleatStandard" and bolt
            ' position 33.0), so the two sides match until one is changed. The equal-both-sides
            ' flag defaults to False.
            .Add("SideDiagonalBraceTopFixingLeft", "RailCleatStandard", ePersistency.Joint, 5)
            .Add("SideDiagonalBraceBoltPositionXLeft", 33.0, ePersistency.Joint, 5)
            .Add("SideDiagonalBraceTopFixingEqualBothSides", False, ePersistency.Joint, 6)
            .Add("SideDiagonalBraceTopFixingRight", "RailCleatStandard", ePersistency.Joint, 5)
            .Add("SideDiagonalBraceBoltPositionXRight", 33.0, ePersistency.Joint, 5)

            ' The minimum and maximum diagonal angles both default to 0.0.
            .Add("MinAngleOfDiagonalBrace", 0.0, ePersistency.Joint, 1, , True, False)
            .Add("MaxAngleOfDiagonalBrace", 0.0, ePersistency.Joint, 1, , True, False)

            .Add("LotOrPhase", "", ePersistency.Joint, 1, , True, False)
            .Add("IsCSection", CInt(0), ePersistency.Joint, 1, , False, False)

            ' Each component family from here on gets the same group of keys: Material, Coating,
            ' Name, Commodity, ModelRoleName, Prefix and Others. ModelRoleName is stored with
            ' Joint persistency and the rest with XYZData.
            .Add("SagBarMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("SagBarCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("SagBarName", "", ePersistency.XYZData, 1, , True, False)
            .Add("SagBarCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("SagBarModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("SagBarPrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("SagBarOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("RigidFixStrutMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("RigidFixStrutCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("RigidFixStrutName", "", ePersistency.XYZData, 1, , True, False)
            .Add("RigidFixStrutCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("RigidFixStrutModelRoleName", "Cold_Rolled_Strut", ePersistency.Joint, 1, , True, False)
            .Add("RigidFixStrutPrefix", "RF", ePersistency.XYZData, 1, , True, False)
            .Add("RigidFixStrutOthers", "", ePersistency.XYZData, 1, , True, False)

            ' Same defaults as the sag bar group, including role name "Cold_Rolled_Tie" and prefix
            ' "SG". Only the key prefix VCR differs.
            .Add("VCRMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("VCRCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("VCRName", "", ePersistency.XYZData, 1, , True, False)
            .Add("VCRCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("VCRModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("VCRPrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("VCROthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("WCPMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("WCPCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("WCPName", "", ePersistency.XYZData, 1, , True, False)
            .Add("WCPCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("WCPModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("WCPPrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("WCPOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("TopHatMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatName", "", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("TopHatPrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("TopHatSleeveMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatSleeveCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatSleeveName", "", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatSleeveCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatSleeveModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("TopHatSleevePrefix", "", ePersistency.XYZData, 1, , True, False)
            .Add("TopHatSleeveOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("ClampPlateMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("ClampPlateCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("ClampPlateName", "", ePersistency.XYZData, 1, , True, False)
            .Add("ClampPlateCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("ClampPlateModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("ClampPlatePrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("ClampPlateOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("CounterformPlateMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("CounterformPlateCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("CounterformPlateName", "", ePersistency.XYZData, 1, , True, False)
            .Add("CounterformPlateCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("CounterformPlateModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("CounterformPlatePrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("CounterformPlateOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("EavesHangerStrutMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("EavesHangerStrutCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("EavesHangerStrutName", "", ePersistency.XYZData, 1, , True, False)
            .Add("EavesHangerStrutCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("EavesHangerStrutModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("EavesHangerStrutPrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("EavesHangerStrutOthers", "", ePersistency.XYZData, 1, , True, False)

            ' The three cleat groups (eaves stiffener, eaves brace, strut end) have no Prefix key.
            ' Their role name defaults to "Cold_Rolled_Acc", not a Tie or Strut role.
            .Add("EavesStiffenerCleatMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("EavesStiffenerCleatCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("EavesStiffenerCleatName", "", ePersistency.XYZData, 1, , True, False)
            .Add("EavesStiffenerCleatCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("EavesStiffenerCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Joint, 1, , True, False)
            .Add("EavesStiffenerCleatOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("EavesBraceCleatMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("EavesBraceCleatCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("EavesBraceCleatName", "", ePersistency.XYZData, 1, , True, False)
            .Add("EavesBraceCleatCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("EavesBraceCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Joint, 1, , True, False)
            .Add("EavesBraceCleatOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("StrutEndCleatMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("StrutEndCleatCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("StrutEndCleatName", "", ePersistency.XYZData, 1, , True, False)
            .Add("StrutEndCleatCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("StrutEndCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Joint, 1, , True, False)
            .Add("StrutEndCleatOthers", "", ePersistency.XYZData, 1, , True, False)

            .Add("DiagonalBraceMaterial", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBraceCoating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBraceName", "", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBraceCommodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBraceModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("DiagonalBracePrefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBraceOthers", "", ePersistency.XYZData, 1, , True, False)

            ' The parentheses are part of the key text. Any lookup must use
            ' "DiagonalBrace(Heavy)..." exactly as written here.
            .Add("DiagonalBrace(Heavy)Material", "ColdRolled", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBrace(Heavy)Coating", "Galvanised", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBrace(Heavy)Name", "", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBrace(Heavy)Commodity", "", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBrace(Heavy)ModelRoleName", "Cold_Rolled_Tie", ePersistency.Joint, 1, , True, False)
            .Add("DiagonalBrace(Heavy)Prefix", "SG", ePersistency.XYZData, 1, , True, False)
            .Add("DiagonalBrace(Heavy)Others", "", ePersistency.XYZData, 1, , True, False)

            ' BoltsModelRoleName is stored with XYZData persistency, unlike the other
            ' ModelRoleName keys, which use Joint. CreateAllRoles appends "#1" to it, so the
            ' default role name becomes "Bolt#1".
            .Add("BoltsType", "SET", ePersistency.XYZData, 1, , True, False)
            .Add("BoltsGrade", "8.8", ePersistency.XYZData, 1, , True, False)
            .Add("BoltsAssembly", "Standard", ePersistency.XYZData, 1, , True, False)
            .Add("BoltsCoating", "BZP", ePersistency.XYZData, 1, , True, False)
            .Add("BoltsModelRoleName", "Bolt", ePersistency.XYZData, 1, , True, False)

            ' The upper and lower welds default to the same type (9), shape, preparation and size
            ' (6.0). LowerWeldDistanceFromUpper adds a 0.1 default offset.
            .Add("UpperWeldType", 9, ePersistency.XYZData, 1, , True, False)
            .Add("UpperWeldSurfaceShape", 0, ePersistency.XYZData, 1, , True, False)
            .Add("UpperWeldPreparation", 0, ePersistency.XYZData, 1, , True, False)
            .Add("UpperWeldSize", 6.0, ePersistency.XYZData, 1, , True, False)

            .Add("LowerWeldType", 9, ePersistency.XYZData, 1, , True, False)
            .Add("LowerWeldSurfaceShape", 0, ePersistency.XYZData, 1, , True, False)
            .Add("LowerWeldPreparation", 0, ePersistency.XYZData, 1, , True, False)
            .Add("LowerWeldSize", 6.0, ePersistency.XYZData, 1, , True, False)
            .Add("LowerWeldDistanceFromUpper", 0.1, ePersistency.XYZData, 1, , True, False)
            .Add("WeldLocation", "Shop", ePersistency.XYZData, 1, , True, False)
            .Add("WeldSingleLength", 0.0, ePersistency.XYZData, 1, , True, False)
            .Add("WeldContinuous", CInt(0), ePersistency.XYZData, 1, , True, False)
            .Add("WeldText", "", ePersistency.XYZData, 1, , True, False)
        End With
    End Sub

    Public Overrides Sub Query(pAstUI As AstSTEELAUTOMATIONLib.AstUI)
        ' The flag is cleared before the base query, so every query starts without a changed hand,
        ' whatever value it held before.
        EavesBraceCleatChangeHand = False
        MyBase.Query(pAstUI)
    End Sub
    Public Overrides Sub CreateObjects()
        Try
            MyBase.CreateObjects()

            ' A new empty array on each run, so cleats from a previous run are not kept. It must
            ' exist before ZenreNiaCreateObjects is called and after the base objects are made.
            m_EavesBraceCleats = ThisJoint.CreateObjectsArray()
            ZenreNiaCreateObjects()

            ' The cleats go in first and ResultObjects after them. For example, 2 cleats and 5
            ' result objects give 7 entries: indices 0-1 are cleats and 2-6 are results.
            Dim listOfObjects As AstSTEELAUTOMATIONLib.AstObjectsArr = ThisJoint.CreateObjectsArray()
            Dim i As Integer
            For i = 0 To m_EavesBraceCleats.Count - 1
                listOfObjects.Add(m_EavesBraceCleats.Item(i))
            Next

            For i = 0 To ResultObjects.Count - 1
                listOfObjects.Add(ResultObjects.Item(i))
            Next
            ' This assignment replaces the joint's created-object list with the merged one.
            ThisJoint.CreatedObjects = listOfObjects

            'save joint
            ThisJoint.SaveData(Me)

            ' The save and the display refresh run only after CreatedObjects is set. An exception
            ' in any earlier step skips both.
            Dialogs.UpdateDisplays()
        Catch ex As System.Runtime.InteropServices.COMException
            ' Only COM error code 999999 shows a warning. Any other COM error cancels without a
            ' message. Both paths throw CancelRuleException without the original exception, so the
            ' caller sees only a cancelled rule.
            If ex.ErrorCode = 999999 Then
                MessageBox.Show(ex.Message, ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Throw New CancelRuleException
        Catch ex As Exception
            ' Any non-COM exception is always shown as an exclamation box and then turned into the
            ' same CancelRuleException.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, ApplicationTitle)
            Throw New CancelRuleException
        End Try
    End Sub


    Public Overrides Sub GetUserPages(pagesRet As AstSTEELAUTOMATIONLib.RulePageArray, pPropSheetData As AstSTEELAUTOMATIONLib.PropertySheetData)

        Try
            ' ApplicationPrompt is set first because MainTitle is taken from it on the next line.
            ApplicationPrompt = 83944
            Dialogs.MainTitle = ApplicationPrompt
            Dialogs.FirstPageBitmap = &H5234

            ' Pages are added in a fixed order: restraint system, vertical rails, then the
            ' optional eaves hanger page, then diagonals. All of them are added before the base
            ' GetUserPages runs.
            Dialogs.Add(New ZenreNiaSideRestraintSystemPage, 83815)

            Dialogs.Add(New ZenreNiaSideVerticalRailsPage, 83961)

            ' The eaves hanger page is added only when IsEavesBeam is true. Otherwise the
            ' diagonals page follows the vertical rails page directly.
            If IsEavesBeam Then
                Dialogs.Add(New ZenreNiaSideEavesHangerPage, 83947)
            End If

            Dialogs.Add(New ZenreNiaSideDiagonalsPage, 83936)

            MyBase.GetUserPages(pagesRet, pPropSheetData)
        Catch ex As Exception
            ' Unlike CreateObjects, an error here is shown but not rethrown. The caller gets no
            ' CancelRuleException, and any pages added before the failure stay in Dialogs.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, ApplicationTitle)

        End Try
    End Sub

    Public Overrides Function GetFeatureName(ByRef FeatureName As String) As Boolean
        ' Always sets the same fixed feature name and returns True. No condition can make it
        ' report failure.
        FeatureName = "HSColdRolledJoints"

        Return True
    End Function

    Private Sub CreateAllRoles()
        ' The bolt role name is built from the BoltsModelRoleName property plus "#1", so changing
        ' that property renames the role. The shared RoofAntiSagBase1 helper then turns on the
        ' bolt attributes for that role.
        m_BoltsRole = ConstructRole(BoltsModelRoleName & "#1", AstSTEELAUTOMATIONLib.eClassType.BtRole, False)
        RoofAntiSagBase1.EnableBoltAttributes(m_BoltsRole)
        ' The weld role name is fixed and not taken from any property. Its type, pull-piece and
        ' comment attributes are set one by one on the next three lines.
        m_WeldsRole = ConstructRole("Weld#16", AstSTEELAUTOMATIONLib.eClassType.WldRole, False)
        m_WeldsRole.Attribute(AstSTEELAUTOMATIONLib.eAttributeCodes.eWtype_WldRole) = AstSTEELAUTOMATIONLib.ewWtype.eWBN
        m_WeldsRole.Attribute(AstSTEELAUTOMATIONLib.eAttributeCodes.eWPullPiece_WldRole) = AstSTEELAUTOMATIONLib.ewWPullPiece.eWTemplate
        m_WeldsRole.Attribute(AstSTEELAUTOMATIONLib.eAttributeCodes.eWCmntry_WldRole) = AstSTEELAUTOMATIONLib.ewWcmntry.eWF
    End Sub
End Class

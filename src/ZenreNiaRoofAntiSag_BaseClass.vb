' Extends the roof anti-sag base rule with string properties that read and write named items held
' by the base class. It also chooses the property-sheet pages to show from the base's cantilever
' and eaves flags, reports a fixed feature name, and lists the values to export. Query, InField
' and OutField add nothing of their own and only pass the call to the base. Every property works
' the same way: the getter reads the keyed base item's Value and converts it with CStr, and the
' setter stores the given string back into that item.
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic
Imports ASBaseLibrary

Partial Public Class ZenreNiaRoofAntiSag
    Inherits ASBaseLibrary.RoofAntiSagBase1

#Region "Properties"

    ''' <summary>
    ''' The item is found by the literal key passed to MyBase.Item, not by the property name, so the
    ''' key must match an item the base collection already holds.
    ''' </summary>
    Public Property FixingBracketCleatOthers() As String
        Get
            Return CStr(MyBase.Item("FBCleatOthers").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("FBCleatOthers").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The strut end cleat group is Material, Coating, Name, Commodity, RoleName and Others, and
    ''' each key is built from the same "StrutEndCleat" stem.
    ''' </summary>
    Public Property StrutEndCleatMaterial() As String
        Get
            Return CStr(MyBase.Item("StrutEndCleatMaterial").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("StrutEndCleatMaterial").Value = value
        End Set
    End Property

    Public Property StrutEndCleatCoating() As String
        Get
            Return CStr(MyBase.Item("StrutEndCleatCoating").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("StrutEndCleatCoating").Value = value
        End Set
    End Property

    Public Property StrutEndCleatName() As String
        Get
            Return CStr(MyBase.Item("StrutEndCleatName").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("StrutEndCleatName").Value = value
        End Set
    End Property

    Public Property StrutEndCleatCommodity() As String
        Get
            Return CStr(MyBase.Item("StrutEndCleatCommodity").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("StrutEndCleatCommodity").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The key here is "StrutEndCleatModelRoleName" while the property is StrutEndCleatRoleName, so
    ''' renaming the property does not change which item it reads or writes.
    ''' </summary>
    Public Property StrutEndCleatRoleName() As String
        Get
            Return CStr(MyBase.Item("StrutEndCleatModelRoleName").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("StrutEndCleatModelRoleName").Value = value
        End Set
    End Property

    Public Property StrutEndCleatOthers() As String
        Get
            Return CStr(MyBase.Item("StrutEndCleatOthers").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("StrutEndCleatOthers").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The diagonal brace group repeats the strut end cleat fields and adds a Prefix item, which
    ''' the strut end cleat group does not have.
    ''' </summary>
    Public Property DiagonalBraceMaterial() As String
        Get
            Return CStr(MyBase.Item("DiagonalBraceMaterial").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBraceMaterial").Value = value
        End Set
    End Property

    Public Property DiagonalBraceCoating() As String
        Get
            Return CStr(MyBase.Item("DiagonalBraceCoating").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBraceCoating").Value = value
        End Set
    End Property

    Public Property DiagonalBraceName() As String
        Get
            Return CStr(MyBase.Item("DiagonalBraceName").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBraceName").Value = value
        End Set
    End Property

    Public Property DiagonalBraceCommodity() As String
        Get
            Return CStr(MyBase.Item("DiagonalBraceCommodity").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBraceCommodity").Value = value
        End Set
    End Property

    Public Property DiagonalBracePrefix() As String
        Get
            Return CStr(MyBase.Item("DiagonalBracePrefix").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBracePrefix").Value = value
        End Set
    End Property

    ''' <summary>
    ''' As with the strut end cleat role name, the stored key has "Model" inserted
    ''' ("DiagonalBraceModelRoleName") that the property name leaves out.
    ''' </summary>
    Public Property DiagonalBraceRoleName() As String
        Get
            Return CStr(MyBase.Item("DiagonalBraceModelRoleName").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBraceModelRoleName").Value = value
        End Set
    End Property

    Public Property DiagonalBraceOthers() As String
        Get
            Return CStr(MyBase.Item("DiagonalBraceOthers").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBraceOthers").Value = value
        End Set
    End Property

    ''' <summary>
    ''' This second diagonal brace group uses keys that start with "DiagonalBrace(Heavy)", with the
    ''' parentheses as part of the key text. These are separate items from the plain "DiagonalBrace"
    ''' ones, so setting one group leaves the other unchanged.
    ''' </summary>
    Public Property DiagonalBraceHeaMaterial() As String
        Get
            Return CStr(MyBase.Item("DiagonalBrace(Heavy)Material").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBrace(Heavy)Material").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeaCoating() As String
        Get
            Return CStr(MyBase.Item("DiagonalBrace(Heavy)Coating").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBrace(Heavy)Coating").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeaName() As String
        Get
            Return CStr(MyBase.Item("DiagonalBrace(Heavy)Name").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBrace(Heavy)Name").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeaCommodity() As String
        Get
            Return CStr(MyBase.Item("DiagonalBrace(Heavy)Commodity").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBrace(Heavy)Commodity").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeaPrefix() As String
        Get
            Return CStr(MyBase.Item("DiagonalBrace(Heavy)Prefix").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBrace(Heavy)Prefix").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The key again carries "Model" before "RoleName": "DiagonalBrace(Heavy)ModelRoleName".
    ''' </summary>
    Public Property DiagonalBraceHeaRoleName() As String
        Get
            Return CStr(MyBase.Item("DiagonalBrace(Heavy)ModelRoleName").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBrace(Heavy)ModelRoleName").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeaOthers() As String
        Get
            Return CStr(MyBase.Item("DiagonalBrace(Heavy)Others").Value)
        End Get
        Set(ByVal value As String)
            MyBase.Item("DiagonalBrace(Heavy)Others").Value = value
        End Set
    End Property

#End Region

#Region "User Interface"

    ''' <summary>
    ''' Query adds no prompts of its own and passes the UI object straight to the base.
    ''' </summary>
    Public Overrides Sub Query(ByVal pAstUI As AstSTEELAUTOMATIONLib.AstUI)
        MyBase.Query(pAstUI)
    End Sub

#End Region

#Region "Implementaion"

    ''' <summary>
    ''' The name is returned through the ByRef argument, and the function always returns True,
    ''' whatever state the instance is in.
    ''' </summary>
    Public Overrides Function GetFeatureName(ByRef FeatureName As String) As Boolean
        FeatureName = "HSColdRolledJoints"
        Return True
    End Function

#End Region

#Region "Persistence IPersist"
    ''' <summary>
    ''' Reading and writing are both left entirely to the base. Any field added here must be read in
    ''' InField in the same order that OutField writes it.
    ''' </summary>
    Public Overrides Sub InField(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler)
        MyBase.InField(pFiler)
    End Sub

    Public Overrides Sub OutField(ByVal pFiler As AstSTEELAUTOMATIONLib.IFiler)
        MyBase.OutField(pFiler)
    End Sub


#End Region

#Region "UserPropertSheet"
    Public Overrides Sub GetUserPages(ByVal pagesRet As AstSTEELAUTOMATIONLib.RulePageArray, ByVal pPropSheetData As AstSTEELAUTOMATIONLib.PropertySheetData)
        ' An exception raised anywhere in page building is shown in a message box and then
        ' swallowed. If the failure happens before the base call, the base pages are not added for
        ' that call.
        Try
            ' The title is taken from ApplicationPrompt, so ApplicationPrompt has to be set before
            ' Dialogs.MainTitle is assigned.
            ApplicationPrompt = PromptTypeEnum.ZenreNiaRoofAntiSag
            Dialogs.MainTitle = ApplicationPrompt
            Dialogs.FirstPageBitmap = PromptBitmapEnum.ZenreNiaBitmap_96

            ' Exactly one of these two pages is added. The restraint system page appears when
            ' IsCantilever is False, and the cantilever system page appears otherwise.
            If IsCantilever = False Then
                Dialogs.Add(New ZenreNiaRestraintSystemPage, PromptTypeEnum.ZenreNiaRestraintSystem) 'Restraint System
            Else
                Dialogs.Add(New ZenreNiaCantileverSystemPage, PromptTypeEnum.ZenreNiaCantileverSystem) 'Cantilever System
            End If

            ' The eaves tie page appears only when IsEavesBeam or IsRidgeEavesBeam is True. The
            ' diagonal page that follows is added in every case.
            If IsEavesBeam = True OrElse IsRidgeEavesBeam = True Then
                Dialogs.Add(New ZenreNiaEavesTiePage, PromptTypeEnum.ZenreNiaEavesTieType) 'Eaves Tie
            End If
            Dialogs.Add(New ZenreNiaRoofDiagonalPage, PromptTypeEnum.ZenreNiaDiagonalHeavy) 'Diagonal Type

            ' The base call runs last, after Dialogs has been filled with this class's title,
            ' bitmap and pages.
            MyBase.GetUserPages(pagesRet, pPropSheetData)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, ApplicationTitle)
        End Try
    End Sub


#End Region

#Region "Dumping Data"
    ''' <summary>
    ''' Entries are written in a fixed order. Values identified by PromptTypeEnum members are
    ''' exported as option strings.
    ''' </summary>
    Public Overrides Sub GetExportData(ByVal pExportFiler As AstSTEELAUTOMATIONLib.IRuleExportFiler)
        pExportFiler.ExportData(PromptTypeEnum.WorkPoint, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.HILIFTLEFTEND, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.HILIFTRIGHTEND, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.ZenreNiaRoofAntiSag, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.ZenreNiaRestraintSystem, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.ZenreNiaEavesTieType, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.ZenreNiaDiagonalHeavy, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.BraceEndClearance, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)

        ' Entries given as literal names such as "UK_CMB_AntiSagStrutSysType_2" are exported with
        ' the ordinal-string type, unlike the enum-keyed entries around them.
        pExportFiler.ExportData("UK_CMB_AntiSagStrutSysType_2", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)
        pExportFiler.ExportData(PromptTypeEnum.StrutHeight, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.StrutMaterialThick, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.ZenreNiaStrutCommodity, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.StrutOffset, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)

        ' This second block mixes named ordinal-string entries with enum option strings. It
        ' includes BraceEndClearance, which the first block also exports.
        pExportFiler.ExportData("UK_CMB_RoofCondition_2", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)
        pExportFiler.ExportData(PromptTypeEnum.SagSteelFlangeWidth, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData("UK_CMB_SagBarType", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)
        pExportFiler.ExportData(PromptTypeEnum.FixedDistance, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData("UK_CMB_RestraintType_4", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)
        pExportFiler.ExportData(PromptTypeEnum.BraceEndClearance, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData("UK_CMB_EavesTieType_2", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)
        pExportFiler.ExportData(PromptTypeEnum.EavesThickness, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.DiagonalBraceAttachmentToBracket, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.DiagonalBraceChannelOrientation, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.DiagonalBraceOffset, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)

        ' WorkPoint, HILIFTLEFTEND and HILIFTRIGHTEND appear here as well as at the start, so
        ' reordering either block changes where each one falls in the exported sequence.
        pExportFiler.ExportData("UK_CMB_DiagonalBraceTypes", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)
        pExportFiler.ExportData(PromptTypeEnum.WorkPoint, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData("UK_CMB_Side_Types_2", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)
        pExportFiler.ExportData(PromptTypeEnum.HILIFTLEFTEND, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData(PromptTypeEnum.HILIFTRIGHTEND, AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOptionString)
        pExportFiler.ExportData("UK_CMB_RestraintType_6", AstSTEELAUTOMATIONLib.eRuleExportDataType.eRuleExportOrdString)

        ' The base export runs after every entry above, so its data follows this class's entries.
        MyBase.GetExportData(pExportFiler)
    End Sub
#End Region
End Class

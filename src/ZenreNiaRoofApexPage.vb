Option Strict Off
Option Explicit On
''' <summary>
''' Property page for the roof apex tie rule: the set-out system and its set-outs, the cladding type and
''' the mirroring. Every user change is saved to the joint, the joint is rebuilt, and the page is reloaded.
''' </summary>
Public Class ZenreNiaRoofApexPage
    Inherits ASBaseLibrary.ASPropertyPageBase

    'Local variables
    Private m_IsInitialising As Boolean = False
    Private m_ThisRule As ZenreNiaRoofApexTie

#Region "Constructors"
    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return Me.m_ThisRule
        End Get
        Set(ByVal Value As ASBaseLibrary.ASRuleBase)
            Me.m_CurrentRule = Value
            ' The cast throws if the rule is not a ZenreNiaRoofApexTie.
            m_ThisRule = CType(Value, ZenreNiaRoofApexTie)
            If m_CurrentRule Is Nothing Then Exit Property
            Me.ApexSystemTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(Me.ApexSystemTypeList.tableName)
            Me.CladdingTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(Me.CladdingTypeList.tableName)
            Me.UpdateDisplay()
        End Set
    End Property

    Public Overrides Sub UpdateDisplay()
        Me.m_IsInitialising = True
        Me.CurrentRule.Joint.LoadData(CurrentRule)

        Me.ApexSystemTypeList.stringKey = m_ThisRule.ApexSystemType
        Me.SettingOut1Edit.DoubleValue = m_ThisRule.SettingOut1
        Me.SettingOut2Edit.DoubleValue = m_ThisRule.SettingOut2
        Me.SettingOut3Edit.DoubleValue = m_ThisRule.SettingOut3
        Me.CladdingTypeList.stringKey = m_ThisRule.CladdingType
        Me.MirrorCheck.Value = m_ThisRule.MirrorApexTie
        ' Only the first two set-outs are the user's, and only for UserDefined: the rule sets the third to
        ' the width that is left, and a Standard system sets all of them from the roof width.
        Me.SettingOut1Edit.Enabled = (Me.ApexSystemTypeList.stringKey = "UserDefined")
        Me.SettingOut2Edit.Enabled = Me.SettingOut1Edit.Enabled
        Me.SettingOut3Edit.Enabled = False
        ' Above a slope of 25 the rule always builds the NonRestrained tie.
        Me.CladdingTypeList.Enabled = Not (m_ThisRule.RoofSlope1 > 25)
        Me.m_IsInitialising = False
    End Sub

    ' The rule is saved before the rebuild so the joint uses the new value; the page then shows the result.
    Private Sub SaveAndRebuild()
        Me.CurrentRule.Joint.SaveData(Me.CurrentRule)
        Me.CurrentRule.Joint.UpdateDrivenConstruction()
        Me.UpdateDisplay()
    End Sub

    Private Sub ApexSystemTypeList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApexSystemTypeList.SelChange
        If Me.m_IsInitialising OrElse Me.ApexSystemTypeList.stringKey = m_ThisRule.ApexSystemType Then Exit Sub
        m_ThisRule.ApexSystemType = Me.ApexSystemTypeList.stringKey
        SaveAndRebuild()
    End Sub

    Private Sub SettingOut1Edit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingOut1Edit.ValueChanged
        If Me.m_IsInitialising OrElse Me.SettingOut1Edit.DoubleValue = m_ThisRule.SettingOut1 Then Exit Sub
        m_ThisRule.SettingOut1 = Me.SettingOut1Edit.DoubleValue
        SaveAndRebuild()
    End Sub

    Private Sub SettingOut2Edit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingOut2Edit.ValueChanged
        If Me.m_IsInitialising OrElse Me.SettingOut2Edit.DoubleValue = m_ThisRule.SettingOut2 Then Exit Sub
        m_ThisRule.SettingOut2 = Me.SettingOut2Edit.DoubleValue
        SaveAndRebuild()
    End Sub

    Private Sub CladdingTypeList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CladdingTypeList.SelChange
        If Me.m_IsInitialising OrElse Me.CladdingTypeList.stringKey = m_ThisRule.CladdingType Then Exit Sub
        m_ThisRule.CladdingType = Me.CladdingTypeList.stringKey
        SaveAndRebuild()
    End Sub

    Private Sub MirrorCheck_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MirrorCheck.ClickEvent
        If Me.m_IsInitialising OrElse Me.MirrorCheck.Value = m_ThisRule.MirrorApexTie Then Exit Sub
        m_ThisRule.MirrorApexTie = Me.MirrorCheck.Value
        SaveAndRebuild()
    End Sub

End Class

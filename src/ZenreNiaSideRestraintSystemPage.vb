' Binds this page's list and numeric edit controls to a ZenreNiaSideRailAntiSagNew rule. Assigning
' the rule adjusts each list's table name, then UpdateDisplay loads joint data into the rule and
' copies its values into the controls. Each change handler writes one control's value back to the
' rule only when it differs. It then saves through the joint, rebuilds driven construction and
' redraws the page. The m_IsInitialising flag is shared by all handlers, so the control updates
' UpdateDisplay makes are not treated as user edits.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib

Public Class ZenreNiaSideRestraintSystemPage

    ''' <summary>
    ''' True only while UpdateDisplay is writing to controls; every change handler returns at once
    ''' while it is set.
    ''' </summary>
    Private m_IsInitialising As Boolean = False

    Private m_ThisRule As ZenreNiaSideRailAntiSagNew

    Public Overrides Property CurrentRule() As ASRuleBase
        Get
            Return m_ThisRule
        End Get
        Set(ByVal Value As ASRuleBase)
            m_ThisRule = Value
            ' A Nothing rule returns before UpdateDisplay, which dereferences m_ThisRule, so the
            ' table names are also left unchanged.
            If m_ThisRule Is Nothing Then Return
            ' Each non-Nothing assignment passes the list's current tableName through the helper
            ' again before the display is filled.
            Me.SystemTypeList.tableName = GeneralHelpers.AddAstorRulesDSNToTableName(Me.SystemTypeList.tableName)
            Me.StrutTypeList.tableName = GeneralHelpers.AddAstorRulesDSNToTableName(Me.StrutTypeList.tableName)
            Me.CladdingTypeList.tableName = GeneralHelpers.AddAstorRulesDSNToTableName(Me.CladdingTypeList.tableName)
            Me.FlushWebList.tableName = GeneralHelpers.AddAstorRulesDSNToTableName(Me.FlushWebList.tableName)
            UpdateDisplay()
        End Set
    End Property

    Public Overrides Sub UpdateDisplay()


        m_IsInitialising = True
        ' Loading first means every value read below reflects the joint's stored data rather than
        ' stale rule fields.
        m_ThisRule.Joint.LoadData(m_ThisRule)
        StrutTypeList.stringKey = m_ThisRule.SideRailRestraintType
        SystemTypeList.stringKey = m_ThisRule.SideRailSystemType
        SystemSettingOut1Edit.DoubleValue = m_ThisRule.SettingOut1
        SystemSettingOut2Edit.DoubleValue = m_ThisRule.SettingOut2
        SystemSettingOut3Edit.DoubleValue = m_ThisRule.SettingOut3
        SystemSettingOut4Edit.DoubleValue = m_ThisRule.SettingOut4


        CladdingTypeList.stringKey = m_ThisRule.SideRailCladdingType
        FlushWebList.stringKey = m_ThisRule.SideRailFlushWeb

        ' The fourth setting-out value is shown but never editable, whatever the system type.
        SystemSettingOut4Edit.Enabled = False

        ' Only the "UserDefined" system type lets the user edit setting-outs 1 to 3; any other key
        ' shows them read-only.
        If SystemTypeList.stringKey = "UserDefined" Then
            SystemSettingOut1Edit.Enabled = True
            SystemSettingOut2Edit.Enabled = True
            SystemSettingOut3Edit.Enabled = True
        Else
            SystemSettingOut1Edit.Enabled = False
            SystemSettingOut2Edit.Enabled = False
            SystemSettingOut3Edit.Enabled = False
        End If

        ' The flush-web choice is offered only when the rule reports a C section.
        If m_ThisRule.IsCSection Then
            FlushWebList.Enabled = True
        Else
            FlushWebList.Enabled = False
        End If

        m_IsInitialising = False

    End Sub

    ''' <summary>
    ''' The rule is updated only if the list's key differs, which avoids a save and rebuild when a
    ''' selection is reapplied.
    ''' </summary>
    Private Sub StrutTypeList_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles StrutTypeList.SelChange
        If m_IsInitialising Then Return
        If m_ThisRule.SideRailRestraintType <> StrutTypeList.stringKey Then
            m_ThisRule.SideRailRestraintType = StrutTypeList.stringKey
            m_ThisRule.Joint.SaveData(m_ThisRule)
            ' The joint must be saved before the driven construction is rebuilt, so the rebuild
            ' sees the new value.
            m_ThisRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemTypeList_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemTypeList.SelChange
        If m_IsInitialising Then Return
        ' For example, changing the system type to "UserDefined" saves it, and the following
        ' UpdateDisplay enables the first three setting-out edits.
        If m_ThisRule.SideRailSystemType <> SystemTypeList.stringKey Then
            m_ThisRule.SideRailSystemType = SystemTypeList.stringKey
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemSettingOut1Edit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemSettingOut1Edit.ValueChanged
        If m_IsInitialising Then Return
        ' An exact Double comparison, so any difference in the edit's value triggers a save and
        ' rebuild.
        If m_ThisRule.SettingOut1 <> SystemSettingOut1Edit.DoubleValue Then
            m_ThisRule.SettingOut1 = SystemSettingOut1Edit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemSettingOut2Edit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemSettingOut2Edit.ValueChanged
        If m_IsInitialising Then Return
        If m_ThisRule.SettingOut2 <> SystemSettingOut2Edit.DoubleValue Then
            m_ThisRule.SettingOut2 = SystemSettingOut2Edit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemSettingOut3Edit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemSettingOut3Edit.ValueChanged
        If m_IsInitialising Then Return
        If m_ThisRule.SettingOut3 <> SystemSettingOut3Edit.DoubleValue Then
            m_ThisRule.SettingOut3 = SystemSettingOut3Edit.DoubleValue
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub CladdingTypeList_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles CladdingTypeList.SelChange
        If m_IsInitialising Then Return
        If m_ThisRule.SideRailCladdingType <> CladdingTypeList.stringKey Then
            m_ThisRule.SideRailCladdingType = CladdingTypeList.stringKey
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub FlushWebList_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlushWebList.SelChange
        If m_IsInitialising Then Return
        ' Even if a C section is no longer reported, a change here still saves; UpdateDisplay then
        ' disables the list.
        If m_ThisRule.SideRailFlushWeb <> FlushWebList.stringKey Then
            m_ThisRule.SideRailFlushWeb = FlushWebList.stringKey
            m_ThisRule.Joint.SaveData(m_ThisRule)
            m_ThisRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub


End Class

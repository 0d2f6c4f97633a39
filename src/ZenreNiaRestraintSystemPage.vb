''' <summary>
''' A property page that ties a ZenreNiaRoofAntiSag rule to four list controls and three numeric
''' edits. Assigning CurrentRule casts the rule, qualifies the lists' table names and calls
''' UpdateDisplay. UpdateDisplay reloads the joint's data, copies rule values into the controls,
''' then enables or disables controls by roof system type, roof condition, cladding type, roof slope
''' and cleat counts. Each change handler writes a differing value back to the rule, saves through
''' the joint, rebuilds driven construction and redraws. m_IsInitialising keeps the control writes
''' made by UpdateDisplay from re-entering those handlers.
''' </summary>
Public Class ZenreNiaRestraintSystemPage

    ''' <summary>
    ''' True only while UpdateDisplay fills the controls, so the change events fired by those writes
    ''' leave the rule alone and cause no save or nested redraw.
    ''' </summary>
    Private m_IsInitialising As Boolean = False
    ''' <summary>
    ''' Typed view of m_CurrentRule, kept in step by the CurrentRule setter and read by every
    ''' handler.
    ''' </summary>
    Private m_ThisRule As ZenreNiaRoofAntiSag

    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return m_CurrentRule
        End Get
        Set(ByVal Value As ASBaseLibrary.ASRuleBase)
            Try
                m_CurrentRule = Value
                ' The cast runs before the Nothing check, so a Nothing rule also clears
                ' m_ThisRule. A rule of another type throws here, and the Catch rethrows it.
                m_ThisRule = CType(m_CurrentRule, ZenreNiaRoofAntiSag)
                If m_CurrentRule Is Nothing Then Exit Property

                ' The four lookup tables are qualified before UpdateDisplay sets each list's
                ' stringKey.
                RestraintTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(
                    RestraintTypeList.tableName)
                SystemRoofConditionList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(
                   SystemRoofConditionList.tableName)
                SystemCladdingTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(
                   SystemCladdingTypeList.tableName)
                RestraintSagBarTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(
                   RestraintSagBarTypeList.tableName)

                UpdateDisplay()
            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property

    Public Overrides Sub UpdateDisplay()
        m_IsInitialising = True
        ' The joint reloads its data into the rule before any rule value is copied to a control.
        Call CurrentRule.Joint.LoadData(CurrentRule)
        RestraintSagBarTypeList.Enabled = True
        SystemCladdingTypeList.Enabled = True
        RestraintTypeList.stringKey = m_ThisRule.RoofSystemType
        SystemSettingOut1Edit.DoubleValue = m_ThisRule.SettingOut1
        SystemSettingOut2Edit.DoubleValue = m_ThisRule.SettingOut2
        SystemSettingOut3Edit.DoubleValue = m_ThisRule.SettingOut3
        SystemRoofConditionList.stringKey = m_ThisRule.RoofCondition
        RestraintSagBarTypeList.stringKey = m_ThisRule.SagbarType
        SystemCladdingTypeList.stringKey = m_ThisRule.CladdingType
        ' Code to check  whether the edit is user editable or not  
        ' With UserDefined the rule sets SettingOut3 to what the first two leave of the bay.
        If RestraintTypeList.stringKey = "UserDefined" Then
            SystemSettingOut1Edit.Enabled = True
            SystemSettingOut2Edit.Enabled = True
            SystemSettingOut3Edit.Enabled = False
        Else
            SystemSettingOut1Edit.Enabled = False
            SystemSettingOut2Edit.Enabled = False
            SystemSettingOut3Edit.Enabled = False
        End If

        ' Sag bar type is only selectable for a Standard roof with Restrained cladding. For
        ' example, Standard with any other cladding key disables it.
        If SystemRoofConditionList.stringKey = "Standard" AndAlso SystemCladdingTypeList.stringKey = "Restrained" Then
            RestraintSagBarTypeList.Enabled = True
        Else
            RestraintSagBarTypeList.Enabled = False
        End If

        ' Any lower or upper cleat locks the restraint type and all three setting-out edits. This
        ' block runs after the UserDefined block, so it overrides the edits that block enabled.
        If m_ThisRule.NumberOfLowerEbCleats > 0 OrElse m_ThisRule.NumberOfUpperEbCleats > 0 Then
            RestraintTypeList.Enabled = False
            SystemSettingOut1Edit.Enabled = False
            SystemSettingOut2Edit.Enabled = False
            SystemSettingOut3Edit.Enabled = False
        Else
            RestraintTypeList.Enabled = True
        End If

        ' Tiled roofs always lock cladding. MonoPitch and Standard lock it only above 25 on
        ' RoofSlope. Every other condition leaves it selectable.
        If SystemRoofConditionList.stringKey = "Tiled" Then
            SystemCladdingTypeList.Enabled = False
        Else
            If SystemRoofConditionList.stringKey = "MonoPitch" OrElse SystemRoofConditionList.stringKey = "Standard" Then
                If m_ThisRule.RoofSlope > 25 Then
                    SystemCladdingTypeList.Enabled = False
                Else
                    SystemCladdingTypeList.Enabled = True
                End If
            Else
                SystemCladdingTypeList.Enabled = True
            End If
        End If

        ' This check runs last, so above 25 it disables both lists whatever was decided above. A
        ' slope of 30 on a Standard, Restrained roof still locks the sag bar list. A slope of
        ' exactly 25 changes nothing here.
        If m_ThisRule.RoofSlope > 25 Then
            RestraintSagBarTypeList.Enabled = False
            SystemCladdingTypeList.Enabled = False

        End If
        m_IsInitialising = False
    End Sub

    Private Sub RestraintTypeList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestraintTypeList.SelChange
        If m_IsInitialising = True Then Exit Sub
        ' The comparison skips a save when the list already matches the rule. After saving, the
        ' page redraws, because the new type can lock or unlock the setting-out edits.
        If RestraintTypeList.stringKey <> m_ThisRule.RoofSystemType Then
            m_ThisRule.RoofSystemType = RestraintTypeList.stringKey
            Call CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemSettingOut1Edit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemSettingOut1Edit.ValueChanged
        If m_IsInitialising = True Then Exit Sub
        ' Values are compared exactly as doubles, so only a differing value triggers the save,
        ' rebuild and redraw sequence.
        If m_ThisRule.SettingOut1 <> SystemSettingOut1Edit.DoubleValue Then
            m_ThisRule.SettingOut1 = SystemSettingOut1Edit.DoubleValue
            Call CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemSettingOut2Edit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemSettingOut2Edit.ValueChanged
        If m_IsInitialising = True Then Exit Sub
        ' Follows the same save, rebuild and redraw order as SettingOut1. The joint saves before
        ' driven construction is updated.
        If m_ThisRule.SettingOut2 <> SystemSettingOut2Edit.DoubleValue Then
            m_ThisRule.SettingOut2 = SystemSettingOut2Edit.DoubleValue
            Call CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemSettingOut3Edit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemSettingOut3Edit.ValueChanged
        If m_IsInitialising = True Then Exit Sub
        ' The handler stays wired even though UpdateDisplay always disables this edit. It only
        ' acts if the edit's value changes outside initialisation.
        If m_ThisRule.SettingOut3 <> SystemSettingOut3Edit.DoubleValue Then
            m_ThisRule.SettingOut3 = SystemSettingOut3Edit.DoubleValue
            Call CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemRoofConditionList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemRoofConditionList.SelChange
        If m_IsInitialising = True Then Exit Sub
        ' A new roof condition changes which lists UpdateDisplay enables, so the redraw after
        ' saving is what refreshes that state.
        If m_ThisRule.RoofCondition <> SystemRoofConditionList.stringKey Then
            m_ThisRule.RoofCondition = SystemRoofConditionList.stringKey
            Call CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub RestraintSagBarTypeList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestraintSagBarTypeList.SelChange
        If m_IsInitialising = True Then Exit Sub
        ' Writes the sag bar key back only when it differs from the rule's value, then saves and
        ' redraws.
        If m_ThisRule.SagbarType <> RestraintSagBarTypeList.stringKey Then
            m_ThisRule.SagbarType = RestraintSagBarTypeList.stringKey
            Call CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

    Private Sub SystemCladdingTypeList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemCladdingTypeList.SelChange
        If m_IsInitialising = True Then Exit Sub
        ' Cladding feeds the Standard/Restrained test for the sag bar list, so the redraw can
        ' enable or disable that list.
        If m_ThisRule.CladdingType <> SystemCladdingTypeList.stringKey Then
            m_ThisRule.CladdingType = SystemCladdingTypeList.stringKey
            Call CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
        End If
    End Sub

End Class

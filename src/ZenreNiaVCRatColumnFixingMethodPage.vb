''' <summary>
''' Property page that shows a ZenreNiaVCRatColumn rule's fixing method, change-handing flag and
''' offset, and writes user edits back to the rule. Setting CurrentRule points the fixing method
''' list at the rules DSN and calls UpdateDisplay. UpdateDisplay reloads the rule from its Joint,
''' fills the three controls and sets which ones are enabled. Each control's handler copies a
''' changed value into the rule, saves it through the Joint, updates driven construction and then
''' refreshes the page. The m_IsInitialising flag stops control events raised while the display is
''' filled from being written back.
''' </summary>
Public Class ZenreNiaVCRatColumnFixingMethodPage
    Inherits ASBaseLibrary.ASPropertyPageBase
    ''' <summary>
    ''' True only while UpdateDisplay is filling the controls, so the handlers ignore the change
    ''' events that the page itself causes.
    ''' </summary>
    Private m_IsInitialising As Boolean = False
    Private m_ThisRule As ZenreNiaVCRatColumn

    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return m_ThisRule
        End Get

        Set(ByVal Value As ASBaseLibrary.ASRuleBase)
            m_ThisRule = Value
            ' A Nothing rule is stored, but the list and display are left untouched.
            If Not m_ThisRule Is Nothing Then
                ' Make sure the dsn points to the rules DB.
                Me.FixingMethodList.tableName() = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(Me.FixingMethodList.tableName())
                UpdateDisplay()
            End If
        End Set
    End Property

    Public Overrides Sub UpdateDisplay()
        m_IsInitialising = True

        ' Ensure member has the latest values and is awareof the currently selected member.
        m_ThisRule.Joint.LoadData(m_ThisRule)

        Me.FixingMethodList.stringKey() = m_ThisRule.VCRatColumnFixingMethod
        Me.ChangeHandingCheck.Value() = m_ThisRule.VCRatColumnChangeHanding()
        Me.OffsetEdit.DoubleValue() = m_ThisRule.VCRatColumnOffset()

        If m_ThisRule.UseTopHat Then
            ChangeHandingCheck.Enabled = False
        Else
            ChangeHandingCheck.Enabled = True
        End If

        ' The fixing method is locked when a top hat is used or the fixing face is "Narrow", even
        ' though its value is still shown.
        If m_ThisRule.UseTopHat OrElse (m_ThisRule.VCRatColumnFixingFace = "Narrow") Then
            FixingMethodList.Enabled = False
        Else
            FixingMethodList.Enabled = True
        End If

        'change the fixingOffset enabling and OffsetEdit.Enabled
        If m_ThisRule.VCRatColumnFixingMethodDummy = "FinPlate" OrElse m_ThisRule.UseTopHat Then
            OffsetEdit.Enabled = True
        Else
            OffsetEdit.Enabled = False
        End If

        m_IsInitialising = False
    End Sub

    Private Sub FixingMethodList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FixingMethodList.SelChange
        If Not m_IsInitialising Then
            ' Comparing first means that reselecting the current key causes no save or rebuild.
            If m_ThisRule.VCRatColumnFixingMethod <> FixingMethodList.stringKey Then
                m_ThisRule.VCRatColumnFixingMethod = Me.FixingMethodList.stringKey
                m_ThisRule.Joint.SaveData(m_ThisRule)
                ' The save happens before the rebuild so that the rebuild uses the new value. The
                ' page then reloads from the Joint.
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub ChangeHandingCheck_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeHandingCheck.ClickEvent
        If Not m_IsInitialising Then
            If m_ThisRule.VCRatColumnChangeHanding <> ChangeHandingCheck.Value Then
                m_ThisRule.VCRatColumnChangeHanding = Me.ChangeHandingCheck.Value()
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub OffsetEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetEdit.ValueChanged
        If Not m_IsInitialising Then
            ' The comparison is an exact Double equality, so any difference at all triggers a save
            ' and a rebuild.
            If m_ThisRule.VCRatColumnOffset <> OffsetEdit.DoubleValue Then
                m_ThisRule.VCRatColumnOffset = Me.OffsetEdit.DoubleValue
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

End Class

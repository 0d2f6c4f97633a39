''' <summary>
''' Binds a ZenreNiaSideRailAntiSagNew rule to three checks (strut, brace cleat, cleat handing) and
''' keeps the two in step. Assigning CurrentRule fills the checks through UpdateDisplay and attaches
''' a GUI message to the handing check. Each click handler copies its check's value into the rule,
''' calls Joint.SaveData, then Joint.UpdateDrivenConstruction, then UpdateDisplay again.
''' </summary>
Public Class ZenreNiaSideEavesHangerPage
    Inherits ASBaseLibrary.ASPropertyPageBase

    ''' <summary>
    ''' While True, click handlers ignore events, so a ClickEvent raised as UpdateDisplay fills the
    ''' checks is not saved back into the rule.
    ''' </summary>
    Private m_IsInitialising As Boolean = False
    Private m_ThisRule As ZenreNiaSideRailAntiSagNew

    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return m_ThisRule
        End Get

        Set(ByVal value As ASBaseLibrary.ASRuleBase)
            m_ThisRule = value
            If Not m_ThisRule Is Nothing Then
                UpdateDisplay()
                Dim InvalidUserInput As String = ASBaseLibrary.GeneralHelpers.DatabaseUtilities.GetGUIString(83591)
                ' vbCr is passed as format argument {0}, so that placeholder in the GUI string
                ' becomes a line break.
                InvalidUserInput = String.Format(InvalidUserInput, vbCr)
                Me.InvalidInputIndicator.SetIconAlignment(Me.ChangeHandingCheck, ErrorIconAlignment.MiddleRight)
                Me.InvalidInputIndicator.SetError(Me.ChangeHandingCheck, InvalidUserInput)
                Me.InvalidInputIndicator.SetIconPadding(Me.ChangeHandingCheck, 5)
            End If
        End Set
    End Property
    Public Overrides Sub UpdateDisplay()
        m_IsInitialising = True
        ' The joint loads its data into the rule before the rule's flags are read, so the checks
        ' show the joint's stored state.
        m_ThisRule.Joint.LoadData(m_ThisRule)
        EavesHangerStrutCheck.Value = m_ThisRule.EavesHangerStrut
        EavesBraceCleatCheck.Value = m_ThisRule.EavesBraceCleat
        ChangeHandingCheck.Value = m_ThisRule.EavesBraceCleatChangeHand
        ' Enabling follows a chain: the cleat needs the strut, and handing needs the cleat. For
        ' example, strut on and cleat off enables the cleat check and disables handing.
        If EavesHangerStrutCheck.Value Then
            EavesBraceCleatCheck.Enabled = True
            If EavesBraceCleatCheck.Value Then
                ChangeHandingCheck.Enabled = True
            Else
                ChangeHandingCheck.Enabled = False
            End If
        Else
            EavesBraceCleatCheck.Enabled = False
            ChangeHandingCheck.Enabled = False
        End If
        m_IsInitialising = False
    End Sub

    Private Sub EavesHangerStrutCheck_ClickEvent(sender As Object, e As EventArgs) Handles EavesHangerStrutCheck.ClickEvent
        If Not m_IsInitialising Then
            ' Only a real change is saved. The closing UpdateDisplay reapplies the enabling chain.
            If m_ThisRule.EavesHangerStrut <> EavesHangerStrutCheck.Value Then
                m_ThisRule.EavesHangerStrut = EavesHangerStrutCheck.Value
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub EavesBraceCleatCheck_ClickEvent(sender As Object, e As EventArgs) Handles EavesBraceCleatCheck.ClickEvent
        If Not m_IsInitialising Then
            ' Turning the cleat off here disables the handing check once UpdateDisplay runs.
            If m_ThisRule.EavesBraceCleat <> EavesBraceCleatCheck.Value Then
                m_ThisRule.EavesBraceCleat = EavesBraceCleatCheck.Value
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub ChangeHandingCheck_ClickEvent(sender As Object, e As EventArgs) Handles ChangeHandingCheck.ClickEvent
        If Not m_IsInitialising Then
            ' The handing flag is stored even though the handing check's message stays attached.
            If m_ThisRule.EavesBraceCleatChangeHand <> ChangeHandingCheck.Value Then
                m_ThisRule.EavesBraceCleatChangeHand = ChangeHandingCheck.Value
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

End Class

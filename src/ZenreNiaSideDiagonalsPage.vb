' A property page that shows and edits the side diagonal brace settings held on a rule object.
' Assigning CurrentRule fills the rail-level list, prefixes the table names of four lookup lists
' and then calls UpdateDisplay, which reloads the rule from its joint and copies each value into
' its control. Each control handler writes a changed value back to the rule, then calls
' Joint.SaveData, Joint.UpdateDrivenConstruction and UpdateDisplay, in that order. The
' m_IsInitialising flag is shared between UpdateDisplay and every handler, so control events
' raised while the page fills itself are ignored.
Imports AxASTCONTROLSLib
Imports AstSTEELAUTOMATIONLib

Public Class ZenreNiaSideDiagonalsPage
    Inherits ASBaseLibrary.ASPropertyPageBase

    ''' <summary>
    ''' True only while UpdateDisplay is writing rule values into the controls; every handler tests
    ''' it so that those writes are not saved back as user edits.
    ''' </summary>
    Private m_IsInitialising As Boolean = False
    Private m_ThisRule As ZenreNiaSideRailAntiSagNew

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub


    ''' <summary>
    ''' The setter fills the page only when the value is not Nothing, so UpdateDisplay is never
    ''' called from here without a rule.
    ''' </summary>
    Public Overrides Property CurrentRule As ASBaseLibrary.ASRuleBase
        Get
            Return m_ThisRule
        End Get
        Set(ByVal value As ASBaseLibrary.ASRuleBase)
            m_ThisRule = value
            If Not (m_ThisRule Is Nothing) Then

                'Add rail levels to diaginal rail list
                For i As Integer = 1 To m_ThisRule.NumberOfRails - 1
                    ' One entry is added per gap between rails, running from 1 to NumberOfRails -
                    ' 1. For example, 4 rails give entries labelled with the looked-up text
                    ' followed by 1, 2 and 3. With one rail or fewer, no entries are added.
                    DbRailLevelsList.AddItems(ASBaseLibrary.GeneralHelpers.DatabaseUtilities.GetUPSString(83905) & " " & i)
                Next
                'Next, add 'AstorRules' and then DSN to the table names
                DbTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(DbTypeList.tableName)
                ' Each name is rewritten from its current value, so the lists must already hold
                ' their base table names when the rule is assigned.
                DbProfileList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(DbProfileList.tableName)
                TopFixingRightList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(TopFixingRightList.tableName)
                TopFixingLeftList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(TopFixingLeftList.tableName)

                ' This runs after the table names are set, so the lists can resolve the stored
                ' keys against the prefixed tables.
                UpdateDisplay()
            End If
        End Set
    End Property

    ''' <summary>
    ''' This assumes m_ThisRule is set, because it dereferences the rule with no null check.
    ''' Handlers call it after saving, so the enabled states follow each edit.
    ''' </summary>
    Public Overrides Sub UpdateDisplay()
        m_IsInitialising = True

        ' Loading comes first so that every control below shows the values held by the joint, not
        ' stale rule fields.
        m_ThisRule.Joint.LoadData(m_ThisRule)

        ' A stored "-" is treated as no rail levels. It is cleared on the rule itself, so the
        ' empty-string test further down disables the fixing fields.
        If m_ThisRule.DiagonalBraceRailLevels = "-" Then
            m_ThisRule.DiagonalBraceRailLevels = ""
        End If

        DbDesignRuleCheck.Value = m_ThisRule.DiagonalBraceUseDesingRule
        DbRailLevelsList.Levels = m_ThisRule.DiagonalBraceRailLevels

        DbProfileList.stringKey = m_ThisRule.DiagonalBraceProfile
        DbTypeList.stringKey = m_ThisRule.DiagonalBraceType


        ' The left and right fixing values are copied even when their controls end up disabled, so
        ' a disabled field still shows the stored value.
        TopFixingLeftList.stringKey = m_ThisRule.SideDiagonalBraceTopFixingLeft
        BoltPositionXLeftEdit.DoubleValue = m_ThisRule.SideDiagonalBraceBoltPositionXLeft
        TopFixingEqualBothSidesCheck.Value = m_ThisRule.SideDiagonalBraceTopFixingEqualBothSides
        TopFixingRightList.stringKey = m_ThisRule.SideDiagonalBraceTopFixingRight
        BoltPositionXRightEdit.DoubleValue = m_ThisRule.SideDiagonalBraceBoltPositionXRight
        'Rail levels can only be chosen when the design rule is not used
        If DbDesignRuleCheck.Value = True Then
            DbRailLevelsList.Enabled = False
        Else
            DbRailLevelsList.Enabled = True
        End If
        'If No rail Levels are Required then Disable all the other Fields
        If Not (m_ThisRule.DiagonalBraceRailLevels Is Nothing) AndAlso m_ThisRule.DiagonalBraceRailLevels <> "" Then
            TopFixingLeftList.Enabled = True
            TopFixingRightList.Enabled = True
            TopFixingEqualBothSidesCheck.Enabled = True
            ' Only the "RailCleatNonStandard" fixing enables the left bolt X position; any other
            ' key leaves it read-only.
            If m_ThisRule.SideDiagonalBraceTopFixingLeft = "RailCleatNonStandard" Then
                BoltPositionXLeftEdit.Enabled = True
            Else
                BoltPositionXLeftEdit.Enabled = False
            End If
            ' When both sides are equal, the right fixing and right bolt X are disabled, so only
            ' the left side is edited.
            If m_ThisRule.SideDiagonalBraceTopFixingEqualBothSides = True Then
                TopFixingRightList.Enabled = False
                BoltPositionXRightEdit.Enabled = False
            Else
                ' When the sides differ, the right bolt X follows the same "RailCleatNonStandard"
                ' rule as the left.
                If m_ThisRule.SideDiagonalBraceTopFixingRight = "RailCleatNonStandard" Then
                    BoltPositionXRightEdit.Enabled = True
                Else
                    BoltPositionXRightEdit.Enabled = False
                End If

            End If


        Else
            ' An empty or missing rail-level string disables every fixing control, including the
            ' equal-sides check.
            TopFixingLeftList.Enabled = False
            TopFixingRightList.Enabled = False
            BoltPositionXLeftEdit.Enabled = False
            BoltPositionXRightEdit.Enabled = False
            TopFixingEqualBothSidesCheck.Enabled = False
        End If

        ' From here, control events are treated as user edits again.
        m_IsInitialising = False
    End Sub

    Private Sub ZenreNiaSideDiagonalsPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        ' A click on the page background closes the rail-level list's dropdown.
        DbRailLevelsList.ListVisible = False
    End Sub

    ''' <summary>
    ''' Every handler follows this pattern: it ignores events raised during display and acts only
    ''' when the control differs from the rule, so the redisplay that follows a save does not save
    ''' again.
    ''' </summary>
    Private Sub DbDesignRuleCheck_ClickEvent(sender As Object, e As EventArgs) Handles DbDesignRuleCheck.ClickEvent
        If Not m_IsInitialising Then
            If m_ThisRule.DiagonalBraceUseDesingRule <> DbDesignRuleCheck.Value Then
                m_ThisRule.DiagonalBraceUseDesingRule = DbDesignRuleCheck.Value
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This event carries no arguments, and unlike the other handlers it guards against a missing
    ''' rule or list before comparing.
    ''' </summary>
    Private Sub DbRailLevelsList_ChangeCompleted() Handles DbRailLevelsList.ChangeCompleted
        If Not m_IsInitialising Then
            If Not m_ThisRule Is Nothing Then
                If Not DbRailLevelsList Is Nothing Then
                    ' The levels are compared and stored as a single string, the same form
                    ' UpdateDisplay assigns back to the list.
                    If m_ThisRule.DiagonalBraceRailLevels <> DbRailLevelsList.Levels Then
                        m_ThisRule.DiagonalBraceRailLevels = DbRailLevelsList.Levels
                        m_ThisRule.Joint.SaveData(m_ThisRule)
                        m_ThisRule.Joint.UpdateDrivenConstruction()
                        UpdateDisplay()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub DbProfileList_SelChange(sender As Object, e As EventArgs) Handles DbProfileList.SelChange
        If Not m_IsInitialising Then
            If m_ThisRule.DiagonalBraceProfile <> DbProfileList.stringKey Then
                m_ThisRule.DiagonalBraceProfile = DbProfileList.stringKey
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub DbTypeList_SelChange(sender As Object, e As EventArgs) Handles DbTypeList.SelChange
        If Not m_IsInitialising Then
            If m_ThisRule.DiagonalBraceType <> DbTypeList.stringKey Then
                m_ThisRule.DiagonalBraceType = DbTypeList.stringKey
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub TopFixingLeftList_SelChange(sender As Object, e As EventArgs) Handles TopFixingLeftList.SelChange
        If Not m_IsInitialising Then
            If m_ThisRule.SideDiagonalBraceTopFixingLeft <> TopFixingLeftList.stringKey Then
                m_ThisRule.SideDiagonalBraceTopFixingLeft = TopFixingLeftList.stringKey
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The doubles are compared exactly, so any change in the edit's value, however small, triggers
    ''' a save and rebuild.
    ''' </summary>
    Private Sub BoltPositionXLeftEdit_ValueChanged(sender As System.Object, e As System.EventArgs) Handles BoltPositionXLeftEdit.ValueChanged
        If Not m_IsInitialising Then
            If m_ThisRule.SideDiagonalBraceBoltPositionXLeft <> BoltPositionXLeftEdit.DoubleValue Then
                m_ThisRule.SideDiagonalBraceBoltPositionXLeft = BoltPositionXLeftEdit.DoubleValue
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggling this check redisplays the page, which switches the right-side controls between
    ''' enabled and disabled.
    ''' </summary>
    Private Sub TopFixingEqualBothSidesCheck_ClickEvent(sender As Object, e As EventArgs) Handles TopFixingEqualBothSidesCheck.ClickEvent
        If Not m_IsInitialising Then
            If m_ThisRule.SideDiagonalBraceTopFixingEqualBothSides <> TopFixingEqualBothSidesCheck.Value Then
                m_ThisRule.SideDiagonalBraceTopFixingEqualBothSides = TopFixingEqualBothSidesCheck.Value
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub TopFixingRightList_SelChange(sender As Object, e As EventArgs) Handles TopFixingRightList.SelChange
        If Not m_IsInitialising Then
            If m_ThisRule.SideDiagonalBraceTopFixingRight <> TopFixingRightList.stringKey Then
                m_ThisRule.SideDiagonalBraceTopFixingRight = TopFixingRightList.stringKey
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The right bolt X is edited only when both sides differ and the right fixing is
    ''' "RailCleatNonStandard", because UpdateDisplay disables it otherwise.
    ''' </summary>
    Private Sub BoltPositionXRightEdit_ValueChanged(sender As System.Object, e As System.EventArgs) Handles BoltPositionXRightEdit.ValueChanged
        If Not m_IsInitialising Then
            If m_ThisRule.SideDiagonalBraceBoltPositionXRight <> BoltPositionXRightEdit.DoubleValue Then
                m_ThisRule.SideDiagonalBraceBoltPositionXRight = BoltPositionXRightEdit.DoubleValue
                m_ThisRule.Joint.SaveData(m_ThisRule)
                m_ThisRule.Joint.UpdateDrivenConstruction()
                UpdateDisplay()
            End If
        End If
    End Sub
End Class

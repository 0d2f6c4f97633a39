' Binds the diagonal brace options of a ZenreNiaRoofAntiSag rule to this page's controls: the
' design-rule flag, purlin levels, brace type and profile. Setting CurrentRule fills the purlin
' level list, points both lookup lists at their tables, and then calls UpdateDisplay.
' UpdateDisplay reloads the rule from its joint and copies its values into the controls while
' m_IsInitialising is set. Each control handler writes a changed value back to the rule, saves it
' through the joint, updates driven construction and redraws the page.
Imports ASBaseLibrary
Imports ASBaseLibrary.GeneralHelpers


Public Class ZenreNiaRoofDiagonalPage

#Region "Fields"
  ''' <summary>
  ''' Set while UpdateDisplay pushes values into the controls, so the handlers ignore the change
  ''' events this raises instead of saving and rebuilding again.
  ''' </summary>
  Private m_IsInitialising As Boolean = False
  Private m_ThisRule As ZenreNiaRoofAntiSag

#End Region

  Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
    Get
      Return m_CurrentRule
    End Get
    Set(ByVal Value As ASBaseLibrary.ASRuleBase)
      Try
        m_CurrentRule = Value
        ' Value must be a ZenreNiaRoofAntiSag or this assignment throws.
        m_ThisRule = Value

        If m_CurrentRule Is Nothing Then Exit Property

        ' Adds one level per gap between purlins: 5 purlins give items 1 to 4. With one purlin or
        ' fewer the loop adds nothing.
        For n As Integer = 1 To CInt(m_ThisRule.NumberOfPurlins - 1)
          DbPurlinLevelsList.AddItems(DatabaseUtilities.GetUPSString(83905) & " " & n)
        Next n

        DbTypeList.tableName = AddAstorRulesDSNToTableName(DbTypeList.tableName)
        DbProfileList.tableName = AddAstorRulesDSNToTableName(DbProfileList.tableName)
        Me.UpdateDisplay()
      Catch ex As Exception
        Throw
      End Try
    End Set
  End Property

  Public Overrides Sub UpdateDisplay()

    m_IsInitialising = True

    CurrentRule.Joint.LoadData(CurrentRule)

    ' While the design rule is on, the purlin level list is disabled. Clearing the rule enables
    ' the list for the user to pick levels.
    If (m_ThisRule.DiagonaBraceDesingRule = True) Then
      DbDesignRuleCheck.Value = True

      DbPurlinLevelsList.Enabled = False
    Else
      DbDesignRuleCheck.Value = False

      DbPurlinLevelsList.Enabled = True
    End If


    ' A stored "-" is rewritten on the rule itself as an empty string before it reaches the level
    ' list.
    If (m_ThisRule.DiagonalBracePurlinLevels = "-") Then
      m_ThisRule.DiagonalBracePurlinLevels = ""
    End If

    DbPurlinLevelsList.Levels = m_ThisRule.DiagonalBracePurlinLevels
    DbTypeList.stringKey = m_ThisRule.DiagonalBraceType

    DbProfileList.stringKey = m_ThisRule.DiagonalBraceProfile

    m_IsInitialising = False
  End Sub

  Private Sub ZenreNiaRoofDiagonalPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
    ' Clicking the page background hides the purlin level dropdown.
    DbPurlinLevelsList.ListVisible = False
  End Sub

  Private Sub DbDesignRuleCheck_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbDesignRuleCheck.ClickEvent

    If Not m_IsInitialising Then

      If DbDesignRuleCheck.Value = True Then
        m_ThisRule.DiagonaBraceDesingRule = True
      Else
        m_ThisRule.DiagonaBraceDesingRule = False
      End If

      ' The rule is saved to the joint before driven construction is updated. UpdateDisplay then
      ' reloads the rule from the joint.
      CurrentRule.Joint.SaveData(CurrentRule)
      CurrentRule.Joint.UpdateDrivenConstruction()
      UpdateDisplay()

    End If
  End Sub

  Private Sub DbTypeList_SelChange(ByVal sender As Object, ByVal e As EventArgs) Handles DbTypeList.SelChange
    If Not m_IsInitialising Then
      If Not IsNothing(DbTypeList) Then

        ' Saving and rebuilding happen only on a real change, so reselecting the current key does
        ' nothing.
        If m_ThisRule.DiagonalBraceType.CompareTo(DbTypeList.stringKey) <> 0 Then
          m_ThisRule.DiagonalBraceType = DbTypeList.stringKey

          CurrentRule.Joint.SaveData(CurrentRule)
          CurrentRule.Joint.UpdateDrivenConstruction()
          UpdateDisplay()
        End If
      End If
    End If

  End Sub

  Private Sub DbPurlinLevelsList_ChangeCompleted() Handles DbPurlinLevelsList.ChangeCompleted
    If Not CurrentRule Is Nothing Then
      If Not DbPurlinLevelsList Is Nothing Then
        If Not m_IsInitialising Then
          If m_ThisRule.DiagonalBracePurlinLevels.CompareTo(DbPurlinLevelsList.Levels) <> 0 Then
            m_ThisRule.DiagonalBracePurlinLevels = DbPurlinLevelsList.Levels

            CurrentRule.Joint.SaveData(CurrentRule)
            CurrentRule.Joint.UpdateDrivenConstruction()
            UpdateDisplay()
          End If
        End If
      End If
    End If
  End Sub

  Private Sub DbProfileList_SelChange(ByVal sender As Object, ByVal e As EventArgs) Handles DbProfileList.SelChange
    If Not m_IsInitialising Then
      If Not IsNothing(DbProfileList) Then
        If m_ThisRule.DiagonalBraceProfile.CompareTo(DbProfileList.stringKey) <> 0 Then
          m_ThisRule.DiagonalBraceProfile = DbProfileList.stringKey

          ' Follows the same save, rebuild and redraw order as the other handlers, going through
          ' m_ThisRule, which holds the same object as CurrentRule.
          m_ThisRule.Joint.SaveData(m_ThisRule)
          m_ThisRule.Joint.UpdateDrivenConstruction()
          UpdateDisplay()
        End If
      End If
    End If
  End Sub
End Class

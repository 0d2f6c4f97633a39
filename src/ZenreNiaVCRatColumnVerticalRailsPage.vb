Public Class ZenreNiaVCRatColumnVerticalRailsPage

    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Set while UpdateDisplay writes to the controls, because those writes raise SelChange,
    ''' ClickEvent and ValueChanged; without it each refresh would save and rebuild again.
    ''' </summary>
    Private m_IsInitialising As Boolean = False  'boolean to track whether the display is initialising

    Private m_ThisRule As ZenreNiaVCRatColumn      'the calling rule

    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return m_ThisRule
        End Get
        Set(value As ASBaseLibrary.ASRuleBase)
            ' CType throws if the page is given a rule of another type; Nothing leaves the
            ' controls unfilled.
            m_ThisRule = CType(value, ZenreNiaVCRatColumn)

            If (Not (m_ThisRule Is Nothing)) Then

                'Make sure that the vertical rail fixing face table entries are being obtained through Astor rules

                VerticalRailFixingFaceList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(VerticalRailFixingFaceList.tableName)

                UpdateDisplay()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reloads the rule from the joint, then copies every value to the controls. Each handler calls
    ''' this after saving, so the page shows what the joint now holds.
    ''' </summary>
    Public Overrides Sub UpdateDisplay()

        m_IsInitialising = True

        '  Gets the data description. (See same function in ASRuleBase).
        m_ThisRule.Joint.LoadData(m_ThisRule)

        ' The preview picture follows the top-hat flag and changes only when UpdateDisplay runs.
        If (m_ThisRule.UseTopHat) Then
            Sheet1Bitmap.Key = 21051
        Else
            Sheet1Bitmap.Key = 21050
        End If

        VerticalRailFixingFaceList.stringKey = m_ThisRule.VCRatColumnFixingFace
        UseTopHatCheck.Value = m_ThisRule.UseTopHat
        TopHatUpperProjectionEdit.DoubleValue = m_ThisRule.TopHatUpperProjection
        TopHatLowerProjectionEdit.DoubleValue = m_ThisRule.TopHatLowerProjection

        ' The projections stay loaded while the top hat is off, but cannot be edited.
        If (m_ThisRule.UseTopHat) Then
            TopHatLowerProjectionEdit.Enabled = True
            TopHatUpperProjectionEdit.Enabled = True
        Else
            TopHatLowerProjectionEdit.Enabled = False
            TopHatUpperProjectionEdit.Enabled = False
        End If

        m_IsInitialising = False

    End Sub

    Private Sub VerticalRailFixingFaceList_SelChange(sender As Object, e As System.EventArgs) Handles VerticalRailFixingFaceList.SelChange

        If Not (m_IsInitialising) Then
            ' An unchanged value skips the save and rebuild, for example when the list re-reports
            ' its current selection.
            If (m_ThisRule.VCRatColumnFixingFace <> VerticalRailFixingFaceList.stringKey) Then 'if this is different from the original value

                m_ThisRule.VCRatColumnFixingFace = VerticalRailFixingFaceList.stringKey 'set the value of the rail fixing face

                ' Saved before UpdateDisplay, which calls LoadData on this rule.
                m_ThisRule.Joint.SaveData(m_ThisRule)                  'save the value in the Astor database
                m_ThisRule.Joint.UpdateDrivenConstruction()            'update the construction subject to this change

                UpdateDisplay()
            End If
        End If

    End Sub

    Private Sub UseTopHatCheck_ClickEvent(sender As System.Object, e As System.EventArgs) Handles UseTopHatCheck.ClickEvent

        If Not (m_IsInitialising) Then
            If Not (m_ThisRule.UseTopHat = UseTopHatCheck.Value) Then 'if this is different from the original value

                m_ThisRule.UseTopHat = UseTopHatCheck.Value 'set the value of the use top hat flag

                m_ThisRule.Joint.SaveData(m_ThisRule)                  'save the value in the Astor database
                m_ThisRule.Joint.UpdateDrivenConstruction()            'update the construction subject to this change

                UpdateDisplay()
            End If
        End If

    End Sub

    Private Sub TopHatLowerProjectionEdit_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TopHatLowerProjectionEdit.ValueChanged

        If Not (m_IsInitialising) Then
            ' Exact Double comparison, so any difference at all counts as a change.
            If Not (m_ThisRule.TopHatLowerProjection = TopHatLowerProjectionEdit.DoubleValue) Then 'if this is different from the original value

                m_ThisRule.TopHatLowerProjection = TopHatLowerProjectionEdit.DoubleValue 'set the value of the projection

                m_ThisRule.Joint.SaveData(m_ThisRule)                  'save the value in the Astor database
                m_ThisRule.Joint.UpdateDrivenConstruction()            'update the construction subject to this change

                UpdateDisplay()
            End If
        End If

    End Sub

    Private Sub TopHatUpperProjectionEdit_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TopHatUpperProjectionEdit.ValueChanged

        If Not (m_IsInitialising) Then
            If Not (m_ThisRule.TopHatUpperProjection = TopHatUpperProjectionEdit.DoubleValue) Then 'if this is different from the original value

                m_ThisRule.TopHatUpperProjection = TopHatUpperProjectionEdit.DoubleValue 'set the value of the projection

                m_ThisRule.Joint.SaveData(m_ThisRule)                  'save the value in the Astor database
                m_ThisRule.Joint.UpdateDrivenConstruction()            'update the construction subject to this change

                UpdateDisplay()
            End If
        End If

    End Sub
End Class

' Keeps a property page in step with one rule. Setting CurrentRule loads the joint's saved data
' into the rule and copies six numeric values into edit boxes, which are enabled only when the
' rule doesn't use a top hat and its fixing method is "FinPlate". Each edit's change handler
' writes its value back to the rule, saves the rule through its joint, rebuilds the driven
' construction, then refreshes the display. All handlers share m_IsInitialising so that changes
' made by the refresh itself are ignored. The rule must be set before any edit fires, since every
' handler reads m_ThisRule.
Imports ASBaseLibrary
Public Class ZenreNiaVCRatColumnFixingparametersPage
        Inherits ASPropertyPageBase
        Private m_IsInitialising As Boolean = False 'starts false until the UpdateDisplay code sets it so we don't get events firing before the dialog box has been completely updated
        ''' <summary>
        ''' The rule being edited. It stays Nothing until CurrentRule is set, and UpdateDisplay and
        ''' the handlers assume it is not Nothing.
        ''' </summary>
        Private m_ThisRule As ZenreNiaVCRatColumn

        Public Overrides Property CurrentRule() As ASRuleBase
            Get
                Return m_ThisRule
            End Get
            Set(ByVal value As ASRuleBase)
                ' DirectCast throws if a rule of another type is passed. Nothing is stored as is
                ' and leaves the display unchanged.
                m_ThisRule = DirectCast(value, ZenreNiaVCRatColumn)
                If m_ThisRule IsNot Nothing Then
                UpdateDisplay()
                End If
            End Set
        End Property

Public Overrides Sub UpdateDisplay()
    m_IsInitialising = True
    ' Reloads the joint's stored data into the rule first, so the edits show saved values rather
    ' than whatever the fields last held.
    m_ThisRule.Joint.LoadData(m_ThisRule)

    PlateThicknessEdit.DoubleValue = m_ThisRule.VCRatColumnPlateThickness
    PlateWidthEdit.DoubleValue = m_ThisRule.VCRatColumnPlateWidth
    PlateEndDistanceEdit.DoubleValue = m_ThisRule.VCRatColumnPlateEndDistance
    WeldSizeEdit.DoubleValue = m_ThisRule.FinPlateWeldSize
    VerticalRailGapEdit.DoubleValue = m_ThisRule.VCRatColumnGap
    VerticalRailEndDistanceEdit.DoubleValue = m_ThisRule.VCRatColumnEndDistance

    ' Both conditions must hold to allow editing. For example, a "FinPlate" rule with UseTopHat
    ' True still shows its values, but all six edits are read-only.
    If m_ThisRule.UseTopHat = False AndAlso m_ThisRule.VCRatColumnFixingMethodDummy = "FinPlate" Then

        PlateThicknessEdit.Enabled = True
        PlateWidthEdit.Enabled = True
        PlateEndDistanceEdit.Enabled = True
        WeldSizeEdit.Enabled = True
        VerticalRailGapEdit.Enabled = True
        VerticalRailEndDistanceEdit.Enabled = True
    Else

        PlateThicknessEdit.Enabled = False
        PlateWidthEdit.Enabled = False
        PlateEndDistanceEdit.Enabled = False
        WeldSizeEdit.Enabled = False
        VerticalRailGapEdit.Enabled = False
        VerticalRailEndDistanceEdit.Enabled = False
    End If
    ' Cleared only after every edit is filled, so handlers fired by the assignments above exit
    ' early instead of saving values partway through a refresh.
    m_IsInitialising = False
End Sub


    Private Sub PlateThicknessEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlateThicknessEdit.ValueChanged
        ' Also exits when the value is unchanged, so a refresh that writes back the same number
        ' doesn't cause another save and rebuild.
        If m_IsInitialising = True OrElse m_ThisRule.VCRatColumnPlateThickness = Me.PlateThicknessEdit.DoubleValue Then Exit Sub

        m_ThisRule.VCRatColumnPlateThickness = Me.PlateThicknessEdit.DoubleValue
        ' The rule is saved before the rebuild so the construction uses the new value.
        ' UpdateDisplay then reloads, which may show changed values or switch which edits are
        ' enabled.
        m_ThisRule.Joint.SaveData(m_ThisRule)
        m_ThisRule.Joint.UpdateDrivenConstruction()

        UpdateDisplay()
    End Sub


    Private Sub PlateWidthEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlateWidthEdit.ValueChanged
        If m_IsInitialising = True OrElse m_ThisRule.VCRatColumnPlateWidth = Me.PlateWidthEdit.DoubleValue Then Exit Sub

        m_ThisRule.VCRatColumnPlateWidth = Me.PlateWidthEdit.DoubleValue
        m_ThisRule.Joint.SaveData(m_ThisRule)
        m_ThisRule.Joint.UpdateDrivenConstruction()

        UpdateDisplay()
    End Sub


    Private Sub PlateEndDistanceEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlateEndDistanceEdit.ValueChanged
        If m_IsInitialising = True OrElse m_ThisRule.VCRatColumnPlateEndDistance = Me.PlateEndDistanceEdit.DoubleValue Then Exit Sub

        m_ThisRule.VCRatColumnPlateEndDistance = Me.PlateEndDistanceEdit.DoubleValue
        m_ThisRule.Joint.SaveData(m_ThisRule)
        m_ThisRule.Joint.UpdateDrivenConstruction()

        UpdateDisplay()
    End Sub


    Private Sub WeldSizeEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WeldSizeEdit.ValueChanged
        If m_IsInitialising = True OrElse m_ThisRule.FinPlateWeldSize = Me.WeldSizeEdit.DoubleValue Then Exit Sub

        ' The weld size edit writes FinPlateWeldSize, not a VCRatColumn field.
        m_ThisRule.FinPlateWeldSize = Me.WeldSizeEdit.DoubleValue
        m_ThisRule.Joint.SaveData(m_ThisRule)
        m_ThisRule.Joint.UpdateDrivenConstruction()

        UpdateDisplay()
    End Sub


    Private Sub VerticalRailGapEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerticalRailGapEdit.ValueChanged
        If m_IsInitialising = True OrElse m_ThisRule.VCRatColumnGap = Me.VerticalRailGapEdit.DoubleValue Then Exit Sub

        m_ThisRule.VCRatColumnGap = Me.VerticalRailGapEdit.DoubleValue
        m_ThisRule.Joint.SaveData(m_ThisRule)
        m_ThisRule.Joint.UpdateDrivenConstruction()

        UpdateDisplay()
    End Sub


    Private Sub VerticalRailEndDistanceEdit_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerticalRailEndDistanceEdit.ValueChanged
        If m_IsInitialising = True OrElse m_ThisRule.VCRatColumnEndDistance = Me.VerticalRailEndDistanceEdit.DoubleValue Then Exit Sub

        ' VerticalRailEndDistanceEdit maps to VCRatColumnEndDistance, which is separate from the
        ' plate end distance above.
        m_ThisRule.VCRatColumnEndDistance = Me.VerticalRailEndDistanceEdit.DoubleValue
        m_ThisRule.Joint.SaveData(m_ThisRule)
        m_ThisRule.Joint.UpdateDrivenConstruction()

        UpdateDisplay()
    End Sub
End Class

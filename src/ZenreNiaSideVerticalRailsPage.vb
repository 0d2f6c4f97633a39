' Property page that shows one side-rail anti-sag rule's vertical-rail settings and writes the
' user's edits back to the rule. Setting CurrentRule stores the rule and calls UpdateDisplay,
' which reloads the rule from its joint, fills the controls and sets which ones are enabled. Each
' control handler copies a changed value into the rule, saves it through the joint, rebuilds the
' driven construction, then calls UpdateDisplay again. The shared m_IsInitialising flag stops
' those handlers from acting while UpdateDisplay is filling the controls.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib

Public Class ZenreNiaSideVerticalRailsPage
    Inherits ASBaseLibrary.ASPropertyPageBase

    Public Overrides Property CurrentRule As ASBaseLibrary.ASRuleBase
        Get
            Return m_ThisRule
        End Get
        Set(ByVal Value As ASBaseLibrary.ASRuleBase)
            ' The value must be a ZenreNiaSideRailAntiSagNew; any other rule type fails the
            ' implicit cast with an InvalidCastException.
            m_ThisRule = Value
            If Not (m_ThisRule Is Nothing) Then
                ' Qualifies the list's table name with the rules DSN before UpdateDisplay assigns
                ' the list's stringKey.
                VerticalRailFixingFaceList.tableName = GeneralHelpers.AddAstorRulesDSNToTableName(VerticalRailFixingFaceList.tableName)
                UpdateDisplay()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rereads the rule, fills every control, then sets enablement. For example, restraint type
    ''' "Verticalrail" with face "Alternate" and UseTopHat False enables the face list, swap check
    ''' and top-hat check but disables both projection edits. Any other restraint type disables all
    ''' five controls.
    ''' </summary>
    Public Overrides Sub UpdateDisplay()
        ' Setting control values below can raise their change events; this flag makes those
        ' handlers return without saving or calling UpdateDisplay again.
        m_IsInitialising = True

        ' Loading from the joint first makes the controls show the stored data rather than the
        ' rule's in-memory values.
        Call m_ThisRule.Joint.LoadData(m_ThisRule)

        Me.VerticalRailFixingFaceList.stringKey = m_ThisRule.VerticalRailFixingFace

        Me.SwapFirstTypeCheck.Value = m_ThisRule.SwapFirstType

        Me.UseTopHatCheck.Value = m_ThisRule.UseTopHat

        Me.TopHatLowerProjectionEdit.DoubleValue = m_ThisRule.TopHatLowerProjection
        Me.TopHatUpperProjectionEdit.DoubleValue = m_ThisRule.TopHatUpperProjection

        If m_ThisRule.SideRailRestraintType = "Verticalrail" Then
            Me.VerticalRailFixingFaceList.Enabled = True
            Me.SwapFirstTypeCheck.Enabled = True
            Me.UseTopHatCheck.Enabled = True
            Me.TopHatLowerProjectionEdit.Enabled = True
            Me.TopHatUpperProjectionEdit.Enabled = True


            ' The swap option applies only to the "Alternate" fixing face.
            If m_ThisRule.VerticalRailFixingFace <> "Alternate" Then
                Me.SwapFirstTypeCheck.Enabled = False
            End If

            ' Both projection edits apply only when a top hat is used.
            If m_ThisRule.UseTopHat = False Then
                Me.TopHatLowerProjectionEdit.Enabled = False
                Me.TopHatUpperProjectionEdit.Enabled = False
            End If
        Else
            Me.VerticalRailFixingFaceList.Enabled = False
            Me.SwapFirstTypeCheck.Enabled = False
            Me.UseTopHatCheck.Enabled = False
            Me.TopHatLowerProjectionEdit.Enabled = False
            Me.TopHatUpperProjectionEdit.Enabled = False
        End If

        m_IsInitialising = False
    End Sub

    ''' <summary>
    ''' Ignores the event while filling controls and when the key is unchanged, so no redundant save
    ''' or rebuild runs.
    ''' </summary>
    Private Sub VerticalRailFixingFaceList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerticalRailFixingFaceList.SelChange
        If m_IsInitialising = False Then
            If m_ThisRule.VerticalRailFixingFace <> VerticalRailFixingFaceList.stringKey Then
                m_ThisRule.VerticalRailFixingFace = VerticalRailFixingFaceList.stringKey

                ' Saves before the rebuild so UpdateDrivenConstruction and the following
                ' UpdateDisplay reload work from the new value.
                Call m_ThisRule.Joint.SaveData(m_ThisRule)
                Call m_ThisRule.Joint.UpdateDrivenConstruction()

                'Update state of control with current values
                UpdateDisplay()
            End If
        End If
    End Sub
    Private Sub SwapFirstTypeCheck_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwapFirstTypeCheck.ClickEvent

        If m_IsInitialising = False Then

            If m_ThisRule.SwapFirstType <> SwapFirstTypeCheck.Value Then
                m_ThisRule.SwapFirstType = SwapFirstTypeCheck.Value

                Call m_ThisRule.Joint.SaveData(m_ThisRule)
                Call m_ThisRule.Joint.UpdateDrivenConstruction()

                'Update state of control with current values
                UpdateDisplay()
            End If

        End If

    End Sub
    Private Sub UseTopHatCheck_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseTopHatCheck.ClickEvent

        If m_IsInitialising = False Then

            ' The rule is changed only when the value really differs; the later UpdateDisplay then
            ' enables or disables the projection edits to match.
            If m_ThisRule.UseTopHat <> UseTopHatCheck.Value Then

                m_ThisRule.UseTopHat = UseTopHatCheck.Value

                Call m_ThisRule.Joint.SaveData(m_ThisRule)
                Call m_ThisRule.Joint.UpdateDrivenConstruction()

                'Update state of control with current values
                UpdateDisplay()
            End If

        End If


    End Sub
    Private Sub TopHatLowerProjectionEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopHatLowerProjectionEdit.ValueChanged
        If m_IsInitialising = False Then
            ' Compares doubles exactly, so any difference in value triggers a save and rebuild.
            If m_ThisRule.TopHatLowerProjection <> TopHatLowerProjectionEdit.DoubleValue Then
                m_ThisRule.TopHatLowerProjection = TopHatLowerProjectionEdit.DoubleValue

                Call m_ThisRule.Joint.SaveData(m_ThisRule)
                Call m_ThisRule.Joint.UpdateDrivenConstruction()

                'Update state of control with current values
                UpdateDisplay()
            End If
        End If

    End Sub
    Private Sub TopHatUpperProjectionEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopHatUpperProjectionEdit.ValueChanged
        If m_IsInitialising = False Then
            If m_ThisRule.TopHatUpperProjection <> TopHatUpperProjectionEdit.DoubleValue Then
                m_ThisRule.TopHatUpperProjection = TopHatUpperProjectionEdit.DoubleValue
                Call m_ThisRule.Joint.SaveData(m_ThisRule)
                Call m_ThisRule.Joint.UpdateDrivenConstruction()

                'Update state of control with current values
                UpdateDisplay()
            End If
        End If
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' No rule is set here; CurrentRule must be assigned before UpdateDisplay or any handler runs,
    ''' because they dereference m_ThisRule.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    ''' <summary>
    ''' True only while UpdateDisplay is writing to the controls.
    ''' </summary>
    Private m_IsInitialising As Boolean = False
    ''' <summary>
    ''' Nothing until CurrentRule is assigned with a non-Nothing value.
    ''' </summary>
    Private m_ThisRule As ZenreNiaSideRailAntiSagNew
End Class

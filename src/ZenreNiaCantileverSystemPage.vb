Option Strict Off
Option Explicit On
Public Class ZenreNiaCantileverSystemPage
    Inherits ASBaseLibrary.ASPropertyPageBase

    'Local variables
    Private m_IsInitialising As Boolean = False
    ''' <summary>
    ''' Same object as m_CurrentRule, typed as ZenreNiaRoofAntiSag so the cantilever properties can
    ''' be read and set.
    ''' </summary>
    Private m_ThisRule As ZenreNiaRoofAntiSag

#Region "Constructors"
    Sub New()
        MyBase.New()
        'This property page
        'This call is required by the ActiveX designer.
        InitializeComponent()
    End Sub
#End Region

    Public Overrides Property CurrentRule() As ASBaseLibrary.ASRuleBase
        Get
            Return Me.m_ThisRule
        End Get
        Set(ByVal Value As ASBaseLibrary.ASRuleBase)
            Try
                Me.m_CurrentRule = Value
                ' The cast throws if the rule is another type. Nothing passes the cast and leaves
                ' the controls untouched.
                m_ThisRule = CType(Value, ZenreNiaRoofAntiSag)
                If m_CurrentRule Is Nothing Then
                    Exit Property
                End If
                Me.CantiLeverPositionList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(Me.CantiLeverPositionList.tableName)
                Me.CantiLeverRestraintType.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(Me.CantiLeverRestraintType.tableName)
                Me.UpdateDisplay()

            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property

    Public Overrides Sub UpdateDisplay()
        ' Setting the control values below raises their change events. This flag stops those
        ' handlers from saving the rule back and calling UpdateDisplay again.
        Me.m_IsInitialising = True

        'Update the view
        Me.CurrentRule.Joint.LoadData(CurrentRule)

        Me.CantiLeverPositionList.stringKey = m_ThisRule.CantileverPosition
        Me.CantiLeverRestraintOffsetEdit.DoubleValue = m_ThisRule.CantileverOffset
        Me.CantiLeverRestraintType.stringKey = m_ThisRule.CantileverType
        ' The position list is enabled only when both the left and the right stubs are cantilever
        ' stubs.
        If Not m_ThisRule.IsCantileverLeftStub OrElse Not m_ThisRule.IsCantileverRightStub Then
            Me.CantiLeverPositionList.Enabled = False
        Else
            Me.CantiLeverPositionList.Enabled = True
        End If
        Me.m_IsInitialising = False
    End Sub

    Private Sub CantiLeverPositionList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CantiLeverPositionList.SelChange
        ' Value has changed by user action - save it to the rule and update the display, as necessary
        If Not Me.m_IsInitialising Then
            ' An unchanged value returns early, so picking the same entry again does not rebuild
            ' the connection.
            If (Me.m_ThisRule.CantileverPosition <> Me.CantiLeverPositionList.stringKey) Then
                Me.m_ThisRule.CantileverPosition = Me.CantiLeverPositionList.stringKey
                ' The rule is saved before the rebuild so the construction uses the new value. The
                ' page is then refreshed from the saved rule.
                Me.CurrentRule.Joint.SaveData(Me.CurrentRule)
                Me.CurrentRule.Joint.UpdateDrivenConstruction()
                Me.UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub CantiLeverRestraintOffsetEdit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CantiLeverRestraintOffsetEdit.ValueChanged
        ' Value has changed by user action - save it to the rule and update the display, as necessary
        If Not Me.m_IsInitialising Then
            If Me.m_ThisRule.CantileverOffset <> Me.CantiLeverRestraintOffsetEdit.DoubleValue Then
                Me.m_ThisRule.CantileverOffset = Me.CantiLeverRestraintOffsetEdit.DoubleValue
                Me.CurrentRule.Joint.SaveData(Me.CurrentRule)
                Me.CurrentRule.Joint.UpdateDrivenConstruction()
                Me.UpdateDisplay()
            End If
        End If
    End Sub

    Private Sub CantiLeverRestraintType_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CantiLeverRestraintType.SelChange
        ' Value has changed by user action - save it to the rule and update the display, as necessary
        If Not Me.m_IsInitialising Then
            If Me.m_ThisRule.CantileverType <> Me.CantiLeverRestraintType.stringKey Then
                Me.m_ThisRule.CantileverType = Me.CantiLeverRestraintType.stringKey
                Me.CurrentRule.Joint.SaveData(Me.CurrentRule)
                Me.CurrentRule.Joint.UpdateDrivenConstruction()
                Me.UpdateDisplay()
            End If
        End If
    End Sub

End Class

Option Strict Off
Option Explicit On
Public Class ZenreNiaEavesTiePage
    Inherits ASBaseLibrary.ASPropertyPageBase

    'Local variables
    Private m_IsInitialising As Boolean = False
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
                ' The cast throws if the rule is not a ZenreNiaRoofAntiSag. Nothing exits below
                ' without touching the controls.
                m_ThisRule = CType(Value, ZenreNiaRoofAntiSag)
                If m_CurrentRule Is Nothing Then
                    Exit Property
                End If
                Me.EavesTieTypeList.tableName = ASBaseLibrary.GeneralHelpers.AddAstorRulesDSNToTableName(Me.EavesTieTypeList.tableName)
                Me.UpdateDisplay()

            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property

    Public Overrides Sub UpdateDisplay()
        ' This stops the SelChange handler from saving while the list is filled from the rule.
        Me.m_IsInitialising = True

        'Update the view
        Me.CurrentRule.Joint.LoadData(CurrentRule)

        Me.EavesTieTypeList.stringKey = m_ThisRule.EavesTieType
        ' Any value other than "Standard", including an empty key, shows the second picture.
        If Me.EavesTieTypeList.stringKey = "Standard" Then
            Me.Sheet2Bitmap.Key = 21038
        Else
            Me.Sheet2Bitmap.Key = 21039
        End If

        Me.m_IsInitialising = False
    End Sub

    Private Sub EavesTieTypeList_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EavesTieTypeList.SelChange
        ' Value has changed by user action - save it to the rule and update the display, as necessary
        If Not Me.m_IsInitialising Then
            If (Me.EavesTieTypeList.stringKey <> Me.m_ThisRule.EavesTieType) Then
                Me.m_ThisRule.EavesTieType = Me.EavesTieTypeList.stringKey
                ' The rule is saved before the rebuild so the joint uses the new tie type.
                Me.CurrentRule.Joint.SaveData(Me.CurrentRule)
                Me.CurrentRule.Joint.UpdateDrivenConstruction()
                Me.UpdateDisplay()
            End If
        End If
    End Sub

End Class

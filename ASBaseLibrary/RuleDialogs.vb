' [invented name] type of ASRuleBase.Status
Public Class RuleStatus
    Public Property IsFirstRun As Boolean
End Class
' [invented name] type of ASRuleBase.Dialogs
Public Class RuleDialogs
    Public Property MainTitle As Integer
    Public Property FirstPageBitmap As Integer
    Public Sub Add(page As ASPropertyPageBase, prompt As Integer)
    End Sub
    Public Sub UpdateDisplays()
    End Sub
End Class

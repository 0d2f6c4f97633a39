' The type of ASRuleBase.Status.
Public Class RuleStatus
    Public Property IsFirstRun As Boolean
End Class
''' <summary>
''' The type of ASRuleBase.Dialogs: the rule's property pages. GetUserPages adds them with the
''' prompt of each page's title; the base GetUserPages hands them to the host; UpdateDisplays refreshes the
''' pages the host still shows after a rebuild.
''' </summary>
Public Class RuleDialogs
    Public Property MainTitle As Integer
    Public Property FirstPageBitmap As Integer
    ' Added and not yet handed to the host, with their title prompts.
    Friend ReadOnly Pending As New List(Of KeyValuePair(Of ASPropertyPageBase, Integer))
    Private ReadOnly m_Open As New List(Of ASPropertyPageBase)

    Public Sub Add(page As ASPropertyPageBase, prompt As Integer)
        Pending.Add(New KeyValuePair(Of ASPropertyPageBase, Integer)(page, prompt))
    End Sub

    ' Called by the base GetUserPages for each page it hands over.
    Friend Sub Opened(page As ASPropertyPageBase)
        m_Open.RemoveAll(Function(p) p.IsDisposed)
        m_Open.Add(page)
    End Sub

    Public Sub UpdateDisplays()
        For Each page As ASPropertyPageBase In m_Open.ToArray()
            If Not page.IsDisposed Then page.UpdateDisplay()
        Next
    End Sub
End Class

''' <summary>
''' Ends a rule's run. The rules catch COMException first and show its text only for ErrorCode
''' 999999, then cancel: so a cancel without a message (the rule has shown its own) stays silent,
''' and a cancel with a message is shown once.
''' </summary>
Public Class CancelRuleException
    Inherits System.Runtime.InteropServices.COMException
    Public Sub New()
        MyBase.New("The rule was cancelled.")
    End Sub
    Public Sub New(message As String)
        MyBase.New(message, 999999)
    End Sub
End Class

Public Class CancelRuleException
    Inherits System.Exception
    Public Sub New()
    End Sub
    Public Sub New(message As String)
    End Sub
End Class

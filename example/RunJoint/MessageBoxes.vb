Imports System.Windows.Forms

' Closes every message box shortly after it opens (as a user pressing its close box would) and keeps its text,
' so a run never waits on one. Under Mono a message box is a WinForms form with its text in a private field.
Public NotInheritable Class MessageBoxes
    ' The texts of the boxes closed, in order.
    Public Shared ReadOnly Property Texts As New List(Of String)
    <ThreadStatic> Private Shared t_Timer As Timer

    ' Starts watching on the calling thread: the thread whose code shows the boxes.
    Public Shared Sub Watch()
        If t_Timer IsNot Nothing Then Return
        t_Timer = New Timer With {.Interval = 100}
        AddHandler t_Timer.Tick, AddressOf CloseOpenBoxes
        t_Timer.Start()
    End Sub

    Private Shared Sub CloseOpenBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim textField = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If textField Is Nothing Then Continue For
            SyncLock Texts
                Texts.Add(CStr(textField.GetValue(box)))
            End SyncLock
            box.Close()
        Next
    End Sub
End Class

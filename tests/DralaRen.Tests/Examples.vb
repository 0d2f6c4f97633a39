Imports System.IO
Imports AstSTEELAUTOMATIONLib

' The example models, loaded and built as the start builds them, for the rules' tests.
Friend Module Examples

    ' The example model, its text changed by the (old, new) pairs, with the settings added and the model
    ' edited, built.
    Friend Function Build(name As String, changes As String(), settings As IEnumerable(Of String), Optional edit As Action(Of RunJoint.Program.Model) = Nothing) As JointClass
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "DralaRen.sln"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim text As String = File.ReadAllText(Path.Combine(folder, "example", name & ".model"))
        For i As Integer = 0 To If(changes, {}).Length - 1 Step 2
            text = text.Replace(changes(i), changes(i + 1))
        Next
        Dim temp As String = Path.GetTempFileName()
        File.WriteAllText(temp, text & String.Concat(If(settings, {}).Select(Function(s) vbLf & "Set " & s)))
        Dim model As RunJoint.Program.Model = RunJoint.Program.LoadModel(temp)
        File.Delete(temp)
        edit?.Invoke(model)
        RunJoint.MessageBoxes.Watch()
        Dim joint As JointClass = RunJoint.Program.PlaceJoint(RunJoint.Program.CreateRule(model.RuleProgId), model)
        RunJoint.Program.Build(joint, model)
        Return joint
    End Function
End Module

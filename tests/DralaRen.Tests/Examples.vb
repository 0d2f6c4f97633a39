Imports System.IO
Imports AstSTEELAUTOMATIONLib
Imports Xunit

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

    ' How far along its beam, from the start, a created shortening's plane cuts (the stand-in keeps the
    ' plane's point to itself).
    Friend Function CutAt(cut As BeamShorteningClass) As Double
        Dim at As DSCGEOMCOMLib.Point3d = CType(GetType(DSCGEOMCOMLib.planeClass).GetField("point", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(cut.Plane), DSCGEOMCOMLib.Point3d)
        Dim fromStart As DSCGEOMCOMLib.Vector3d = at.Subtract(cut.Beam.StartPoint), along As DSCGEOMCOMLib.Vector3d = cut.Beam.EndPoint.Subtract(cut.Beam.StartPoint)
        Return (fromStart.x * along.x + fromStart.y * along.y + fromStart.z * along.z) / along.Length
    End Function

    ' Asserts that every shortening of the created beams whose role name starts with the given one cuts
    ' within the beam, so that its ends stay clear of the members they meet.
    Friend Sub AssertCutsWithin(joint As JointClass, role As String)
        Dim cuts As List(Of BeamShorteningClass) = joint.CreatedObjects.OfType(Of BeamShorteningClass).Where(Function(c) CType(CType(c.Beam, StraightBeamClass).Role, RoleClass).Name.StartsWith(role)).ToList()
        Assert.NotEmpty(cuts)
        Assert.All(cuts, Sub(c) Assert.InRange(CutAt(c), 0.001, c.Beam.StartPoint.DistanceTo(c.Beam.EndPoint) - 0.001))
    End Sub
End Module

Imports System.IO
Imports AstSTEELAUTOMATIONLib
Imports Xunit

' The start's save/load round trip, the roof rule's export data and the base library's axis/beam intersection
' the rules place parts by.
Public Class HostTests

    <Fact>
    Public Sub StartPrintsTheModelsSettingAfterSaveAndLoad()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "DralaRen.sln"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim output As New StringWriter
        Dim console As TextWriter = System.Console.Out
        System.Console.SetOut(output)
        Try
            Assert.Equal(0, RunJoint.Program.Main({Path.Combine(folder, "example", "RoofAntiSag.model")}))
        Finally
            System.Console.SetOut(console)
        End Try

        Dim text As String = output.ToString()
        Dim reloaded As String = text.Substring(text.IndexOf("After save and load into a new joint:"))
        Assert.Contains("RigidFixStrutPrefix = RS", reloaded)
        Assert.Contains("Feature HSColdRolledJoints", reloaded)
    End Sub

    <Fact>
    Public Sub RoofRuleExportsItsEntriesInOrder()
        Dim filer As New RuleExportFiler
        Dim rule As New DralaRen.ZenreNiaRoofAntiSag
        rule.GetExportData(filer)

        ' the rule's 30 entries come first (WorkPoint twice, as its comment says), the base's after them
        Assert.True(filer.Entries.Count >= 30)
        Assert.Equal("WorkPoint", filer.Entries(0).Key.ToString())
        Assert.Equal(eRuleExportDataType.eRuleExportOptionString, filer.Entries(0).Value)
        Assert.Equal("UK_CMB_RestraintType_6", filer.Entries(29).Key)
        Assert.Equal(eRuleExportDataType.eRuleExportOrdString, filer.Entries(29).Value)
        Assert.Equal(2, filer.Entries.Take(30).Count(Function(e) e.Key.ToString() = "WorkPoint"))
    End Sub

    <Fact>
    Public Sub AxisMeetsTheBeamBodyNearestItsOrigin()
        Dim startPoint As New DSCGEOMCOMLib.Point3d, endPoint As New DSCGEOMCOMLib.Point3d
        startPoint.Create(0, 0, 0)
        endPoint.Create(6000, 0, 0)
        Dim purlin As New StraightBeamClass("Z_Purlin", "Z20020", Nothing, startPoint, endPoint, Nothing)
        Dim direction As New DSCGEOMCOMLib.Vector3d, origin As New DSCGEOMCOMLib.Point3d
        direction.Create(0, -1, 0)
        Dim hit As New DSCGEOMCOMLib.Point3d

        ' An infinite line: pointing away from the purlin it still meets it, at the face nearest its origin
        ' (the top flange of the Z reaches y = 65 - 1).
        origin.Create(1000, 999999, 99)
        Assert.True(New ASBaseLibrary.Axis(direction, origin).IntersectWithBeam(purlin, hit, eBodyContext.kNormal))
        Assert.Equal(64, hit.y, 6)
        ' Below the top flange the web (2 thick, on the axis) is the nearest face.
        origin.Create(1000, 999999, 50)
        Assert.True(New ASBaseLibrary.Axis(direction, origin).IntersectWithBeam(purlin, hit))
        Assert.Equal(1, hit.y, 6)
        ' Past the purlin's end there is nothing to meet.
        origin.Create(6001, 999999, 50)
        Assert.False(New ASBaseLibrary.Axis(direction, origin).IntersectWithBeam(purlin, hit))
    End Sub
End Class

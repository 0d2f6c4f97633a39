Imports System.Globalization
Imports System.IO
Imports AstSTEELAUTOMATIONLib
Imports Xunit

' The roof apex tie: the examples through the start, then the set-outs, the slope override and the existing items.
Public Class RoofApexTieTests

    ' The job: each example builds its rows of ties, the kind ("AR"/"AN") from the accessory table row of its
    ' cladding, the restrained tie with legs and a weld above 5 degrees and as one bar at or below; a rebuild from
    ' the joint's inputs alone (as after a page edit) builds the same rows again.
    <Theory>
    <InlineData("RoofApexTie.model", "AR", "L50x50x5 L50x50x5 L50x50x5 L50x50x5 L50x50x5 L50x50x5", 2)>
    <InlineData("RoofApexTieFlat.model", "AR", "RD12", 0)>
    <InlineData("RoofApexTieNonRestrained.model", "AN", "L75x50x6 L75x50x6 C15016 L75x50x6 L75x50x6 C15016", 0)>
    Public Sub ExampleBuildsItsTies(file As String, restraint As String, sections As String, welds As Integer)
        Dim joint As JointClass = Run(RunJoint.Program.LoadModel(Path.Combine(ExampleFolder(), file)))
        Dim count As Integer = joint.CreatedObjects.Count

        Assert.Equal(restraint, CType(joint.Rule, DralaRen.ZenreNiaRoofApexTie).RestraintType)
        Assert.Equal(sections, String.Join(" ", Created(Of StraightBeamClass)(joint).Select(Function(b) b.SectionName)))
        Assert.Equal(welds, Created(Of WeldClass)(joint).Count)
        joint.UpdateDrivenConstruction()
        Assert.Equal(count, joint.CreatedObjects.Count)
    End Sub

    ' Standard set-outs: halves from 4600, thirds from 7600 to 10000; past that halves, UserDefined and a message.
    ' The row before the far end of the roof gets no tie; each tie sits TieOffset (25) short of its set-out.
    <Theory>
    <InlineData(6000, "2975", "Standard")>
    <InlineData(9000, "2975 5975", "Standard")>
    <InlineData(12000, "5975", "UserDefined")>
    Public Sub StandardSetOutsComeFromTheRoofWidth(width As Double, rows As String, systemType As String)
        RunJoint.MessageBoxes.Watch()
        Dim joint As JointClass = Run(Apex(10, width))
        Dim rule As DralaRen.ZenreNiaRoofApexTie = CType(joint.Rule, DralaRen.ZenreNiaRoofApexTie)

        Assert.Equal(rows, String.Join(" ", Legs(joint)))
        Assert.Equal(systemType, rule.ApexSystemType)
        If systemType = "UserDefined" Then Assert.Contains(ASBaseLibrary.GeneralHelpers.DatabaseUtilities.GetGUIString(83569), RunJoint.MessageBoxes.Texts)
    End Sub

    ' Above 25 degrees the NonRestrained row is used (and kept) whatever cladding was chosen.
    <Fact>
    Public Sub SteepSlopeForcesNonRestrained()
        Dim joint As JointClass = Run(Apex(30, 6000))

        Assert.Equal("AN", CType(joint.Rule, DralaRen.ZenreNiaRoofApexTie).RestraintType)
        Assert.Equal("NonRestrained", joint.Saved.ReadItem("CladdingType"))
    End Sub

    ' Existing sag bars give one row each at their place, whatever the set-outs; the purlins get no holes (the
    ' existing items are already fixed there). An item of another section is not taken.
    <Fact>
    Public Sub ExistingItemsGiveTheRows()
        Dim model As RunJoint.Program.Model = Apex(10, 9000)
        Dim items As New AstObjectsArrClass
        For Each x As Double In {2000, 4500}
            items.Add(New StraightBeamClass("ZenreNia_SagBar", "HIS SF", Nothing, Point(x, -1800, 4683), Point(x, -200, 4965), Nothing))
        Next
        items.Add(New StraightBeamClass("C_Section", "C15016", Nothing, Point(7000, -1800, 4683), Point(7000, -200, 4965), Nothing))
        model.Picks.Add(items)
        Dim joint As JointClass = Run(model)

        Assert.Equal("2000 4500", String.Join(" ", Legs(joint)))
        Assert.Empty(Created(Of HoleClass)(joint))
    End Sub

    ' A model of two Z purlins 200 either side of the ridge along a roof of the slope (degrees), width long.
    Private Shared Function Apex(slope As Double, width As Double) As RunJoint.Program.Model
        Dim c As Double = Math.Cos(slope * Math.PI / 180), s As Double = Math.Sin(slope * Math.PI / 180)
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"Rule DralaRen.ZenreNiaRoofApexTie",
            String.Format(CultureInfo.InvariantCulture, "Beam P1 Z_Purlin Z20020 0,{0},{1} {2},{0},{1} 0,{3},{4}", -200 * c, 5000 - 200 * s, width, -s, c),
            String.Format(CultureInfo.InvariantCulture, "Beam P2 Z_Purlin Z20020 0,{0},{1} {2},{0},{1} 0,{3},{4}", 200 * c, 5000 - 200 * s, width, s, c),
            "Pick P1,P2"})
        Return RunJoint.Program.LoadModel(file)
    End Function

    Private Shared Function Run(model As RunJoint.Program.Model) As JointClass
        Dim joint As JointClass = RunJoint.Program.PlaceJoint(RunJoint.Program.CreateRule(model.RuleProgId), model)
        RunJoint.Program.Build(joint, model)
        Return joint
    End Function

    Private Shared Function Created(Of T)(joint As JointClass) As List(Of T)
        Return joint.CreatedObjects.OfType(Of T)().ToList()
    End Function

    ' The x of each row's first leg.
    Private Shared Function Legs(joint As JointClass) As IEnumerable(Of String)
        Return Created(Of StraightBeamClass)(joint).Where(Function(b) CType(b.Role, RoleClass).Name.Contains("#1")).Select(Function(b) Math.Round(b.StartPoint.x).ToString(CultureInfo.InvariantCulture))
    End Function

    Private Shared Function Point(x As Double, y As Double, z As Double) As DSCGEOMCOMLib.Point3d
        Dim p As New DSCGEOMCOMLib.Point3d
        p.Create(x, y, z)
        Return p
    End Function

    Private Shared Function ExampleFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(Path.Combine(folder, "DralaRen.sln"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(folder, "example")
    End Function
End Class

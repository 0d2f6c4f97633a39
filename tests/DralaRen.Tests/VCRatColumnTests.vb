Imports System.IO
Imports AstSTEELAUTOMATIONLib
Imports Xunit

' The vertical-rail-at-column rule on the example models, built as the start builds them: the job, then the
' branches it rests on (top hat or struts, SV or SC row, fin-plate fallback, handing, top-hat pieces) and a
' setting made through the rule's COM interface.
Public Class VCRatColumnTests

    ' The example model with its text changed by the (old, new) pairs, built with the settings given.
    Private Shared Function Build(name As String, changes As String(), ParamArray settings As String()) As JointClass
        Return Examples.Build(name, changes, settings)
    End Function

    ' How many message boxes so far told of missing rail-cleat bolts (all tests' boxes are kept together, a box
    ' maybe more than once).
    Private Shared Function FallbackMessages() As Integer
        SyncLock RunJoint.MessageBoxes.Texts
            Return RunJoint.MessageBoxes.Texts.Where(Function(t) t.StartsWith("Existing Rail Cleat bolts are not found")).Count()
        End SyncLock
    End Function

    Private Shared Function Beams(joint As JointClass, section As String) As List(Of StraightBeamClass)
        Return joint.CreatedObjects.OfType(Of StraightBeamClass).Where(Function(b) b.SectionName = section).ToList()
    End Function

    <Fact>
    Public Sub VcrStrutsHangOnTheRailCleatBoltsAndRebuild()
        Dim joint As JointClass = Build("VCRatColumn", {})

        ' 3 left rails: 2 struts, each with a cleat at either end
        Assert.Equal(2, Beams(joint, "C15016").Count)
        Dim cleats As List(Of StraightBeamClass) = Beams(joint, "L75x50x6")
        Assert.Equal(4, cleats.Count)
        ' the lower cleat lies on the rail's web; the upper one below the 10 thick rail cleat under the next rail
        Assert.Equal(1001.25, cleats(0).StartPoint.z, 2)
        Assert.Equal(2488.75, cleats(1).StartPoint.z, 2)
        ' the existing rail bolts hold the new cleats and join the joint's inputs on the first run
        Dim bolts As List(Of BoltClass) = joint.InputObjects.OfType(Of BoltClass).ToList()
        Assert.Equal(3, bolts.Count)
        Assert.All(bolts, Sub(b) Assert.Contains(b.GetConnectedObjects().OfType(Of StraightBeamClass), Function(p) p.SectionName = "L75x50x6"))

        ' a page edit rebuilds the same from the inputs, their bolts left out
        Dim count As Integer = joint.CreatedObjects.Count
        joint.UpdateDrivenConstruction()
        Assert.Equal(count, joint.CreatedObjects.Count)
        Assert.Equal(3, joint.InputObjects.OfType(Of BoltClass).Count)
    End Sub

    <Theory>
    <InlineData("1", "TH10050", 2, "C15016")>
    <InlineData("0", "C15016", 3, "TH10050")>
    Public Sub UseTopHatChoosesTopHatOrStruts(useTopHat As String, section As String, count As Integer, other As String)
        Dim joint As JointClass = Build("VCRatColumnTopHat", {"Pick E1", "Pick -"}, "UseTopHat=" & useTopHat)

        Assert.Equal(count, Beams(joint, section).Count)
        Assert.Empty(Beams(joint, other))
    End Sub

    ' The rail's Stds row says SV (VCR strut with end cleats) for the Z rail and SC (fin plate) for the C rail.
    <Theory>
    <InlineData("Z_Purlin Z20025", 4, 0)>
    <InlineData("C_Section C15016", 0, 4)>
    Public Sub TheRailsStdsRowChoosesVcrStrutOrFinPlate(rail As String, cleats As Integer, plates As Integer)
        Dim messages As Integer = FallbackMessages()
        Dim joint As JointClass = Build("VCRatColumn", {"Z_Purlin Z20025", rail})

        Assert.Equal(cleats, Beams(joint, "L75x50x6").Count)
        Assert.Equal(plates, joint.CreatedObjects.OfType(Of PlateClass).Count)
        Assert.Equal(messages, FallbackMessages())
    End Sub

    <Fact>
    Public Sub MissingRailCleatBoltFallsBackToFinPlates()
        Dim messages As Integer = FallbackMessages()
        Dim joint As JointClass = Build("VCRatColumnMissingBolt", {})

        Assert.True(FallbackMessages() > messages)
        Assert.Equal("FinPlate", joint.Saved.ReadItem("VerticalRailatColumnFixingMethod"))
        Assert.Empty(Beams(joint, "L75x50x6"))
        Assert.Equal(4, joint.CreatedObjects.OfType(Of PlateClass).Count)
        Assert.Equal(4, joint.CreatedObjects.OfType(Of WeldClass).Count)
    End Sub

    ' Changed handing builds on the right rails, their bolts at +35 from the column's axis. Fin-plate struts on
    ' the wide face are notched on neither side.
    <Theory>
    <InlineData("0", -35)>
    <InlineData("1", 35)>
    Public Sub HandingChoosesTheSide(handing As String, x As Double)
        Dim joint As JointClass = Build("VCRatColumn", {}, "VerticalRailatColumnChangeHanding=" & handing)

        Assert.Equal(4, Beams(joint, "L75x50x6").Count)
        Assert.All(Beams(joint, "L75x50x6"), Sub(c) Assert.Equal(x, c.StartPoint.x, 3))
        Dim finPlates As JointClass = Build("VCRatColumnMissingBolt", {"=RailCleat", "=FinPlate"}, "VerticalRailatColumnChangeHanding=" & handing)
        Assert.Equal(4, finPlates.CreatedObjects.OfType(Of PlateClass).Count)
        Assert.Empty(finPlates.CreatedObjects.OfType(Of BeamMultiContourNotchClass))
    End Sub

    ' The nominal joint at 4000 would fall 35 below the third rail (moved to 4600): it is kept 210 away. With
    ' only the first and the last rail the first gap passes the 4000 pitch.
    <Theory>
    <InlineData(",3800 ", ",4600 ", "800,2300,4600,5300")>
    <InlineData("Pick L1,L2,L3,L4", "Pick L1,L4", "800,5300")>
    Public Sub TopHatPiecesStayWithin4000AndAwayFromTheRails(text As String, changed As String, rails As String)
        Dim joint As JointClass = Build("VCRatColumnTopHat", {text, changed})

        Dim pieces As List(Of StraightBeamClass) = Beams(joint, "TH10050")
        Assert.True(pieces.Count >= 2)
        Assert.All(pieces, Sub(p) Assert.InRange(p.EndPoint.z - p.StartPoint.z, 1, 4000.001))
        For Each joinAt As Double In pieces.Skip(1).Select(Function(p) p.StartPoint.z)
            Assert.All(rails.Split(","c).Select(AddressOf Double.Parse), Sub(rail) Assert.True(Math.Abs(joinAt - (rail + 31.25)) >= 209.99, joinAt & " near " & rail))
        Next
        Assert.Equal(pieces.Count - 1, Beams(joint, "THS11062").Count)
        Dim lengths As String = String.Join(",", pieces.Select(Function(p) p.EndPoint.z - p.StartPoint.z))
        joint.UpdateDrivenConstruction()
        Assert.Equal(lengths, String.Join(",", Beams(joint, "TH10050").Select(Function(p) p.EndPoint.z - p.StartPoint.z)))
    End Sub

    <Fact>
    Public Sub SettingThroughTheComInterfaceIsSaved()
        Dim rule As IRule = RunJoint.Program.CreateRule("DralaRen.ZenreNiaVCRatColumn")
        Dim joint As JointClass = RunJoint.Program.PlaceJoint(rule, New RunJoint.Program.Model With {.RuleProgId = "DralaRen.ZenreNiaVCRatColumn"})

        CType(rule, DralaRen._ZenreNiaVCRatColumn).VCRatColumnFixingFace = "Narrow"
        joint.SaveData(rule)

        Assert.Equal("Narrow", joint.Saved.ReadItem("VerticalRailatColumnFixingFace"))
    End Sub
End Class

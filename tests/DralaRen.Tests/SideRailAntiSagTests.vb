Imports System.IO
Imports AstSTEELAUTOMATIONLib
Imports Xunit

' The side-rail anti-sag rule on the example models, built as the start builds them: the job, then the
' set-out, the creator each face code calls, the brace levels, the top hats, C sections, the eaves
' hanger and a setting made through the rule's COM interface.
Public Class SideRailAntiSagTests

    ' The example model, its text changed by the (old, new) pairs, built with the extra settings.
    Private Shared Function Build(name As String, Optional changes As String() = Nothing, Optional settings As String() = Nothing) As JointClass
        Return Examples.Build(name, changes, settings)
    End Function

    ' The created beams whose role name starts with the given one (model role name and "#" number).
    Private Shared Function Parts(joint As JointClass, role As String) As List(Of StraightBeamClass)
        Return joint.CreatedObjects.OfType(Of StraightBeamClass).Where(Function(b) CType(b.Role, RoleClass).Name.StartsWith(role)).ToList()
    End Function

    <Fact>
    Public Sub SagBarBayWithBracedGapAndEavesHangerBuildsAndRebuilds()
        Dim joint As JointClass = Build("SideRailAntiSagSagBars")

        ' 3 unbraced gaps x 2 lines x 2 bars; the braced gap gets an angle strut and a brace on each line
        Assert.Equal(12, Parts(joint, "Cold_Rolled_Tie#10").Count)
        ' both ends of a sag bar are cut back, clear of the rails
        Examples.AssertCutsWithin(joint, "Cold_Rolled_Tie#10")
        Assert.Equal(2, Parts(joint, "Cold_Rolled_Strut#9").Count)
        Assert.Equal(2, Parts(joint, "Cold_Rolled_Tie#4").Count)
        Assert.Equal(2, Parts(joint, "Cold_Rolled_Tie#7").Count)
        Assert.DoesNotContain(joint.CreatedObjects.OfType(Of StraightBeamClass), Function(b) b.SectionName = "HIS-Unavailable")
        Dim count As Integer = joint.CreatedObjects.Count

        ' a page edit rebuilds from the joint's inputs without a new pick
        joint.UpdateDrivenConstruction()
        Assert.Equal(count, joint.CreatedObjects.Count)
    End Sub

    <Theory>
    <InlineData("Standard", "Metal", "6000", "3000,3000,0,0")>
    <InlineData("Standard", "Metal", "9000", "2250,2250,2250,2250")>
    <InlineData("Standard", "Metal", "12000", "6000,6000,0,0")>
    <InlineData("Standard", "Composite", "4000", "2000,2000,0,0")>
    <InlineData("Standard", "Composite", "6000", "2000,2000,2000,0")>
    <InlineData("ThirdSpan", "Metal", "9000", "3000,3000,3000,0")>
    <InlineData("QuarterSpan", "Composite", "6000", "1500,1500,1500,1500")>
    <InlineData("UserDefined", "Metal", "6000", "1000,5000,0,0")>
    Public Sub SetOutFollowsTheSystemType(systemType As String, cladding As String, span As String, setOut As String)
        Dim joint As JointClass = Build("SideRailAntiSagWide", {"6000,", span & ","},
            {"SideRailSystemType=" & systemType, "SideRailCladdingType=" & cladding, "SettingOut1=1000", "SettingOut2=5000"})

        Assert.Equal(setOut, String.Join(",", Enumerable.Range(1, 4).Select(Function(i) joint.Saved.ReadItem("SettingOut" & i))))
        ' one strut a line in each of the 2 gaps and at the eaves
        Assert.Equal(3 * (setOut.Split(","c).Count(Function(s) s <> "0") - 1), Parts(joint, "Cold_Rolled_Tie#14").Count)
    End Sub

    ' SS sag bars, SR angle struts (the Z rail's rigid fix strut with top hats), SV VCR struts, SW WCP
    ' struts; ST (the C rail's rigid fix strut) places none.
    <Theory>
    <InlineData("SideRailAntiSagSagBars", "=Composite", "=Metal", "Cold_Rolled_Tie#10", 8)>
    <InlineData("SideRailAntiSagTopHats", "", "", "Cold_Rolled_Strut#9", 8)>
    <InlineData("SideRailAntiSagWide", "", "", "Cold_Rolled_Tie#14", 3)>
    <InlineData("SideRailAntiSagNarrow", "", "", "Cold_Rolled_Tie#15", 3)>
    <InlineData("SideRailAntiSagTopHats", "Z_Purlin Z20020", "C_Section C20020", "Cold_Rolled_Strut#9", 0)>
    Public Sub FaceCodeChoosesTheCreator(name As String, text As String, changed As String, role As String, count As Integer)
        Dim joint As JointClass = Build(name, If(text = "", Nothing, {text, changed}))

        Assert.Equal(count, Parts(joint, role).Count)
        Dim struts As String() = {"Cold_Rolled_Tie#10", "Cold_Rolled_Strut#9", "Cold_Rolled_Tie#14", "Cold_Rolled_Tie#15"}
        Assert.Equal(count, struts.Sum(Function(r) Parts(joint, r).Count))
    End Sub

    ' The design rule braces by the height between the bottom rail and the eaves (or top rail): over 7500
    ' (10000 for metal cladding) one level near the middle; without an eaves hanger sag bars always
    ' brace the top gap. The eaves hanger comes only with an eaves beam.
    <Theory>
    <InlineData("R5,EB", "Composite", "2,", 2)>
    <InlineData("R5,EB", "Metal", "", 1)>
    <InlineData("R5", "Composite", "4,", 0)>
    Public Sub DesignRuleBraceLevelsAndEavesHanger(pick As String, cladding As String, levels As String, hangers As Integer)
        Dim joint As JointClass = Build("SideRailAntiSagSagBars", {"R5,EB", pick, "=Composite", "=" & cladding})

        Assert.Equal(levels, joint.Saved.ReadItem("DiagonalBraceRailLevels"))
        Assert.Equal(If(levels = "", 0, 2), Parts(joint, "Cold_Rolled_Tie#4").Count)
        Assert.Equal(hangers, Parts(joint, "Cold_Rolled_Tie#7").Count)
    End Sub

    ' Alternate fixing (WCP and VCR lines) with unequal set-outs: every rail's braces run out to the supports.
    ' On C rails flush at both ends a brace's clamp plate takes its own line's face, as the strut's plate there.
    <Fact>
    Public Sub AlternateBracesReachTheSupportsOnEveryRail()
        Dim joint As JointClass = Build("SideRailAntiSagAlternate")

        Dim braces As List(Of StraightBeamClass) = Parts(joint, "Cold_Rolled_Tie#4")
        Assert.Equal(4, braces.Count)
        Assert.Equal({50.0, 5950.0}, braces.Select(Function(b) Math.Round(b.EndPoint.x)).Distinct().OrderBy(Function(x) x))

        Dim plates As List(Of StraightBeamClass) = Parts(Build("SideRailAntiSagAlternate", {"Z_Purlin Z20020", "C_Section C20020"}, {"SideRailFlushWeb=Both"}), "Cold_Rolled_Tie#30")
        Assert.Equal(4, plates.Count)
        Assert.All(plates.GroupBy(Function(p) p.StartPoint.y), Sub(face) Assert.Equal(2, face.Count()))
    End Sub

    ' With only the first and the last two rails picked the first gap passes the 4000 length.
    <Theory>
    <InlineData("R1,R2,R3,R4,R5,EB")>
    <InlineData("R1,R4,R5,EB")>
    Public Sub TopHatsAreSplitAtMost4000LongWithJointsClearOfTheRails(pick As String)
        Dim joint As JointClass = Build("SideRailAntiSagTopHats", {"R1,R2,R3,R4,R5,EB", pick})

        Dim topHats As List(Of StraightBeamClass) = Parts(joint, "Cold_Rolled_Tie#12")
        Assert.Equal(6, topHats.Count)
        Assert.Equal(4, Parts(joint, "Cold_Rolled_Tie#13").Count)
        For Each topHat As StraightBeamClass In topHats
            Assert.InRange(topHat.StartPoint.DistanceTo(topHat.EndPoint), 1, 4000)
            Assert.All({500, 2100, 3700, 5300, 6900}, Sub(rail) Assert.True(Math.Abs(topHat.EndPoint.z - rail) >= 210))
        Next
    End Sub

    <Theory>
    <InlineData("C20020", 1, 4)>
    <InlineData("Z20020", 0, 0)>
    Public Sub CSectionIsRecognisedAndGetsClampPlates(rail As String, isCSection As Integer, clampPlates As Integer)
        Dim joint As JointClass = Build("SideRailAntiSagCSection", {"C_Section C20020", "C_Section " & rail})

        Assert.Equal(isCSection, joint.Saved.ReadItem("IsCSection"))
        Assert.Equal(clampPlates, Parts(joint, "Cold_Rolled_Tie#2").Count)
    End Sub

    <Fact>
    Public Sub SettingMadeThroughTheComInterfaceIsSavedAndBuilt()
        Dim joint As JointClass = Build("SideRailAntiSagSagBars")
        Dim rule As DralaRen._ZenreNiaSideRailAntiSagNew = CType(joint.Rule, DralaRen._ZenreNiaSideRailAntiSagNew)

        rule.SideRailCladdingType = "Metal"
        joint.SaveData(joint.Rule)
        joint.UpdateDrivenConstruction()

        Assert.Equal("Metal", joint.Saved.ReadItem("SideRailCladdingType"))
        Assert.Equal(3000.0, joint.Saved.ReadItem("SettingOut1"))
    End Sub
End Class

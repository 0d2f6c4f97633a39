Imports System.IO
Imports AstSTEELAUTOMATIONLib
Imports Xunit

' The roof anti-sag rule on the example models, built as the start builds them: the job, then the design
' rule's brace levels, the set-outs, the strut mode, the eaves tie type, the hot-rolled ridge and the
' existing eaves-brace cleats.
Public Class RoofAntiSagTests

    ' The example model with a text replaced (old, new), a setting added and the model edited, built.
    Private Shared Function Build(name As String, Optional change As String() = Nothing, Optional setting As String = "", Optional edit As Action(Of RunJoint.Program.Model) = Nothing) As JointClass
        Return Examples.Build(name, change, If(setting = "", Nothing, {setting}), edit)
    End Function

    ' The created beams whose role name starts with the given one (and of the section, if given).
    Private Shared Function Parts(joint As JointClass, role As String, Optional section As String = Nothing) As List(Of StraightBeamClass)
        Return joint.CreatedObjects.OfType(Of StraightBeamClass).Where(Function(b) CType(b.Role, RoleClass).Name.StartsWith(role) AndAlso (section Is Nothing OrElse b.SectionName = section)).ToList()
    End Function

    <Fact>
    Public Sub StandardBayGetsASagBarInEveryGapOfEveryRowAndTiesAtEavesAndRidge()
        Dim joint As JointClass = Build("RoofAntiSag")

        ' 4 purlin gaps x 2 rows (9 m bay in thirds), role "#1" & gap & row
        Assert.Equal((From p In Enumerable.Range(0, 4) From r In Enumerable.Range(0, 2) Select $"Cold_Rolled_Tie#1{p}{r}"),
                     Parts(joint, "Cold_Rolled_Tie#1").Select(Function(b) CType(b.Role, RoleClass).Name).OrderBy(Function(n) n))
        Assert.All(joint.CreatedObjects.OfType(Of StraightBeamClass).Where(Function(b) b.SectionName = "RD12"), Sub(b) Assert.Contains(b.StartPoint.x, {3000.0, 6000.0}))
        ' both ends of a sag bar, Springfix (the default) or threaded, are cut back, clear of the purlins
        Examples.AssertCutsWithin(joint, "Cold_Rolled_Tie#1")
        Examples.AssertCutsWithin(Build("RoofAntiSag", setting:="SagBarType=Threaded"), "Cold_Rolled_Tie#1")
        ' an eaves and a ridge tie a row, each with stiffener, tie-end cleat and fixing bracket
        For Each part As String In {"Cold_Rolled_Strut#3", "Cold_Rolled_Acc#6", "Cold_Rolled_Acc#4", "Cold_Rolled_Acc#7"}
            Assert.Equal(4, Parts(joint, part).Count)
        Next
        Assert.Empty(Parts(joint, "Cold_Rolled_Diag_Tie"))

        ' a page edit rebuilds from the joint's inputs, without a new pick
        Dim count As Integer = joint.CreatedObjects.Count
        joint.UpdateDrivenConstruction()
        Assert.Equal(count, joint.CreatedObjects.Count)
    End Sub

    ' Over 18 m up the slope (6 m tiled) the design rule sets brace levels, balanced between eaves and ridge.
    ' Standard and heavy braces each take their own "others" setting as their note.
    <Theory>
    <InlineData("Standard", "Standard", "6,", 2)>
    <InlineData("Tiled", "Heavy", "11,-1,2,5,8,", 8)>
    Public Sub DesignRuleSetsDiagonalBraceLevels(condition As String, braceType As String, levels As String, braces As Integer)
        Dim joint As JointClass = Examples.Build("RoofAntiSagLongRoof", Nothing, {"RoofCondition=" & condition, "DiagonalBraceType=" & braceType, "DiagonalBraceOthers=Standard", "DiagonalBrace(Heavy)Others=Heavy"})

        Assert.Equal(levels, joint.Saved.ReadItem("DiagonalBracePurlinLevels"))
        Dim braceParts As List(Of StraightBeamClass) = Parts(joint, "Cold_Rolled_Diag_Tie#")
        Assert.Equal(braces, braceParts.Count)
        Assert.All(braceParts, Sub(b) Assert.Equal(braceType, b.Note))
    End Sub

    ' Standard: 4600-7599 in halves, 7600-9999 in thirds, otherwise halves and UserDefined (with a message).
    <Theory>
    <InlineData("9000,", "Standard", "3000,3000,3000,0")>
    <InlineData("6000,", "Standard", "3000,3000,0,0")>
    <InlineData("12000,", "UserDefined", "6000,6000,0,0")>
    Public Sub SetOutsFollowTheBaySpan(span As String, systemType As String, setOut As String)
        Dim joint As JointClass = Build("RoofAntiSag", {"9000,", span})

        Assert.Equal(systemType, joint.Saved.ReadItem("RoofSystemType"))
        Assert.Equal(setOut, String.Join(",", Enumerable.Range(1, 4).Select(Function(i) joint.Saved.ReadItem("SettingOut" & i))))
        Assert.Equal(4 * (setOut.Split(","c).Count(Function(s) s <> "0") - 1), Parts(joint, "Cold_Rolled_Tie#1").Count)
    End Sub

    ' The accessory row's mode: RS (restrained cladding) sag bars, NS (non-restrained) rigid struts with
    ' two end cleats each and the rigid strut prefix the model sets.
    <Theory>
    <InlineData("Restrained", 8, 0)>
    <InlineData("NonRestrained", 0, 8)>
    Public Sub StrutModeComesFromTheTableRow(cladding As String, sagBars As Integer, rigidStruts As Integer)
        Dim joint As JointClass = Build("RoofAntiSag", setting:="RoofCladdingType=" & cladding)

        Assert.Equal(sagBars, Parts(joint, "Cold_Rolled_Tie#1").Count)
        Assert.Equal(rigidStruts, Parts(joint, "Cold_Rolled_Strut#1").Count)
        Assert.Equal(rigidStruts * 2, Parts(joint, "Cold_Rolled_Acc#8").Count)
        Assert.All(joint.CreatedObjects.OfType(Of StraightBeamClass).Where(Function(b) b.SectionName = "C15016"), Sub(b) Assert.Equal("RS", b.MainPartPrefix))
    End Sub

    ' A standard eaves tie is held by a fixing bracket on the first purlin; a dropped one by a BW1 cleat
    ' below it, and the first gap then has no eaves-side strut cleat.
    <Theory>
    <InlineData("Standard", 4, 0)>
    <InlineData("DroppedEavesTie", 2, 2)>
    Public Sub EavesTieTypeChoosesTheFixing(tieType As String, brackets As Integer, droppedCleats As Integer)
        Dim joint As JointClass = Build("RoofAntiSag", setting:="EavesTieType=" & tieType)

        Assert.Equal(brackets, Parts(joint, "Cold_Rolled_Acc#7").Count)
        Assert.Equal(droppedCleats, Parts(joint, "Cold_Rolled_Acc#5", "L75x50x6").Count)
        Assert.Equal(4, joint.CreatedObjects.OfType(Of StraightBeamClass).Count(Function(b) b.SectionName = "L50x50x5"))
    End Sub

    ' A hot-rolled ridge eaves beam gets high-eaves ties (a cleat on the last purlin and one on the beam)
    ' instead of the cold-rolled eaves tie with stiffener and fixing bracket.
    <Theory>
    <InlineData("RoofAntiSag", 4, 4)>
    <InlineData("RoofAntiSagHotRolledRidge", 2, 6)>
    Public Sub HotRolledRidgeGetsHighEavesTies(name As String, stiffeners As Integer, cleats As Integer)
        Dim joint As JointClass = Build(name)

        Assert.Equal(stiffeners, Parts(joint, "Cold_Rolled_Acc#6").Count)
        Assert.Equal(cleats, Parts(joint, "Cold_Rolled_Acc#4").Count)
        Assert.Equal(4, Parts(joint, "Cold_Rolled_Strut#3").Count)
    End Sub

    ' Existing eaves-brace cleats (HIS EB20, bolted through the beam's web) fix the set-outs: the rows
    ' follow their bolts; spacings on the eaves and the ridge beam that differ cancel the rule.
    <Theory>
    <InlineData(5980.0, "2980,3000,3020,0", 4)>
    <InlineData(5480.0, Nothing, 0)>
    Public Sub EavesBraceCleatsSetTheRowsAndMustMatch(upperBoltX As Double, setOut As String, ties As Integer)
        Dim joint As JointClass = Build("RoofAntiSag", edit:=Sub(model)
                                                                 model.Picks(3) = Cleats(model, "EB", 2980, 5980)
                                                                 model.Picks(4) = Cleats(model, "RB", 2980, upperBoltX)
                                                             End Sub)

        Assert.Equal(ties, Parts(joint, "Cold_Rolled_Strut#3").Count)
        If setOut Is Nothing Then
            Assert.Empty(joint.CreatedObjects)
            Assert.Contains(ASBaseLibrary.GeneralHelpers.DatabaseUtilities.GetGUIString(83586), RunJoint.MessageBoxes.Texts)
        Else
            Assert.Equal("UserDefined", joint.Saved.ReadItem("RoofSystemType"))
            Assert.Equal(setOut, String.Join(",", Enumerable.Range(1, 4).Select(Function(i) joint.Saved.ReadItem("SettingOut" & i))))
        End If
    End Sub

    ' 100 long cleats beside the beam, each ending at a bolt whose axis crosses the beam's web.
    Private Shared Function Cleats(model As RunJoint.Program.Model, beamName As String, ParamArray boltX As Double()) As AstObjectsArr
        Dim beam As StraightBeamClass = CType(model.Objects(beamName), StraightBeamClass)
        Dim result As New AstObjectsArrClass
        For Each x As Double In boltX
            Dim at As New DSCGEOMCOMLib.Point3dClass, start As New DSCGEOMCOMLib.Point3dClass, axis As New DSCGEOMCOMLib.Vector3dClass
            at.Create(x, beam.StartPoint.y - 40, beam.StartPoint.z)
            start.Create(x - 100, at.y, at.z)
            axis.Create(0, 1, 0)
            Dim cleat As New StraightBeamClass("ZenreNia Eaves Cleat", "HIS EB20", Nothing, start, at, Nothing)
            Dim bolt As New BoltClass(Nothing, "", "", 0, 0, 1, 1, 12, New DSCGEOMCOMLib.CS3dClass With {.Origin = at, .XAxis = axis.CrossProduct(beam.getSysCSStart().ZAxis), .YAxis = beam.getSysCSStart().ZAxis, .ZAxis = axis})
            Dim joined As New AstObjectsArrClass
            joined.Add(beam)
            joined.Add(cleat)
            bolt.Connect(joined)
            result.Add(cleat)
        Next
        Return result
    End Function
End Class

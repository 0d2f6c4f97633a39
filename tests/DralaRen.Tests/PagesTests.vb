Imports System.IO
Imports System.Windows.Forms
Imports AstSTEELAUTOMATIONLib
Imports AxASTCONTROLSLib
Imports Xunit

' Each rule's property pages opened as the host opens them, in the start's dialog after its build: an edit
' through a page control saves the setting, rebuilds the joint and shows the result; then the pages' rules
' that enable, disable or show a control by a choice.
Public Class PagesTests

    ' The example model, with settings added, built by the start and its dialog open.
    Private Shared Function Open(name As String, ByRef joint As JointClass, ParamArray settings As String()) As Form
        RunJoint.MessageBoxes.Watch() ' a rebuild may show one
        Dim model As RunJoint.Program.Model = RunJoint.Program.LoadModel(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "example", name & ".model"))
        For Each setting As String In settings
            model.Settings.Add(New KeyValuePair(Of String, String)(setting.Split("="c)(0), setting.Substring(setting.IndexOf("="c) + 1)))
        Next
        joint = RunJoint.Program.PlaceJoint(RunJoint.Program.CreateRule(model.RuleProgId), model)
        RunJoint.Program.Build(joint, model)
        Dim dialog As Form = RunJoint.Program.OpenPages(joint.Rule)
        dialog.Show()
        Return dialog
    End Function

    ' The named control, on its tab brought to the front as the user would.
    Private Shared Function Find(Of T As Control)(dialog As Form, name As String) As T
        Dim found As Control = dialog.Controls.Find(name, True).Single()
        Dim tab As Control = found
        Do Until TypeOf tab Is TabPage
            tab = tab.Parent
        Loop
        CType(tab.Parent, TabControl).SelectedTab = CType(tab, TabPage)
        Return CType(found, T)
    End Function

    ' The user's acts, on the WinForms control inside a host control.
    Private Shared Sub Choose(dialog As Form, name As String, text As String)
        Dim list As ComboBox = Find(Of Control)(dialog, name).Controls.OfType(Of ComboBox)().Single()
        list.SelectedIndex = list.Items.IndexOf(text)
    End Sub
    Private Shared Sub TypeIn(dialog As Form, name As String, value As Decimal)
        Find(Of Control)(dialog, name).Controls.OfType(Of NumericUpDown)().Single().Value = value
    End Sub
    Private Shared Sub Tick(dialog As Form, name As String)
        Dim box As CheckBox = Find(Of Control)(dialog, name).Controls.OfType(Of CheckBox)().Single()
        box.Checked = Not box.Checked
    End Sub
    Private Shared Function Enabled(dialog As Form, ParamArray names As String()) As Boolean()
        Return names.Select(Function(n) Find(Of Control)(dialog, n).Enabled).ToArray()
    End Function

    ' The x of every created beam whose role starts with the name.
    Private Shared Function Xs(joint As JointClass, role As String) As Double()
        Return joint.CreatedObjects.OfType(Of StraightBeamClass)().Where(Function(b) CType(b.Role, RoleClass).Name.StartsWith(role)).Select(Function(b) Math.Round(b.StartPoint.x)).Distinct().OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub RoofPageEditRebuildsTheJoint()
        Dim joint As JointClass = Nothing
        Using dialog As Form = Open("RoofAntiSag", joint)
            Assert.Equal({"Restraint system", "Eaves tie", "Diagonal braces"}, dialog.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
            Assert.Equal({3000.0, 6000.0}, Xs(joint, "Cold_Rolled_Tie"))

            Choose(dialog, "RestraintTypeList", "User defined")
            TypeIn(dialog, "SystemSettingOut1Edit", 2000)

            Assert.Equal("UserDefined", joint.Saved.ReadItem("RoofSystemType"))
            Assert.Equal(2000.0, CDbl(joint.Saved.ReadItem("SettingOut1")))
            Assert.Equal({2000.0, 5000.0}, Xs(joint, "Cold_Rolled_Tie"))
            ' the page shows the set-out the rule gave the rest of the bay
            Assert.Equal(4000.0, Find(Of AxAstUnitControl)(dialog, "SystemSettingOut3Edit").DoubleValue)
        End Using
    End Sub

    <Fact>
    Public Sub RoofPagesFollowTheChoices()
        Dim joint As JointClass = Nothing
        ' a joint saved with UserDefined: set-outs 1 and 2 are the user's, 3 is the rule's
        Using dialog As Form = Open("RoofAntiSag", joint, "RoofSystemType=UserDefined")
            Assert.Equal({True, True, False}, Enabled(dialog, "SystemSettingOut1Edit", "SystemSettingOut2Edit", "SystemSettingOut3Edit"))

            ' levels are the user's without the design rule; closing the list saves the levels ticked
            Dim levels As ASBaseLibrary.DiagonalBraceLevelList = Find(Of ASBaseLibrary.DiagonalBraceLevelList)(dialog, "DbPurlinLevelsList")
            Assert.False(levels.Enabled)
            Tick(dialog, "DbDesignRuleCheck")
            Assert.True(levels.Enabled)
            Dim header As CheckBox = levels.Controls.OfType(Of CheckBox)().Single()
            header.Checked = True
            levels.Controls.OfType(Of CheckedListBox)().Single().SetItemChecked(1, True)
            header.Checked = False
            Assert.Equal("2,", joint.Saved.ReadItem("DiagonalBracePurlinLevels"))

            ' the eaves-tie picture follows the tie type
            Assert.Equal(21038, Find(Of AxAstControls)(dialog, "Sheet2Bitmap").Key)
            Choose(dialog, "EavesTieTypeList", "Dropped eaves tie")
            Assert.Equal(21039, Find(Of AxAstControls)(dialog, "Sheet2Bitmap").Key)

            ' sag bars only on a Standard roof with Restrained cladding; a tiled roof fixes the cladding
            Choose(dialog, "SystemCladdingTypeList", "Non-restrained")
            Assert.Equal({False, True}, Enabled(dialog, "RestraintSagBarTypeList", "SystemCladdingTypeList"))
            Choose(dialog, "SystemRoofConditionList", "Tiled")
            Assert.Equal({False, False}, Enabled(dialog, "RestraintSagBarTypeList", "SystemCladdingTypeList"))
        End Using
        ' a cantilever roof gets the cantilever page in place of the restraint page; its position is chosen
        ' only when both stubs are cantilevers
        Using dialog As Form = Open("RoofAntiSag", joint, "RoofCondition=Cantilever", "IsCantileverLeftStub=True")
            Assert.Empty(dialog.Controls.Find("RestraintTypeList", True))
            Assert.Equal({False}, Enabled(dialog, "CantiLeverPositionList"))
        End Using
    End Sub

    <Fact>
    Public Sub SideRailPageEditRebuildsTheJoint()
        Dim joint As JointClass = Nothing
        Using dialog As Form = Open("SideRailAntiSagAlternate", joint)
            Assert.Equal({2040.0}, Xs(joint, "Cold_Rolled_Tie#15"))
            TypeIn(dialog, "SystemSettingOut1Edit", 2500)
            Assert.Equal(2500.0, CDbl(joint.Saved.ReadItem("SettingOut1")))
            Assert.Equal({2540.0}, Xs(joint, "Cold_Rolled_Tie#15"))
        End Using
    End Sub

    <Fact>
    Public Sub SideRailPagesFollowTheChoices()
        Dim joint As JointClass = Nothing
        Using dialog As Form = Open("SideRailAntiSagAlternate", joint)
            ' set-outs 1 to 3 are the user's with UserDefined only; 4 never is
            Assert.Equal({True, True, True, False}, Enabled(dialog, "SystemSettingOut1Edit", "SystemSettingOut2Edit", "SystemSettingOut3Edit", "SystemSettingOut4Edit"))
            Choose(dialog, "SystemTypeList", "Third span")
            Assert.Equal({False, False, False, False}, Enabled(dialog, "SystemSettingOut1Edit", "SystemSettingOut2Edit", "SystemSettingOut3Edit", "SystemSettingOut4Edit"))
            ' a bolt position is the user's with a non-standard cleat; equal sides take the right from the left
            Assert.Equal({False, True}, Enabled(dialog, "BoltPositionXLeftEdit", "TopFixingRightList"))
            Choose(dialog, "TopFixingLeftList", "Non-standard rail cleat")
            Tick(dialog, "TopFixingEqualBothSidesCheck")
            Assert.Equal({True, False, False}, Enabled(dialog, "BoltPositionXLeftEdit", "TopFixingRightList", "BoltPositionXRightEdit"))
            ' the first type swaps only on alternate faces; sag bars have no vertical rails to set
            Assert.Equal({True, False}, Enabled(dialog, "SwapFirstTypeCheck", "TopHatLowerProjectionEdit"))
            Choose(dialog, "VerticalRailFixingFaceList", "Wide")
            Assert.Equal({False, True}, Enabled(dialog, "SwapFirstTypeCheck", "UseTopHatCheck"))
            Choose(dialog, "StrutTypeList", "Sag bar")
            Assert.Equal({False, False}, Enabled(dialog, "VerticalRailFixingFaceList", "UseTopHatCheck"))
        End Using
        ' the eaves page (with an eaves beam): the cleat needs the hanger strut, the handing both
        Using dialog As Form = Open("SideRailAntiSagTopHats", joint)
            Assert.Equal({True, True}, Enabled(dialog, "EavesBraceCleatCheck", "ChangeHandingCheck"))
            Tick(dialog, "EavesHangerStrutCheck")
            Assert.Equal({False, False}, Enabled(dialog, "EavesBraceCleatCheck", "ChangeHandingCheck"))
        End Using
    End Sub

    <Fact>
    Public Sub ApexPageEditRebuildsTheJoint()
        Dim joint As JointClass = Nothing
        Using dialog As Form = Open("RoofApexTie", joint)
            Assert.Equal({False, False, False}, Enabled(dialog, "SettingOut1Edit", "SettingOut2Edit", "SettingOut3Edit"))
            Choose(dialog, "ApexSystemTypeList", "User defined")
            ' the first two set-outs are the user's; the rule gives the third the rest of the roof
            Assert.Equal({True, True, False}, Enabled(dialog, "SettingOut1Edit", "SettingOut2Edit", "SettingOut3Edit"))
            TypeIn(dialog, "SettingOut1Edit", 2000)
            Assert.Equal(2000.0, CDbl(joint.Saved.ReadItem("SettingOut1")))
            Assert.Equal({1975.0, 4975.0}, Xs(joint, "Cold_Rolled_Tie#3"))
            Assert.Equal(4000.0, Find(Of AxAstUnitControl)(dialog, "SettingOut3Edit").DoubleValue)
            ' mirrored, each tie lies on the other side of its set-out line
            Tick(dialog, "MirrorCheck")
            Assert.Equal(True, joint.Saved.ReadItem("MirrorApexTie"))
            Assert.Equal({2025.0, 5025.0}, Xs(joint, "Cold_Rolled_Tie#3"))
        End Using
    End Sub

    <Fact>
    Public Sub VCRPageEditRebuildsTheJoint()
        Dim joint As JointClass = Nothing
        Using dialog As Form = Open("VCRatColumn", joint)
            Assert.Empty(joint.CreatedObjects.OfType(Of PlateClass)())
            Assert.Equal({False, False}, Enabled(dialog, "OffsetEdit", "PlateThicknessEdit"))
            Choose(dialog, "FixingMethodList", "Fin plate")
            Assert.Equal("FinPlate", joint.Saved.ReadItem("VerticalRailatColumnFixingMethod"))
            Assert.Equal(4, joint.CreatedObjects.OfType(Of PlateClass)().Count())
            ' a fin plate has an offset and its own parameters
            Assert.Equal({True, True}, Enabled(dialog, "OffsetEdit", "PlateThicknessEdit"))
        End Using
    End Sub

    <Fact>
    Public Sub VCRPagesFollowTheChoices()
        Dim joint As JointClass = Nothing
        Using dialog As Form = Open("VCRatColumn", joint)
            Assert.Equal(21050, Find(Of AxAstControls)(dialog, "Sheet1Bitmap").Key)
            Assert.Equal({False, True, True}, Enabled(dialog, "TopHatLowerProjectionEdit", "ChangeHandingCheck", "FixingMethodList"))
            ' on the narrow face the fixing method is not the user's
            Choose(dialog, "VerticalRailFixingFaceList", "Narrow")
            Assert.Equal({False}, Enabled(dialog, "FixingMethodList"))
        End Using
        ' a top hat: its projections, its picture and an offset; no handing, fixing method or fin-plate parameters
        Using dialog As Form = Open("VCRatColumnTopHat", joint)
            Assert.Equal(21051, Find(Of AxAstControls)(dialog, "Sheet1Bitmap").Key)
            Assert.Equal({True, False, False, True, False}, Enabled(dialog, "TopHatLowerProjectionEdit", "ChangeHandingCheck", "FixingMethodList", "OffsetEdit", "PlateThicknessEdit"))
        End Using
    End Sub
End Class

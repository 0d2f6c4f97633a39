Imports AstSTEELAUTOMATIONLib
Imports Xunit

' The rules show message boxes through one WinForms toolkit, which is not safe across threads: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each rule, created by its ProgId and placed in a joint as the start does, holds the settings its
' constructor and SupplyProperties register.
Public Class RuleSettingsTests

    <Theory>
    <InlineData("DralaRen.ZenreNiaRoofAntiSag", "RigidFixStrutModelRoleName", "Cold_Rolled_Strut")>
    <InlineData("DralaRen.ZenreNiaRoofApexTie", "SagBarModelRoleName", "Cold_Rolled_Tie")>
    <InlineData("DralaRen.ZenreNiaSideRailAntiSagNew", "BoltsGrade", "8.8")>
    <InlineData("DralaRen.ZenreNiaVCRatColumn", "BoltsModelRoleName", "Bolt")>
    Public Sub RuleRegistersItsSettings(progId As String, key As String, defaultValue As String)
        Dim rule As IRule = RunJoint.Program.CreateRule(progId)
        Dim joint As JointClass = RunJoint.Program.PlaceJoint(rule, New RunJoint.Program.Model With {.RuleProgId = progId})

        joint.SaveData(rule)

        Assert.Equal(defaultValue, joint.Saved.ReadItem(key))
        Dim featureName As String = ""
        Assert.True(rule.GetFeatureName(featureName))
        Assert.Equal("HSColdRolledJoints", featureName)
    End Sub
End Class

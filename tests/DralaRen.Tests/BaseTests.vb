Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports Xunit

' The common rule base: settings kept through the joint's saved data, and the Shared data readers.
Public Class BaseTests

    <Fact>
    Public Sub ChangedSettingSurvivesSaveAndLoadIntoAFreshRule()
        Dim model As New RunJoint.Program.Model With {.RuleProgId = "DralaRen.ZenreNiaRoofAntiSag"}
        model.Settings.Add(New KeyValuePair(Of String, String)("BoltGrade", "10.9"))
        Dim joint As JointClass = RunJoint.Program.PlaceJoint(RunJoint.Program.CreateRule(model.RuleProgId), model)

        Dim fresh As New DralaRen.ZenreNiaRoofAntiSag
        joint.LoadData(fresh)

        Assert.Equal("10.9", fresh.BoltGrade)
    End Sub

    <Fact>
    Public Sub ReadersResolveStrutCodeEavesBraceKeyWithTypeAndSection()
        Dim strut As New ColdRolledStrut
        ASRuleBase.GetStrutData("BASE_RS_Z20020", strut)
        Assert.Equal("C15016", strut.SectionName)
        Assert.Equal("L50x50x5", strut.Cleat.SectionName)

        Dim brace As New EavesBrace With {.KEY = "BASE_EB_Z20020"}
        RoofAntiSagBase1.GetEavesBraceData(brace, "Standard_2")
        Assert.Equal(60.0, brace.SetoutDistance)
        Assert.Equal("L75x50x6", brace.TopCleatSectoinName)

        Dim rail As MemberSectionData = MemberSectionData.GetMemberSectionData("C20020")
        Assert.Equal("ZenreNia_C20020", rail.StandardKEY)
        Assert.Equal(2, rail.GaugeLines)
    End Sub

    ' The rules catch COMException and show its text only for ErrorCode 999999, so a missing record
    ' must cancel with that code to be reported once.
    <Fact>
    Public Sub UnknownKeyCancelsWithAShownMessage()
        Dim ex As CancelRuleException = Assert.Throws(Of CancelRuleException)(Sub() ASRuleBase.GetStrutData("NO_SUCH_CODE", New ColdRolledStrut))
        Assert.Equal(999999, ex.ErrorCode)
        Assert.Contains("NO_SUCH_CODE", ex.Message)
        Assert.Throws(Of CancelRuleException)(Sub() RoofAntiSagBase1.GetEavesBraceData(New EavesBrace With {.KEY = "BASE_EB_Z20020"}, "NoSuchType"))
    End Sub
End Class

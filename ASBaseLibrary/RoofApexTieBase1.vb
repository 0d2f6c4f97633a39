Imports AstSTEELAUTOMATIONLib
Imports DSCGEOMCOMLib

''' <summary>
''' The base of the roof apex tie: the user picks the two apex purlins and, optionally, existing items to
''' tie at; every build re-derives the purlins' CSs, the slope, the roof width and the purlin data from them.
''' </summary>
Public Class RoofApexTieBase1
    Inherits ASRuleBase

    Public Property PurlinData As MemberSectionData
    ' On each purlin: origin on the web face towards the apex at mid-height, X along the purlins (opposite
    ' senses on the two), Y across the web towards the apex, Z up the web.
    Public Property SystemCS1 As CS3d
    Public Property SystemCS2 As CS3d
    Public Property RoofSlope1 As Double
    Public Property NumberOfExistingItems As Integer
    Public Property ExistingItems As BeamCollection
    Public Property ExistingReferencePoints As Point3dArray
    Public Property Purlin1 As StraightBeam
    Public Property Purlin2 As StraightBeam
    ' The sections of the existing items the ties may be set out from (set by the rule).
    Protected m_RestrainedNames() As String
    ' The length of the first purlin, along which the rows are set out.
    Public Property RoofWidth As Double

#Region "Settings"
    Protected Overrides Sub SupplyProperties()
        MyBase.SupplyProperties()
        With JointProperties
            .Add("ApexSystemType", "Standard", ePersistency.epPerPart, 1, Nothing, True, True)
            .Add("SettingOut1", 0.0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("SettingOut2", 0.0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("SettingOut3", 0.0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("SettingOut4", 0.0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("CladdingType", "Restrained", ePersistency.epPerPart, 1, Nothing, True, True)
            .Add("RestraintType", "AR", ePersistency.epPerPart, 1, Nothing, True, True)
            .Add("MirrorApexTie", False, ePersistency.epPerPart, 1, Nothing, True, True)
            .Add("LotOrPhase", "", ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("UpperWeldType", 9, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("UpperWeldPreparation", 0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("UpperWeldSize", 6.0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("LowerWeldType", 9, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("LowerWeldPreparation", 0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("LowerWeldSize", 6.0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("WeldSingleLength", 0.0, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("WeldContinuous", 1, ePersistency.epPerPart, 1, Nothing, True, False)
            .Add("WeldText", "", ePersistency.epPerPart, 1, Nothing, True, False)
        End With
    End Sub

    ''' <summary>"Standard" (set-outs from the roof width) or "UserDefined".</summary>
    Public Property ApexSystemType As String
        Get
            Return CStr(Item("ApexSystemType").Value)
        End Get
        Set(value As String)
            Item("ApexSystemType").Value = value
        End Set
    End Property
    ''' <summary>"Restrained" or "NonRestrained": picks the accessory table row.</summary>
    Public Property CladdingType As String
        Get
            Return CStr(Item("CladdingType").Value)
        End Get
        Set(value As String)
            Item("CladdingType").Value = value
        End Set
    End Property
    ''' <summary>"AR" or "AN", as the accessory table row gave it.</summary>
    Public Property RestraintType As String
        Get
            Return CStr(Item("RestraintType").Value)
        End Get
        Set(value As String)
            Item("RestraintType").Value = value
        End Set
    End Property
    Public Property MirrorApexTie As Boolean
        Get
            Return CBool(Item("MirrorApexTie").Value)
        End Get
        Set(value As Boolean)
            Item("MirrorApexTie").Value = value
        End Set
    End Property
    Public Property LotOrPhase As String
        Get
            Return CStr(Item("LotOrPhase").Value)
        End Get
        Set(value As String)
            Item("LotOrPhase").Value = value
        End Set
    End Property
    Public Property UpperWeldType As Integer
        Get
            Return CInt(Item("UpperWeldType").Value)
        End Get
        Set(value As Integer)
            Item("UpperWeldType").Value = value
        End Set
    End Property
    Public Property UpperWeldPreparation As Integer
        Get
            Return CInt(Item("UpperWeldPreparation").Value)
        End Get
        Set(value As Integer)
            Item("UpperWeldPreparation").Value = value
        End Set
    End Property
    Public Property UpperWeldSize As Double
        Get
            Return CDbl(Item("UpperWeldSize").Value)
        End Get
        Set(value As Double)
            Item("UpperWeldSize").Value = value
        End Set
    End Property
    Public Property LowerWeldType As Integer
        Get
            Return CInt(Item("LowerWeldType").Value)
        End Get
        Set(value As Integer)
            Item("LowerWeldType").Value = value
        End Set
    End Property
    Public Property LowerWeldPreparation As Integer
        Get
            Return CInt(Item("LowerWeldPreparation").Value)
        End Get
        Set(value As Integer)
            Item("LowerWeldPreparation").Value = value
        End Set
    End Property
    Public Property LowerWeldSize As Double
        Get
            Return CDbl(Item("LowerWeldSize").Value)
        End Get
        Set(value As Double)
            Item("LowerWeldSize").Value = value
        End Set
    End Property
    Public Property WeldSingleLength As Double
        Get
            Return CDbl(Item("WeldSingleLength").Value)
        End Get
        Set(value As Double)
            Item("WeldSingleLength").Value = value
        End Set
    End Property
    Public Property WeldContinuous As Integer
        Get
            Return CInt(Item("WeldContinuous").Value)
        End Get
        Set(value As Integer)
            Item("WeldContinuous").Value = value
        End Set
    End Property
    Public Property WeldText As String
        Get
            Return CStr(Item("WeldText").Value)
        End Get
        Set(value As String)
            Item("WeldText").Value = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Asks for the two apex purlins, then for existing items to tie at (none is fine; only items of the
    ''' restrained sections are kept), and keeps them, in that order, as the joint's inputs.
    ''' </summary>
    Public Overrides Sub Query(pAstUI As AstUI)
        Dim inputs As AstObjectsArr = pAstUI.PickObjects(GeneralHelpers.DatabaseUtilities.GetGUIString(83952))
        If inputs.Count <> 2 Then Throw New CancelRuleException
        For Each picked As StraightBeam In pAstUI.PickObjects(GeneralHelpers.DatabaseUtilities.GetGUIString(83953))
            If Array.IndexOf(m_RestrainedNames, picked.getProfType().getSectionName()) >= 0 Then inputs.Add(picked)
        Next
        ThisJoint.InputObjects = inputs
    End Sub

    ''' <summary>Re-derives the rule's state from the joint's inputs: the two purlins, then the existing items.</summary>
    Public Overrides Sub CreateObjects()
        MyBase.CreateObjects()
        Dim inputs As AstObjectsArr = ThisJoint.InputObjects
        Purlin1 = inputs(0)
        Purlin2 = inputs(1)
        PurlinData = MemberSectionData.GetMemberSectionData(Purlin1.getProfType().getSectionName())
        SystemCS1 = ApexCS(Purlin1, Purlin2)
        SystemCS2 = ApexCS(Purlin2, Purlin1)
        RoofSlope1 = SystemCS1.ZAxis.GetAngle(ConstructionHelpers.ConstructVector3d(0, 0, 1)) * 180 / Math.PI
        RoofWidth = Purlin1.StartPoint.DistanceTo(Purlin1.EndPoint)
        ExistingItems = New BeamCollection
        For i As Integer = 2 To inputs.Count - 1
            ExistingItems.Add(inputs(i))
        Next
        NumberOfExistingItems = ExistingItems.Count
        ExistingReferencePoints = New Point3dArrayClass
        ' The rule counts the rows up from here.
        m_NumberOfRows = 0
        ReDim m_SettingOut(3)
        m_WeldRole = ConstructionHelpers.ConstructRole("Weld", eClassType.WldRole, False)
    End Sub

    ' The system CS of the purlin at the end from which its Y points towards the other purlin (turned half
    ' about Z at the far end otherwise), moved across half the web to its face.
    Private Function ApexCS(purlin As StraightBeam, other As StraightBeam) As CS3d
        Dim cs As CS3d = purlin.getSysCSStart()
        If cs.YAxis.GetAngle(other.getSysCSMid().Origin.Subtract(purlin.getSysCSMid().Origin)) > Math.PI / 2 Then
            cs = purlin.getSysCSEnd()
            cs.RotateCSAroundZ(Math.PI)
        End If
        cs.TranslateCS(ConstructionHelpers.ConstructVector3d(0, PurlinData.Thickness / 2, 0))
        Return cs
    End Function
End Class

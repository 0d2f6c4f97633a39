Public Class RoofApexTieBase1
    Inherits ASRuleBase
    Public Property PurlinData As MemberSectionData
    Public Property SystemCS1 As DSCGEOMCOMLib.CS3d
    Public Property SystemCS2 As DSCGEOMCOMLib.CS3d
    Public Property MirrorApexTie As Boolean
    Public Property RoofSlope1 As Double
    Public Property NumberOfExistingItems As Integer
    Public Property ExistingItems As BeamCollection
    Public Property ExistingReferencePoints As DSCGEOMCOMLib.Point3dArray
    Public Property ApexSystemType As String
    Public Property RestraintType As String
    Public Property Purlin1 As AstSTEELAUTOMATIONLib.StraightBeam
    Public Property Purlin2 As AstSTEELAUTOMATIONLib.StraightBeam
    Protected m_RestrainedNames() As String
    Public Property RoofWidth As Double
    Public Property CladdingType As String
    Public Property LotOrPhase As String
    Public Property UpperWeldType As Integer
    Public Property UpperWeldPreparation As Integer
    Public Property UpperWeldSize As Double
    Public Property LowerWeldType As Integer
    Public Property LowerWeldPreparation As Integer
    Public Property LowerWeldSize As Double
    Public Property WeldSingleLength As Double
    Public Property WeldContinuous As Integer
    Public Property WeldText As String
End Class

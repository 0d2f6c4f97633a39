Imports AstSTEELAUTOMATIONLib
Imports ASBaseLibrary

Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits SideAntiSagBase2
#Region "ISideRailAntiSagNew Interface"

#Region "ISideRailAntiSagNew - Design Parameters"

    ''' <summary>
    ''' Value as True means the section is C Section
    ''' </summary>
    Public Property IsCSection() As Boolean

    ''' <summary>
    ''' Side Rail restraint to Vertical Rail including clip
    ''' </summary>
    Public Property SideRailRestraintType() As String

    ''' <summary>
    '''  Cladding type of Side rail 
    ''' "N/A" if no cladding, "Single Side" if one sided, "Both Side" if two sided.Cladding type defines if EdgeStiffenerCleat is required
    ''' </summary>
    Public Property SideRailCladdingType() As String

    ''' <summary>
    ''' If value is Yes SideRailFlushWeb is all flush with nearest Purlin tip and cladding type must be "Both Sided" and 
    ''' Cant use with C section or top hat at left or right.
    ''' </summary>
    Public Property SideRailFlushWeb() As String

    ''' <summary>
    ''' VerticalRailFixingFace is specifies the side of the vertical rail where the side rail is to be connected.
    ''' Valid values are "Column", "Mullion" and "Both".
    ''' </summary>
    Public Property VerticalRailFixingFace() As String

    ''' <summary>
    ''' Value as True for SwapFirstType indicates SignChannels should be looked up by Sleeve 
    ''' instead of MemberSleeve to arrive lower 'main Web (TC75-A Sleeve)/ TC100-B Sleeve etc.
    ''' </summary>
    Public Property SwapFirstType() As Boolean
    ''' <summary>
    ''' Value as True means HSec section should be generated instead of using TopHat sections at first purlin
    ''' </summary>
    Public Property UseTopHat() As Boolean

    ''' <summary>
    ''' The value indicates the projection of the lower part of top hat over the first purlin
    ''' </summary>
    Public Property TopHatLowerProjection() As Double

    ''' <summary>
    ''' The value indicates the projection of the Upper part of top hat over the next purlin
    ''' </summary>
    Public Property TopHatUpperProjection() As Double

    ''' <summary>
    ''' Eaves Hanger Strut used or not.
    ''' </summary>
    Public Property EavesHangerStrut() As Boolean

    ''' <summary>
    ''' If eaves-strut is used, the value indicates whether an eaves-brace-cleat used to connect the end of the diagonal-brace to the eaves-strut.
    ''' </summary>
    Public Property EavesBraceCleat() As Boolean


    ''' <summary>
    ''' Holds False until set. Nothing in this class ties it to EavesBraceCleat, so it can be True
    ''' while EavesBraceCleat is False; read both before acting on it.
    ''' </summary>
    Public Property EavesBraceCleatChangeHand() As Boolean

    ''' <summary>
    ''' Value as True if user wants to use Design Rules
    ''' </summary>
    Public Property DiagonalBraceUseDesingRule() As Boolean

    ''' <summary>
    ''' Stored as plain text with no parsing or format check, so any string is kept as given. It is
    ''' Nothing until assigned, so readers must handle Nothing as well as an empty string.
    ''' </summary>
    Public Property DiagonalBraceRailLevels() As String

    ''' <summary>
    ''' Kept separately from DiagonalBraceUseDesingRule. Setting the design-rule flag does not clear
    ''' or change this value, so both can hold data at once.
    ''' </summary>
    Public Property DiagonalBraceProfile() As String

    ''' <summary>
    ''' Free text with no check against a list of allowed values. It is Nothing until assigned.
    ''' </summary>
    Public Property DiagonalBraceType() As String

    ''' <summary>
    ''' The value indicates the side of the diagonal-brace to be connected to upper purlin ( VerticalFitting only )
    ''' </summary>
    ''' <remarks>Valid values are "Left" and "Right".</remarks>
    Public Property SideDiagonalBraceTopFixingLeft() As String

    ''' <summary>
    ''' Holds 0 until set. No range check is made, so negative values and NaN are stored as given.
    ''' </summary>
    Public Property SideDiagonalBraceBoltPositionXLeft() As Double

    ''' <summary>
    ''' The value indicates the side of the diagonal-brace to be connected to purlin ( VerticalFitting only )
    ''' </summary>
    ''' <remarks>Valid values are True and False.True - both side brace top fixing is equal.
    ''' False - for different brace top fixing.</remarks>
    Public Property SideDiagonalBraceTopFixingEqualBothSides() As Boolean

    ''' <summary>
    ''' The value indicates the side of the diagonal-brace to be connected to purlin (without fitting)
    ''' </summary>
    ''' <remarks>Valid values are "Left" and "Right".</remarks>
    Public Property SideDiagonalBraceTopFixingRight() As String

    ''' <summary>
    ''' Stored separately from SideDiagonalBraceBoltPositionXLeft. Nothing here copies the left
    ''' value across when SideDiagonalBraceTopFixingEqualBothSides is True, so the two can differ
    ''' unless the caller keeps them in step.
    ''' </summary>
    Public Property SideDiagonalBraceBoltPositionXRight() As Double

    ''' <summary>
    ''' The value indicates first eligible bay should start from this minimum angle of diagonal-brace  with 
    ''' x-axis of vertical-rail of design-eave-purlin.
    ''' </summary>
    Public Property MinAngleOfDiagonalBrace() As Double

    ''' <summary>
    ''' The value indicates first eligible bay should start from this maxmimum angle of diagonal-brace  with 
    ''' x-axis of vertical-rail of design-eave-purlin.
    ''' </summary>
    Public Property MaxAngleOfDiagonalBrace() As Double

#End Region
#Region "ISideRailAntiSagNew - Parts Specification"
    ''' <summary>
    ''' Stored as given with no validation. It is Nothing until assigned.
    ''' </summary>
    Public Property LotOrPhase() As String
    ''' <summary>
    ''' This property gets or sets the Sag bar material.
    ''' </summary>
    Public Property SagbarMaterial() As String

    ''' <summary>
    ''' This property gets or sets the Sag bar posts coating.
    ''' </summary>
    Public Property SagbarCoating() As String

    ''' <summary>
    ''' Gets or sets the value of Sagbar Name
    ''' </summary>
    Public Property SagbarName() As String

    ''' <summary>
    ''' Gets or sets the value of Sagbar Commodity
    ''' </summary>
    Public Property SagbarCommodity() As String

    ''' <summary>
    ''' This property gets or sets the Sagbar posts SmartPart prefix.
    ''' </summary>
    Public Property SagbarPrefix() As String

    ''' <summary>
    ''' This property gets or sets the role of the Sagbar post i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property SagbarRoleName() As String

    ''' <summary>
    ''' Gets or sets ZenreNia Sagbar Others property
    ''' </summary>
    Public Property SagbarOthers() As String

    ''' <summary>
    ''' This property gets or sets the rigid fixing strut material.
    ''' </summary>
    Public Property RigidFixStrutMaterial() As String

    ''' <summary>
    ''' This property gets or sets the rigid fix strut coating.
    ''' </summary>
    Public Property RigidFixStrutCoating() As String

    ''' <summary>
    ''' Gets or sets theRigidFixStrut Name property
    ''' </summary>
    Public Property RigidFixStrutName() As String

    ''' <summary>
    ''' This property gets or sets the RigidFixStrut commodity
    ''' </summary>
    Public Property RigidFixStrutCommodity() As String

    ''' <summary>
    ''' This property gets or sets the RigidFixStrut SmartPart prefix.
    ''' </summary>
    Public Property RigidFixStrutPrefix() As String

    ''' <summary>
    ''' This property gets or sets the role of the posts i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property RigidFixStrutRoleName() As String

    ''' <summary>
    ''' Gets or sets theRigidFixStrut Others property
    ''' </summary>
    Public Property RigidFixStrutOthers() As String

    ''' <summary>
    ''' This property gets or sets the Vertical rail connector material.
    ''' </summary>
    Public Property VCRMaterial() As String

    ''' <summary>
    ''' This property gets or sets the Vertical rail connector coating.
    ''' </summary>
    Public Property VCRCoating() As String

    ''' <summary>
    ''' Gets or sets ZenreNiaVCR Name property
    ''' </summary>
    Public Property VCRName() As String

    ''' <summary>
    ''' This property gets or sets the Vertical rail connector commodity
    ''' </summary>
    Public Property VCRCommodity() As String

    ''' <summary>
    ''' This property gets or sets the Vertical rail connector SmartPart prefix.
    ''' </summary>
    Public Property VCRPrefix() As String

    ''' <summary>
    ''' This property gets or sets the role of the posts i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property VCRRoleName() As String

    ''' <summary>
    ''' Gets or sets ZenreNiaVCR Others property
    ''' </summary>
    Public Property VCROthers() As String

    ''' <summary>
    ''' This property gets or sets the WCP material.
    ''' </summary>
    Public Property WCPMaterial() As String

    ''' <summary>
    ''' This property gets or sets the WCP coating.
    ''' </summary>
    Public Property WCPCoating() As String

    ''' <summary>
    ''' Gets or sets the WCP Name property
    ''' </summary>
    Public Property WCPName() As String

    ''' <summary>
    ''' This property gets or sets the WCP commodity
    ''' </summary>
    Public Property WCPCommodity() As String

    ''' <summary>
    ''' This property gets or sets the WCP SmartPart prefix.
    ''' </summary>
    Public Property WCPPrefix() As String

    ''' <summary>
    ''' This property gets or sets the role of the WCP i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property WCPRoleName() As String

    ''' <summary>
    ''' This property gets or sets the attributes for the Others tab. Others contain the attributes which
    ''' are not attached to role label.
    ''' </summary>
    Public Property WCPOthers() As String
    ''' <summary>
    ''' This property gets or sets the TopHat material.
    ''' </summary>
    Public Property TopHatMaterial() As String

    ''' <summary>
    ''' This property gets or sets the TopHat Coating.
    ''' </summary>
    Public Property TopHatCoating() As String

    ''' <summary>
    ''' Gets or sets ZenreNiaTopHat Name property
    ''' </summary>
    Public Property TopHatName() As String

    ''' <summary>
    ''' This property gets or sets the TopHat Commodity
    ''' </summary>
    Public Property TopHatCommodity() As String

    ''' <summary>
    ''' This property gets or sets the TopHat SmartPart prefix.
    ''' </summary>
    Public Property TopHatPrefix() As String

    ''' <summary>
    ''' This property gets or sets the role of the TopHat i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property TopHatRoleName() As String

    ''' <summary>
    ''' This property gets or sets the attributes for the Others tab. Others contain the attributes which
    ''' are not attached to role label.
    ''' </summary>
    Public Property TopHatOthers() As String

    ''' <summary>
    ''' This property gets or sets the TopHatSleeve material.
    ''' </summary>
    Public Property TopHatSleeveMaterial() As String

    ''' <summary>
    ''' This property gets or sets the TopHatSleeve Coating.
    ''' </summary>
    Public Property TopHatSleeveCoating() As String

    ''' <summary>
    ''' Gets or sets ZenreNiaTopHatSleeve Name property
    ''' </summary>
    Public Property TopHatSleeveName() As String

    ''' <summary>
    ''' This property gets or sets the TopHatSleeve Commodity
    ''' </summary>
    Public Property TopHatSleeveCommodity() As String

    ''' <summary>
    ''' This property gets or sets the role of the TopHatSleeve i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property TopHatSleeveRoleName() As String


    ''' <summary>
    ''' This property gets or sets the TopHatSleeve SmartPart prefix.
    ''' </summary>
    Public Property TopHatSleevePrefix() As String

    ''' <summary>
    ''' This property gets or sets the attributes for the Others tab. Others contain the attributes which
    ''' are not attached to role label.
    ''' </summary>
    Public Property TopHatSleeveOthers() As String

    ''' <summary>
    ''' This property gets or sets the ClampPlate material.
    ''' </summary>
    Public Property ClampPlateMaterial() As String

    ''' <summary>
    ''' This property gets or sets the ClampPlate Coating.
    ''' </summary>
    Public Property ClampPlateCoating() As String

    ''' <summary>
    ''' Gets or sets ZenreNiaClampPlate Name property
    ''' </summary>
    Public Property ClampPlateName() As String

    ''' <summary>
    ''' This property gets or sets the ClampPlate Commodity
    ''' </summary>
    Public Property ClampPlateCommodity() As String

    ''' <summary>
    ''' This property gets or sets the ClampPlate SmartPart prefix.
    ''' </summary>
    Public Property ClampPlatePrefix() As String

    ''' <summary>
    ''' This property gets or sets the role of the ClampPlate i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property ClampPlateRoleName() As String

    ''' <summary>
    ''' This property gets or sets the attributes for the Others tab. Others contain the attributes which
    ''' are not attached to role label.
    ''' </summary>
    Public Property ClampPlateOthers() As String

    ''' <summary>
    ''' This property gets or sets the CounterformPlate material.
    ''' </summary>
    Public Property CounterformPlateMaterial() As String

    ''' <summary>
    ''' This property gets or sets the CounterformPlate Coating.
    ''' </summary>
    Public Property CounterformPlateCoating() As String

    ''' <summary>
    ''' Gets or sets ZenreNiaCounterformPlate Name property
    ''' </summary>
    Public Property CounterformPlateName() As String

    ''' <summary>
    ''' This property gets or sets the CounterformPlate Commodity
    ''' </summary>
    Public Property CounterformPlateCommodity() As String

    ''' <summary>
    ''' This property gets or sets the CounterformPlate SmartPart prefix.
    ''' </summary>
    Public Property CounterformPlatePrefix() As String

    ''' <summary>
    ''' This property gets or sets the role of the CounterformPlate i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property CounterformPlateRoleName() As String

    ''' <summary>
    ''' This property gets or sets the attributes for the Others tab. Others contain the attributes which
    ''' are not attached to role label.
    ''' </summary>
    Public Property CounterformPlateOthers() As String

    ''' <summary>
    ''' This property gets or sets the EavesHangerStrut material.
    ''' </summary>
    Public Property EavesHangerStrutMaterial() As String

    ''' <summary>
    ''' This property gets or sets the EavesHangerStrut coating.
    ''' </summary>
    Public Property EavesHangerStrutCoating() As String

    ''' <summary>
    ''' This property gets or sets the EavesHangerStrut Name
    ''' </summary>
    Public Property EavesHangerStrutName() As String

    ''' <summary>
    ''' This property gets or sets the EavesHangerStrut commodity
    ''' </summary>
    Public Property EavesHangerStrutCommodity() As String

    ''' <summary>
    ''' This property gets or sets the EavesHangerStrut SmartPart prefix.
    ''' </summary>
    Public Property EavesHangerStrutPrefix() As String

    ''' <summary>
    ''' This property gets or sets the EavesHangerStrut role name
    ''' </summary>
    Public Property EavesHangerStrutRoleName() As String

    ''' <summary>
    ''' This property gets or sets the EavesHangerStrut other attributes
    ''' </summary>
    Public Property EavesHangerStrutOthers() As String

    ''' <summary>
    ''' This property gets or sets the EavesStiffenerCleat material.
    ''' </summary>
    Public Property EavesStiffenerCleatMaterial() As String

    ''' <summary>
    ''' This property gets or sets the EavesStiffenerCleat coating.
    ''' </summary>
    Public Property EavesStiffenerCleatCoating() As String

    ''' <summary>
    ''' This property gets or sets the EavesStiffenerCleat Name.
    ''' </summary>
    Public Property EavesStiffenerCleatName() As String

    ''' <summary>
    ''' This property gets or sets the EavesStiffenerCleat Commodity
    ''' </summary>
    Public Property EavesStiffenerCleatCommodity() As String

    ''' <summary>
    ''' This property gets or sets the role of the posts i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property EavesStiffenerCleatRoleName() As String

    ''' <summary>
    ''' Gets or sets ZenreNia EavesStiffenerCleat Others property
    ''' </summary>
    Public Property EavesStiffenerCleatOthers() As String


    ''' <summary>
    ''' This property gets or sets the EavesBraceCleat material.
    ''' </summary>
    Public Property EavesBraceCleatMaterial() As String

    ''' <summary>
    ''' This property gets or sets the EavesBraceCleat coating.
    ''' </summary>
    Public Property EavesBraceCleatCoating() As String

    ''' <summary>
    ''' This property gets or sets the EavesBraceCleat Name.
    ''' </summary>
    Public Property EavesBraceCleatName() As String

    ''' <summary>
    ''' This property gets or sets the EavesBraceCleat Commodity
    ''' </summary>
    Public Property EavesBraceCleatCommodity() As String

    ''' <summary>
    ''' This property gets or sets the role of the posts i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property EavesBraceCleatRoleName() As String

    ''' <summary>
    ''' Gets or sets the ZenreNiaEavesBraceCleat Others property
    ''' </summary>
    Public Property EavesBraceCleatOthers() As String

    ''' <summary>
    ''' This property gets or sets the StrutEndCleat material.
    ''' </summary>
    Public Property StrutEndCleatMaterial() As String

    ''' <summary>
    ''' This property gets or sets the StrutEndCleat coating.
    ''' </summary>
    Public Property StrutEndCleatCoating() As String

    ''' <summary>
    ''' This property gets or sets the StrutEndCleat Name.
    ''' </summary>
    Public Property StrutEndCleatName() As String

    ''' <summary>
    ''' This property gets or sets the StrutEndCleat Commodity
    ''' </summary>
    Public Property StrutEndCleatCommodity() As String

    ''' <summary>
    ''' This property gets or sets the role of the posts i.e its attributes such as 
    ''' name, commodity code, material, grade, coating, etc.
    ''' </summary>
    Public Property StrutEndCleatRoleName() As String

    ''' <summary>
    '''  Gets or sets ZenreNia StrutEndCleat Others property
    ''' </summary>
    Public Property StrutEndCleatOthers() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBrace material.
    ''' </summary>
    Public Property DiagonalBraceMaterial() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBrace coating.
    ''' </summary>
    Public Property DiagonalBraceCoating() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraces Name
    ''' </summary>
    Public Property DiagonalBraceName() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraces commodity
    ''' </summary>
    Public Property DiagonalBraceCommodity() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraces SmartPart prefix.
    ''' </summary>
    Public Property DiagonalBracePrefix() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraces role name
    ''' </summary>
    Public Property DiagonalBraceRoleName() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraces other attributes
    ''' </summary>
    Public Property DiagonalBraceOthers() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraceHeavy material.
    ''' </summary>
    Public Property DiagonalBraceHeavyMaterial() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraceHeavy coating.
    ''' </summary>
    Public Property DiagonalBraceHeavyCoating() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraceHeavy Name
    ''' </summary>
    Public Property DiagonalBraceHeavyName() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraceHeavy commodity
    ''' </summary>
    Public Property DiagonalBraceHeavyCommodity() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraceHeavy SmartPart prefix.
    ''' </summary>
    Public Property DiagonalBraceHeavyPrefix() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraceHeavy role name
    ''' </summary>
    Public Property DiagonalBraceHeavyRoleName() As String

    ''' <summary>
    ''' This property gets or sets the DiagonalBraceHeavy other attributes
    ''' </summary>
    Public Property DiagonalBraceHeavyOthers() As String

    ''' <summary>
    ''' This property gets or sets the Bolts type.
    ''' </summary>
    Public Property BoltsType() As String

    ''' <summary>
    ''' This property gets or sets the Bolts grade.
    ''' </summary>
    Public Property BoltsGrade() As String

    ''' <summary>
    ''' This property gets or sets the Bolts assembly.
    ''' </summary>
    Public Property BoltsAssembly() As String

    ''' <summary>
    ''' This property gets or sets the Bolts coating.
    ''' </summary>
    Public Property BoltsCoating() As String

    ''' <summary>
    ''' This property gets or sets the role of the bolt i.e its attributes such as 
    ''' name, commodity code, material, grade, coating,  etc.
    ''' </summary>
    Public Property BoltsModelRoleName() As String

    ''' <summary>
    ''' Raw Integer code with no enum or range check, so any Integer is accepted. It holds 0 until
    ''' set, and a 0 cannot be told apart from an explicitly chosen 0.
    ''' </summary>
    Public Property UpperWeldType() As Integer

    ''' <summary>
    ''' Raw Integer code, stored unchecked. It holds 0 until set.
    ''' </summary>
    Public Property UpperWeldSurfaceShape() As Integer

    ''' <summary>
    ''' Raw Integer code, stored unchecked. It holds 0 until set.
    ''' </summary>
    Public Property UpperWeldPreparation() As Integer

    ''' <summary>
    ''' Holds 0 until set. Negative values and NaN are not rejected.
    ''' </summary>
    Public Property UpperWeldSize() As Double

    ''' <summary>
    ''' Lower-weld counterpart of UpperWeldType, kept as a separate value. Setting one never changes
    ''' the other.
    ''' </summary>
    Public Property LowerWeldType() As Integer

    ''' <summary>
    ''' Lower-weld counterpart of UpperWeldSurfaceShape, stored unchecked. It holds 0 until set.
    ''' </summary>
    Public Property LowerWeldSurfaceShape() As Integer

    ''' <summary>
    ''' Lower-weld counterpart of UpperWeldPreparation, stored unchecked. It holds 0 until set.
    ''' </summary>
    Public Property LowerWeldPreparation() As Integer

    ''' <summary>
    ''' Lower-weld counterpart of UpperWeldSize. It holds 0 until set, and no range check is made.
    ''' </summary>
    Public Property LowerWeldSize() As Double

    ''' <summary>
    ''' Holds 0 until set. Its sign and range are not checked here.
    ''' </summary>
    Public Property LowerWeldDistanceFromUpper() As Double

    ''' <summary>
    ''' Free text with no check against allowed values. It is Nothing until assigned.
    ''' </summary>
    Public Property WeldLocation() As String

    ''' <summary>
    ''' Holds 0 until set. No check relates it to WeldContinuous, so both can hold values at once.
    ''' </summary>
    Public Property WeldSingleLength() As Double

    ''' <summary>
    ''' Typed as Integer rather than Boolean, so any Integer is accepted, not just 0 and 1. It holds
    ''' 0 until set.
    ''' </summary>
    Public Property WeldContinuous() As Integer

    ''' <summary>
    ''' Stored as given. It is Nothing until assigned.
    ''' </summary>
    Public Property WeldText() As String

#End Region

#End Region

End Class

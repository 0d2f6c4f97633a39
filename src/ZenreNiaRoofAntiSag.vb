' Defines a COM-visible roof anti-sag connection for one manufacturer, built on RoofAntiSagBase1.
' Construction first runs the base constructor, then sets identity, version and table names, then
' registers joint properties with defaults, and finally fills a short list of allowed eaves-brace
' cleat names. SupplyProperties calls the base version before adding its own entries, so base
' entries come first in JointProperties. Every public property below is a typed wrapper that reads
' or writes one JointProperty entry by its string key. A wrapper's key must therefore match,
' character for character, a key passed to Add here or in the base class.
Imports System.Runtime.InteropServices
Imports ASBaseLibrary

<ComClass(ZenreNiaRoofAntiSag.ClassId, ZenreNiaRoofAntiSag.InterfaceId, ZenreNiaRoofAntiSag.EventsId)>
Partial Public Class ZenreNiaRoofAntiSag
    Inherits RoofAntiSagBase1

#Region "COM GUIDs"
    ''' <summary>
    ''' The ComClass attribute binds these three constant GUIDs to the class, its default interface
    ''' and its events interface. COM clients locate the class by these exact values, so they must
    ''' stay unchanged for already-registered clients to keep working.
    ''' </summary>
    Public Const ClassId As String = "0D602879-5164-460A-B6FD-36F5EE1215B6"
    Public Const InterfaceId As String = "cce72471-6a0b-497f-a858-29b7f993344e"
    Public Const EventsId As String = "6efe2bd5-50b3-4bcf-bd90-05bada5e3524"
#End Region

#Region "Constructor"

    ''' <summary>
    ''' The order matters because every wrapper property reads JointProperties by key, so the
    ''' entries have to exist before a property is read. Base setup runs first, then identity
    ''' fields, then the property set through SupplyProperties. After that come the eaves stiffener
    ''' flags, the sagbar profile and strut entries, and the cleat list.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Version = 5
        Me.ApplicationPrompt = ProVB.LC2037 'ZenreNia Roof Anti-Sag Connections
        Me.ManufacturerName = ManufacturerName_ZenreNia
        ' Both table names are plain strings, so a misspelling compiles cleanly and only shows up
        ' when the tables are looked up by name.
        Me.DefaultsTableName = "UK2_DFT_ZenreNiaCRAccessories"
        Me.TemplateTableName = "UK2_TPT_ZenreNiaRoofAntiSag"

        ' Set control members
        Me.AllowSelectingMixedSections = False
        'UK2_208 - Setting this to empty so that the profile can accept any purlin / rafter profile.  
        Me.ReferenceProfileHint = ""
        ' This call comes after the identity fields are set and before the entries added below. As
        ' a result, the base entries and this class's SupplyProperties entries are registered
        ' before DiagonalBraceProfile and the RigidFixStrut set.
        Call Me.SupplyProperties()

        'Zenrenia Roof antisag setting the Sagbar & EavesBrace selection at starting.
        Me.IsLowerEavesStiffenerSelectionRequired = True
        ' Both selection flags are set after SupplyProperties returns, so whatever value that
        ' method or its base leaves in them is replaced with True here.
        Me.IsUpperEavesStiffenerSelectionRequired = True

        ' Two groups of entries are added in the constructor rather than in SupplyProperties.
        ' DiagonalBraceProfile uses Job persistency, 3 as its fourth argument, and True for the
        ' last flag, like the other selection entries. The RigidFixStrut entries use 4 and False.
        With Me.JointProperties
            'UK2-317-Sagbar to be Wire on start up.
            .Add("DiagonalBraceProfile", "Wire", ePersistency.Job, 3, Nothing, True, True)

            '3rd party KP
            .Add("RigidFixStrutMaterial", "ColdRolled", ePersistency.Joint, 4, Nothing, True, False)
            .Add("RigidFixStrutCoating", "Galvanised", ePersistency.Joint, 4, Nothing, True, False)
            .Add("RigidFixStrutName", "", ePersistency.Joint, 4, Nothing, True, False)
            .Add("RigidFixStrutCommodity", "", ePersistency.Joint, 4, Nothing, True, False)
            ' The model role name is the only RigidFixStrut entry kept with Job persistency; the
            ' other six use Joint. Every item family added in SupplyProperties repeats this same
            ' split.
            .Add("RigidFixStrutModelRoleName", "Cold_Rolled_Strut", ePersistency.Job, 4, Nothing, True, False)
            .Add("RigidFixStrutPrefix", "RF", ePersistency.Joint, 4, Nothing, True, False)
            .Add("RigidFixStrutOthers", "", ePersistency.Joint, 4, Nothing, True, False)

        End With

        'ZENRENIA DiagonalBraceEavesBracing Area

        m_EavesBraceCleats = New System.String(2) {}

        'Allowing only selection 'HEB20', 'HEB24' and 'HEB28' cleats for EavesBrace.
        'UK2-279
        m_EavesBraceCleats(0) = "HIS EB20"
        ' The array was created with upper bound 2, so it holds exactly these three names at
        ' indices 0 to 2. To add a fourth name, the bound must be raised first, or assigning index
        ' 3 throws IndexOutOfRangeException.
        m_EavesBraceCleats(1) = "HIS EB24"
        m_EavesBraceCleats(2) = "HIS EB28"

        '*****************************************************************************
        'Diagonal Brace Eaves Bracing Development - End
        '*****************************************************************************
    End Sub

    ''' <summary>
    ''' Calling MyBase.SupplyProperties first puts the base entries in place before these are added.
    ''' Brace, sagbar and strut families each get seven keys: Material, Coating, Name, Commodity,
    ''' ModelRoleName, Prefix and Others. The cleat and angle families get the same set without
    ''' Prefix. Selection-style entries use Job persistency and True for the last flag, while the
    ''' item detail entries use False.
    ''' </summary>
    Protected Overrides Sub SupplyProperties()

        MyBase.SupplyProperties()

        With Me.JointProperties

            '7.2 Support Channel
            'Not considering for Zenrenia (Items 1.5.1, 1.6.1, 7.2.1, 7.2.2, 7.2.3, 7.2.4, 7.2.5, 7.2.6.)

            'Info from UK2_239.
            .Add("SagBarType", "Springfix", ePersistency.Job, 1, Nothing, True, True)

            '1.6 Cladding Type - using three seperate diagram but jointproperty is same.
            .Add("RoofCladdingType", "Restrained", ePersistency.Job, 1, Nothing, True, True)

            'HIS Eaves Bracing - Sel 1
            .Add("EavesTieType", "Standard", ePersistency.Job, 1, Nothing, True, True)

            'Zenrenia DiagonalBraceEavesBracing
            .Add("DiagonalBraceUseDesingRule", 1, ePersistency.Job, 1, Nothing, True, True)

            ' The purlin levels are held as one string value rather than a collection, and
            ' DiagonalBracePurlinLevels reads and writes that string unchanged.
            .Add("DiagonalBracePurlinLevels", New String(""), ePersistency.Job, 1, Nothing, True, True)

            .Add("DiagonalBraceType", "Standard", ePersistency.Job, 1, Nothing, True, True)

            ' The angle limits default to 27.5 and 47.5, a band 20 wide, and are kept per joint.
            ' Their Double wrappers store whatever is assigned without clamping, so they do not
            ' enforce that the minimum stays below the maximum.
            .Add("MinAngleOfDiagonalBrace", 27.5, ePersistency.Joint, 1, Nothing, True, False)  'UK2_317
            .Add("MaxAngleOfDiagonalBrace", 47.5, ePersistency.Joint, 1, Nothing, True, False)  'UK2_317

            ' The cantilever restraint defaults to RigidFixStrut, the same text that begins the
            ' strut item keys registered in the constructor.
            .Add("CantileverPurlinRestraintType", "RigidFixStrut", ePersistency.Job, 1, Nothing, True, True)

            ' LotOrPhase is the only entry in this method with 3 as its fourth argument. It is a
            ' Job-level string whose last flag is False.
            .Add("LotOrPhase", "", ePersistency.Job, 3, Nothing, True, False)

            'Sagbar profile only available in Rafters
            .Add("SagBarMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            .Add("SagBarCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("SagBarName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("SagBarCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("SagBarModelRoleName", "Cold_Rolled_Tie", ePersistency.Job, 1, Nothing, True, False)
            ' Each item family has its own two-letter prefix default: SG here, then ER, DB and DH
            ' below, and RF in the constructor. Changing one of them could make two families share
            ' a prefix.
            .Add("SagBarPrefix", "SG", ePersistency.Joint, 1, Nothing, True, False)
            .Add("SagBarOthers", "", ePersistency.Joint, 1, Nothing, True, False)

            'ZENRENIA EAVES BRACING Start
            ' Only for HIS Eaves Bracing -Sel 1
            .Add("EavesBraceMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            ' The eaves brace item uses the role name Cold_Rolled_Strut, the same role default as
            ' the RigidFixStrut set.
            .Add("EavesBraceCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceModelRoleName", "Cold_Rolled_Strut", ePersistency.Job, 1, Nothing, True, False)
            .Add("EavesBracePrefix", "ER", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceOthers", "", ePersistency.Joint, 1, Nothing, True, False)

            ' Cleat families use the role name Cold_Rolled_Acc and register no Prefix key, so no
            ' prefix wrapper exists for them.
            .Add("EavesBraceCleatMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceCleatCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceCleatName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceCleatCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Job, 1, Nothing, True, False)
            .Add("EavesBraceCleatOthers", "", ePersistency.Joint, 1, Nothing, True, False)

            ' These BW1 keys contain the word Angle, but the wrappers that read them are named
            ' EavesBraceCleatBW1. When tracing where they are used, search by the key text.
            .Add("EavesBraceBW1AngleMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceBW1AngleCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceBW1AngleName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceBW1AngleCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesBraceBW1AngleModelRoleName", "Cold_Rolled_Acc", ePersistency.Job, 1, Nothing, True, False)
            .Add("EavesBraceBW1AngleOthers", "", ePersistency.Joint, 1, Nothing, True, False)

            ' The stiffener cleat entries are read through the EavesStiffenerCleat wrappers, which
            ' pair with the stiffener selection flags set in the constructor.
            .Add("EavesStiffenerCleatMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesStiffenerCleatCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesStiffenerCleatName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesStiffenerCleatCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("EavesStiffenerCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Job, 1, Nothing, True, False)
            .Add("EavesStiffenerCleatOthers", "", ePersistency.Joint, 1, Nothing, True, False)

            ' The FBCleat keys are read through properties named FixingBracketCleat, so the key
            ' and the property name differ.
            .Add("FBCleatMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            .Add("FBCleatCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("FBCleatName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("FBCleatCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("FBCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Job, 1, Nothing, True, False)
            .Add("FBCleatOthers", "", ePersistency.Joint, 1, Nothing, True, False)

            ' The strut end cleat set follows the same six-key cleat pattern, with Cold_Rolled_Acc
            ' as its role and no Prefix.
            .Add("StrutEndCleatMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            .Add("StrutEndCleatCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("StrutEndCleatName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("StrutEndCleatCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("StrutEndCleatModelRoleName", "Cold_Rolled_Acc", ePersistency.Job, 1, Nothing, True, False)
            .Add("StrutEndCleatOthers", "", ePersistency.Joint, 1, Nothing, True, False)

            'ZENRENIA

            'DiagonalBrace
            .Add("DiagonalBraceMaterial", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            ' The standard diagonal brace uses the role name Cold_Rolled_Diag_Tie with prefix DB.
            .Add("DiagonalBraceCoating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBraceName", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBraceCommodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBraceModelRoleName", "Cold_Rolled_Diag_Tie", ePersistency.Job, 1, Nothing, True, False)
            .Add("DiagonalBracePrefix", "DB", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBraceOthers", "", ePersistency.Joint, 1, Nothing, True, False)


            'DiagonalBrace(Heavy)
            .Add("DiagonalBrace(Heavy)Material", "ColdRolled", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBrace(Heavy)Coating", "Galvanised", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBrace(Heavy)Name", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBrace(Heavy)Commodity", "", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBrace(Heavy)ModelRoleName", "Cold_Rolled_Diag_Tie", ePersistency.Job, 1, Nothing, True, False)
            .Add("DiagonalBrace(Heavy)Prefix", "DH", ePersistency.Joint, 1, Nothing, True, False)
            .Add("DiagonalBrace(Heavy)Others", "", ePersistency.Joint, 1, Nothing, True, False)


        End With

    End Sub

#End Region

#Region "Joint Connection Properties"

#Region "Sagbar (evaluated and highlighted)"
    ''' <summary>
    ''' Each wrapper returns the entry's Value on read and assigns it on write, with no validation.
    ''' The Value is converted implicitly to the property's type. This one reads the entry the
    ''' constructor adds with default Wire.
    ''' </summary>
    Public Property DiagonalBraceProfile() As String
        Get
            Return Me.JointProperty("DiagonalBraceProfile").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("DiagonalBraceProfile").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The RigidFixStrut wrappers read the seven entries added in the constructor, all of which
    ''' default to ColdRolled, Galvanised, RF or an empty value.
    ''' </summary>
    Public Property RigidFixStrutMaterial() As String
        Get
            Return Me.JointProperty("RigidFixStrutMaterial").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RigidFixStrutMaterial").Value = value
        End Set
    End Property


    Public Property RigidFixStrutCoating() As String
        Get
            Return Me.JointProperty("RigidFixStrutCoating").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RigidFixStrutCoating").Value = value
        End Set
    End Property

    Public Property RigidFixStrutName() As String
        Get
            Return Me.JointProperty("RigidFixStrutName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RigidFixStrutName").Value = value
        End Set
    End Property

    Public Property RigidFixStrutCommodity() As String
        Get
            Return Me.JointProperty("RigidFixStrutCommodity").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RigidFixStrutCommodity").Value = value
        End Set
    End Property

    Public Property RigidFixStrutPrefix() As String
        Get
            Return Me.JointProperty("RigidFixStrutPrefix").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RigidFixStrutPrefix").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The property is named RoleName, but its key is RigidFixStrutModelRoleName; every RoleName
    ''' property in this class follows that pattern.
    ''' </summary>
    Public Property RigidFixStrutRoleName() As String
        Get
            Return Me.JointProperty("RigidFixStrutModelRoleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RigidFixStrutModelRoleName").Value = value
        End Set
    End Property

    Public Property RigidFixStrutOthers() As String
        Get
            Return Me.JointProperty("RigidFixStrutOthers").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RigidFixStrutOthers").Value = value
        End Set
    End Property

    'UK2-239
    Public Property SagbarType() As String
        Get
            Return Me.JointProperty("SagBarType").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarType").Value = value
        End Set
    End Property

    'UK2_271
    Public Property CladdingType() As String
        Get
            Return Me.JointProperty("RoofCladdingType").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("RoofCladdingType").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike its neighbours, this wrapper calls JointProperty without the Me prefix, which
    ''' resolves to the same inherited member.
    ''' </summary>
    Public Property EavesTieType() As String
        Get
            Return JointProperty("EavesTieType").Value
        End Get
        Set(ByVal value As String)
            JointProperty("EavesTieType").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The stored value is an integer flag defaulting to 1. The getter returns True only when the
    ''' value equals 1, so a stored 2 would read as False. The setter writes back exactly 1 or 0.
    ''' </summary>
    Public Property DiagonaBraceDesingRule() As Boolean
        Get
            If (Me.JointProperty("DiagonalBraceUseDesingRule").Value = 1) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If (value = True) Then
                Me.JointProperty("DiagonalBraceUseDesingRule").Value = 1
            Else
                Me.JointProperty("DiagonalBraceUseDesingRule").Value = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' An empty value is the job-level default registered in SupplyProperties.
    ''' </summary>
    Public Property DiagonalBracePurlinLevels() As String
        Get
            Return Me.JointProperty("DiagonalBracePurlinLevels").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("DiagonalBracePurlinLevels").Value = value
        End Set
    End Property

    Public Property DiagonalBraceType() As String
        Get
            Return Me.JointProperty("DiagonalBraceType").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("DiagonalBraceType").Value = value
        End Set
    End Property

    ''' <summary>
    ''' CantileverType maps to the key CantileverPurlinRestraintType, whose default is
    ''' RigidFixStrut.
    ''' </summary>
    Public Property CantileverType() As String
        Get
            Return Me.JointProperty("CantileverPurlinRestraintType").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("CantileverPurlinRestraintType").Value = value
        End Set
    End Property

    ''' <summary>
    ''' LotOrPhase is a job-level string that is passed through as given.
    ''' </summary>
    Public Property LotOrPhase() As String
        Get
            Return Me.JointProperty("LotOrPhase").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("LotOrPhase").Value = value
        End Set
    End Property

    'UK2-317
    Public Property MinimumDiagonalBraceAngle() As Double
        Get
            Return Me.JointProperty("MinAngleOfDiagonalBrace").Value
        End Get
        Set(ByVal value As Double)
            Me.JointProperty("MinAngleOfDiagonalBrace").Value = value
        End Set
    End Property

    'UK2-317
    Public Property MaximumDiagonalBraceAngle() As Double
        Get
            Return Me.JointProperty("MaxAngleOfDiagonalBrace").Value
        End Get
        Set(ByVal value As Double)
            Me.JointProperty("MaxAngleOfDiagonalBrace").Value = value
        End Set
    End Property


    ''' <summary>
    ''' The property names use Sagbar, while the keys use SagBar. Key lookup follows the key text,
    ''' so keep the capitalisation when adding entries.
    ''' </summary>
    Public Property SagbarMaterial() As String
        Get
            Return Me.JointProperty("SagBarMaterial").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarMaterial").Value = value
        End Set
    End Property

    Public Property SagbarCoating() As String
        Get
            Return Me.JointProperty("SagBarCoating").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarCoating").Value = value
        End Set
    End Property

    Public Property SagbarName() As String
        Get
            Return Me.JointProperty("SagBarName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarName").Value = value
        End Set
    End Property

    Public Property SagbarCommodity() As String
        Get
            Return Me.JointProperty("SagBarCommodity").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarCommodity").Value = value
        End Set
    End Property

    Public Property SagbarPrefix() As String
        Get
            Return Me.JointProperty("SagBarPrefix").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarPrefix").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Reads SagBarModelRoleName, which defaults to Cold_Rolled_Tie at job level, unlike the
    ''' Joint-level sagbar details above.
    ''' </summary>
    Public Property SagbarRoleName() As String
        Get
            Return Me.JointProperty("SagBarModelRoleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarModelRoleName").Value = value
        End Set
    End Property

    Public Property SagbarOthers() As String
        Get
            Return Me.JointProperty("SagBarOthers").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("SagBarOthers").Value = value
        End Set
    End Property
#End Region

#Region "EavesBrace Properties"
    ''' <summary>
    ''' The eaves brace wrappers cover all seven keys of that family, including its ER prefix.
    ''' </summary>
    Public Property EavesBraceMaterial() As String
        Get
            Return Me.JointProperty("EavesBraceMaterial").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceMaterial").Value = value
        End Set
    End Property

    Public Property EavesBraceCoating() As String
        Get
            Return Me.JointProperty("EavesBraceCoating").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCoating").Value = value
        End Set
    End Property

    Public Property EavesBraceName() As String
        Get
            Return Me.JointProperty("EavesBraceName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceName").Value = value
        End Set
    End Property

    Public Property EavesBraceCommodity() As String
        Get
            Return Me.JointProperty("EavesBraceCommodity").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCommodity").Value = value
        End Set
    End Property

    Public Property EavesBracePrefix() As String
        Get
            Return Me.JointProperty("EavesBracePrefix").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBracePrefix").Value = value
        End Set
    End Property

    Public Property EavesBraceRoleName() As String
        Get
            Return Me.JointProperty("EavesBraceModelRoleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceModelRoleName").Value = value
        End Set
    End Property

    Public Property EavesBraceOthers() As String
        Get
            Return Me.JointProperty("EavesBraceOthers").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceOthers").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The cleat wrappers cover the six cleat keys; there is no prefix property because no
    ''' EavesBraceCleatPrefix entry is registered.
    ''' </summary>
    Public Property EavesBraceCleatMaterial() As String
        Get
            Return Me.JointProperty("EavesBraceCleatMaterial").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCleatMaterial").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatCoating() As String
        Get
            Return Me.JointProperty("EavesBraceCleatCoating").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCleatCoating").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatName() As String
        Get
            Return Me.JointProperty("EavesBraceCleatName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCleatName").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatCommodity() As String
        Get
            Return Me.JointProperty("EavesBraceCleatCommodity").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCleatCommodity").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatRoleName() As String
        Get
            Return Me.JointProperty("EavesBraceCleatModelRoleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCleatModelRoleName").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatOthers() As String
        Get
            Return Me.JointProperty("EavesBraceCleatOthers").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceCleatOthers").Value = value
        End Set
    End Property


    'BW1
    Public Property EavesBraceCleatBW1Material() As String
        Get
            Return Me.JointProperty("EavesBraceBW1AngleMaterial").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceBW1AngleMaterial").Value = value
        End Set
    End Property


    Public Property EavesBraceCleatBW1Coating() As String
        Get
            Return Me.JointProperty("EavesBraceBW1AngleCoating").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceBW1AngleCoating").Value = value
        End Set
    End Property


    Public Property EavesBraceCleatBW1Name() As String
        Get
            Return Me.JointProperty("EavesBraceBW1AngleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceBW1AngleName").Value = value
        End Set
    End Property


    Public Property EavesBraceCleatBW1Commodity() As String
        Get
            Return Me.JointProperty("EavesBraceBW1AngleCommodity").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceBW1AngleCommodity").Value = value
        End Set
    End Property


    Public Property EavesBraceCleatBW1RoleName() As String
        Get
            Return Me.JointProperty("EavesBraceBW1AngleModelRoleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceBW1AngleModelRoleName").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatBW1Others() As String
        Get
            Return Me.JointProperty("EavesBraceBW1AngleOthers").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesBraceBW1AngleOthers").Value = value
        End Set
    End Property


    ''' <summary>
    ''' The stiffener cleat wrappers read six keys and have no Prefix, matching the cleat pattern.
    ''' </summary>
    Public Property EavesStiffenerCleatMaterial() As String
        Get
            Return Me.JointProperty("EavesStiffenerCleatMaterial").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesStiffenerCleatMaterial").Value = value
        End Set
    End Property

    Public Property EavesStiffenerCleatCoating() As String
        Get
            Return Me.JointProperty("EavesStiffenerCleatCoating").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesStiffenerCleatCoating").Value = value
        End Set
    End Property

    Public Property EavesStiffenerCleatName() As String
        Get
            Return Me.JointProperty("EavesStiffenerCleatName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesStiffenerCleatName").Value = value
        End Set
    End Property

    Public Property EavesStiffenerCleatCommodity() As String
        Get
            Return Me.JointProperty("EavesStiffenerCleatCommodity").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesStiffenerCleatCommodity").Value = value
        End Set
    End Property

    Public Property EavesStiffenerCleatRoleName() As String
        Get
            Return Me.JointProperty("EavesStiffenerCleatModelRoleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesStiffenerCleatModelRoleName").Value = value
        End Set
    End Property

    Public Property EavesStiffenerCleatOthers() As String
        Get
            Return Me.JointProperty("EavesStiffenerCleatOthers").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("EavesStiffenerCleatOthers").Value = value
        End Set
    End Property
#End Region

#Region "Fixing Bracket CleatProperties"
    ''' <summary>
    ''' The fixing bracket wrappers expose five of the six FBCleat keys. FBCleatOthers is registered
    ''' but has no wrapper in this region.
    ''' </summary>
    Public Property FixingBracketCleatMaterial() As String
        Get
            Return Me.JointProperty("FBCleatMaterial").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("FBCleatMaterial").Value = value
        End Set
    End Property

    Public Property FixingBracketCleatCoating() As String
        Get
            Return Me.JointProperty("FBCleatCoating").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("FBCleatCoating").Value = value
        End Set
    End Property

    Public Property FixingBracketCleatName() As String
        Get
            Return Me.JointProperty("FBCleatName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("FBCleatName").Value = value
        End Set
    End Property

    Public Property FixingBracketCleatCommodity() As String
        Get
            Return Me.JointProperty("FBCleatCommodity").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("FBCleatCommodity").Value = value
        End Set
    End Property

    Public Property FixingBracketCleatRoleName() As String
        Get
            Return Me.JointProperty("FBCleatModelRoleName").Value
        End Get
        Set(ByVal value As String)
            Me.JointProperty("FBCleatModelRoleName").Value = value
        End Set
    End Property
#End Region

#End Region

    ''' <summary>
    ''' The weld array is created with upper bound 3, giving four slots at indices 0 to 3. All of
    ''' them are Nothing until assigned. The field initializer runs after the base constructor and
    ''' before the rest of the constructor body.
    ''' </summary>
    Private m_FirstRowWelds As AstSTEELAUTOMATIONLib.Weld() = New AstSTEELAUTOMATIONLib.Weld(3) {}

End Class

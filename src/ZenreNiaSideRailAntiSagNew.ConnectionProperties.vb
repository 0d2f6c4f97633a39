' Exposes the connection's settings as typed properties, each one a thin wrapper over a
' string-keyed entry reached through the default indexer Me(key), whose Value holds the data.
' Every getter reads that Value and converts it with CType, CStr, CInt or CDbl, and every setter
' writes the incoming value back to the same key without any check or conversion. The keyed
' entries are the only state: no property keeps a field of its own or reads another property, so
' they can be read or set in any order. The groups cover the eaves brace cleat, the strut end
' cleat, the diagonal brace and its heavy variant, the bolts and the upper and lower welds.
Partial Public Class ZenreNiaSideRailAntiSagNew
    Inherits ASBaseLibrary.SideAntiSagBase2
    Implements _ZenreNiaSideRailAntiSagNew
#Region "Properties"

    'Eaves Brace Cleat
    Public Property EavesBraceCleatCommodity As String Implements _ZenreNiaSideRailAntiSagNew.EavesBraceCleatCommodity
        Get
            ' The key string, not the property name, decides which entry is used. A Value of
            ' Nothing comes back as Nothing from CType to String.
            Return CType(Me("EavesBraceCleatCommodity").Value, String)
        End Get
        Set(ByVal value As String)
            Me("EavesBraceCleatCommodity").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatRoleName As String Implements _ZenreNiaSideRailAntiSagNew.EavesBraceCleatRoleName
        Get
            ' The key puts "Model" before "RoleName", so it differs from the property name;
            ' writing "EavesBraceCleatRoleName" here would address a different entry than the
            ' setter below.
            Return CType(Me("EavesBraceCleatModelRoleName").Value, String)
        End Get
        Set(ByVal value As String)
            ' Must stay the same key as the getter, or a value set through this property would not
            ' read back.
            Me("EavesBraceCleatModelRoleName").Value = value
        End Set
    End Property

    Public Property EavesBraceCleatOthers As String Implements _ZenreNiaSideRailAntiSagNew.EavesBraceCleatOthers
        Get
            ' The "Others" entry is plain text; nothing here parses or checks it.
            Return CType(Me("EavesBraceCleatOthers").Value, String)
        End Get
        Set(ByVal value As String)
            Me("EavesBraceCleatOthers").Value = value
        End Set
    End Property

    'Strut Cleat End
    Public Property StrutEndCleatMaterial As String Implements _ZenreNiaSideRailAntiSagNew.StrutEndCleatMaterial
        Get
            ' The strut end cleat group uses keys equal to the property names, with one exception:
            ' the role name, which again uses "ModelRoleName".
            Return CType(Me("StrutEndCleatMaterial").Value, String)
        End Get
        Set(ByVal value As String)
            Me("StrutEndCleatMaterial").Value = value
        End Set
    End Property

    Public Property StrutEndCleatCoating As String Implements _ZenreNiaSideRailAntiSagNew.StrutEndCleatCoating
        Get
            Return CType(Me("StrutEndCleatCoating").Value, String)
        End Get
        Set(ByVal value As String)
            Me("StrutEndCleatCoating").Value = value
        End Set
    End Property

    Public Property StrutEndCleatName As String Implements _ZenreNiaSideRailAntiSagNew.StrutEndCleatName
        Get
            Return CType(Me("StrutEndCleatName").Value, String)
        End Get
        Set(ByVal value As String)
            Me("StrutEndCleatName").Value = value
        End Set
    End Property

    Public Property StrutEndCleatCommodity As String Implements _ZenreNiaSideRailAntiSagNew.StrutEndCleatCommodity
        Get
            ' The cleat groups have no Prefix entry; only the two diagonal brace groups below
            ' carry one.
            Return CType(Me("StrutEndCleatCommodity").Value, String)
        End Get
        Set(ByVal value As String)
            Me("StrutEndCleatCommodity").Value = value
        End Set
    End Property

    Public Property StrutEndCleatRoleName As String Implements _ZenreNiaSideRailAntiSagNew.StrutEndCleatRoleName
        Get
            ' Same "Model" insertion as the eaves cleat role name, giving
            ' "StrutEndCleatModelRoleName" for the StrutEndCleatRoleName property.
            Return CType(Me("StrutEndCleatModelRoleName").Value, String)
        End Get
        Set(ByVal value As String)
            Me("StrutEndCleatModelRoleName").Value = value
        End Set
    End Property

    Public Property StrutEndCleatOthers As String Implements _ZenreNiaSideRailAntiSagNew.StrutEndCleatOthers
        Get
            Return CType(Me("StrutEndCleatOthers").Value, String)
        End Get
        Set(ByVal value As String)
            Me("StrutEndCleatOthers").Value = value
        End Set
    End Property

    'Diagonal Brace
    Public Property DiagonalBraceMaterial As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceMaterial
        Get
            ' The diagonal brace group adds Prefix to the cleat fields; each key matches its
            ' property name except the role name.
            Return CType(Me("DiagonalBraceMaterial").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBraceMaterial").Value = value
        End Set
    End Property

    Public Property DiagonalBraceCoating As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceCoating
        Get
            Return CType(Me("DiagonalBraceCoating").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBraceCoating").Value = value
        End Set
    End Property

    Public Property DiagonalBraceName As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceName
        Get
            Return CType(Me("DiagonalBraceName").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBraceName").Value = value
        End Set
    End Property

    Public Property DiagonalBraceCommodity As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceCommodity
        Get
            Return CType(Me("DiagonalBraceCommodity").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBraceCommodity").Value = value
        End Set
    End Property

    Public Property DiagonalBracePrefix As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBracePrefix
        Get
            ' Stored and returned as given; no formatting is applied to the prefix.
            Return CType(Me("DiagonalBracePrefix").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBracePrefix").Value = value
        End Set
    End Property

    Public Property DiagonalBraceRoleName As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceRoleName
        Get
            ' Key is "DiagonalBraceModelRoleName", following the same role-name pattern as the
            ' cleats.
            Return CType(Me("DiagonalBraceModelRoleName").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBraceModelRoleName").Value = value
        End Set
    End Property

    Public Property DiagonalBraceOthers As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceOthers
        Get
            Return CType(Me("DiagonalBraceOthers").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBraceOthers").Value = value
        End Set
    End Property

    'Diagonal Brace Heavy
    Public Property DiagonalBraceHeavyMaterial As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceHeavyMaterial
        Get
            ' The heavy variant's keys spell "DiagonalBrace(Heavy)" with parentheses, while the
            ' property names drop them; "DiagonalBraceHeavyMaterial" as a key would be a separate
            ' entry.
            Return CType(Me("DiagonalBrace(Heavy)Material").Value, String)
        End Get
        Set(ByVal value As String)
            ' Writes to the heavy entry only; the light DiagonalBraceMaterial entry is untouched,
            ' so the two groups can hold different values.
            Me("DiagonalBrace(Heavy)Material").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeavyCoating As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceHeavyCoating
        Get
            Return CType(Me("DiagonalBrace(Heavy)Coating").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBrace(Heavy)Coating").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeavyName As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceHeavyName
        Get
            Return CType(Me("DiagonalBrace(Heavy)Name").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBrace(Heavy)Name").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeavyCommodity As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceHeavyCommodity
        Get
            Return CType(Me("DiagonalBrace(Heavy)Commodity").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBrace(Heavy)Commodity").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeavyPrefix As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceHeavyPrefix
        Get
            Return CType(Me("DiagonalBrace(Heavy)Prefix").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBrace(Heavy)Prefix").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeavyRoleName As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceHeavyRoleName
        Get
            ' Combines both key quirks: the parenthesised "(Heavy)" and the "Model" before
            ' "RoleName".
            Return CType(Me("DiagonalBrace(Heavy)ModelRoleName").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBrace(Heavy)ModelRoleName").Value = value
        End Set
    End Property

    Public Property DiagonalBraceHeavyOthers As String Implements _ZenreNiaSideRailAntiSagNew.DiagonalBraceHeavyOthers
        Get
            Return CType(Me("DiagonalBrace(Heavy)Others").Value, String)
        End Get
        Set(ByVal value As String)
            Me("DiagonalBrace(Heavy)Others").Value = value
        End Set
    End Property

    'Bolt
    Public Property BoltsType As String Implements _ZenreNiaSideRailAntiSagNew.BoltsType
        Get
            ' Bolt settings are all strings; any meaning of type, grade or assembly values is left
            ' to whoever reads them.
            Return CType(Me("BoltsType").Value, String)
        End Get
        Set(ByVal value As String)
            Me("BoltsType").Value = value
        End Set
    End Property

    Public Property BoltsGrade As String Implements _ZenreNiaSideRailAntiSagNew.BoltsGrade
        Get
            Return CType(Me("BoltsGrade").Value, String)
        End Get
        Set(ByVal value As String)
            Me("BoltsGrade").Value = value
        End Set
    End Property

    Public Property BoltsAssembly As String Implements _ZenreNiaSideRailAntiSagNew.BoltsAssembly
        Get
            Return CType(Me("BoltsAssembly").Value, String)
        End Get
        Set(ByVal value As String)
            Me("BoltsAssembly").Value = value
        End Set
    End Property

    Public Property BoltsCoating As String Implements _ZenreNiaSideRailAntiSagNew.BoltsCoating
        Get
            Return CType(Me("BoltsCoating").Value, String)
        End Get
        Set(ByVal value As String)
            Me("BoltsCoating").Value = value
        End Set
    End Property

    Public Property BoltsModelRoleName As String Implements _ZenreNiaSideRailAntiSagNew.BoltsModelRoleName
        Get
            ' Unlike the brace and cleat groups, this property is already named
            ' BoltsModelRoleName, so key and name match here.
            Return CType(Me("BoltsModelRoleName").Value, String)
        End Get
        Set(ByVal value As String)
            Me("BoltsModelRoleName").Value = value
        End Set
    End Property

    'Weld
    Public Property UpperWeldType As Integer Implements _ZenreNiaSideRailAntiSagNew.UpperWeldType
        Get
            ' CType from an Object to Integer gives 0 for Nothing, converts a numeric string such
            ' as "2" to 2, rounds a Double half to even (2.5 gives 2, 3.5 gives 4) and throws
            ' InvalidCastException for text that is not a number.
            Return CType(Me("UpperWeldType").Value, Integer)
        End Get
        Set(ByVal value As Integer)
            ' The Integer is stored boxed as is, so a later read of this entry converts it back
            ' without loss.
            Me("UpperWeldType").Value = value
        End Set
    End Property

    Public Property UpperWeldSurfaceShape As Integer Implements _ZenreNiaSideRailAntiSagNew.UpperWeldSurfaceShape
        Get
            ' Same Integer conversion rules as UpperWeldType; shape codes are not range-checked
            ' here.
            Return CType(Me("UpperWeldSurfaceShape").Value, Integer)
        End Get
        Set(ByVal value As Integer)
            Me("UpperWeldSurfaceShape").Value = value
        End Set
    End Property

    Public Property UpperWeldPreparation As Integer Implements _ZenreNiaSideRailAntiSagNew.UpperWeldPreparation
        Get
            Return CType(Me("UpperWeldPreparation").Value, Integer)
        End Get
        Set(ByVal value As Integer)
            Me("UpperWeldPreparation").Value = value
        End Set
    End Property

    Public Property UpperWeldSize As Double Implements _ZenreNiaSideRailAntiSagNew.UpperWeldSize
        Get
            ' CType to Double gives 0.0 for Nothing and widens a stored Integer, so a Value of 6
            ' reads as 6.0.
            Return CType(Me("UpperWeldSize").Value, Double)
        End Get
        Set(ByVal value As Double)
            ' No bound is enforced; zero or negative sizes are stored and returned unchanged.
            Me("UpperWeldSize").Value = value
        End Set
    End Property

    Public Property LowerWeldType As Integer Implements _ZenreNiaSideRailAntiSagNew.LowerWeldType
        Get
            ' The lower weld mirrors the upper weld field by field in separate entries; setting
            ' one side never changes the other.
            Return CType(Me("LowerWeldType").Value, Integer)
        End Get
        Set(ByVal value As Integer)
            Me("LowerWeldType").Value = value
        End Set
    End Property

    Public Property LowerWeldSurfaceShape As Integer Implements _ZenreNiaSideRailAntiSagNew.LowerWeldSurfaceShape
        Get
            Return CType(Me("LowerWeldSurfaceShape").Value, Integer)
        End Get
        Set(ByVal value As Integer)
            Me("LowerWeldSurfaceShape").Value = value
        End Set
    End Property

    Public Property LowerWeldPreparation As Integer Implements _ZenreNiaSideRailAntiSagNew.LowerWeldPreparation
        Get
            Return CType(Me("LowerWeldPreparation").Value, Integer)
        End Get
        Set(ByVal value As Integer)
            Me("LowerWeldPreparation").Value = value
        End Set
    End Property

    Public Property LowerWeldSize As Double Implements _ZenreNiaSideRailAntiSagNew.LowerWeldSize
        Get
            ' Same Double conversion as UpperWeldSize; the two sizes are independent and not
            ' compared anywhere in these properties.
            Return CType(Me("LowerWeldSize").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me("LowerWeldSize").Value = value
        End Set
    End Property

    Public Property LowerWeldDistanceFromUpper As Double Implements _ZenreNiaSideRailAntiSagNew.LowerWeldDistanceFromUpper
        Get
            ' Only the lower weld carries an offset; it is stored as a plain Double with no check
            ' against the weld sizes or lengths.
            Return CType(Me("LowerWeldDistanceFromUpper").Value, Double)
        End Get
        Set(ByVal value As Double)
            Me("LowerWeldDistanceFromUpper").Value = value
        End Set
    End Property


    Public Property WeldLocation As String Implements _ZenreNiaSideRailAntiSagNew.WeldLocation
        Get
            ' CStr on an Object behaves as CType(..., String) does in the other getters, so
            ' Nothing also comes back as Nothing.
            Return CStr(Me("WeldLocation").Value)
        End Get
        Set(ByVal value As String)
            Me("WeldLocation").Value = value
        End Set
    End Property

    Public Property WeldSingleLength As Double Implements _ZenreNiaSideRailAntiSagNew.WeldSingleLength
        Get
            ' CDbl parses a string Value using the current culture, so the decimal separator it
            ' expects depends on the machine's settings; a stored Double is returned directly.
            Return CDbl(Me("WeldSingleLength").Value)
        End Get
        Set(ByVal value As Double)
            Me("WeldSingleLength").Value = value
        End Set
    End Property

    Public Property WeldContinuous As Integer Implements _ZenreNiaSideRailAntiSagNew.WeldContinuous
        Get
            ' CInt applies the same half-to-even rounding as CType to Integer, so a stored 0.5
            ' reads as 0 and 1.5 reads as 2.
            Return CInt(Me("WeldContinuous").Value)
        End Get
        Set(ByVal value As Integer)
            Me("WeldContinuous").Value = value
        End Set
    End Property

    Public Property WeldText As String Implements _ZenreNiaSideRailAntiSagNew.WeldText
        Get
            ' The weld text is returned as stored; these properties never build it from the other
            ' weld fields.
            Return CStr(Me("WeldText").Value)
        End Get
        Set(ByVal value As String)
            Me("WeldText").Value = value
        End Set
    End Property


#End Region
End Class

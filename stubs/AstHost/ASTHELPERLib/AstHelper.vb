' Stand-in for the CAD host's helper library (ASTHELPERLib): the enumerations the rules name.
' Not the host: a plain replacement that lets the rules' code run outside it.

Namespace ASTHELPERLib
    ' Passed to IsKindOf, so the kinds share AstSTEELAUTOMATIONLib.eClassType's numbers.
    Public Enum EstPartType
        eBoltPart = 100
        eNutPart = 101
        eWasherPart = 102
        eStraightBeam = 203
    End Enum
    ' Passed where an eBodyContext goes, so its number lies outside eBodyContext's.
    Public Enum EAstBeamContext
        eBeamCenter = 100
    End Enum
End Namespace

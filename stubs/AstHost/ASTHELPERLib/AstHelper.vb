' Stand-in for the CAD host's helper library (ASTHELPERLib): the enumerations the rules name.
' Not the host: a plain replacement that lets the rules' code run outside it.

Namespace ASTHELPERLib
    ' placement inferred: only ZenreNiaRoofAntiSag.3.vb uses it and it is the only file importing ASTHELPERLib
    Public Enum EstPartType
        eBoltPart
        eNutPart
        eStraightBeam
        eWasherPart
    End Enum
    ' placement inferred: as EstPartType
    Public Enum EAstBeamContext
        eBeamCenter
    End Enum
End Namespace

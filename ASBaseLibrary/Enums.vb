Public Enum ePersistency
    epPerJoint
    epPerPart
    Job
    Joint
    OLEOnly
    Persistent
    XYZData
End Enum
' Used unqualified in rule files that import only ASBaseLibrary.
Public Enum PromptTypeEnum
    BraceEndClearance
    DiagonalBraceAttachmentToBracket
    DiagonalBraceChannelOrientation
    DiagonalBraceOffset
    EavesThickness
    FixedDistance
    HILIFTLEFTEND
    HILIFTRIGHTEND
    SagSteelFlangeWidth
    StrutHeight
    StrutMaterialThick
    StrutOffset
    WorkPoint
    ZenreNiaCantileverSystem
    ZenreNiaDiagonalHeavy
    ZenreNiaEavesTieType
    ZenreNiaRestraintSystem
    ZenreNiaRoofAntiSag
    ZenreNiaStrutCommodity
End Enum
' Used unqualified, as PromptTypeEnum is.
Public Enum PromptBitmapEnum
    ZenreNiaBitmap_96
End Enum

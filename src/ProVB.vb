Imports ASBaseLibrary

' The project's prompt ids, kept apart from the rules that show them.
Public Module ProVB
    Public Const LC2037 As Integer = PromptTypeEnum.ZenreNiaRoofAntiSag
End Module

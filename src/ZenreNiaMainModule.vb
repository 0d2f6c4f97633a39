' Names shared by the ZenreNia rules.
Public Module ZenreNiaMainModule
    Public Const ManufacturerName_ZenreNia As String = "ZenreNia"
End Module

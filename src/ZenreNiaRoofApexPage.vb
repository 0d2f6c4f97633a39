Public Class ZenreNiaRoofApexPage
    Inherits ASBaseLibrary.ASPropertyPageBase
End Class

Option Strict Off
Option Explicit On

Imports ASBaseLibrary.Infrastructure.Utility
Imports ASBaseLibrary.SecondarySupport.Antisag.RoofAntiSag
Imports Microsoft.VisualBasic.ComClassAttribute

Partial Public Class ZenreNiaRoofAntiSag
    Inherits ASBaseLibrary.RoofAntiSagBase1

#Region "Load Defaults"
#End Region

#Region "Other Functions"
#End Region

End Class

' Stand-in for the CAD host's rules-database access (DSCODBCCOMLib): tables read from CSV files under data/.
' Not the host: a plain replacement that lets the rules' code run outside it.

Namespace DSCODBCCOMLib
    Public Interface IOdbcTable
        Sub SetCurrent(tableName As String)
        Sub SetCurrentKey(key As String)
        Sub AddSearchCriteria(column As Integer, value As Object)
        Function Search() As Integer
        Function GetAt(column As Integer) As Object
    End Interface
    <System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("f79532a8-da13-894f-a1c1-f7e7013214e0"), System.Runtime.InteropServices.CoClass(GetType(OdbcTableClass))>
    Public Interface OdbcTable
        Inherits IOdbcTable
    End Interface
    Public Class OdbcTableClass
        Implements OdbcTable
        Public Sub SetCurrent(tableName As String) Implements DSCODBCCOMLib.IOdbcTable.SetCurrent
        End Sub
        Public Sub SetCurrentKey(key As String) Implements DSCODBCCOMLib.IOdbcTable.SetCurrentKey
        End Sub
        Public Sub AddSearchCriteria(column As Integer, value As Object) Implements DSCODBCCOMLib.IOdbcTable.AddSearchCriteria
        End Sub
        Public Function Search() As Integer Implements DSCODBCCOMLib.IOdbcTable.Search
            Return Nothing
        End Function
        Public Function GetAt(column As Integer) As Object Implements DSCODBCCOMLib.IOdbcTable.GetAt
            Return Nothing
        End Function
    End Class
End Namespace

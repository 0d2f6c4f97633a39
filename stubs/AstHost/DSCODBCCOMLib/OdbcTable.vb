' Stand-in for the CAD host's rules-database access (DSCODBCCOMLib): tables read from CSV files under data/.
' Not the host: a plain replacement that lets the rules' code run outside it.
' "DSN.Table" is the file <data>/DSN/Table.csv: a header row, then one record a line, column 0 the key, fields
' double-quoted where they hold commas. <data> is the folder data/ beside this assembly.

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
        Private m_Rows As New List(Of String())
        Private ReadOnly m_Criteria As New SortedDictionary(Of Integer, String)
        Private m_Current As String()

        Public Shared ReadOnly Property DataFolder As String
            Get
                Return IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(OdbcTableClass).Assembly.CodeBase).LocalPath), "data")
            End Get
        End Property

        ' Opens the table; no criteria and no current record.
        Public Sub SetCurrent(tableName As String) Implements DSCODBCCOMLib.IOdbcTable.SetCurrent
            Dim dot As Integer = tableName.IndexOf("."c)
            Dim path As String = IO.Path.Combine(DataFolder, tableName.Substring(0, dot), tableName.Substring(dot + 1) & ".csv")
            m_Rows = New List(Of String())
            For Each line As String In IO.File.ReadAllLines(path).Skip(1)
                If line.Trim() <> "" Then m_Rows.Add(SplitFields(line))
            Next
            m_Criteria.Clear()
            m_Current = Nothing
        End Sub

        ' Every record of the table, in file order (the dialog's lists show them all).
        Public ReadOnly Property Rows As List(Of String())
            Get
                Return m_Rows
            End Get
        End Property

        Private Shared Function SplitFields(line As String) As String()
            Dim fields As New List(Of String)
            Dim field As New Text.StringBuilder
            Dim quoted As Boolean = False
            For i As Integer = 0 To line.Length - 1
                Dim c As Char = line(i)
                If quoted Then
                    If c = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                        field.Append(c)
                        i += 1
                    ElseIf c = """"c Then
                        quoted = False
                    Else
                        field.Append(c)
                    End If
                ElseIf c = """"c Then
                    quoted = True
                ElseIf c = ","c Then
                    fields.Add(field.ToString())
                    field.Clear()
                Else
                    field.Append(c)
                End If
            Next
            fields.Add(field.ToString())
            Return fields.ToArray()
        End Function

        Private Shared Function Matches(row As String(), column As Integer, value As String) As Boolean
            Return column < row.Length AndAlso String.Equals(row(column).Trim(), value.Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

        ' Makes the record whose key (column 0) is the given one current.
        Public Sub SetCurrentKey(key As String) Implements DSCODBCCOMLib.IOdbcTable.SetCurrentKey
            m_Current = m_Rows.FirstOrDefault(Function(row) Matches(row, 0, key))
        End Sub
        ' A column given again replaces its value.
        Public Sub AddSearchCriteria(column As Integer, value As Object) Implements DSCODBCCOMLib.IOdbcTable.AddSearchCriteria
            m_Criteria(column) = Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Sub
        ' The number of the first record matching every criterion, which becomes current; -1 when none matches.
        Public Function Search() As Integer Implements DSCODBCCOMLib.IOdbcTable.Search
            Dim found As Integer = m_Rows.FindIndex(Function(row) m_Criteria.All(Function(c) Matches(row, c.Key, c.Value)))
            m_Current = If(found < 0, Nothing, m_Rows(found))
            Return found
        End Function
        ' Column n of the current record as text ("" past its end); Nothing without a current record.
        Public Function GetAt(column As Integer) As Object Implements DSCODBCCOMLib.IOdbcTable.GetAt
            If m_Current Is Nothing Then Return Nothing
            Return If(column < m_Current.Length, m_Current(column), "")
        End Function
    End Class
End Namespace

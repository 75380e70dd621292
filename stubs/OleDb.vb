' Stand-in for System.Data.OleDb and the Jet engine, which Mono does not have (its OleDb classes
' throw NotImplementedException). Only the members that the program calls, handing on to
' Mono.Data.Sqlite: under it a .mdb file is a SQLite database. Being in the program's own source,
' these types win over the framework's of the same full name.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection
        Private ReadOnly jetConnectionString As String

        Public Sub New(ByVal connectionString As String)
            jetConnectionString = connectionString
            Dim parts As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            ' A Windows path: backslashes become slashes and a drive letter is dropped. The
            ' password is not used.
            Dim path As String = CStr(parts("Data Source")).Replace("\", "/")
            If path Like "[A-Za-z]:*" Then path = path.Substring(2)
            Sqlite = New SqliteConnection("Data Source=" & path & ";FailIfMissing=True")
        End Sub

        Public ReadOnly Property ConnectionString As String
            Get
                Return jetConnectionString
            End Get
        End Property

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose()
            Sqlite.Dispose()
        End Sub

        Public Function GetSchema(ByVal collectionName As String, ByVal restrictionValues As String()) As DataTable
            Return Sqlite.GetSchema(collectionName, restrictionValues)
        End Function

        ' Jet's "Select TOP n ..." is SQLite's "Select ... LIMIT n".
        Friend Shared Function ToSqlite(ByVal sql As String) As String
            Return Regex.Replace(sql, "^\s*Select\s+TOP\s+(\d+)\s+(.*)$", "Select $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function
    End Class

    Public Class OleDbCommand
        Private ReadOnly command As SqliteCommand

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            command = New SqliteCommand(OleDbConnection.ToSqlite(cmdText), connection.Sqlite)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim rows As New DataTable
            Using adapter As New SqliteDataAdapter(command)
                adapter.Fill(rows)
            End Using
            Return New OleDbDataReader(rows)
        End Function

        Public Sub Dispose()
            command.Dispose()
        End Sub
    End Class

    ' Reads the rows that the command returned, which are read in full when it runs, so that the
    ' connection stays free for other commands while the reader is open.
    Public Class OleDbDataReader
        Private ReadOnly rows As DataTable
        Private position As Integer = -1

        Friend Sub New(ByVal rows As DataTable)
            Me.rows = rows
        End Sub

        Public Function Read() As Boolean
            position += 1
            Return position < rows.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return rows.Rows(position)(name)
            End Get
        End Property

        ' There is only ever one result: it is over, and Read stays False from here on.
        Public Function NextResult() As Boolean
            position = rows.Rows.Count
            Return False
        End Function

        Public Sub Close()
            rows.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly adapter As SqliteDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            adapter = New SqliteDataAdapter(OleDbConnection.ToSqlite(selectCommandText), selectConnection.Sqlite)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return adapter.Fill(dataTable)
        End Function
    End Class
End Namespace

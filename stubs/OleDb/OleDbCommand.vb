' Stand-in for Jet/OleDb (System.Data.OleDb.OleDbCommand), handing on to SQLite (Mono.Data.Sqlite).
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Runs the Jet SQL in CommandText on SQLite. Each run gets its own SQLite command, so several
    ''' readers can be open on one connection. Parameters fill the ? marks by position.
    ''' </summary>
    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ''' <summary>
        ''' Builds the SQLite command with the Jet SQL rewritten where SQLite differs: SELECT TOP n
        ''' becomes LIMIT n; in CREATE/ALTER TABLE, VARCHAR(n) and memo become case-insensitive TEXT
        ''' and an AUTOINCREMENT column the INTEGER PRIMARY KEY AUTOINCREMENT that replaces its
        ''' PRIMARY KEY constraint. Parameters go on unnamed, so SQLite binds them in order.
        ''' </summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim strSql As String = Regex.Replace(CommandText, "^\s*SELECT\s+TOP\s+(\d+)\s+(.*)$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Regex.IsMatch(strSql, "^\s*(CREATE|ALTER)\s+TABLE\b", RegexOptions.IgnoreCase) Then
                strSql = Regex.Replace(strSql, "\b(VARCHAR\(\d+\)|memo\b)", "TEXT COLLATE NOCASE", RegexOptions.IgnoreCase)
                strSql = Regex.Replace(strSql, "\]\s+AUTOINCREMENT\b", "] INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
                strSql = Regex.Replace(strSql, ",\s*CONSTRAINT\s+\[\w+\]\s+PRIMARY\s+KEY\s*\(\[\w+\]\)", "", RegexOptions.IgnoreCase)
            End If
            Dim cmdSqlite As SqliteCommand = Connection.Sqlite.CreateCommand()
            cmdSqlite.CommandText = strSql
            If Transaction IsNot Nothing Then cmdSqlite.Transaction = Transaction.Sqlite
            For Each objValue As Object In Parameters
                cmdSqlite.Parameters.Add(New SqliteParameter With {.Value = objValue})
            Next
            Return cmdSqlite
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmdSqlite As SqliteCommand = ToSqlite()
                Return cmdSqlite.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite(), Connection)
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Holds the parameter values in the order they are added; Jet ignores the names, and so does
    ''' this.
    ''' </summary>
    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Add(value)
        End Sub
    End Class

End Namespace

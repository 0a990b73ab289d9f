' Stand-in for Jet/OleDb (System.Data.OleDb.OleDbDataAdapter), handing on to SQLite (Mono.Data.Sqlite).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Fills a DataTable from SelectCommand, as DbDataAdapter.Fill does.
    ''' </summary>
    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand With {.CommandText = selectCommandText, .Connection = selectConnection}
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using cmdSqlite As SqliteCommand = SelectCommand.ToSqlite()
                Return New SqliteDataAdapter(cmdSqlite).Fill(dataTable)
            End Using
        End Function
    End Class

End Namespace

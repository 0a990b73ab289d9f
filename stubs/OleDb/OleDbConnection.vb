' Stand-in for Jet/OleDb (System.Data.OleDb.OleDbConnection), handing on to SQLite (Mono.Data.Sqlite).
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Opens the SQLite file named by Data Source in the Jet connection string (Provider, Mode and
    ''' password are ignored) and holds it exclusively, as Jet's Mode=Share Exclusive does, until
    ''' Close: a second opener, in this process or another, gets an OleDbException with Jet's
    ''' ErrorCode -2147467259, as does a missing file.
    ''' </summary>
    Public Class OleDbConnection
        Friend Sqlite As SqliteConnection
        ''' <summary>Readers still open; Close ends them so SQLite really lets go of the file.</summary>
        Friend Readers As New List(Of OleDbDataReader)

        Public Property ConnectionString As String

        Public ReadOnly Property DataSource As String
            Get
                Return Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, Sqlite.State)
            End Get
        End Property

        ''' <summary>
        ''' Exclusive locking mode plus an empty exclusive transaction keeps the exclusive file lock
        ''' for the life of the connection; Default Timeout=0 makes a second opener fail at once
        ''' rather than wait.
        ''' </summary>
        Public Sub Open()
            Sqlite = New SqliteConnection("Data Source=" & DataSource & ";FailIfMissing=True;Default Timeout=0")
            Try
                Sqlite.Open()
                Using cmdLock As SqliteCommand = Sqlite.CreateCommand()
                    cmdLock.CommandText = "PRAGMA locking_mode=EXCLUSIVE; BEGIN EXCLUSIVE; COMMIT"
                    cmdLock.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Sqlite.Dispose()
                Sqlite = Nothing
                Throw New OleDbException(ex.Message, -2147467259)
            End Try
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Sqlite.BeginTransaction())
        End Function

        Public Sub Close()
            For Each rdr As OleDbDataReader In Readers.ToArray()
                rdr.Close()
            Next
            If Sqlite IsNot Nothing Then Sqlite.Close()
        End Sub

        Public Sub Dispose()
            Close()
        End Sub

        ''' <summary>
        ''' "TABLES" (restricted to type "TABLE", which leaves out sqlite_sequence) and "COLUMNS"
        ''' give TABLE_NAME, COLUMN_NAME, DATA_TYPE and ORDINAL_POSITION as the callers read them.
        ''' </summary>
        Public Function GetSchema(ByVal collectionName As String, ByVal restrictionValues As String()) As DataTable
            Return Sqlite.GetSchema(collectionName, restrictionValues)
        End Function
    End Class

    ''' <summary>
    ''' A transaction on the SQLite connection: the commands given it run inside it until Commit or
    ''' Rollback.
    ''' </summary>
    Public Class OleDbTransaction
        Friend ReadOnly Sqlite As SqliteTransaction

        Friend Sub New(ByVal tx As SqliteTransaction)
            Sqlite = tx
        End Sub

        Public Sub Commit()
            Sqlite.Commit()
        End Sub

        Public Sub Rollback()
            Sqlite.Rollback()
        End Sub
    End Class

End Namespace

' Stand-in for Jet/OleDb (System.Data.OleDb.OleDbDataReader), handing on to SQLite (Mono.Data.Sqlite).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Reads the rows of one SQLite command; Close also ends that command, and the connection
    ''' closes any reader still open when it closes.
    ''' </summary>
    Public Class OleDbDataReader
        Implements IDisposable
        Private ReadOnly cmdSqlite As SqliteCommand
        Private ReadOnly rdrSqlite As SqliteDataReader
        Private ReadOnly cnOwner As OleDbConnection

        Friend Sub New(ByVal cmd As SqliteCommand, ByVal cn As OleDbConnection)
            cmdSqlite = cmd
            rdrSqlite = cmd.ExecuteReader()
            cnOwner = cn
            cnOwner.Readers.Add(Me)
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return rdrSqlite(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return rdrSqlite(ordinal)
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return rdrSqlite.IsClosed
            End Get
        End Property

        Public Function Read() As Boolean
            Return rdrSqlite.Read()
        End Function

        Public Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return rdrSqlite.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Sub Close()
            rdrSqlite.Close()
            cmdSqlite.Dispose()
            cnOwner.Readers.Remove(Me)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace

' Stand-in for Jet/OleDb (System.Data.OleDb.OleDbException), handing on to SQLite (Mono.Data.Sqlite).

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Raised by OleDbConnection.Open when the file cannot be had; ErrorCode carries the HRESULT
    ''' that Jet gives (-2147467259 for a file held elsewhere, read-only or missing).
    ''' </summary>
    Public Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Friend Sub New(ByVal message As String, ByVal errorCode As Integer)
            MyBase.New(message, errorCode)
        End Sub
    End Class

End Namespace

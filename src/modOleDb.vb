Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Collections
Imports System.IO

Module modOleDb
    Private strFilePassword As String = "<EVENT_FILE_PASSWORD>"     'to connect to bridelia event files
    ''' <summary>
    ''' OleDbConnect compares this as text against the FileRev setting stored in the file, so the
    ''' ordering only holds while both use the same fixed-width format.
    ''' </summary>
    Private strMaxFileRev As String = "25.01.18"                 'maximum event file version that this version of MW-Stat can open

    ''' <summary>
    ''' GetOleDbColumns maps OLE DB DATA_TYPE codes onto these three values, and every unlisted code
    ''' becomes ctText.
    ''' </summary>
    Public Enum Column_DataType
        ctText = 1          'varchar
        ctNumber = 2        'double
        ctDate = 3          'date
    End Enum

    ''' <summary>
    ''' Describes one column as built by GetOleDbColumns: Code is the COLUMN_NAME, DataType the
    ''' reduced type and Ordinal the ORDINAL_POSITION from the schema row.
    ''' </summary>
    Public Class MW_ColumnData
        Public Code As String
        Public DataType As Column_DataType
        Public Ordinal As Integer
    End Class

    ''' <summary>
    ''' Makes sure frmMain.cnEventFile is open, trying up to three times. The first attempt runs
    ''' only if the connection is missing or not open. The second follows closing and dropping the
    ''' connection. The third also pumps window messages and forces a garbage collection first. Each
    ''' attempt replaces the field with whatever OleDbConnect returns. Any exception, including
    ''' OleDbConnect's ApplicationExceptions, counts as failure. The function has no declared return
    ''' type, so the Boolean comes back as Object.
    ''' </summary>
    Public Function OleDbCheckConnection()
        Dim bValid As Boolean = False
        If Not frmMain.cnEventFile Is Nothing Then
            If frmMain.cnEventFile.State <> ConnectionState.Open Then
                Try
                    'Try Again
                    frmMain.cnEventFile = New OleDbConnection
                    ' If OleDbConnect throws, this assignment never happens and the field keeps
                    ' the unopened connection from the line above.
                    frmMain.cnEventFile = OleDbConnect(frmMain.strEventFileSpec)
                    If frmMain.cnEventFile.State = ConnectionState.Open Then
                        bValid = True
                    End If
                Catch excThrown As Exception
                    bValid = False
                End Try
            Else
                bValid = True
            End If
        Else
            Try
                'Try
                frmMain.cnEventFile = New OleDbConnection
                frmMain.cnEventFile = OleDbConnect(frmMain.strEventFileSpec)
                If frmMain.cnEventFile.State = ConnectionState.Open Then
                    bValid = True
                Else
                    bValid = False
                End If
            Catch excThrown As Exception
                bValid = False
            End Try
        End If
        If bValid = False Then
            'File locking connection issue workaround 5-16-2014
            'try to close some more
            Try
                frmMain.cnEventFile.Close()
                frmMain.cnEventFile = Nothing
            Catch excThrown As Exception
            End Try

            Try
                'Try
                frmMain.cnEventFile = New OleDbConnection
                frmMain.cnEventFile = OleDbConnect(frmMain.strEventFileSpec)
                If frmMain.cnEventFile.State = ConnectionState.Open Then
                    bValid = True
                Else
                    bValid = False
                End If
            Catch excThrown As Exception
                bValid = False
            End Try
        End If
        If bValid = False Then
            'File locking connection issue workaround 5-16-2014
            'try to close some more
            Try
                frmMain.cnEventFile.Close()
                frmMain.cnEventFile = Nothing
            Catch excThrown As Exception
            End Try
            ' Pending messages are run and dropped connection objects get a chance to be collected
            ' before the last attempt.
            Application.DoEvents()
            GC.Collect()
            Application.DoEvents()

            Try
                'Try
                frmMain.cnEventFile = New OleDbConnection
                frmMain.cnEventFile = OleDbConnect(frmMain.strEventFileSpec)
                If frmMain.cnEventFile.State = ConnectionState.Open Then
                    bValid = True
                Else
                    bValid = False
                End If
            Catch excThrown As Exception
                bValid = False
            End Try
        End If

        Return bValid
    End Function
    ''' <summary>
    ''' Opens the file with Jet in exclusive share mode using the module password. It then hides the
    ''' .ldb lock file Jet keeps beside an open database. Finally it reads the file's revision from
    ''' MW_Settings; if several rows match, the last one read wins. It throws ApplicationException
    ''' when the file is held elsewhere or is newer than strMaxFileRev. On success the caller owns
    ''' the returned open connection.
    ''' </summary>
    Public Function OleDbConnect(ByVal strFileSpec As String) As OleDbConnection
        Dim cnOleCon As OleDbConnection
        Dim strProvider As String = ""
        Dim strLDB As String = ""
        Dim strDBRev As String = ""
        Dim bFileInUse As Boolean = False
        Dim drStats As OleDbDataReader
        Dim cmdStats As OleDbCommand
        Dim slColumns As SortedList = Nothing
        Dim slTables As SortedList = Nothing

        strProvider = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileSpec & ";Mode=Share Exclusive;"
        strProvider = strProvider & "Jet OLEDB:Database Password=" & strFilePassword
        cnOleCon = New OleDbConnection()
        cnOleCon.ConnectionString = strProvider

        Try
            'Try to open file
            cnOleCon.Open()

            'Now hide the LDB file
            Dim _newFile As New FileInfo(strFileSpec)
            Dim strFilename As String = Path.GetFileNameWithoutExtension(_newFile.FullName)
            ' The lock file path is the database path with its extension replaced, so Meet.mdb
            ' gives Meet.ldb in the same folder.
            strLDB = _newFile.DirectoryName & "\" & strFilename & ".ldb"
            If File.Exists(strLDB) Then
                'hide
                Try
                    SetAttr(strLDB, FileAttribute.Hidden)
                Catch ex As Exception

                End Try
            End If

            cmdStats = New OleDbCommand
            cmdStats.Connection = cnOleCon
            cmdStats.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'FileInfo' AND [ListKey] = 'FileRev'"
            drStats = cmdStats.ExecuteReader()
            While drStats.Read
                strDBRev = drStats("ListValue").ToString
            End While
            drStats.Close()
        Catch exc As Exception
            ' Any failure drops the connection, but only an OleDbException carrying the error code
            ' below raises the in-use message.
            cnOleCon.Close()
            cnOleCon = Nothing
            If TypeOf exc Is OleDbException Then
                ' This is the one error code treated as the file being open elsewhere or
                ' read-only; before throwing, a FILE_OPENED message with the trimmed path is sent
                ' through frmMain.MW_SendMessage.
                If DirectCast(exc, OleDbException).ErrorCode = -2147467259 Then
                    bFileInUse = True
                    frmMain.bEventFileExceptionOverride = True 'lets not send an FILE_CLOSED message when the code hits the finally block on exit
                    frmMain.MW_SendMessage("FILE_OPENED|" & Trim(strFileSpec))
                    Throw New ApplicationException("This Bridelia Event File cannot be opened exclusively." & vbNewLine & vbNewLine & _
                                                   "It is either already open in another window, or it's being restricted to a read-only state.")
                End If
            End If
        End Try

        If Not bFileInUse Then
            ' Resetting here means a successful open clears an override left by an earlier refused
            ' file; the too-new branch sets it again.
            frmMain.bEventFileExceptionOverride = False
            ' Revisions are compared as strings, character by character: a file at 25.02.01 is
            ' refused because its fifth character, 2, is greater than the 1 in 25.01.18.
            If Not Trim(strDBRev) <= strMaxFileRev Then
                'You are opening a file that is too new
                cnOleCon.Close()
                cnOleCon = Nothing
                frmMain.bEventFileExceptionOverride = True 'lets not send an FILE_CLOSED message when the code hits the finally block on exit
                Throw New ApplicationException("This Bridelia Event File has been created for a newer version of Bridelia Statistician." & vbNewLine & vbNewLine & _
                                               "Download the latest version at https://www.vendor.example/download")
            Else
                OleDbConnect = cnOleCon
            End If
        Else
            OleDbConnect = cnOleCon
        End If
    End Function
    ''' <summary>
    ''' Returns the file's tables, each keyed and valued by its name. The four restrictions are
    ''' catalog, schema, name and type, and only the type is set. This returns every table of type
    ''' TABLE and leaves out views and system tables. The connection is checked first, and a closed
    ''' one throws ApplicationException.
    ''' </summary>
    Public Function GetOleDbTables() As SortedList
        Dim cn_MW_TableSchema As DataTable
        Dim rs_MW_TableSchema As DataRow
        Dim slOleDbTables As SortedList
        Dim arrTables(3) As String

        slOleDbTables = New SortedList
        cn_MW_TableSchema = New DataTable

        arrTables(0) = Nothing  'Catalog
        arrTables(1) = Nothing  'Schema
        arrTables(2) = Nothing  'table name
        arrTables(3) = "TABLE"

        Call OleDbCheckConnection()

        If frmMain.cnEventFile.State = ConnectionState.Open Then
            cn_MW_TableSchema = frmMain.cnEventFile.GetSchema("TABLES", arrTables)
            For Each rs_MW_TableSchema In cn_MW_TableSchema.Rows
                slOleDbTables.Add(rs_MW_TableSchema("TABLE_NAME"), rs_MW_TableSchema("TABLE_NAME"))
            Next
        Else
            slOleDbTables = Nothing
            Throw New ApplicationException("OleDb connection is not open")
        End If

        GetOleDbTables = slOleDbTables
    End Function
    Public Function GetOleDbColumns(ByVal strTbl As String) As SortedList
        Dim cn_MW_TableSchema As DataTable
        Dim rs_MW_TableSchema As DataRow
        Dim slOleDbColumns As SortedList
        Dim arrColumns As String()
        Dim OleColData As MW_ColumnData
        'http://msdn.microsoft.com/en-us/library/windows/desktop/ms723073(v=vs.85).aspx

        slOleDbColumns = New SortedList

        ' The SortedList indexer returns Nothing for a missing key, and VB compares that as equal
        ' to an empty string, so an unknown table name reaches the exception. The call also runs
        ' OleDbCheckConnection before GetSchema below.
        If GetOleDbTables()(strTbl) <> "" Then
            arrColumns = New String() {Nothing, Nothing, strTbl, Nothing}
            cn_MW_TableSchema = frmMain.cnEventFile.GetSchema("COLUMNS", arrColumns)
            For Each rs_MW_TableSchema In cn_MW_TableSchema.Rows
                OleColData = New MW_ColumnData
                With OleColData
                    .Code = rs_MW_TableSchema("COLUMN_NAME")
                    ' Codes 2 to 6, 17 and 131 map to ctNumber, code 7 to ctDate, and any other
                    ' code, such as 21, to ctText.
                    Select Case rs_MW_TableSchema("DATA_TYPE")
                        Case "2", "3", "4", "5", "6", "17", "131"  'integer, long, single, double, currency, byte, decimal
                            .DataType = Column_DataType.ctNumber
                        Case "7"  'date
                            .DataType = Column_DataType.ctDate
                        Case Else   '(includes 21 = varchar(255)), 
                            .DataType = Column_DataType.ctText
                    End Select
                    .Ordinal = rs_MW_TableSchema("ORDINAL_POSITION")
                End With
                slOleDbColumns.Add(rs_MW_TableSchema("COLUMN_NAME"), OleColData)
            Next
        Else
            slOleDbColumns = Nothing
            Throw New ApplicationException("Table """ & strTbl & """ does not exist")
        End If

        GetOleDbColumns = slOleDbColumns
    End Function
    ''' <summary>
    ''' Replaces NULLs with empty strings, one UPDATE per column, in every text column except ID of
    ''' every table except MW_Settings; both names are matched without regard to case. GetOleDbColumns
    ''' re-reads the table list and checks the connection once per table. A single command object is
    ''' reused and only its text changes.
    ''' </summary>
    Public Sub RemoveAllNulls()
        Dim slTables As SortedList
        Dim slColumns As SortedList
        Dim itmTable As DictionaryEntry
        Dim itmColumn As DictionaryEntry
        Dim cmdDBUpdate As OleDbCommand
        cmdDBUpdate = New OleDbCommand
        cmdDBUpdate.Connection = frmMain.cnEventFile

        slTables = GetOleDbTables()
        For Each itmTable In slTables
            If itmTable.Key.ToString.ToUpper <> "MW_SETTINGS" Then
                slColumns = GetOleDbColumns(itmTable.Key)
                cmdDBUpdate.Connection = frmMain.cnEventFile


                For Each itmColumn In slColumns
                    If itmColumn.Key.ToString.ToUpper <> "ID" AndAlso DirectCast(itmColumn.Value, MW_ColumnData).DataType = Column_DataType.ctText Then
                        ' For example, table Athletes and column Club give UPDATE [Athletes] SET
                        ' [Club] = '' WHERE [Club] IS NULL.
                        cmdDBUpdate.CommandText = "UPDATE [" & itmTable.Key & "] SET [" & itmColumn.Key & "] = '' WHERE [" & itmColumn.Key & "] IS NULL"
                        cmdDBUpdate.ExecuteNonQuery()
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Prepares a value to sit inside single quotes in SQL text. Nothing becomes an empty string,
    ''' each single quote is doubled, and the result is trimmed unless bTrim is False. For example,
    ''' " O'Brien " gives O''Brien.
    ''' </summary>
    Public Function MSAccessSafe(ByVal strVal As String, Optional bTrim As Boolean = True) As String
        'added null value handling 6-17-2013
        'bTrim = True trims the value
        If strVal Is Nothing Then strVal = ""

        strVal = strVal.Replace("'", "''")
        If bTrim Then strVal = Trim(strVal)
        MSAccessSafe = strVal
    End Function
    ''' <summary>
    ''' The field still refers to the disposed connection afterwards, so OleDbCheckConnection later
    ''' finds it not open and reconnects; any exception, including a missing connection, returns
    ''' False.
    ''' </summary>
    Public Function OleDbClose() As Boolean
        'returns true on success, false on falure (Offset seems to fail if the DB is in use)
        Try
            frmMain.cnEventFile.Close()
            frmMain.cnEventFile.Dispose()
            OleDbClose = True
        Catch excthrown As Exception
            OleDbClose = False
        End Try
    End Function
    ''' <summary>
    ''' Reads or writes one MW_Settings row with ListName Setting. Chr(25) is the default that marks
    ''' a read, so passing Chr(25) itself as the value also reads. A read returns the trimmed
    ''' ListValue; the last matching row wins, NULL values are skipped and no row gives an empty
    ''' string. Any other value updates the existing row or inserts one, logs it through mw_DBLog
    ''' and returns an empty string. Exceptions are swallowed and also give an empty string.
    ''' </summary>
    Public Function FileSetting(ByVal strKey As String, Optional ByVal strValue As String = Chr(25)) As Object
        'created 6-17-2013 Jetpack migration
        'GET 'FileSetting("FunctionName") 
        'SET (insert/update) 'FileSetting("FunctionName",  "FunctionValue")
        Dim drStats As OleDbDataReader
        Dim cmdStats As OleDbCommand
        Dim bKeyExists As Boolean = False
        Dim strReturnValue As String = ""

        cmdStats = New OleDbCommand

        Try
            Call OleDbCheckConnection()
            cmdStats.Connection = frmMain.cnEventFile

            If strValue = Chr(25) Then
                'Get
                cmdStats.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = '" & MSAccessSafe(strKey) & "'"
                'updated 9-10-2014
                drStats = cmdStats.ExecuteReader()
                While drStats.Read
                    If Not IsDBNull(drStats("ListValue")) Then
                        strReturnValue = Trim(drStats("ListValue").ToString)
                    End If
                End While
                drStats.Close()
                drStats = Nothing
                cmdStats = Nothing
            Else
                'Insert/Update

                'See if the key exists
                cmdStats.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = '" & MSAccessSafe(strKey) & "'"
                'updated 9-10-2014
                drStats = cmdStats.ExecuteReader()
                While drStats.Read
                    bKeyExists = True
                End While
                drStats.Close()
                drStats = Nothing

                If bKeyExists Then
                    'Update
                    cmdStats.CommandText = "UPDATE [MW_Settings] SET [ListValue] = '" & MSAccessSafe(strValue) & "' WHERE [ListName] = 'Setting' AND [ListKey] = '" & MSAccessSafe(strKey) & "'"
                    cmdStats.ExecuteNonQuery()
                    Call mw_DBLog("EDIT SETTING", cmdStats.CommandText, "")
                Else
                    'Insert
                    cmdStats.CommandText = "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Setting', '" & MSAccessSafe(strKey) & "', '" & MSAccessSafe(strValue) & "')"
                    cmdStats.ExecuteNonQuery()
                    Call mw_DBLog("ADD SETTING", cmdStats.CommandText, "")
                End If
                cmdStats = Nothing
            End If
        Catch exc As Exception

        End Try
        Return strReturnValue
    End Function
    ''' <summary>
    ''' Returns the TestJudges rows as trimmed ListKey mapped to trimmed ListValue, sorted by
    ''' ListKey. When two keys match after trimming, only the first is kept, because SortedList.Add
    ''' would throw on the second. Errors are swallowed and whatever was read so far is returned.
    ''' Passing False skips OleDbCheckConnection for callers already holding an open connection.
    ''' </summary>
    Public Function GetTestJudges(Optional ByVal bCycleConnection As Boolean = True) As SortedList
        Dim drStats As OleDbDataReader
        Dim slReturn As SortedList = New SortedList
        Dim cmdStats As OleDbCommand

        cmdStats = New OleDbCommand
        Try
            'added bCycleConnection to fix dual open 3-27-2014
            If bCycleConnection Then Call OleDbCheckConnection()
            cmdStats.Connection = frmMain.cnEventFile
            cmdStats.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'TestJudges' ORDER BY [ListKey] ASC"
            drStats = cmdStats.ExecuteReader()
            While drStats.Read
                If Not slReturn.ContainsKey(Trim(drStats("ListKey").ToString)) Then
                    slReturn.Add(Trim(drStats("ListKey").ToString), Trim(drStats("ListValue").ToString))
                End If
            End While
            drStats.Close()
        Catch exc As Exception

        End Try
        Return slReturn
    End Function
    ''' <summary>
    ''' Replaces the whole TestJudges list: it deletes all rows, then inserts and logs one row per
    ''' entry. It then adds three VARCHAR(255) columns to MW_Registrations for each key lacking a
    ''' TestJudge_&lt;key&gt; column. For example, key A gives TestJudge_A, TestJudge_A_R2 and
    ''' TestJudge_Overall_A. Only the first name is checked, so the three are taken to exist
    ''' together. Errors are swallowed, and one part way through leaves the earlier steps in place.
    ''' </summary>
    Public Sub SetTestJudges(ByVal slTestJudges As SortedList, Optional ByVal bCycleConnection As Boolean = True)
        Dim cmdStats As OleDbCommand
        Dim itmTestJudge As DictionaryEntry
        Dim exc As Exception
        Dim slRegColumns As SortedList
        Dim itmTest As DictionaryEntry

        cmdStats = New OleDbCommand
        Try
            'added bCycleConnection to fix dual open 3-27-2014
            If bCycleConnection Then Call OleDbCheckConnection()
            cmdStats.Connection = frmMain.cnEventFile

            'Delete all current items
            cmdStats.CommandText = "DELETE FROM [MW_Settings] WHERE [ListName] = 'TestJudges'"
            cmdStats.ExecuteNonQuery()
            Call mw_DBLog("DELETE TEST JUDGES", cmdStats.CommandText, "")

            'Add test judges
            For Each itmTestJudge In slTestJudges
                cmdStats.CommandText = "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES " & _
                              "('TestJudges', '" & MSAccessSafe(itmTestJudge.Key) & "', '" & MSAccessSafe(itmTestJudge.Value) & "')"
                cmdStats.ExecuteNonQuery()
                Call mw_DBLog("ADD TEST JUDGE", cmdStats.CommandText, "")
            Next

            slRegColumns = GetOleDbColumns("MW_Registrations")
            For Each itmTest In slTestJudges
                If Not slRegColumns.ContainsKey("TestJudge_" & itmTest.Key) Then
                    cmdStats.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [TestJudge_" & itmTest.Key & "] VARCHAR(255)"
                    cmdStats.ExecuteNonQuery()
                    cmdStats.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [TestJudge_" & itmTest.Key & "_R2] VARCHAR(255)"
                    cmdStats.ExecuteNonQuery()
                    cmdStats.CommandText = "ALTER TABLE [MW_Registrations] ADD COLUMN [TestJudge_Overall_" & itmTest.Key & "] VARCHAR(255)"
                    cmdStats.ExecuteNonQuery()
                End If
            Next
        Catch exc
            'bug in here prevented test judges from being saved, find_file on the DBkey was failing - 6-18-2014
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether a Setting row with key FileLock exists; its ListValue is never read. No
    ''' reconnect is tried, so a missing or closed connection, or any query error, gives False.
    ''' </summary>
    Public Function HasFileLock() As Boolean
        Dim bLockExists As Boolean = False
        If Not frmMain.cnEventFile Is Nothing Then
            If frmMain.cnEventFile.State = ConnectionState.Open Then
                Dim drData As OleDbDataReader
                Dim cmdStats As OleDbCommand
                cmdStats = New OleDbCommand
                Try
                    cmdStats.Connection = frmMain.cnEventFile
                    cmdStats.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = 'FileLock'"
                    'updated 9-10-2014
                    drData = cmdStats.ExecuteReader()
                    While drData.Read
                        bLockExists = True
                    End While
                    drData.Close()
                Catch exc As Exception
                End Try
                cmdStats = Nothing
            End If
        End If
        Return bLockExists
    End Function
    ''' <summary>
    ''' Inserts the FileLock setting with value 1 only when HasFileLock finds none, so repeated
    ''' calls add at most one row. The change is logged through mw_DBLog and errors are swallowed.
    ''' Nothing happens when the connection is missing or closed.
    ''' </summary>
    Public Sub SetFileLocked()
        If Not frmMain.cnEventFile Is Nothing Then
            If frmMain.cnEventFile.State = ConnectionState.Open Then
                If Not HasFileLock() Then
                    Dim cmdFileLock As OleDbCommand
                    Try
                        cmdFileLock = New OleDbCommand
                        With cmdFileLock
                            .Connection = frmMain.cnEventFile
                            .CommandText = "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES ('Setting', 'FileLock', '1')"
                            .ExecuteNonQuery()
                            Call mw_DBLog("FILE", "LOCK", "")
                        End With
                    Catch exc As Exception
                    End Try
                End If
            End If
        End If
    End Sub
End Module

''' <summary>
''' Makes event files from the schema that ships with the stand-in (stubs/OleDb/EventFile.sql) in
''' a temp folder, and opens them in the main window behind the licence check, as
''' OpenBrideliaEventFile does once its checks pass.
''' </summary>
Public Module EventFiles
    Public ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(EventFiles).Assembly.Location), "..", "..", "..", ".."))

    ''' <summary>
    ''' An object of the program's own OleDb (the test assembly sees two types of each name, so it
    ''' takes the program's by reflection).
    ''' </summary>
    Private Function NewOleDb(ByVal strType As String) As Object
        Return Activator.CreateInstance(GetType(ValroDex.frmMain).Assembly.GetType("System.Data.OleDb." & strType))
    End Function

    Public Function NewCommand(ByVal cn As Object, ByVal strSql As String) As Object
        Dim cmd = NewOleDb("OleDbCommand")
        cmd.Connection = cn
        cmd.CommandText = strSql
        Return cmd
    End Function

    ''' <summary>Runs SQL with ? parameters on an event file, as the program's own code does.</summary>
    Public Sub Exec(ByVal cn As Object, ByVal strSql As String, ParamArray values() As Object)
        Dim cmd = NewCommand(cn, strSql)
        For Each v In values
            cmd.Parameters.AddWithValue("?", v)
        Next
        cmd.ExecuteNonQuery()
    End Sub

    Public Function Scalar(ByVal cn As Object, ByVal strSql As String) As String
        Dim cmd = NewCommand(cn, strSql)
        Dim dr = cmd.ExecuteReader()
        Dim strValue As String = If(dr.Read(), dr(0).ToString(), Nothing)
        dr.Close()
        Return strValue
    End Function

    ''' <summary>
    ''' A new event file with two classes and three athletes (one in both classes), or only the
    ''' schema when bEmpty is set. No licence data: that is the licence check's business.
    ''' </summary>
    Public Function NewEventFile(Optional ByVal bEmpty As Boolean = False) As String
        Dim strDir = Path.Combine(Path.GetTempPath(), "valrodex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Dim strFile = Path.Combine(strDir, "Spring Classic.mwe")
        File.WriteAllBytes(strFile, New Byte() {})
        Dim cn = NewOleDb("OleDbConnection")
        cn.ConnectionString = "Data Source=" & strFile
        cn.Open()
        Exec(cn, File.ReadAllText(Path.Combine(RepoRoot, "stubs", "OleDb", "EventFile.sql")))
        Dim sqlSetting = "INSERT INTO [MW_Settings] ([ListName], [ListKey], [ListValue]) VALUES (?, ?, ?)"
        Exec(cn, sqlSetting, "FileInfo", "FileRev", "25.01.18")
        If Not bEmpty Then
            For Each kv In {({"ContestCode", "SC2026"}), ({"ContestName", "Spring Classic"}), ({"ContestDate", "2026-05-02"}),
                            ({"OrganizationCode", "NPC"}), ({"ContestCountry", "USA"}), ({"ContestLocation", "Springfield, IL"}), ({"ContestPromoter", "Pat Promoter"}),
                            ({"ShowClassOrder", "MEN'S BODYBUILDING" & vbCrLf & "BIKINI"})}
                Exec(cn, sqlSetting, "Setting", kv(0), kv(1))
            Next
            Dim sqlClass = "INSERT INTO [MW_Classes] ([ClassCode], [ClassGroup], [ClassName], [ClassInfo], [ClassOrder], [ClassAwards], [RecordStatus]) VALUES (?, ?, ?, '', ?, '5', '1')"
            Exec(cn, sqlClass, "MBB-O", "MEN'S BODYBUILDING", "Open", "1")
            Exec(cn, sqlClass, "BIK-A", "BIKINI", "Class A", "2")
            Dim sqlReg = "INSERT INTO [MW_Registrations] ([CPA_Number], [First_Name], [Last_Name], [Email_Address], [Address_Country], [DOB], [CPA_Class], [CPA_Class_Code], [CPA_Athlete_Number], [ShowSortOrder], [RecordStatus]) VALUES (?, ?, ?, ?, 'USA', '35', ?, ?, ?, ?, '1')"
            Exec(cn, sqlReg, "1001", "Adam", "Stone", "adam@example.com", "Men's Bodybuilding - Open", "MBB-O", "11", "1")
            Exec(cn, sqlReg, "1002", "Ben", "Rivers", "ben@example.com", "Men's Bodybuilding - Open", "MBB-O", "12", "1")
            Exec(cn, sqlReg, "1003", "Cara", "Hill", "cara@example.com", "Bikini - Class A", "BIK-A", "21", "2")
            Exec(cn, sqlReg, "1001", "Adam", "Stone", "adam@example.com", "Bikini - Class A", "BIK-A", "11", "2")
        End If
        cn.Close()
        Return strFile
    End Function

    ''' <summary>Opens the file in the main window past the licence check (OleDbConnect, then LoadEvent).</summary>
    Public Function OpenInMainWindow(ByVal strFile As String) As ValroDex.frmMain
        Dim fm = Ui.MainForm()
        fm.strEventFileSpec = strFile
        fm.cnEventFile = ValroDex.modOleDb.OleDbConnect(strFile)
        Ui.CallPrivate(fm, "LoadEvent")
        Application.DoEvents()
        Return fm
    End Function

    ''' <summary>
    ''' Closes the main window as File > Exit does (which logs the close and closes the file), and
    ''' clears the loaded flag it keeps in a Shared field, so the next test starts a fresh window.
    ''' </summary>
    Public Sub CloseMainWindow(ByVal fm As ValroDex.frmMain)
        fm.ExitToolStripMenuItem.PerformClick()
        Application.DoEvents()
        GetType(ValroDex.frmMain).GetField("bEventFileLoaded", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, False)
    End Sub
End Module

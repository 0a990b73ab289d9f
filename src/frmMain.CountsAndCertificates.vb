Imports System.IO
Imports System.Data.OleDb


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    '
    '
#Region "Export/Create Reports"
    '
    Private Sub ExportClassCountsToCSV()
        ' Stays empty unless the save dialog returns OK, and that empty value is what ends the
        ' export early.
        Dim sFilePath As String = ""
        Dim bIsSafe As Boolean = True
        Dim strLine As String
        Dim strClasses() As String
        Dim cmdTmp As OleDbCommand
        Dim drTmp As OleDbDataReader
        Dim strClass As String = ""
        Dim strClassGroup As String = ""
        ' Records each group|class key already written, so a class listed twice under the same
        ' group gives only one CSV row.
        Dim slClasses As New SortedList()
        '
        Call OleDbCheckConnection()
        '
        Call mw_DBLog("EXPORT CLASS COUNTS", "", "")
        '
        Dim dlgMW As SaveFileDialog = New SaveFileDialog()
        With dlgMW
            .Filter = "CSV File|*.csv"
            .Title = "Export Class Counts"
            'See if we should save this to the output path, if not just use desktop
            Dim strTmpPath As String = GetOutputPath()
            ' Falls back to the desktop when the output path is blank or does not exist on disk.
            If Trim(strTmpPath) <> "" And System.IO.Directory.Exists(strTmpPath) = True Then
                .InitialDirectory = strTmpPath
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If
            .OverwritePrompt = True
            ' Suggests a name built from the contest name, e.g. "Spring Classic" gives "Spring
            ' Classic - Class Counts".
            .FileName = slEventSettings("ContestName") & " - Class Counts"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                sFilePath = .FileName
            End If
        End With
        dlgMW = Nothing

        'Bail if no Output
        If Trim(sFilePath) = "" Then
            Exit Sub
        End If
        '
        'Make sure the output file is NOT currently open by another program
        If File.Exists(sFilePath) Then
            'try to delete
            Try
                ' Deleting first makes a file held open by another program fail here, before any
                ' writing starts, rather than part-way through.
                File.Delete(sFilePath)
            Catch ex As Exception
                bIsSafe = False
                MessageBox.Show("Error Overwriting CSV File: " & vbNewLine & vbNewLine & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        '
        If Not bIsSafe Then
            Exit Sub
        End If
        '
        ' Open the file for writing.
        Dim objExportFile As StreamWriter = New StreamWriter(sFilePath, False, System.Text.Encoding.UTF8)

        Dim strResultsExportData As String = ""

        '
        Dim slClassCounts As New SortedList()
        '
        strLine = """" & slEventSettings("ContestName").ToString().Replace("""", """""") & """"
        ' Doubles any embedded quotes so the contest name stays one CSV field, e.g. My "Big" Show
        ' is written as "My ""Big"" Show".
        objExportFile.WriteLine(strLine)
        '
        strLine = """Class"",""Count"""
        objExportFile.WriteLine(strLine)
        ' Create OleDbCommand object
        cmdTmp = New OleDbCommand()
        '
        Call OleDbCheckConnection()
        cmdTmp.Connection = cnEventFile
        '
        'get registrations
        cmdTmp.CommandText = "SELECT * FROM [MW_Registrations] "
        ' Sort
        cmdTmp.CommandText = cmdTmp.CommandText & "ORDER BY [ShowSortOrder] ASC"
        ' First pass: counts registrations per group and class before any class rows are written,
        ' since the rows need the finished totals.
        drTmp = cmdTmp.ExecuteReader()

        While drTmp.Read()
            ' A row that fails to read or split is skipped silently, so it is simply missing from
            ' the counts.
            Try
                'Push to Collection
                strClasses = Split(Trim(drTmp("CPA_Class").ToString()), " - ", -1)
                ' The class text must split on " - " into at least a group and a class, e.g.
                ' "Bodybuilding - Open" gives the key "BODYBUILDING|OPEN"; any parts after the
                ' second are ignored, and text with no separator is not counted.
                If strClasses.Length >= 2 Then
                    strClass = Trim(strClasses(1))
                    strClassGroup = Trim(strClasses(0))
                    '
                    If slClassCounts.ContainsKey(Trim(strClassGroup).ToUpper() & "|" & Trim(strClass).ToUpper()) Then
                        ' Val turns the stored object back into a number before adding one, so a
                        ' second registration in "BODYBUILDING|OPEN" raises that count from 1 to
                        ' 2.
                        slClassCounts(Trim(strClassGroup).ToUpper() & "|" & Trim(strClass).ToUpper()) = CInt(Val(slClassCounts(Trim(strClassGroup).ToUpper() & "|" & Trim(strClass).ToUpper()))) + 1
                    Else
                        slClassCounts.Add(Trim(strClassGroup).ToUpper() & "|" & Trim(strClass).ToUpper(), 1)
                    End If
                End If
            Catch ex As Exception
                ' Do nothing
            End Try
        End While
        'Close reader
        drTmp.Close()
        '
        strClass = ""
        ' Reset so the first class read always differs from the current group and writes a group
        ' header.
        strClassGroup = ""
        'get classes
        cmdTmp.CommandText = "SELECT * FROM [MW_Classes] "
        ' Sort
        cmdTmp.CommandText = cmdTmp.CommandText & "ORDER BY [ClassOrder] ASC"
        ' Second pass: walks the class table in ClassOrder, so rows appear in that order, and
        ' counted keys with no matching class here are never written.
        drTmp = cmdTmp.ExecuteReader()
        While drTmp.Read()
            Try
                strClass = Trim(drTmp("ClassName").ToString())
                ' Groups are compared without regard to case, and a blank line plus an upper-cased
                ' group header is written each time the group changes, including before the first
                ' group.
                If Trim(strClassGroup).ToUpper() <> Trim(drTmp("ClassGroup").ToString).ToUpper Then
                    strClassGroup = Trim(drTmp("ClassGroup").ToString).ToUpper
                    strLine = ""
                    objExportFile.WriteLine(strLine)
                    strLine = """" & strClassGroup.ToUpper & """"
                    objExportFile.WriteLine(strLine)
                End If
                ' Keys use the upper-cased group and class so they match the keys built in the
                ' counting pass.
                If Not slClasses.ContainsKey(strClassGroup & "|" & Trim(strClass).ToUpper()) Then
                    slClasses.Add(strClassGroup & "|" & Trim(strClass).ToUpper(), strClassGroup & "|" & Trim(strClass).ToUpper())
                    '
                    strLine = """" & strClass & """,""" & slClassCounts(Trim(strClassGroup).ToUpper() & "|" & Trim(strClass).ToUpper()) & """"
                    ' A class with no registrations has no entry in slClassCounts; the indexer
                    ' then returns Nothing, so its count is written as an empty quoted field, not
                    ' as 0.
                    objExportFile.WriteLine(strLine)
                End If
            Catch ex As Exception
                ' Do nothing
            End Try
        End While
        'Close reader
        drTmp.Close()
        ' Close the file
        objExportFile.Close()
        'Success - See if User wants to open file
        If MessageBox.Show("Class Counts data successfully exported to: " & vbNewLine & vbNewLine & "'" & sFilePath & "'" & vbNewLine & vbNewLine & "Open file now?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
            Try
                ' Opens the CSV in whatever program is associated with the file type.
                Process.Start(DesktopOpenInfo(sFilePath))
            Catch ex As Exception
                MessageBox.Show("Error opening File:" & vbNewLine & vbNewLine & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    '
    'JSON Exports
    Private Sub ExportNPCNewsOnlineDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportNPCNewsOnlineDataToolStripMenuItem.Click
        Try
            ' Any exception from the export is reported in a single error box here.
            Call ExportNPCNewsOnlineData(True, "")
        Catch ex As Exception
            MessageBox.Show("Error Exporting NPC News Online JSON file: " & vbNewLine & vbNewLine & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '
    Private Sub CreateNPCNewsOnlineZipFoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Click
        Try
            Call CreateNPCNewsOnlineZipFolders()
        Catch ex As Exception
            MessageBox.Show("Error Creating NPC News Online Zip folders: " & vbNewLine & vbNewLine & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    '
    Private Sub ExportResultsDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportResultsDataToolStripMenuItem.Click
        ' Both menu items call the same export; the awards list differs only in passing True as
        ' the fourth argument.
        ExportResultsCSV("", False, False, False)
    End Sub

    '
    Private Sub ExportAwardsListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportAwardsListToolStripMenuItem.Click
        ExportResultsCSV("", False, False, True)
    End Sub
    '
    Private Sub CreateNPCWorldwideRegionalCertificatesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Click
        ' Nothing is built unless the user answers Yes.
        If MessageBox.Show("Note: A single PDF file will be created that contains NPC Worldwide Regional Certificates for all athletes in this event." & vbNewLine & vbNewLine & "Bridelia Statistician loops through the athlete database and constructs each certificate with the official NPC Worldwide digital file." & vbNewLine & vbNewLine & "(If you wish to create a certificate for a single athlete, simply 'Right-Click' the athlete in the 'Athletes' grid.)" & vbNewLine & vbNewLine & "This may take a few moments. Proceed?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            '
            Cursor.Current = Cursors.WaitCursor

            ' An empty athlete number asks for certificates for every scored athlete.
            Call CreateNPCWorldwideRegionalCertificates("")

            Cursor.Current = Cursors.Default
            ' Lets the form handle pending messages so the restored cursor shows at once.
            Application.DoEvents()
        End If
    End Sub
    '
    Public Sub CreateNPCWorldwideRegionalCertificates(Optional ByVal strAthleteNum As String = "")
        Dim drReg As OleDbDataReader
        Dim slAthletes As New SortedList()
        Dim cmdAth As New OleDbCommand
        Dim slMWRegFields As New SortedList()
        Dim bUseMWScore As Boolean = False
        'Load the columns for MW_Registrations into a Sorted List
        slMWRegFields = GetOleDbColumns("MW_Registrations")
        ' Column names are read before the query is built, because the score filters are added
        ' only for columns the table actually has.
        Call OleDbCheckConnection()
        Call mw_DBLog("CREATE CERTIFICATES", "", "")

        'get info
        cmdAth.Connection = cnEventFile
        cmdAth.CommandText = "SELECT * FROM [MW_Registrations] "
        ' A given athlete number overrides the score filter, so a single certificate is made
        ' whatever that athlete's score.
        If Trim(strAthleteNum) <> "" Then
            cmdAth.CommandText = cmdAth.CommandText & "WHERE [CPA_Athlete_Number] = ? "
            cmdAth.Parameters.AddWithValue("?", Trim(strAthleteNum))
        Else
            'Any MW Score - filter out ducks, DQs etc
            If slMWRegFields.ContainsKey("ValroDex_Score") Then
                ' Scores are compared as text, and only rows whose score is neither '999' nor
                ' '888' are kept.
                cmdAth.CommandText = cmdAth.CommandText & "WHERE [ValroDex_Score] <> '999' AND [ValroDex_Score] <> '888' "
            End If
            If slMWRegFields.ContainsKey("ValroDex_Overall_Score") Then
                ' Appended after the score condition, if there is one, so both score columns must
                ' pass for a row to be kept.
                cmdAth.CommandText = cmdAth.CommandText & IIf(slMWRegFields.ContainsKey("ValroDex_Score"), "AND", "WHERE") & " [ValroDex_Overall_Score] <> '999' AND [ValroDex_Overall_Score] <> '888' "
            End If
        End If

        'sort
        cmdAth.CommandText = cmdAth.CommandText & "ORDER BY [Last_Name] ASC"
        ' Rows arrive sorted by last name, and the sorted list keeps its own key order.
        drReg = cmdAth.ExecuteReader()
        While drReg.Read()
            ' The key joins the upper-cased last name and athlete number with Chr(25), so the same
            ' athlete registered in several classes gets one certificate; e.g. Alex Lee, number
            ' 102, gets the key "LEE"+Chr(25)+"102" and the value "Alex Lee".
            If Not slAthletes.ContainsKey(drReg("Last_Name").ToString.ToUpper & Chr(25) & drReg("CPA_Athlete_Number").ToString) Then
                slAthletes.Add(drReg("Last_Name").ToString.ToUpper & Chr(25) & drReg("CPA_Athlete_Number").ToString, Trim(Trim(drReg("First_Name").ToString()) & " " & Trim(drReg("Last_Name").ToString())))
            End If
        End While
        'Close reader
        drReg.Close()
        '
        If slAthletes.Count > 0 Then
            ' The list holds only display names, in key order.
            Call CreateNPCWorldwideCertificates(slAthletes)
        Else
            ' Reached when the filter matches nobody, such as an athlete number with no
            ' registration.
            MessageBox.Show("Error creating NPC Worldwide Regional Certificate" & IIf(slAthletes.Count > 1, "s", "") & ":" & vbNewLine & vbNewLine & "Zero results", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    '
    Private Sub CreateNPCWorldwideRegionalCertificateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Click
        Dim strAthleteNum As String = ""

        Try
            ' Does nothing unless exactly one row is selected.
            If gridAthletes.SelectedRows.Count = 1 Then
                ' CStr fails on an empty cell, and that error, like any error raised while the
                ' certificate is built, is swallowed silently by the Catch below.
                strAthleteNum = CStr(gridAthletes.SelectedRows(0).Cells("CPA_Athlete_Number").Value)
                Call CreateNPCWorldwideRegionalCertificates(strAthleteNum)
            End If

        Catch ex As Exception

        End Try
    End Sub
    '
    Private Sub BrideliaStatisticianDocumentationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentationToolStripMenuItem.Click
        ' Passes an empty string to OpenDocumentation.
        Call OpenDocumentation("")
    End Sub
    '
#End Region

End Class

Option Explicit On

''' <summary>
''' Lets the user pick a second event file, checks it, and copies its registration score columns
''' into the event file already open through frmMain. The browse handler opens the chosen file with
''' modOleDb.OleDbConnect. It rejects the file if the path equals frmMain.cnEventFile.DataSource, or
''' if the file's ContestCode setting differs from frmMain.strLicenseContestCode; otherwise it
''' writes the path into txtImportMWESpec and enables btnImport. The import handler reconnects using
''' the text box path, reads every MW_Registrations row from that file and runs one UPDATE per row
''' against frmMain.cnEventFile. A successful browse must therefore come before import, and after a
''' successful import the form only offers closing.
''' </summary>
Public Class frmImportScores

    ''' <summary>
    ''' Set as soon as the dialog returns OK, before the same-file and contest checks run, so it can
    ''' hold a path that was then rejected; the import handler reads txtImportMWESpec.Text instead,
    ''' which is only filled after both checks pass.
    ''' </summary>
    Dim strScoresMWE As String = ""
    ''' <summary>
    ''' Used only by the browse handler; the import handler declares a local variable of the same
    ''' name, which hides this field inside that method.
    ''' </summary>
    Dim cnScoresMWE As System.Data.OleDb.OleDbConnection
    Dim ContestCode As String = ""

    ''' <summary>
    ''' btnCancel is also the form's CancelButton, so Escape triggers this too; after a successful
    ''' import the button is relabelled OK but still only closes the form.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Browse handler: Import is disabled before anything else, so a cancelled dialog, a same-file
    ''' pick, a load error or a contest mismatch all leave Import disabled; only the path where both
    ''' checks pass re-enables it.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMWE.Click
        Dim objOpenFileDialog As System.Windows.Forms.OpenFileDialog
        Dim drSettings As System.Data.OleDb.OleDbDataReader
        Dim cmdSettings As System.Data.OleDb.OleDbCommand
        Dim strEventContestCode As String = ""

        'Bridelia Stat Score File Dialog Box
        objOpenFileDialog = New System.Windows.Forms.OpenFileDialog()

        'Initialize Dialog Box
        btnImport.Enabled = False
        With objOpenFileDialog
            ' Starts the dialog in the saved MWE folder only when that setting is non-empty and
            ' the folder still exists; an empty or stale setting falls back to the Desktop.
            If frmMain.objSettings.GetSetting(clsSettings.SettingKey_MWEPath) <> "" Then
                If System.IO.Directory.Exists(frmMain.objSettings.GetSetting(clsSettings.SettingKey_MWEPath)) = True Then
                    .InitialDirectory = frmMain.objSettings.GetSetting(clsSettings.SettingKey_MWEPath)
                Else
                    .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                End If
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If
            ' The filter limits the dialog to .mwe files, and with Multiselect off, FileName holds
            ' exactly one path.
            .Filter = "Bridelia Event Files (*.mwe)|*.mwe"
            .Multiselect = False
            .Title = "Open Bridelia Event File"

            'Show Open File Dialog and process the .mwe file
            If objOpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' The same-file test below trims and upper-cases both sides, so
                ' "C:\Events\Show.MWE " and "c:\events\show.mwe" count as the same file and are
                ' refused before any connection is opened.
                strScoresMWE = objOpenFileDialog.FileName

                'You cannot pick the same .mwe file that is already open in the program (do not lock the database if already open)
                If (Trim(objOpenFileDialog.FileName).ToUpper = Trim(frmMain.cnEventFile.DataSource).ToUpper) Then
                    MessageBox.Show("Error: You have selected the same file that's already open." & vbCrLf & vbCrLf _
                    & "Scores must be imported from a different file.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    'Try to connect to MS Access
                    Try
                        ' A failure here is reported, and execution then falls through to the
                        ' Nothing and State checks below rather than leaving the method.
                        cnScoresMWE = modOleDb.OleDbConnect(strScoresMWE)
                    Catch ex As Exception
                        MessageBox.Show("Error Loading File: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    ' Only a connection that exists and reports Open is queried; an existing
                    ' connection in any other state gets the generic error message instead.
                    If Not cnScoresMWE Is Nothing Then
                        If cnScoresMWE.State = ConnectionState.Open Then
                            Try
                            'Check contest code to match the contest code of the event already opened...
                            cmdSettings = New System.Data.OleDb.OleDbCommand
                            cmdSettings.Connection = cnScoresMWE
                            ' Reads the contest code that the chosen file stores as a settings
                            ' row, with ListName 'Setting' and ListKey 'ContestCode', in its
                            ' MW_Settings table.
                            cmdSettings.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = 'ContestCode'"
                            drSettings = cmdSettings.ExecuteReader
                            ' If several rows match, the last one read wins; if none match,
                            ' strEventContestCode stays "" and passes the check below only when
                            ' the licence contest code is also empty after trimming.
                            While drSettings.Read
                                strEventContestCode = drSettings("ListValue").ToString
                            End While
                            ' The reader is closed before the connection is closed below, since an
                            ' OLE DB connection cannot be closed cleanly while a reader on it is
                            ' still open.
                            drSettings.Close()
                            cmdSettings = Nothing

                            'Match Contest Code
                            If Trim(strEventContestCode).ToUpper = Trim(frmMain.strLicenseContestCode).ToUpper Then
                                ' The match ignores case and surrounding spaces, e.g. " abc12"
                                ' equals "ABC12"; only now are the path shown and Import enabled,
                                ' and the path is taken from strScoresMWE.
                                Me.txtImportMWESpec.Text = strScoresMWE
                                Me.btnImport.Enabled = True
                            Else
                                ' On a mismatch the path is not shown and Import stays disabled;
                                ' the connection is still closed just below.
                                MessageBox.Show("Error: You have selected a Bridelia Event File for a different event." & vbCrLf & vbCrLf _
                                & "Scores must be imported from an event file that matches the currently open event.", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If

                            Catch ex As Exception
                                MessageBox.Show("Error Loading File: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Finally
                            'Close Bridelia Event File
                            cnScoresMWE.Close()
                            End Try
                        Else
                            ' Reached when OleDbConnect returned a connection object that is not
                            ' open.
                            MessageBox.Show("Error: Unknown error. Please contact Bridelia Support", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Import handler: nothing is read or written unless the user answers Yes to the overwrite
    ''' warning.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        If (MessageBox.Show("Warning: This process will import all scoring data from the specified file into the currently open file, overwriting any existing scoring data. It is strongly suggested that you make a backup of both event files before performing this action." & vbCrLf & vbCrLf & _
                 "Proceed with import?", "Bridelia Statistician", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = MsgBoxResult.Yes) Then
            ' The log entry is written before the connection attempt, so it is recorded even if
            ' the import then fails.
            mw_DBLog("FILE", "IMPORT SCORES", "")

            'Variables
            Dim drRegistrations As System.Data.OleDb.OleDbDataReader = Nothing
            Dim cmdMSAccess As System.Data.OleDb.OleDbCommand
            Dim cmdUpdates As System.Data.OleDb.OleDbCommand
            ' Local connection to the source file, separate from the field used by the browse
            ' handler.
            Dim cnScoresMWE As System.Data.OleDb.OleDbConnection = Nothing
            ' These five key values of the source row are matched against the open file's row in
            ' the UPDATE's WHERE clause.
            Dim strRecordID As String = ""
            Dim strRecordCPANumber As String = ""
            Dim strRecordEmailAddress As String = ""
            Dim strRecordClassCode As String = ""
            Dim strRecordAthleteNumber As String = ""
            ' Naming is offset: strValroDexOverallScore1 holds ValroDex_Overall_Score, while
            ' strValroDexOverallScore2 to 8 hold ValroDex_Overall_Judge1 to 7.
            Dim strValroDexOverallScore1 As String, strValroDexScore As String, strValroDexOverall As String, strValroDexOverallScore2 As String, strValroDexOverallScore3 As String
            Dim strValroDexOverallScore4 As String, strValroDexOverallScore5 As String, strValroDexOverallScore6 As String, strValroDexOverallScore7 As String, strValroDexOverallScore8 As String
            Dim strValroDexJudgeScore1 As String, strValroDexJudgeScore2 As String, strValroDexJudgeScore3 As String, strValroDexJudgeScore4 As String
            Dim strValroDexJudgeScore5 As String, strValroDexJudgeScore6 As String, strValroDexJudgeScore7 As String
            ' These are reassigned for every row before use; the empty start values only cover the
            ' compiler's definite-assignment check.
            strValroDexScore = ""
            strValroDexOverall = ""
            strValroDexOverallScore2 = ""
            strValroDexOverallScore3 = ""
            strValroDexOverallScore4 = ""
            strValroDexOverallScore5 = ""
            strValroDexOverallScore6 = ""
            strValroDexOverallScore7 = ""
            strValroDexOverallScore8 = ""
            strValroDexJudgeScore1 = ""
            strValroDexJudgeScore2 = ""
            strValroDexJudgeScore3 = ""
            strValroDexJudgeScore4 = ""
            strValroDexJudgeScore5 = ""
            strValroDexJudgeScore6 = ""
            strValroDexJudgeScore7 = ""
            strValroDexOverallScore1 = ""

            ' The wait cursor is restored after the Try block, so it is reset whether the import
            ' succeeds or fails.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Any exception from connecting, adding columns, reading or updating lands in the
            ' single Catch below; no transaction is used, so rows updated before a failure stay
            ' updated.
            Try
                'Making Database Connection
                cnScoresMWE = OleDbConnect(Me.txtImportMWESpec.Text)

                'Import Table
                If cnScoresMWE.State = ConnectionState.Open Then
                    'Connect to Current MWE to Add New Columns
                    Dim cnCurrentMWE As System.Data.OleDb.OleDbConnection = Nothing
                    AddStatsColumns(cnCurrentMWE)

                    'Adding New Columns (open file first; AddStatsColumns reads its column list)
                    AddStatsColumns(cnScoresMWE)

                    'Creating MS Access Commands
                    cmdMSAccess = New System.Data.OleDb.OleDbCommand
                    ' Reads come from the chosen file and writes go to the already open file
                    ' through frmMain.cnEventFile, so both connections are open for the whole loop
                    ' and the reader stays open while the updates run.
                    cmdMSAccess.Connection = cnScoresMWE
                    cmdUpdates = New System.Data.OleDb.OleDbCommand
                    cmdUpdates.Connection = frmMain.cnEventFile

                    'Fetching Registrations from CPA Database
                    cmdMSAccess.CommandText = "SELECT * FROM [MW_Registrations] ORDER BY [ID] ASC"
                    ' Rows are processed in ascending ID order, one UPDATE per source row.
                    drRegistrations = cmdMSAccess.ExecuteReader

                    'Retreive Registration Records
                    While drRegistrations.Read
                        'Getting Record ID for Safe Keeping
                        If Not IsDBNull(drRegistrations("ID")) Then
                            ' The @ID parameter below is bound to the raw field value, not to this
                            ' string, so the ID keeps its database type in the comparison.
                            strRecordID = drRegistrations("ID").ToString
                        Else
                            strRecordID = ""
                        End If

                        'Getting CPA Number for Safe Keeping
                        If Not IsDBNull(drRegistrations("CPA_Number")) Then
                            ' A NULL key becomes "" here; because the WHERE clause compares with
                            ' =, a target row whose matching column is NULL is not equal to "" and
                            ' is left unchanged.
                            strRecordCPANumber = drRegistrations("CPA_Number").ToString
                        Else
                            strRecordCPANumber = ""
                        End If

                        'Getting Email Address for Safe Keeping
                        If Not IsDBNull(drRegistrations("Email_Address")) Then
                            strRecordEmailAddress = drRegistrations("Email_Address").ToString
                        Else
                            strRecordEmailAddress = ""
                        End If

                        'Getting Class Code for Safe Keeping
                        If Not IsDBNull(drRegistrations("CPA_Class_Code")) Then
                            strRecordClassCode = drRegistrations("CPA_Class_Code").ToString
                        Else
                            strRecordClassCode = ""
                        End If

                        'Getting Athlete Number for Safe Keeping
                        If Not IsDBNull(drRegistrations("CPA_Athlete_Number")) Then
                            strRecordAthleteNumber = drRegistrations("CPA_Athlete_Number").ToString
                        Else
                            strRecordAthleteNumber = ""
                        End If

                        'Getting ValroDex_Score for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Score")) Then
                            ' Score values are copied as text, and a NULL source value becomes "",
                            ' so the target column gets an empty string rather than NULL.
                            strValroDexScore = drRegistrations("ValroDex_Score").ToString
                        Else
                            strValroDexScore = ""
                        End If

                        'Getting ValroDex_Overall for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall")) Then
                            strValroDexOverall = drRegistrations("ValroDex_Overall").ToString
                        Else
                            strValroDexOverall = ""
                        End If

                        'Getting ValroDex_Overall_Score for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Score")) Then
                            ' ValroDex_Overall_Score is stored in strValroDexOverallScore1, the first
                            ' of the offset names.
                            strValroDexOverallScore1 = drRegistrations("ValroDex_Overall_Score").ToString
                        Else
                            strValroDexOverallScore1 = ""
                        End If

                        'Getting ValroDex_Judge1 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Judge1")) Then
                            strValroDexJudgeScore1 = drRegistrations("ValroDex_Judge1").ToString
                        Else
                            strValroDexJudgeScore1 = ""
                        End If

                        'Getting ValroDex_Judge2 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Judge2")) Then
                            strValroDexJudgeScore2 = drRegistrations("ValroDex_Judge2").ToString
                        Else
                            strValroDexJudgeScore2 = ""
                        End If

                        'Getting ValroDex_Judge3 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Judge3")) Then
                            strValroDexJudgeScore3 = drRegistrations("ValroDex_Judge3").ToString
                        Else
                            strValroDexJudgeScore3 = ""
                        End If

                        'Getting ValroDex_Judge4 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Judge4")) Then
                            strValroDexJudgeScore4 = drRegistrations("ValroDex_Judge4").ToString
                        Else
                            strValroDexJudgeScore4 = ""
                        End If

                        'Getting ValroDex_Judge5 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Judge5")) Then
                            strValroDexJudgeScore5 = drRegistrations("ValroDex_Judge5").ToString
                        Else
                            strValroDexJudgeScore5 = ""
                        End If

                        'Getting ValroDex_Judge6 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Judge6")) Then
                            strValroDexJudgeScore6 = drRegistrations("ValroDex_Judge6").ToString
                        Else
                            strValroDexJudgeScore6 = ""
                        End If

                        'Getting ValroDex_Judge7 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Judge7")) Then
                            strValroDexJudgeScore7 = drRegistrations("ValroDex_Judge7").ToString
                        Else
                            strValroDexJudgeScore7 = ""
                        End If

                        'Getting ValroDex_Overall_Judge1 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Judge1")) Then
                            ' From here, ValroDex_Overall_JudgeN is stored in
                            ' strValroDexOverallScore(N+1), e.g. Overall_Judge3 goes to
                            ' strValroDexOverallScore4.
                            strValroDexOverallScore2 = drRegistrations("ValroDex_Overall_Judge1").ToString
                        Else
                            strValroDexOverallScore2 = ""
                        End If

                        'Getting ValroDex_Overall_Judge2 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Judge2")) Then
                            strValroDexOverallScore3 = drRegistrations("ValroDex_Overall_Judge2").ToString
                        Else
                            strValroDexOverallScore3 = ""
                        End If

                        'Getting ValroDex_Overall_Judge3 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Judge3")) Then
                            strValroDexOverallScore4 = drRegistrations("ValroDex_Overall_Judge3").ToString
                        Else
                            strValroDexOverallScore4 = ""
                        End If

                        'Getting ValroDex_Overall_Judge4 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Judge4")) Then
                            strValroDexOverallScore5 = drRegistrations("ValroDex_Overall_Judge4").ToString
                        Else
                            strValroDexOverallScore5 = ""
                        End If

                        'Getting ValroDex_Overall_Judge5 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Judge5")) Then
                            strValroDexOverallScore6 = drRegistrations("ValroDex_Overall_Judge5").ToString
                        Else
                            strValroDexOverallScore6 = ""
                        End If

                        'Getting ValroDex_Overall_Judge6 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Judge6")) Then
                            strValroDexOverallScore7 = drRegistrations("ValroDex_Overall_Judge6").ToString
                        Else
                            strValroDexOverallScore7 = ""
                        End If

                        'Getting ValroDex_Overall_Judge7 for Safe Keeping
                        If Not IsDBNull(drRegistrations("ValroDex_Overall_Judge7")) Then
                            strValroDexOverallScore8 = drRegistrations("ValroDex_Overall_Judge7").ToString
                        Else
                            strValroDexOverallScore8 = ""
                        End If

                        'Implementing Update Command
                        cmdUpdates.CommandText = "UPDATE [MW_Registrations]" _
                            & " SET [ValroDex_Score] = ?" _
                            & ", [ValroDex_Overall] = ?" _
                            & ", [ValroDex_Overall_Score] = ?" _
                            & ", [ValroDex_Judge1] = ?" _
                            & ", [ValroDex_Judge2] = ?" _
                            & ", [ValroDex_Judge3] = ?" _
                            & ", [ValroDex_Judge4] = ?" _
                            & ", [ValroDex_Judge5] = ?" _
                            & ", [ValroDex_Judge6] = ?" _
                            & ", [ValroDex_Judge7] = ?" _
                            & ", [ValroDex_Overall_Judge1] = ?" _
                            & ", [ValroDex_Overall_Judge2] = ?" _
                            & ", [ValroDex_Overall_Judge3] = ?" _
                            & ", [ValroDex_Overall_Judge4] = ?" _
                            & ", [ValroDex_Overall_Judge5] = ?" _
                            & ", [ValroDex_Overall_Judge6] = ?" _
                            & ", [ValroDex_Overall_Judge7] = ?" _
                            & " WHERE [ID] = ?" _
                            & " AND [CPA_Number] = ?" _
                            & " AND [Email_Address] = ?" _
                            & " AND [CPA_Class_Code] = ?" _
                            & " AND [CPA_Athlete_Number] = ?"
                        ' The same command is reused for every row, so the previous row's
                        ' parameters must be cleared first. OLE DB binds ? markers by position,
                        ' not by name, so these AddWithValue calls must keep the exact order of
                        ' the markers in CommandText: 17 SET values, then ID, CPA_Number,
                        ' Email_Address, CPA_Class_Code, CPA_Athlete_Number.
                        cmdUpdates.Parameters.Clear()
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Score", strValroDexScore)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall", strValroDexOverall)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Score", strValroDexOverallScore1)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Judge1", strValroDexJudgeScore1)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Judge2", strValroDexJudgeScore2)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Judge3", strValroDexJudgeScore3)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Judge4", strValroDexJudgeScore4)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Judge5", strValroDexJudgeScore5)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Judge6", strValroDexJudgeScore6)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Judge7", strValroDexJudgeScore7)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Judge1", strValroDexOverallScore2)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Judge2", strValroDexOverallScore3)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Judge3", strValroDexOverallScore4)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Judge4", strValroDexOverallScore5)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Judge5", strValroDexOverallScore6)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Judge6", strValroDexOverallScore7)
                        cmdUpdates.Parameters.AddWithValue("@ValroDex_Overall_Judge7", strValroDexOverallScore8)
                        ' Passes the reader's raw ID value, unlike the other keys, which go
                        ' through the string copies.
                        cmdUpdates.Parameters.AddWithValue("@ID", drRegistrations("ID"))
                        cmdUpdates.Parameters.AddWithValue("@CPA_Number", strRecordCPANumber)
                        cmdUpdates.Parameters.AddWithValue("@Email_Address", strRecordEmailAddress)
                        cmdUpdates.Parameters.AddWithValue("@CPA_Class_Code", strRecordClassCode)
                        cmdUpdates.Parameters.AddWithValue("@CPA_Athlete_Number", strRecordAthleteNumber)
                        ' The affected-row count is not checked, so a source row with no matching
                        ' target row updates nothing and raises no error; target rows absent from
                        ' the source are never touched.
                        cmdUpdates.ExecuteNonQuery()
                    End While

                    'Closing Database
                    drRegistrations.Close()
                    ' Only the source file is closed; frmMain.cnEventFile stays open for the rest
                    ' of the program.
                    cnScoresMWE.Close()

                    'Updating Buttons
                    Me.btnImport.Visible = False
                    ' After success, Import is hidden and Browse disabled, so the same import
                    ' cannot be started again from this form, and the relabelled Cancel button
                    ' only closes it.
                    Me.btnBrowseMWE.Enabled = False
                    Me.btnCancel.Text = "&OK"

                    ' Shown only on the open-connection path; if the connection is not open, the
                    ' handler ends without any message.
                    MessageBox.Show("Scores Import Successful!", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                ' The message reports the failure, but any rows already updated stay changed, and
                ' the buttons keep their pre-import state, so Import can be pressed again.
                MessageBox.Show("Error Importing Scores: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If Not drRegistrations Is Nothing Then drRegistrations.Close()
                If Not cnScoresMWE Is Nothing Then cnScoresMWE.Close()
            End Try
            ' Pending window messages are handled before the cursor is reset, so the display
            ' catches up after the long loop.
            Application.DoEvents()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
    End Sub

End Class

''' <summary>The program against the vendor's server stand-in that tests/run starts.</summary>
Public Class VendorServerTests
    Public Shared ReadOnly ServerDir As String = If(Environment.GetEnvironmentVariable("VALRODEX_SERVER_DIR"), "/tmp/valrodex-server")

    ''' <summary>
    ''' Pumps messages so that the timers from Ui.OnNextDialog can tick while dialogs are up. It
    ''' stops when done() is true or after 30 seconds, without failing; the caller's asserts catch a
    ''' timeout.
    ''' </summary>
    Private Shared Sub PumpUntil(ByVal done As Func(Of Boolean))
        Dim dtEnd = Now.AddSeconds(30)
        While Not done() AndAlso Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    <Fact>
    Public Sub CheckInReplyShowsUserMessageAndNewVersionNotice()
        ' Ui.Run sits inside DesktopOpens, so the recording xdg-open is on the PATH for the whole
        ' check-in, and the call waits for one opened line.
        Dim opened = Ui.DesktopOpens(1, Sub() Ui.Run(Sub()
                   ' A window of its own, never shown, so the main window's own launch check-in
                   ' can't take the reply's dialogs.
                   Dim fm As New ValroDex.frmMain
                   ' Reading Handle creates the form's window while it stays hidden; the value
                   ' itself is discarded.
                   Call fm.Handle.ToInt64()
                   Dim strMessage As String = Nothing, strNotice As String = Nothing
                   ' The reply carries this build string, which the notice must show (see the
                   ' check of strNotice below).
                   File.WriteAllText(Path.Combine(ServerDir, "latest_build"), "99.01.01")
                   File.WriteAllText(Path.Combine(ServerDir, "user_message"), "Scales open at 8")
                   Try
                       ' The notice follows the message at once, so its handler is set as the message closes.
                       Ui.OnNextDialog(Sub(f)
                                           ' Mono's MessageBox keeps its text in msgbox_text, as
                                           ' Ui.CloseNextDialog also relies on.
                                           strMessage = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                           ' This is registered before DialogResult is set below,
                                           ' so its timer is already running when the notice
                                           ' opens.
                                           Ui.OnNextDialog(Sub(f2)
                                                               strNotice = CType(f2, ValroDex.frmNewVersion).lblContent.Text
                                                               ' Download makes the program hand its link to
                                                               ' xdg-open, and the final assert checks that this
                                                               ' was the only line recorded.
                                                               CType(f2, ValroDex.frmNewVersion).btnDownload.PerformClick()
                                                               f2.Close()
                                                           End Sub)
                                           f.DialogResult = DialogResult.OK
                                       End Sub)
                       Dim objCallHome As New ValroDex.clsCallHome With {.frmParent = fm}
                       objCallHome.CallHome("LAUNCH")
                       PumpUntil(Function() strNotice IsNot Nothing)
                   Finally
                       ' The files are removed even on failure, so later check-ins get no message
                       ' or notice.
                       File.Delete(Path.Combine(ServerDir, "latest_build"))
                       File.Delete(Path.Combine(ServerDir, "user_message"))
                   End Try
                   fm.Dispose()
                   Assert.Contains("Scales open at 8", strMessage)
                   Assert.Contains("99.01.01", strNotice)
                   Assert.Contains("EVENT=LAUNCH", File.ReadAllText(Path.Combine(ServerDir, "checkin.log")))
               End Sub))
        Assert.Equal({"https://www.vendor.example/download"}, opened)
    End Sub

    ''' <summary>Sends an event file with every score entered, answering the data check as a user would.</summary>
    Private Shared Function SendData(ByVal strFile As String) As String
        ' This is assigned inside the check dialog's handler, once that dialog opens, and called
        ' only after Ui.Run returns.
        Dim seen As Func(Of String) = Nothing
        Ui.Run(Sub()
                   Dim fm = EventFiles.OpenInMainWindow(strFile)
                   Try
                       ValroDex.modCommon.AddStatsColumns()
                       ' Each pair is {ID, score}, for example {"3", "2"} sets registration 3's
                       ' ValroDex_Score to "2". The four rows make the count of 4 that the upload
                       ' test expects.
                       For Each kv In {({"1", "1"}), ({"2", "2"}), ({"3", "2"}), ({"4", "1"})}
                           EventFiles.Exec(fm.cnEventFile, "UPDATE [MW_Registrations] SET [ValroDex_Score] = ? WHERE [ID] = ?", kv(1), kv(0))
                       Next
                       Ui.OnNextDialog(Sub(f)
                                           Dim fmCheck = CType(f, ValroDex.frmDataSubmitCheck)
                                           fmCheck.txtStatsName.Text = "Sam Stats"
                                           fmCheck.txtStatsEmail.Text = "sam@example.com"
                                           fmCheck.txtHeadJudgeName.Text = "Hal Judge"
                                           fmCheck.txtHeadJudgeEmail.Text = "hal@example.com"
                                           fmCheck.cbPromoter.Checked = True
                                           fmCheck.cbHeadJudge.Checked = True
                                           ' This is registered before Send is clicked, so the
                                           ' message that reports the result is caught and its
                                           ' text kept.
                                           seen = Ui.CloseNextDialog()
                                           fmCheck.btnSendData.PerformClick()
                                       End Sub)
                       ' This opens frmDataSubmitCheck, which the handler above fills in and
                       ' submits.
                       fm.SendToBrideliaToolStripMenuItem.PerformClick()
                   Finally
                       EventFiles.CloseMainWindow(fm)
                   End Try
               End Sub)
        Return seen()
    End Function

    <Fact>
    Public Sub SendDataUploadsTheEventFileAndItsDocuments()
        Dim strFile = EventFiles.NewEventFile()
        ' The server stores the file under results/<contest>/EVENT; deleting it first means the
        ' checks below see this run's upload.
        Dim strStored = Path.Combine(ServerDir, "results", "SC2026", "EVENT", Path.GetFileName(strFile))
        File.Delete(strStored)
        Assert.Contains("Data submitted!", SendData(strFile))
        Dim cn = ValroDex.modOleDb.OleDbConnect(strStored)
        Assert.Equal("4", EventFiles.Scalar(cn, "SELECT COUNT(*) FROM [MW_Registrations] WHERE [ValroDex_Score] <> ''"))
        cn.Close()
        ' The zip of the documents is named after the event.
        Assert.True(File.Exists(Path.Combine(ServerDir, "results", "SC2026", "ZIP", "Spring Classic.zip")))
    End Sub

    <Fact>
    Public Sub SendDataReportsARefusedUpload()
        Dim strFile = EventFiles.NewEventFile()
        Dim cn = ValroDex.modOleDb.OleDbConnect(strFile)
        ' A blank ContestCode makes the server refuse the upload, and the reply names the file.
        EventFiles.Exec(cn, "UPDATE [MW_Settings] SET [ListValue] = '' WHERE [ListKey] = 'ContestCode'")
        cn.Close()
        Dim strSeen = SendData(strFile)
        Assert.Contains("(Server) 'No contest code'", strSeen)
        Assert.Contains(strFile, strSeen)
    End Sub
End Class

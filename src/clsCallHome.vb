''' <summary>
''' Reports an event code plus build, user, machine, OS and first network adapter details to a fixed
''' web endpoint on a background thread, then acts on the key=value lines the server sends back.
''' CallHome stores the event and notes in fields and starts GetWebData, which builds the query,
''' tries the request up to three times and passes any reply to ProcessReturn. The reply can show a
''' message, store or clear a kill setting that ends the process, and on LAUNCH offer a newer build.
''' frmParent must be set before CallHome, since the reply-handling and no-reply paths both use it.
''' </summary>
Public Class clsCallHome

    Public frmParent As frmMain = Nothing
    Public slReturn As SortedList = New SortedList()
    ''' <summary>
    ''' Set true as soon as a reply body is read, before ProcessReturn has filled slReturn.
    ''' </summary>
    Public bReturnReceived As Boolean = False

    Private strURI As String = "https://www.vendor.example/system/checkin.php"
    Private objThread As System.Threading.Thread
    Private strReturn As String = ""
    Private strEvent As String = ""
    Private strNotes As String = ""

    Public Sub CallHome(ByVal strEventCode As String, Optional ByVal strNoteData As String = "")
        strEvent = strEventCode
        strNotes = strNoteData

        objThread = New System.Threading.Thread(AddressOf GetWebData)
        objThread.Name = "Call Home"
        objThread.IsBackground = True
        objThread.Start()

    End Sub


    Private Sub GetWebData()

        Dim strUserDate As String = Format(DateTime.UtcNow, "yyyy-MM-dd")
        Dim strUserTime As String = Format(DateTime.UtcNow, "HH:mm:ss")
        Dim strAppBuild As String
        Dim strUserName As String
        Dim strComputerName As String
        Dim strOSinfo As String
        Dim strMACadd As String
        Dim strWhole As String

        'Build request string

        strAppBuild = GetApplicationBuild()
        strUserName = System.Environment.UserName
        strComputerName = System.Environment.MachineName
        strOSinfo = System.Environment.OSVersion.ToString()
        strMACadd = GetMacAddress()

        strWhole = ""
        strWhole &= "?USERDATE=" & strUserDate
        strWhole &= "&USERTIME=" & strUserTime
        strWhole &= "&EVENT=" & strEvent
        strWhole &= "&APP=VALRODEX"
        strWhole &= "&APPBUILD=" & strAppBuild
        strWhole &= "&USERNAME=" & strUserName
        strWhole &= "&COMPUTERNAME=" & strComputerName
        strWhole &= "&OSINFO=" & strOSinfo
        strWhole &= "&MAC=" & strMACadd
        strWhole &= "&NOTES=" & strNotes

        ' Up to three attempts. Any exception moves on to the next attempt, and a success leaves
        ' through Exit For. strReturn stays empty only if every attempt failed or the body was
        ' empty.
        For i As Integer = 1 To 3
            Try
                ' ServicePointManager is process-wide, so this also affects other requests in the
                ' application.
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                Dim wrGETURL As System.Net.WebRequest
                wrGETURL = System.Net.WebRequest.Create(strURI & strWhole)

                Dim objStream As System.IO.Stream
                Dim objReader As System.IO.StreamReader

                Dim objReceipt As System.Net.HttpWebResponse = DirectCast(wrGETURL.GetResponse(), System.Net.HttpWebResponse)


                objStream = objReceipt.GetResponseStream()
                objReader = New System.IO.StreamReader(objStream)

                strReturn = objReader.ReadToEnd()
                bReturnReceived = True

                objReader.Close()
                objStream.Close()
                objReceipt.Close()

                Exit For

            Catch ex As Exception
                ' We are completely ignoring errors here.
            End Try
        Next

        Try

            ' An empty reply falls back to the stored kill setting: if an earlier reply saved "1",
            ' the process ends even when the server cannot be reached.
            If Trim(strReturn) <> "" Then

                ProcessReturn()

            Else

                'Fail safe exit

                If frmParent.objSettings.GetSetting(clsSettings.SettingKey_KillCMD) = "1" Then
                    Dim currentProc As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
                    currentProc.Kill()
                    frmParent.Dispose()
                End If

            End If

        Catch ex As Exception
            ' We are completely ignoring errors here.
        End Try


    End Sub

    Private Sub ProcessReturn()

        ' A line such as "USER_MESSAGE=Hello" gives key USER_MESSAGE and value Hello. Only the
        ' text between the first and second "=" is kept, and lines without "=" are skipped.
        Dim arrLines() As String = Split(strReturn, vbCrLf)
        Dim arrPair() As String
        Dim strLine As String

        For Each strLine In arrLines

            arrPair = Split(strLine, "=")

            If arrPair.Length >= 2 Then

                ' An existing key is not replaced, so the first line with that key wins.
                If Not slReturn.ContainsKey(arrPair(0).ToUpper) Then
                    slReturn.Add(Trim(arrPair(0)).ToUpper, Trim(arrPair(1)))
                End If

            End If

        Next

        If slReturn("MW_NOTIFY") >= "1.00" Then

            ' A missing key reads as Nothing from the SortedList, and Trim turns Nothing into an
            ' empty string, so absent fields count as blank.
            If Trim(slReturn("USER_MESSAGE")) <> "" Then
                ' Invoke runs the message box on frmParent's UI thread, because this code runs on
                ' the worker thread.
                frmParent.Invoke(Function() MessageBox.Show(slReturn("USER_MESSAGE"), "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information))
            End If

            ' "1" is saved before the process is killed, so the empty-reply check in GetWebData
            ' can also end later runs. "0" only updates the setting and does not save it here.
            If Trim(slReturn(clsSettings.SettingKey_KillCMD)) = "1" Then
                frmParent.objSettings.AddOrUpdateSetting(clsSettings.SettingKey_KillCMD, "1")
                frmParent.objSettings.SaveSettings()

                Dim currentProc As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
                currentProc.Kill()
                frmParent.Dispose()

            ElseIf Trim(slReturn(clsSettings.SettingKey_KillCMD)) = "0" Then
                frmParent.objSettings.AddOrUpdateSetting(clsSettings.SettingKey_KillCMD, "0")
            End If

            If strEvent = "LAUNCH" Then

                ' Both sides are strings, so builds compare character by character.
                If Trim(slReturn("LATEST_APPBUILD")) > Trim(GetApplicationBuild()) Then
                    frmParent.Invoke(Sub() frmParent.NewVersion(Trim(slReturn("LATEST_APPBUILD"))))
                End If

            End If

        End If

    End Sub

    Private Function GetMacAddress() As String

        Dim strMacAddress As String = ""
        Dim nics As System.Net.NetworkInformation.NetworkInterface()

        '' Get All Network Interfaces. Even those not connected

        nics = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        ''There will be two NICS, get the first one.

        strMacAddress = nics(0).GetPhysicalAddress.ToString()

        GetMacAddress = strMacAddress

    End Function

End Class

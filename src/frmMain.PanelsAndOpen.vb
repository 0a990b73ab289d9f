Imports System.Data.OleDb

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' First disables all filter controls. It then turns them back on only when pn is
    ''' pnAthletesGrid or pnRegistrationsGrid, so any other panel leaves filtering off. When no
    ''' event is loaded, nothing but the layout suspend and resume happens.
    ''' </summary>
    Private Sub ShowPanel(ByRef pn As Panel, Optional ByVal bLayoutUpdate As Boolean = True)
        'Performs panel display changes to give image of embedded panel appearing in spMainSplit.Panel2

        If bLayoutUpdate Then Me.SuspendLayout()

        ' Without a loaded event no panel is switched, so the default display stays as it is.
        If bEventFileLoaded Then

            ' Every filter control is reset here so that a target panel other than the two grids
            ' leaves them all disabled.
            lblFilter.Enabled = False
            tsTxtFilter.Enabled = False
            btnPrevFilter.Enabled = False
            btnNextFilter.Enabled = False
            btnRemoveFilter.Enabled = False

            For Each c As Control In spMainSplit.Panel2.Controls
                If TypeOf c Is Panel Then
                    If c Is pn Then
                        If c Is pnAthletesGrid Then
                            lblFilter.Enabled = True
                            tsTxtFilter.Enabled = True
                            btnPrevFilter.Enabled = True
                            btnNextFilter.Enabled = True
                            ' The remove button is enabled only for filter text that is non-blank
                            ' after trimming. Text made only of spaces keeps it disabled.
                            If Trim(tsTxtFilter.Text) <> "" Then
                                btnRemoveFilter.Enabled = True
                            Else
                                btnRemoveFilter.Enabled = False
                            End If
                        ElseIf c Is pnRegistrationsGrid Then
                            lblFilter.Enabled = True
                            tsTxtFilter.Enabled = True
                            btnPrevFilter.Enabled = True
                            btnNextFilter.Enabled = True
                            If Trim(tsTxtFilter.Text) <> "" Then
                                btnRemoveFilter.Enabled = True
                            Else
                                btnRemoveFilter.Enabled = False
                            End If
                        End If
                        ' Placing the panel at the origin at Panel2's size, with all four anchors
                        ' set, makes it fill the split pane and follow later resizes of it.
                        With c
                            .Location = New Point(0, 0)
                            .Width = spMainSplit.Panel2.Width
                            .Height = spMainSplit.Panel2.Height
                            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
                            .Visible = True
                            .BringToFront()
                        End With
                    End If
                End If
            Next
            ' A second pass hides every other Panel in Panel2, after the target is already visible
            ' and in front. Controls that are not panels are left untouched.
            For Each c As Control In spMainSplit.Panel2.Controls
                If TypeOf c Is Panel Then
                    If Not c Is pn Then c.Visible = False
                End If
            Next
        End If

        ' Application.DoEvents lets pending paint messages run, so the switch is drawn before the
        ' caller goes on.
        If bLayoutUpdate Then
            Me.ResumeLayout()
            Application.DoEvents()
        End If

    End Sub

    Private Sub pnDefaultDisplay_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnDefaultDisplay.Paint

        ' Nothing is drawn while the panel is hidden.
        If pnDefaultDisplay.Visible Then

            'Create font object if it does not exist yet
            If objHomeFont Is Nothing Then objHomeFont = LoadMWFont(30, FontStyle.Regular)

            Dim strTitle As String

            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim yAdjTop As Integer = 0
            Dim yAdjBottom As Integer = 0
            Dim center1 As Point

            Dim brBrush As Brush
            Dim penOutline As Pen

            'Set e.Graphics to work with display-resolution-independent pixel measurements
            e.Graphics.PageUnit = GraphicsUnit.Display

            'Clear and repaint img with background color
            e.Graphics.Clear(colMainPanelBackground)

            ' The title is centred across the panel and vertically within the strip above
            ' pnMenu_Athletes. For example, with a panel width of 800 and a text width of 300, x =
            ' 250; with the menu at Y 200 and a text height of 40, y = 80. yAdjTop then becomes
            ' 120, the bottom of the title, which is the upper limit for the poster. Assigning the
            ' Double results to Integer rounds them.
            If bEventFileLoaded Then
                strTitle = Trim(CStr(slEventSettings("ContestName"))).ToUpper
                x = (pnDefaultDisplay.Width / 2) - (e.Graphics.MeasureString(strTitle, objHomeFont).Width / 2)
                y = (pnMenu_Athletes.Location.Y / 2) - (e.Graphics.MeasureString(strTitle, objHomeFont).Height / 2)
                center1 = New Point(x, y)
                yAdjTop = y + e.Graphics.MeasureString(strTitle, objHomeFont).Height
                brBrush = New SolidBrush(colSidebarBackground)
                e.Graphics.DrawString(strTitle, objHomeFont, brBrush, center1)
                brBrush.Dispose()

                Dim dtDate As Date
                Dim strDate As String

                ' Date.Parse uses the current culture. Any exception leaves yAdjBottom at the
                ' bottom of pnMenu_Stats, so the large poster still has a lower limit.
                Try
                    dtDate = Date.Parse(Trim(GetContestDate()))
                    strDate = Format(dtDate, "MMMM d, yyyy").ToUpper

                    x = (pnDefaultDisplay.Width / 2) - (e.Graphics.MeasureString(strDate, objHomeFont).Width / 2)
                    ' The bottom of the date text is lined up with the bottom of pnMenu_Stats,
                    ' then the text is drawn 15 lower. With the stats panel at Y 500, height 100
                    ' and a text height of 40, y = 560 and the text is drawn at 575. yAdjBottom
                    ' keeps 560, the top of the date.
                    y = (pnMenu_Stats.Location.Y + pnMenu_Stats.Height) - e.Graphics.MeasureString(strDate, objHomeFont).Height
                    center1 = New Point(x, y + 15)
                    yAdjBottom = y
                    brBrush = New SolidBrush(colSidebarBackground)
                    e.Graphics.DrawString(strDate, objHomeFont, brBrush, center1)
                    brBrush.Dispose()

                Catch ex As Exception
                    'Unable to parse contest date (or other fault that prevents display of date)
                    yAdjBottom = pnMenu_Stats.Location.Y + pnMenu_Stats.Height
                End Try

                If Not imgContestPoster Is Nothing Then
                    'Image paint process
                    Dim iWidth As Integer = 0
                    Dim iHeight As Integer = 0
                    Dim iMarginActual As Integer = 25
                    Dim iScaledWidth As Integer = 0
                    Dim iScaledHeight As Integer = 0

                    If bLargeContestPoster Then
                        'Using large event poster

                        Dim strPoster() As String = Split(CStr(slEventSettings("ContestPosterLarge")), "x")
                        If strPoster.Length >= 2 Then
                            iWidth = CInt(Trim(strPoster(0)))
                            iHeight = CInt(Trim(strPoster(1)))

                            ' The available height is the gap between the title and the date, less
                            ' a 25-pixel margin on each side. With yAdjTop 120 and yAdjBottom 560,
                            ' the height is 560 - 25 - 145 = 390. A 600x800 poster then gets a
                            ' width of 600 × 390 / 800 = 292.5, stored as 292. That width is not
                            ' greater than the height, so the poster is centred at x = 400 - 146 =
                            ' 254 in an 800-wide panel.
                            iScaledHeight = (yAdjBottom - iMarginActual - (yAdjTop + iMarginActual))
                            iScaledWidth = (iWidth * (iScaledHeight / iHeight))

                            x = (pnDefaultDisplay.Width / 2) - (iScaledWidth / 2)
                            y = yAdjTop + iMarginActual

                            ' A scaled width larger than the scaled height means a wide poster. It
                            ' is refitted to the panel width minus both margins, its height is
                            ' capped at yAdjBottom - yAdjTop, and it is then centred on the whole
                            ' panel. For example, a 1200x600 poster first gets 780x390; in an
                            ' 800-wide panel this becomes 750 wide and 600 × 750 / 1200 = 375
                            ' high. That is within the 440 cap, so it is drawn at x = 25.
                            If iScaledWidth > iScaledHeight Then
                                'Exceeded image height limit, base width on scaled height instead
                                iScaledWidth = (pnDefaultDisplay.Width - (iMarginActual * 2))
                                iScaledHeight = (iHeight * (iScaledWidth / iWidth))
                                If iScaledHeight > (yAdjBottom - yAdjTop) Then
                                    'Scaled height still extends beyond image area
                                    iScaledHeight = (yAdjBottom - yAdjTop)
                                    iScaledWidth = (iWidth * (iScaledHeight / iHeight))
                                End If
                                x = ((pnDefaultDisplay.Width / 2) - (iScaledWidth / 2))
                                y = (pnDefaultDisplay.Height / 2) - (iScaledHeight / 2)
                            End If

                            ' The 2-pixel outline is drawn 1 pixel outside the image on every
                            ' side, framing it.
                            e.Graphics.DrawImage(imgContestPoster, x, y, iScaledWidth, iScaledHeight)
                            brBrush = New SolidBrush(colMenuBackgroundActive)
                            penOutline = New Pen(brBrush, CInt(2))
                            e.Graphics.DrawRectangle(penOutline, x - 1, y - 1, iScaledWidth + 2, iScaledHeight + 2)
                        End If

                    Else
                        'Using small event poster

                        Dim strPoster() As String = Split(CStr(slEventSettings("ContestPoster")), "x")
                        If strPoster.Length >= 2 Then
                            iWidth = CInt(Trim(strPoster(0)))
                            iHeight = CInt(Trim(strPoster(1)))

                            x = (pnDefaultDisplay.Width / 2) - (iWidth / 2)
                            ' This expression reduces to half the panel height minus half the
                            ' poster height, so the small poster is centred vertically on the
                            ' panel. For example, a panel height of 700 and a poster height of 300
                            ' give y = 200.
                            y = ((pnMenu_Athletes.Location.Y) + ((pnDefaultDisplay.Height - pnMenu_Athletes.Location.Y) / 2)) - (pnMenu_Athletes.Location.Y / 2) - (iHeight / 2)

                            e.Graphics.DrawImage(imgContestPoster, x, y, iWidth, iHeight)
                            brBrush = New SolidBrush(colMenuBackgroundActive)
                            penOutline = New Pen(brBrush, CInt(2))
                            e.Graphics.DrawRectangle(penOutline, x - 1, y - 1, iWidth + 2, iHeight + 2)
                        End If
                    End If

                End If

            Else
                ' The open-file font is created only the first time the prompt is needed.
                If objOpenFont Is Nothing Then objOpenFont = LoadMWFont(20, FontStyle.Regular)

                ' This prompt is shown while no event is loaded. A left click on the display then
                ' calls the open routine through pnDefaultDisplay_MouseClick.
                strTitle = "[OPEN BRIDELIA EVENT FILE]"
                x = (pnDefaultDisplay.Width / 2) - (e.Graphics.MeasureString(strTitle, objOpenFont).Width / 2)
                y = (pnMenu_Athletes.Location.Y / 2) - (e.Graphics.MeasureString(strTitle, objOpenFont).Height / 2)
                brBrush = New SolidBrush(colSidebarBackground)
                center1 = New Point(x, y)
                e.Graphics.DrawString(strTitle, objOpenFont, brBrush, center1)
            End If

            'Cleanup objects
            If brBrush IsNot Nothing Then brBrush.Dispose()
            If penOutline IsNot Nothing Then penOutline.Dispose()
            brBrush = Nothing
            penOutline = Nothing
            center1 = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Acts only on a left click while no event is loaded. It passes the click to the menu handler,
    ''' which calls OpenBrideliaEventFile.
    ''' </summary>
    Private Sub pnDefaultDisplay_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs, Optional ByVal bForce As Boolean = False) Handles pnDefaultDisplay.MouseClick

        'Click empty display region initiates OpenBrideliaEventFileToolStripMenuItem
        If bEventFileLoaded = False And e.Button = System.Windows.Forms.MouseButtons.Left Then
            OpenBrideliaEventFileToolStripMenuItem_Click(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Refresh repaints at once, so the poster position and scale are recomputed for the new size.
    ''' </summary>
    Private Sub pnDefaultDisplay_Resize(sender As Object, e As EventArgs) Handles pnDefaultDisplay.Resize

        'Force screen redraw so poster image gets scaled
        pnDefaultDisplay.Refresh()

    End Sub

    ''' <summary>
    ''' Each count is centred on x = 37.5, and the labels start at x = 80. The second row sits at 50
    ''' plus the label height minus 5. The Integer counts are passed as text to MeasureString and
    ''' DrawString. For example, a count whose text is 60 wide gives x = 37.5 - 30 = 7.5, which is
    ''' stored as 8.
    ''' </summary>
    Private Sub pnMenu_Stats_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnMenu_Stats.Paint
        ' The background is cleared even when no event is loaded, so the sidebar shows as empty.
        e.Graphics.Clear(colSidebarBackground)
        If bEventFileLoaded Then
            Dim x As Integer = 0
            Dim y As Integer = 0
            Dim center As Point
            Dim brBrush As SolidBrush
            Dim strText As String = ""
            Dim objFont As Font = LoadMWFont(25, FontStyle.Regular)

            'Set e.Graphics to work with display-resolution-independent pixel measurements
            e.Graphics.PageUnit = GraphicsUnit.Display

            'Clear and repaint img with background color
            e.Graphics.Clear(colSidebarBackground)

            x = 80
            y = 50
            strText = "ATHLETES"
            brBrush = New SolidBrush(colMenuTextActive_Hover)
            center = New Point(x, y)
            e.Graphics.DrawString(strText, objFont, brBrush, center)
            brBrush.Dispose()
            x = 37.5 - (e.Graphics.MeasureString(iAthleteCount, objFont).Width / 2)
            brBrush = New SolidBrush(colMenuBackgroundActive)
            center = New Point(x, y)
            e.Graphics.DrawString(iAthleteCount, objFont, brBrush, center)
            brBrush.Dispose()

            x = 80
            y = y + e.Graphics.MeasureString(strText, objFont).Height - 5
            strText = "REGISTRATIONS"
            brBrush = New SolidBrush(colMenuTextActive_Hover)
            center = New Point(x, y)
            e.Graphics.DrawString(strText, objFont, brBrush, center)
            brBrush.Dispose()
            x = 37.5 - (e.Graphics.MeasureString(iRegistrationsCount, objFont).Width / 2)
            brBrush = New SolidBrush(colMenuBackgroundActive)
            center = New Point(x, y)
            e.Graphics.DrawString(iRegistrationsCount, objFont, brBrush, center)

            'Cleanup objects
            brBrush.Dispose()
            objFont.Dispose()
            brBrush = Nothing
            center = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Redraws the stats at once whenever the panel's size changes.
    ''' </summary>
    Private Sub pnMenu_Stats_Resize(sender As Object, e As EventArgs) Handles pnMenu_Stats.Resize

        'Force screen redraw
        pnMenu_Stats.Refresh()

    End Sub

    Private Sub OpenBrideliaEventFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenBrideliaEventFileToolStripMenuItem.Click
        OpenBrideliaEventFile()
    End Sub
    ''' <summary>
    ''' Picks a file if none is preset, saves its folder, connects, and reads the contest code, name
    ''' and licence data from MW_Settings. It then runs the lock and licence checks and either calls
    ''' LoadEvent or closes the connection. Every failure path clears strEventFileSpec and shows its
    ''' own message.
    ''' </summary>
    Public Sub OpenBrideliaEventFile()

        'Opens file dialog allowing user to browse to a .mwe file for loading
        Dim strLicense() As String
        Dim bEventFileIsValid As Boolean = False
        Dim reader As OleDbDataReader
        Dim command As OleDbCommand
        Dim objMWCrypt As clsMWcrypt
        Dim dateEffective As DateTime
        Dim dateExpiry As DateTime
        Dim strLicenseData As String = ""
        ' Today is formatted as yyyy-MM-dd so that it can be compared as a string with the licence
        ' dates.
        Dim strNow As String = Format(Now, "yyyy-MM-dd")

        ' A preset path skips the dialog, so callers can set strEventFileSpec before calling this
        ' routine.
        If Trim(strEventFileSpec) = "" Then
            Dim dlgOpenFile As New OpenFileDialog()
            With dlgOpenFile
                ' The dialog starts in the saved folder if it still exists, and on the Desktop
                ' otherwise.
                If Not objSettings.GetSetting(clsSettings.SettingKey_MWEPath) = "" Then
                    If IO.Directory.Exists(objSettings.GetSetting(clsSettings.SettingKey_MWEPath)) Then
                        .InitialDirectory = objSettings.GetSetting(clsSettings.SettingKey_MWEPath)
                    Else
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    End If
                Else
                    .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                End If
                .Filter = "Bridelia Event Files (*.mwe)|*.mwe"
                .Multiselect = False
                .Title = "Open Bridelia Event File"
                ' Display the Open dialog box.
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    strEventFileSpec = .FileName
                End If
            End With
        End If

        If Not Trim(strEventFileSpec) = "" Then

            'Add path to settings for future use
            objSettings.AddOrUpdateSetting(clsSettings.SettingKey_MWEPath, IO.Path.GetDirectoryName(Trim(strEventFileSpec)))

            Try
                'Try to make connection to .mwe file and perform event load
                cnEventFile = OleDbConnect(strEventFileSpec)
            Catch ex As Exception
                strEventFileSpec = ""
                MessageBox.Show("Error Loading File: " & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' A Nothing connection is reported as a corrupt file, unless
            ' bEventFileExceptionOverride is set. A connection that is not Open gives the
            ' unknown-error message instead.
            If Not cnEventFile Is Nothing Then
                If cnEventFile.State = ConnectionState.Open Then
                    Try

                        command = New OleDbCommand()
                        command.Connection = cnEventFile

                        ' Each read loop keeps the ListValue of the last matching row. If there is
                        ' no row, the field keeps its earlier value, and strLicenseData stays "".
                        command.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = 'ContestCode'"
                        reader = command.ExecuteReader()
                        While reader.Read
                            strLicenseContestCode = reader("ListValue").ToString
                        End While
                        reader.Close()

                        command.CommandText = "SELECT * FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = 'ContestName'"
                        reader = command.ExecuteReader()
                        While reader.Read
                            strLicenseContestName = reader("ListValue").ToString
                        End While
                        reader.Close()

                        command.CommandText = "SELECT [ListValue] FROM [MW_Settings] WHERE [ListName] = 'Setting' AND [ListKey] = 'LicenseData'"
                        reader = command.ExecuteReader()
                        While reader.Read
                            strLicenseData = reader("ListValue").ToString
                        End While
                        reader.Close()

                        ' VB's Or evaluates both sides, so HasFileLock is still called in admin
                        ' mode. When it reports a lock outside admin mode, the file is rejected
                        ' with the expired-licence message.
                        If HasFileLock() = False Or bNPCAdminMode = True Then
                            If Trim(strLicenseData) <> "" Or bNPCAdminMode = True Then
                                'License data parse
                                objMWCrypt = New clsMWcrypt()
                                ' The value returned by decrypt is split on "|". Field 0 must be
                                ' the version tag "MW_LIC:1.0", field 1 is the effective date and
                                ' field 2 is the expiry date, both as yyyy-MM-dd text.
                                strLicenseData = objMWCrypt.decrypt(Trim(strLicenseData))
                                strLicense = Split(strLicenseData, "|")
                                If strLicense.Length >= 3 Or bNPCAdminMode = True Then
                                    'License data structure check
                                    If Trim(strLicense(0)) = "MW_LIC:1.0" Or bNPCAdminMode = True Then
                                        'Version check
                                        If bNPCAdminMode Then
                                            ' The admin window covers the whole current year, so
                                            ' today always lies inside it.
                                            strLicenseEffective = CStr(Format(Now, "yyyy") & "-01-01")
                                            strLicenseExpiry = CStr(Format(Now, "yyyy") & "-12-31")
                                        Else
                                            strLicenseEffective = Trim(CStr(strLicense(1)))
                                            strLicenseExpiry = Trim(CStr(strLicense(2)))
                                            Date.TryParseExact(CStr(strLicenseEffective), "yyyy-MM-dd", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None, dateEffective)
                                            Date.TryParseExact(CStr(strLicenseExpiry), "yyyy-MM-dd", System.Globalization.DateTimeFormatInfo.InvariantInfo, System.Globalization.DateTimeStyles.None, dateExpiry)
                                        End If
                                        ' This is an ordinal string comparison. A licence that
                                        ' takes effect today counts as effective, and one that
                                        ' expires today is still valid.
                                        If strLicenseEffective <= strNow Then
                                            'License has become effective
                                            If strLicenseExpiry >= strNow Then
                                                'License has not yet expired, confirm.
                                                bEventFileIsValid = True
                                            Else
                                                'License has expired
                                                strEventFileSpec = ""
                                                ' On expiry, SetFileLocked is called only when
                                                ' HasFileLock does not already report a lock.
                                                If Not HasFileLock() Then SetFileLocked()
                                                MessageBox.Show("Error: Bridelia Statistician software license has expired for this event", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End If
                                        Else
                                            'License has not become effective yet
                                            strEventFileSpec = ""
                                            MessageBox.Show("Error: Bridelia Statistician software license has not yet become effective for this event", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                        End If
                                    Else
                                        'Wrong license version
                                        strEventFileSpec = ""
                                        MessageBox.Show("Error: Invalid software license data", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                Else
                                    'Malformed or invalid license data
                                    strEventFileSpec = ""
                                    MessageBox.Show("Error: Software license data not found", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            Else
                                'No license data found (event file invalid)
                                strEventFileSpec = ""
                                MessageBox.Show("Error: Software license data not found", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        Else
                            strEventFileSpec = ""
                            MessageBox.Show("Error: Bridelia Statistician software license has expired for this event", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If

                    Catch ex As Exception
                        strEventFileSpec = ""
                        MessageBox.Show("Error Loading License information:" & vbCrLf & vbCrLf & ex.Message, "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try

                    ' LoadEvent runs only after every check has passed, and it uses the connection
                    ' that was left open.
                    If bEventFileIsValid Then
                        LoadEvent()
                    Else
                        'License check failed, leave event file closed
                        If Not cnEventFile Is Nothing AndAlso cnEventFile.State = ConnectionState.Open Then OleDbClose()
                        strEventFileSpec = ""
                    End If
                Else
                    strEventFileSpec = ""
                    MessageBox.Show("Error: Unknown error. Please contact Bridelia Support", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                If Not bEventFileExceptionOverride Then
                    strEventFileSpec = ""
                    MessageBox.Show("Error: Invalid or corrupt Event file", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        End If

    End Sub

    Private Sub SupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupportToolStripMenuItem.Click
        ' Opens the default mail client with a subject that includes the application build string.
        Process.Start(DesktopOpenInfo("mailto:support@vendor.example?subject=Bridelia Statistician Support (Rev. " & GetApplicationBuild() & ")"))
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Public, so code outside the form can also start the open routine.
    ''' </summary>
    Public Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        OpenBrideliaEventFile()
    End Sub

    ''' <summary>
    ''' Calls OpenDocumentation with an empty string.
    ''' </summary>
    Private Sub btnSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDocumentation.Click
        OpenDocumentation("")
    End Sub

End Class

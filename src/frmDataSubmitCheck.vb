''' <summary>
''' Gates sending behind a set of confirmations. Load uses the event's organization code and
''' pro-qualifier setting to reword the text and decide whether the pro-card box shows. It stores
''' that outcome in bIsProQualifier and bFoundPro and prefills the identity boxes from saved
''' settings. Every checkbox or text change calls CheckSubmitButton, which re-checks every condition
''' and enables Send only when all of them pass. Clicking Send stores the normalized names and
''' emails through FileSetting, and the button's OK DialogResult then closes the dialog.
''' </summary>
Public Class frmDataSubmitCheck

    ''' <summary>
    ''' Both flags are set once in Load and only read afterwards. The no-pro-cards checkbox is
    ''' required only when this flag is True and bFoundPro is False.
    ''' </summary>
    Private bIsProQualifier As Boolean = False
    Private bFoundPro As Boolean = False

    Private Sub frmDataSubmitCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim HeadJudgeEmail As String = ""
        Dim HeadJudgeName As String = ""

        Dim StatsName As String = ""
        Dim StatsEmail As String = ""

        btnSendData.Enabled = False

        ' Use lblDescription
        If FileSetting("OrganizationCode", ChrW(25)) = "NPCW" Then
            cbPromoter.Text = "Promoter has reviewed NPC Worldwide Membership Numbers and Final Athlete Counts"
            ' Replaces the {NPC} token in the description with the organization's name and rewords
            ' the promoter checkbox to match.
            lblDescription.Text = lblDescription.Text.Replace("{NPC}", "NPC")
        ElseIf FileSetting("OrganizationCode", ChrW(25)) = "CPA" Then
            lblDescription.Text = lblDescription.Text.Replace("{NPC}", "CPA")
            cbPromoter.Text = "Promoter has reviewed CPA Membership Numbers and Final Athlete Counts"
        ElseIf FileSetting("OrganizationCode", ChrW(25)) = "IFBB" Then
            lblDescription.Text = lblDescription.Text.Replace("{NPC}", "IFBB Pro League")
            cbPromoter.Text = "Promoter has reviewed Final Athlete Counts"
        Else
            lblDescription.Text = lblDescription.Text.Replace("{NPC}", "NPC")
            ' Unknown or blank codes fall back to NPC wording. A doubled ampersand displays as a
            ' single & in the checkbox text.
            cbPromoter.Text = "Promoter has reviewed Final Athlete && Registration Counts"
        End If


        ' Pro-Qualifier Card Check
        If FileSetting("ProQualifier", ChrW(25)) = "Y" Then
            bIsProQualifier = True

            Try
                Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
                Dim rs As OleDb.OleDbDataReader

                cmd.Connection = frmMain.cnEventFile
                ' Any registration whose pro flag is '1' counts as an awarded pro card; the loop
                ' only drains the rows. If the query throws, bFoundPro stays False, so the
                ' no-pro-cards confirmation becomes required.
                cmd.CommandText = "SELECT * FROM [MW_Registrations] WHERE [MW_IFBB_Pro] = '1'"
                rs = cmd.ExecuteReader

                Do While rs.Read
                    bFoundPro = True
                Loop

                rs.Close()
                cmd = Nothing
            Catch ex As Exception

            End Try

            ' Showing gbProCards adds its own 150-pixel height, so 448 + 150 = 598. The identity
            ' groups and the buttons are bottom-anchored, so they move up into the gap when the
            ' box is hidden.
            If bFoundPro = False Then
                gbProCards.Visible = True
                Me.Height = 598
            Else
                gbProCards.Visible = False
                Me.Height = 448
            End If
        Else
            gbProCards.Visible = False
            Me.Height = 448
        End If

        ' Grab Last Identity
        HeadJudgeName = Trim(FileSetting("HeadJudgeName", ChrW(25)))
        HeadJudgeEmail = Trim(FileSetting("HeadJudgeEmail", ChrW(25)))
        StatsName = Trim(FileSetting("StatisticianName", ChrW(25)))
        StatsEmail = Trim(FileSetting("StatisticianEmail", ChrW(25)))

        ' Prefills only when all four saved values are nonblank; if one is missing, every box
        ' stays empty. Setting Text fires TextChanged, but Send stays disabled because the review
        ' checkboxes start unchecked.
        If Trim(HeadJudgeName) <> "" And Trim(HeadJudgeEmail) <> "" And Trim(StatsName) <> "" And Trim(StatsEmail) <> "" Then
            txtHeadJudgeName.Text = Trim(HeadJudgeName)
            txtHeadJudgeEmail.Text = Trim(HeadJudgeEmail)
            txtStatsName.Text = Trim(StatsName)
            txtStatsEmail.Text = Trim(StatsEmail)
        End If

        ' Center it
        Me.Location = New Point(frmMain.Location.X + frmMain.Width / 2 - Me.Width / 2, frmMain.Location.Y + frmMain.Height / 2 - Me.Height / 2)

    End Sub

    Private Sub linkProCards_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkProCards.LinkClicked
        OpenDocumentation("item-6-6-2")
    End Sub

    Private Sub cbPromoter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPromoter.CheckedChanged
        CheckSubmitButton()
    End Sub

    Private Sub cbHeadJudge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHeadJudge.CheckedChanged
        CheckSubmitButton()
    End Sub

    Private Sub cbNoProCards_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNoProCards.CheckedChanged
        CheckSubmitButton()
    End Sub

    Private Sub txtStatsName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStatsName.TextChanged
        CheckSubmitButton()
    End Sub

    Private Sub txtStatsEmail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStatsEmail.TextChanged
        CheckSubmitButton()
    End Sub

    Private Sub txtHeadJudgeName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHeadJudgeName.TextChanged
        CheckSubmitButton()
    End Sub

    Private Sub txtHeadJudgeEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHeadJudgeEmail.TextChanged
        CheckSubmitButton()
    End Sub

    ''' <summary>
    ''' Starts from True and clears FoundDude on any failed rule, so one failure anywhere disables
    ''' Send whatever order the checks run in.
    ''' </summary>
    Private Sub CheckSubmitButton()
        Dim FoundDude As Boolean = True

        Dim bits() As String

        If cbPromoter.Checked = False Then
            FoundDude = False
        End If
        If cbHeadJudge.Checked = False Then
            FoundDude = False
        End If
        If bIsProQualifier = True Then
            If bFoundPro = False Then
                If cbNoProCards.Checked = False Then
                    FoundDude = False
                End If
            End If
        End If

        Dim myDude As String

        ' A name needs at least two space-separated parts of two or more characters each. 'Jo
        ' Smith' passes and 'J Smith' fails, and a doubled inner space creates an empty part that
        ' also fails.
        bits = Split(Trim(txtHeadJudgeName.Text), " ")
        If bits.Length < 2 Then
            FoundDude = False
        Else
            For Each myDude In bits
                If myDude.Length < 2 Then
                    FoundDude = False
                End If
            Next
        End If

        If Trim(txtHeadJudgeEmail.Text).Length < 5 Then
            FoundDude = False
        Else
            If Trim(txtHeadJudgeEmail.Text).Contains("@") = False Or Trim(txtHeadJudgeEmail.Text).Contains(".") = False Then
                FoundDude = False
            End If
        End If

        bits = Split(Trim(txtStatsName.Text), " ")
        If bits.Length < 2 Then
            FoundDude = False
        Else
            For Each myDude In bits
                If myDude.Length < 2 Then
                    FoundDude = False
                End If
            Next
        End If

        If Trim(txtStatsEmail.Text).Length < 5 Then
            FoundDude = False
        Else
            If Trim(txtStatsEmail.Text).Contains("@") = False Or Trim(txtStatsEmail.Text).Contains(".") = False Then
                FoundDude = False
            End If
        End If

        If FoundDude = True Then
            btnSendData.Enabled = True
        Else
            btnSendData.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs before the OK DialogResult closes the dialog. Names are saved in proper case, so 'mary
    ''' smith' becomes 'Mary Smith', and emails in lower case, each passed through MSAccessSafe
    ''' first.
    ''' </summary>
    Private Sub btnSendData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendData.Click
        FileSetting("HeadJudgeName", MSAccessSafe(StrConv(Trim(txtHeadJudgeName.Text), VbStrConv.ProperCase), True))
        FileSetting("HeadJudgeEmail", MSAccessSafe(Trim(txtHeadJudgeEmail.Text).ToLower, True))

        FileSetting("StatisticianName", MSAccessSafe(StrConv(Trim(txtStatsName.Text), VbStrConv.ProperCase), True))
        FileSetting("StatisticianEmail", MSAccessSafe(Trim(txtStatsEmail.Text).ToLower, True))
    End Sub
End Class

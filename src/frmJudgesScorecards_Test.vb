''' <summary>
''' Caller sets the public fields below and then shows this dialog; Load builds one
''' ucScoreCardClass_Test inside pnContainer, and Save writes the card's placings back to the event
''' database, one row per athlete.
''' </summary>
Public Class frmJudgesScorecards_Test

    ''' <summary>
    ''' Used only to place the form: its fifth Parent is cast to frmEnterScores so this form can be
    ''' centred over it.
    ''' </summary>
    Public objParent As ucScoreClass = Nothing

    ''' <summary>
    ''' Overall mode is checked before the fitness flags when saving, so it wins if both are set.
    ''' </summary>
    Public bOverallMode As Boolean = False
    Public bFitnessScoringMode As Boolean = False
    ''' <summary>
    ''' Round 2 titles the card ROUTINE and saves to the _R2 columns; any other value titles it
    ''' TWO-PIECE and saves to the plain columns.
    ''' </summary>
    Public iFitnessScoringRound As Integer = 1

    Public strClassIndex As String = ""
    Public strClassName As String = ""
    ''' <summary>
    ''' The score card is only built when this list is set before Load.
    ''' </summary>
    Public slClassAthletes As SortedList = Nothing

    Public objJudgesScores As ucScoreCardClass_Test
    ''' <summary>
    ''' Splits each string returned by GetScores: field 0 is the registration ID, and fields 1 to n
    ''' are the placings in the order of the test judge keys.
    ''' </summary>
    Dim strDelim As String = Chr(25)

    Dim bChangesMade As Boolean = False
    ''' <summary>
    ''' Running vertical offset for the next card; with one card it ends equal to that card's
    ''' height.
    ''' </summary>
    Dim iY As Double = 0
    ''' <summary>
    ''' Saved on Deactivate and restored on Activated, so the panel keeps its place when the form
    ''' regains focus.
    ''' </summary>
    Dim dScrollPosition As Double = 0
    ''' <summary>
    ''' One-shot flag: btnAutoFill's handler ends with Close, so clicking it starts a close;
    ''' FormClosing cancels that one close and clears the flag.
    ''' </summary>
    Dim bPreventFormClose As Boolean = False
    ''' <summary>
    ''' Makes the sizing and centring below run on the first activation only.
    ''' </summary>
    Dim bActivated As Boolean = False

    Private Sub frmJudgesScorecards_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If dScrollPosition > 0 Then
            Try
                ' Setting Value outside the scroll bar's range throws, so any failure is ignored
                ' and the panel stays where it is.
                pnContainer.VerticalScroll.Value = dScrollPosition
            Catch ex As Exception

            End Try
        End If

        If bActivated = False Then
            Try
                ' Centre over the parent: X = parent X + parent width / 2 - width / 2, e.g. 100 +
                ' 1200 / 2 - 1000 / 2 = 200; on any error the default location stays.
                If Me.Height > My.Computer.Screen.WorkingArea.Height Then Me.Height = My.Computer.Screen.WorkingArea.Height
                Me.Location = New Point(CType(CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.X + (CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Width / 2) - (Me.Width / 2), Integer), _
                                        CType(CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Location.Y + (CType(objParent.Parent.Parent.Parent.Parent.Parent, frmEnterScores).Height / 2) - (Me.Height / 2), Integer))
            Catch ex As Exception

            End Try
            bActivated = True
        End If

    End Sub

    Private Sub frmJudgesScorecards_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        pnContainer.Focus()
        dScrollPosition = pnContainer.VerticalScroll.Value
    End Sub

    Private Sub frmJudgesScorecards_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancels only one close and clears the flag, so a later close proceeds.
        If bPreventFormClose = True Then e.Cancel = True : bPreventFormClose = False
    End Sub

    Private Sub frmJudgesScorecards_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer = 0

        If slClassAthletes IsNot Nothing Then
            objJudgesScores = New ucScoreCardClass_Test

            With objJudgesScores
                ' E.g. "#3. Bikini"; fitness mode appends " *ROUND 2 - ROUTINE*".
                .strClassName = "#" & strClassIndex & ". " & strClassName
                If bFitnessScoringMode = True Then
                    .strClassName &= " *ROUND " & iFitnessScoringRound & IIf(iFitnessScoringRound = 2, " - ROUTINE", " - TWO-PIECE") & "*"
                    .bFitnessScoringMode = bFitnessScoringMode
                    .iFitnessScoringRound = iFitnessScoringRound
                End If
                .slAthletes = slClassAthletes
                .bOverallMode = bOverallMode
                .Location = New Point(0, iY)
            End With

            pnContainer.Controls.Add(objJudgesScores)
            iY += objJudgesScores.Height
        End If

        bChangesMade = False

        ' Card height + button height + 75, capped at 800: 600 + 36 + 75 = 711; a taller card
        ' gives 800, and AutoScroll lets the panel scroll.
        i = (iY + btnSave.Height + 75)

        If i > 800 Then
            Me.Height = 800
        Else
            Me.Height = i
        End If

        Me.BackColor = Drawing.ColorTranslator.FromHtml("#ffe4c2")
        Me.Panel1.BackColor = Drawing.ColorTranslator.FromHtml("#ffe4c2")

        ' Adds room for a vertical scroll bar so it never covers the card.
        Me.Width = objJudgesScores.Width + 40 + SystemInformation.VerticalScrollBarWidth

        ' Auto-fill is only offered for more than 15 athletes.
        If slClassAthletes.Count > 15 Then
            Me.btnAutoFill.Visible = True
        Else
            Me.btnAutoFill.Visible = False
        End If

        Me.Cursor = Cursors.Default
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        SaveScoreCardScores()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes one UPDATE per athlete on MW_Registrations. With judge keys 1 and 2 and fields 17, 3,
    ''' 5, it sets [TestJudge_1] = '3' and [TestJudge_2] = '5' where [ID] = 17. Each score string
    ''' needs at least one field per judge plus the ID.
    ''' </summary>
    Public Sub SaveScoreCardScores()

        Dim strScores() As String
        Dim slScores As New SortedList

        'Save scores
        Dim cmdTemp As New System.Data.OleDb.OleDbCommand

        Call OleDbCheckConnection()
        cmdTemp.Connection = frmMain.cnEventFile

        ' Only the keys are used; the key at index i - 1 names the column for field i.
        Dim slJudges As SortedList = GetTestJudges(False)

        slScores = objJudgesScores.GetScores
        Dim objScoreEntry As DictionaryEntry

        For Each objScoreEntry In slScores
            strScores = Split(objScoreEntry.Value, strDelim)

            If bOverallMode = True Then
                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET"
                For i1 As Integer = 1 To slJudges.Count
                    cmdTemp.CommandText &= " [TestJudge_Overall_" & slJudges.GetKey(i1 - 1) & "] = '" & MSAccessSafe(strScores(i1), True) & "'"
                    ' A comma goes between assignments but not after the last one.
                    If i1 < slJudges.Count Then cmdTemp.CommandText &= ", "
                Next
                cmdTemp.CommandText &= " WHERE [ID] = " & MSAccessSafe(strScores(0), True)

            ElseIf (bFitnessScoringMode = True And iFitnessScoringRound = 2) Then
                'Routine scoring will be applicable for Athletes in the Finals only
                'So we will not need an offset variable, because all scoring is for both male and female Athletes in the class
                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET"
                For i1 As Integer = 1 To slJudges.Count
                    cmdTemp.CommandText &= " [TestJudge_" & slJudges.GetKey(i1 - 1) & "_R2] = '" & MSAccessSafe(strScores(i1), True) & "'"
                    If i1 < slJudges.Count Then cmdTemp.CommandText &= ", "
                Next
                cmdTemp.CommandText &= " WHERE [ID] = " & MSAccessSafe(strScores(0), True)

            Else
                cmdTemp.CommandText = "UPDATE [MW_Registrations] SET"
                For i1 As Integer = 1 To slJudges.Count
                    cmdTemp.CommandText &= " [TestJudge_" & slJudges.GetKey(i1 - 1) & "] = '" & MSAccessSafe(strScores(i1), True) & "'"
                    If i1 < slJudges.Count Then cmdTemp.CommandText &= ", "
                Next
                cmdTemp.CommandText &= " WHERE [ID] = " & MSAccessSafe(strScores(0), True)
            End If
            ' Each row is written as it is built, so an exception part-way leaves the earlier rows
            ' already updated.
            cmdTemp.ExecuteNonQuery()

        Next

        cmdTemp = Nothing


    End Sub

    Private Sub pnContainer_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnContainer.Scroll
        pnContainer.Refresh()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnAutoFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoFill.Click
        Try
            ' Set before the work so the Close below is cancelled; if
            ' SetUnplacedAthletes throws, the flag is cleared and the form closes.
            bPreventFormClose = True
            objJudgesScores.SetUnplacedAthletes()
        Catch ex As Exception
            bPreventFormClose = False
        End Try
        Me.Close()
    End Sub

End Class

''' <summary>
''' Adds a test judge to, or renames one in, frmParent.dtTestJudges; frmSettings stores the list
''' on its own Save. The caller sets frmParent and bEditMode, and in edit mode strEditJudgeKey and
''' txtJudgeName, before ShowDialog. Cancel closes without change.
''' </summary>
Public Class frmAddTestJudge
    Public frmParent As frmSettings = Nothing
    Public bEditMode As Boolean = False
    ''' <summary>
    ''' Key of the row being renamed in edit mode; the key itself never changes.
    ''' </summary>
    Public strEditJudgeKey As String = ""

    ''' <summary>
    ''' Refuses an empty name. A new judge gets a timestamp key: digits only, since the key becomes
    ''' part of the TestJudge_&lt;key&gt; column names, fixed width so judges sort in the order
    ''' added, and never the key of a removed judge, whose columns and scores remain.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim strJudgeName As String = StrConv(Trim(txtJudgeName.Text), VbStrConv.ProperCase)

        If strJudgeName = "" Then
            MessageBox.Show("Please enter the following missing information:" & vbCrLf & vbCrLf & "[Test Judge Name]", "Bridelia Statistician", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If bEditMode Then
            For Each drRow As DataRow In frmParent.dtTestJudges.Rows
                If Trim(drRow("TestJudgeKey")) = Trim(strEditJudgeKey) Then
                    drRow("TestJudgeName") = strJudgeName
                    Exit For
                End If
            Next
        Else
            frmParent.dtTestJudges.Rows.Add(Now.ToString("yyyyMMddHHmmssfff"), strJudgeName)
        End If
        frmParent.lblTestJudges.Text = "Test Judges (" & frmParent.dtTestJudges.Rows.Count & "):"

        Me.Close()
    End Sub

End Class

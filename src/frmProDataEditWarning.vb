Public Class frmProDataEditWarning
    ''' <summary>
    ''' Continue returns DialogResult.Yes, so it is enabled only while the box is ticked; unticking
    ''' disables it again.
    ''' </summary>
    Private Sub cbHeadJudgeAuth_CheckedChanged(sender As Object, e As EventArgs) Handles cbHeadJudgeAuth.CheckedChanged
        If cbHeadJudgeAuth.Checked Then
            btnContinue.Enabled = True
        Else
            btnContinue.Enabled = False
        End If
    End Sub
End Class

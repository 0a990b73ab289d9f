''' <summary>
''' Handles the notice dialog's two actions: the link opens the test judge instructions in the
''' default browser, and the button closes the dialog.
''' </summary>
Public Class frmTestJudgeNotice

    Private Sub lnkTestJudge_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTestJudge.LinkClicked
        Try
            ' A failure to launch the page is swallowed, so the dialog stays open.
            Process.Start("https://www.bridelia.example/testjudge")
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class

Public Class frmProAwardsPresented
    ''' <summary>
    ''' Mirrors pbAlert.Visible and starts True because the icon is shown at load, so the first tick
    ''' hides it.
    ''' </summary>
    Private bIconVisible As Boolean = True

    Private Sub cbHeadJudgeAuth_CheckedChanged(sender As Object, e As EventArgs) Handles cbHeadJudgeAuth.CheckedChanged
        ' Continue, which returns Yes, is usable only while the box is ticked.
        If cbHeadJudgeAuth.Checked Then
            btnContinue.Enabled = True
        Else
            btnContinue.Enabled = False
        End If
    End Sub

    Private Sub frmProAwardsPresented_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stops the blinking once the dialog closes.
        objTimer.Stop()
    End Sub

    Private Sub frmProAwardsPresented_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With objTimer
            ' Each tick flips the icon, so it is hidden for one second and shown for the next.
            .Interval = 1000
            .Start()
        End With
    End Sub

    Private Sub objTimer_Tick(sender As Object, e As EventArgs) Handles objTimer.Tick
        If bIconVisible Then
            pbAlert.Visible = False
            bIconVisible = False
        Else
            pbAlert.Visible = True
            bIconVisible = True
        End If
    End Sub


End Class

Public Class frmLicenseFile

    ''' <summary>
    ''' End stops the whole application at once rather than only closing this prompt.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        End
        Me.Dispose()
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ApplyLicense(Me, "")
    End Sub
End Class

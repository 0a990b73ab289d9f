''' <summary>
''' Tells the user that a newer build exists. The caller sets strNewVersionRev before ShowDialog,
''' so Load fills the text. Download opens the download page; Close closes the dialog.
''' </summary>
Public Class frmNewVersion
    ''' <summary>
    ''' The newer build reported by the check-in, in NN.NN.NN form.
    ''' </summary>
    Public strNewVersionRev As String = ""

    Private Sub frmNewVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblContent.Text = "Version " & strNewVersionRev & " of Bridelia Statistician is available." & vbCrLf & _
            "You are running version " & GetApplicationBuild() & "."
    End Sub

    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        Try
            ' A failure to launch the page is swallowed, so the dialog stays open.
            Process.Start(DesktopOpenInfo("https://www.vendor.example/download"))
            Me.Close()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

End Class

''' <summary>
''' Shows the program's name and the running build; Close closes the dialog.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblVersion.Text = "Version " & GetApplicationBuild()
    End Sub

End Class

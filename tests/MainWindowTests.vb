''' <summary>
''' Checks that the main window comes up empty once any earlier window is closed and its loaded flag
''' cleared: default caption, no connection, and, among the menu items checked, only opening an
''' event file enabled.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub MainWindowLoadsWithNoEventFile()
        Ui.Run(Sub()
                   EventFiles.CloseMainWindow(Ui.MainForm())
                   Dim fm = Ui.MainForm()
                   Assert.Equal("Bridelia Statistician", fm.Text)
                   Assert.Null(fm.cnEventFile)
                   Assert.True(fm.OpenBrideliaEventFileToolStripMenuItem.Enabled)
                   Assert.False(fm.CreateDocumentsToolStripMenuItem.Enabled)
                   Assert.False(fm.SettingsToolStripMenuItem.Enabled)
                   Assert.False(fm.LicenseInformationToolStripMenuItem.Enabled)
               End Sub)
    End Sub
End Class

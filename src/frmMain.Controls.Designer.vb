Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnSidebar As System.Windows.Forms.Panel
    Friend WithEvents mwFileMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents mwToolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents mwStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents pnMenu_Stats As System.Windows.Forms.Panel
    Friend WithEvents pnMenu_Registrations As System.Windows.Forms.Panel
    Friend WithEvents pnMenu_Athletes As System.Windows.Forms.Panel
    Friend WithEvents pnSidebar_Top As System.Windows.Forms.Panel
    Friend WithEvents pnDefaultDisplay As System.Windows.Forms.Panel
    Friend WithEvents pnAthletesGrid As System.Windows.Forms.Panel
    Friend WithEvents pnRegistrationsGrid As System.Windows.Forms.Panel
    Friend WithEvents spMainSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents pbEventLogo As System.Windows.Forms.PictureBox
    Friend WithEvents tsLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenBrideliaEventFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutBrideliaStatisticianToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOpenFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOutputSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddToolbar As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditToolbar As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteToolbar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCreateDocuments As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateDocumentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDocumentation As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnMenu_Classes As System.Windows.Forms.Panel
    Friend WithEvents pnClassesGrid As System.Windows.Forms.Panel
    Friend WithEvents gridAthletes As System.Windows.Forms.DataGridView
    Friend WithEvents gridRegistrations As System.Windows.Forms.DataGridView
    Friend WithEvents gridClasses As System.Windows.Forms.DataGridView
    Friend WithEvents cmContextMenu As System.Windows.Forms.ContextMenuStrip
End Class

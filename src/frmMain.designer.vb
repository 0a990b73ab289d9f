Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnSidebar = New System.Windows.Forms.Panel()
        Me.pnMenu_Classes = New System.Windows.Forms.Panel()
        Me.pnMenu_Stats = New System.Windows.Forms.Panel()
        Me.pnMenu_Registrations = New System.Windows.Forms.Panel()
        Me.pnMenu_Athletes = New System.Windows.Forms.Panel()
        Me.pnSidebar_Top = New System.Windows.Forms.Panel()
        Me.pbEventLogo = New System.Windows.Forms.PictureBox()
        Me.mwFileMenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenBrideliaEventFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentlyOpenedEventFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportScoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportRegistrationsDataToolstripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportClassRunningOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportClassCountsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportManualScorecardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportTestJudgeTop5SheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportAwardsListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportResultsDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportNPCNewsOnlineDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateNPCNewsOnlineZipFoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateNPCWorldwideRegionalCertificatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.SendToBrideliaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutputSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnterPrejudgingScoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnterFinalScoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnterOverallScoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateDocumentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WhatsNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.DocumentationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RequestLiveSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.SupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrideliaOnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutBrideliaStatisticianToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mwToolbar = New System.Windows.Forms.ToolStrip()
        Me.btnOpenFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOutputSettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddToolbar = New System.Windows.Forms.ToolStripButton()
        Me.btnEditToolbar = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteToolbar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEnterPrejudgingScores = New System.Windows.Forms.ToolStripButton()
        Me.btnEnterFinalScores = New System.Windows.Forms.ToolStripButton()
        Me.btnEnterOverallScores = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCreateDocuments = New System.Windows.Forms.ToolStripButton()
        Me.btnSendData = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLiveSupport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDocumentation = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRemoveFilter = New System.Windows.Forms.ToolStripButton()
        Me.btnNextFilter = New System.Windows.Forms.ToolStripButton()
        Me.tsTxtFilter = New System.Windows.Forms.ToolStripTextBox()
        Me.btnPrevFilter = New System.Windows.Forms.ToolStripButton()
        Me.lblFilter = New System.Windows.Forms.ToolStripLabel()
        Me.mwStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnDefaultDisplay = New System.Windows.Forms.Panel()
        Me.pnAthletesGrid = New System.Windows.Forms.Panel()
        Me.gridAthletes = New System.Windows.Forms.DataGridView()
        Me.pnRegistrationsGrid = New System.Windows.Forms.Panel()
        Me.gridRegistrations = New System.Windows.Forms.DataGridView()
        Me.spMainSplit = New System.Windows.Forms.SplitContainer()
        Me.pnClassesGrid = New System.Windows.Forms.Panel()
        Me.gridClasses = New System.Windows.Forms.DataGridView()
        Me.cmContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnAddContext = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnEditContext = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDeleteContext = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateNPCWorldwideRegionalCertificateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnSidebar.SuspendLayout()
        Me.pnSidebar_Top.SuspendLayout()
        CType(Me.pbEventLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mwFileMenu.SuspendLayout()
        Me.mwToolbar.SuspendLayout()
        Me.mwStatusStrip.SuspendLayout()
        Me.pnAthletesGrid.SuspendLayout()
        CType(Me.gridAthletes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnRegistrationsGrid.SuspendLayout()
        CType(Me.gridRegistrations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spMainSplit.Panel1.SuspendLayout()
        Me.spMainSplit.Panel2.SuspendLayout()
        Me.spMainSplit.SuspendLayout()
        Me.pnClassesGrid.SuspendLayout()
        CType(Me.gridClasses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnSidebar
        '
        Me.pnSidebar.AllowDrop = True
        Me.pnSidebar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnSidebar.AutoScroll = True
        Me.pnSidebar.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.pnSidebar.Controls.Add(Me.pnMenu_Classes)
        Me.pnSidebar.Controls.Add(Me.pnMenu_Stats)
        Me.pnSidebar.Controls.Add(Me.pnMenu_Registrations)
        Me.pnSidebar.Controls.Add(Me.pnMenu_Athletes)
        Me.pnSidebar.Controls.Add(Me.pnSidebar_Top)
        Me.pnSidebar.Location = New System.Drawing.Point(1, 1)
        Me.pnSidebar.Name = "pnSidebar"
        Me.pnSidebar.Size = New System.Drawing.Size(305, 669)
        Me.pnSidebar.TabIndex = 0
        '
        'pnMenu_Classes
        '
        Me.pnMenu_Classes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnMenu_Classes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnMenu_Classes.Location = New System.Drawing.Point(0, 225)
        Me.pnMenu_Classes.Name = "pnMenu_Classes"
        Me.pnMenu_Classes.Size = New System.Drawing.Size(316, 100)
        Me.pnMenu_Classes.TabIndex = 7
        '
        'pnMenu_Stats
        '
        Me.pnMenu_Stats.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnMenu_Stats.Location = New System.Drawing.Point(0, 490)
        Me.pnMenu_Stats.Name = "pnMenu_Stats"
        Me.pnMenu_Stats.Size = New System.Drawing.Size(316, 144)
        Me.pnMenu_Stats.TabIndex = 7
        '
        'pnMenu_Registrations
        '
        Me.pnMenu_Registrations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnMenu_Registrations.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnMenu_Registrations.Location = New System.Drawing.Point(0, 324)
        Me.pnMenu_Registrations.Name = "pnMenu_Registrations"
        Me.pnMenu_Registrations.Size = New System.Drawing.Size(316, 100)
        Me.pnMenu_Registrations.TabIndex = 6
        '
        'pnMenu_Athletes
        '
        Me.pnMenu_Athletes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnMenu_Athletes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnMenu_Athletes.Location = New System.Drawing.Point(0, 126)
        Me.pnMenu_Athletes.Name = "pnMenu_Athletes"
        Me.pnMenu_Athletes.Size = New System.Drawing.Size(316, 100)
        Me.pnMenu_Athletes.TabIndex = 5
        '
        'pnSidebar_Top
        '
        Me.pnSidebar_Top.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnSidebar_Top.Controls.Add(Me.pbEventLogo)
        Me.pnSidebar_Top.Location = New System.Drawing.Point(0, 0)
        Me.pnSidebar_Top.Name = "pnSidebar_Top"
        Me.pnSidebar_Top.Size = New System.Drawing.Size(316, 122)
        Me.pnSidebar_Top.TabIndex = 4
        '
        'pbEventLogo
        '
        Me.pbEventLogo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbEventLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbEventLogo.Image = My.Resources.Resources.bridelia1
        Me.pbEventLogo.Location = New System.Drawing.Point(-4, 0)
        Me.pbEventLogo.Name = "pbEventLogo"
        Me.pbEventLogo.Size = New System.Drawing.Size(294, 119)
        Me.pbEventLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbEventLogo.TabIndex = 0
        Me.pbEventLogo.TabStop = False
        '
        'mwFileMenu
        '
        Me.mwFileMenu.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mwFileMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ActionsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.mwFileMenu.Location = New System.Drawing.Point(0, 0)
        Me.mwFileMenu.Name = "mwFileMenu"
        Me.mwFileMenu.Size = New System.Drawing.Size(1349, 25)
        Me.mwFileMenu.TabIndex = 1
        Me.mwFileMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenBrideliaEventFileToolStripMenuItem, Me.RecentlyOpenedEventFilesToolStripMenuItem, Me.ToolStripSeparator12, Me.ImportScoresToolStripMenuItem, Me.ToolStripSeparator9, Me.ExportRegistrationsDataToolstripMenuItem, Me.ExportClassRunningOrderToolStripMenuItem, Me.ExportClassCountsToolStripMenuItem, Me.ToolStripSeparator18, Me.ExportManualScorecardToolStripMenuItem, Me.ExportTestJudgeTop5SheetToolStripMenuItem, Me.ToolStripSeparator21, Me.ExportAwardsListToolStripMenuItem, Me.ExportResultsDataToolStripMenuItem, Me.ToolStripSeparator20, Me.ExportNPCNewsOnlineDataToolStripMenuItem, Me.CreateNPCNewsOnlineZipFoldersToolStripMenuItem, Me.ToolStripSeparator8, Me.CreateNPCWorldwideRegionalCertificatesToolStripMenuItem, Me.ToolStripSeparator13, Me.SendToBrideliaToolStripMenuItem, Me.ToolStripSeparator15, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(39, 21)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenBrideliaEventFileToolStripMenuItem
        '
        Me.OpenBrideliaEventFileToolStripMenuItem.Image = My.Resources.Resources.EventFile16
        Me.OpenBrideliaEventFileToolStripMenuItem.Name = "OpenBrideliaEventFileToolStripMenuItem"
        Me.OpenBrideliaEventFileToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.OpenBrideliaEventFileToolStripMenuItem.Text = "&Open Event File..."
        '
        'RecentlyOpenedEventFilesToolStripMenuItem
        '
        Me.RecentlyOpenedEventFilesToolStripMenuItem.Name = "RecentlyOpenedEventFilesToolStripMenuItem"
        Me.RecentlyOpenedEventFilesToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.RecentlyOpenedEventFilesToolStripMenuItem.Text = "Recently Opened Event Files..."
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(357, 6)
        Me.ToolStripSeparator12.Visible = False
        '
        'ImportScoresToolStripMenuItem
        '
        Me.ImportScoresToolStripMenuItem.Name = "ImportScoresToolStripMenuItem"
        Me.ImportScoresToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ImportScoresToolStripMenuItem.Text = "&Import Scores..."
        Me.ImportScoresToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(357, 6)
        '
        'ExportRegistrationsDataToolstripMenuItem
        '
        Me.ExportRegistrationsDataToolstripMenuItem.Image = My.Resources.Resources.export_csv
        Me.ExportRegistrationsDataToolstripMenuItem.Name = "ExportRegistrationsDataToolstripMenuItem"
        Me.ExportRegistrationsDataToolstripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportRegistrationsDataToolstripMenuItem.Text = "Export Registration &Data..."
        '
        'ExportClassRunningOrderToolStripMenuItem
        '
        Me.ExportClassRunningOrderToolStripMenuItem.Image = My.Resources.Resources.export_csv
        Me.ExportClassRunningOrderToolStripMenuItem.Name = "ExportClassRunningOrderToolStripMenuItem"
        Me.ExportClassRunningOrderToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportClassRunningOrderToolStripMenuItem.Text = "Export &Class Running Order..."
        '
        'ExportClassCountsToolStripMenuItem
        '
        Me.ExportClassCountsToolStripMenuItem.Image = My.Resources.Resources.export_csv
        Me.ExportClassCountsToolStripMenuItem.Name = "ExportClassCountsToolStripMenuItem"
        Me.ExportClassCountsToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportClassCountsToolStripMenuItem.Text = "Export Class C&ounts..."
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(357, 6)
        '
        'ExportManualScorecardToolStripMenuItem
        '
        Me.ExportManualScorecardToolStripMenuItem.Image = My.Resources.Resources.excel
        Me.ExportManualScorecardToolStripMenuItem.Name = "ExportManualScorecardToolStripMenuItem"
        Me.ExportManualScorecardToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportManualScorecardToolStripMenuItem.Text = "Export Manual &Scorecard Template..."
        '
        'ExportTestJudgeTop5SheetToolStripMenuItem
        '
        Me.ExportTestJudgeTop5SheetToolStripMenuItem.Image = My.Resources.Resources.export_csv
        Me.ExportTestJudgeTop5SheetToolStripMenuItem.Name = "ExportTestJudgeTop5SheetToolStripMenuItem"
        Me.ExportTestJudgeTop5SheetToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportTestJudgeTop5SheetToolStripMenuItem.Text = "Export Test Judge Top 5 Sheet..."
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(357, 6)
        '
        'ExportAwardsListToolStripMenuItem
        '
        Me.ExportAwardsListToolStripMenuItem.Image = My.Resources.Resources.export_csv
        Me.ExportAwardsListToolStripMenuItem.Name = "ExportAwardsListToolStripMenuItem"
        Me.ExportAwardsListToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportAwardsListToolStripMenuItem.Text = "Export &Awards List..."
        '
        'ExportResultsDataToolStripMenuItem
        '
        Me.ExportResultsDataToolStripMenuItem.Image = My.Resources.Resources.results
        Me.ExportResultsDataToolStripMenuItem.Name = "ExportResultsDataToolStripMenuItem"
        Me.ExportResultsDataToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportResultsDataToolStripMenuItem.Text = "Export &Results..."
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(357, 6)
        '
        'ExportNPCNewsOnlineDataToolStripMenuItem
        '
        Me.ExportNPCNewsOnlineDataToolStripMenuItem.Image = My.Resources.Resources.npcnewsonline
        Me.ExportNPCNewsOnlineDataToolStripMenuItem.Name = "ExportNPCNewsOnlineDataToolStripMenuItem"
        Me.ExportNPCNewsOnlineDataToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExportNPCNewsOnlineDataToolStripMenuItem.Text = "Export &NPC News Online JSON Data..."
        Me.ExportNPCNewsOnlineDataToolStripMenuItem.Visible = False
        '
        'CreateNPCNewsOnlineZipFoldersToolStripMenuItem
        '
        Me.CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Image = My.Resources.Resources.zip_file
        Me.CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Name = "CreateNPCNewsOnlineZipFoldersToolStripMenuItem"
        Me.CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.CreateNPCNewsOnlineZipFoldersToolStripMenuItem.Text = "Create NPC News Online &Zip Folders..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(357, 6)
        '
        'CreateNPCWorldwideRegionalCertificatesToolStripMenuItem
        '
        Me.CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Image = CType(resources.GetObject("CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Name = "CreateNPCWorldwideRegionalCertificatesToolStripMenuItem"
        Me.CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.CreateNPCWorldwideRegionalCertificatesToolStripMenuItem.Text = "Create All NPC Worldwide Regional Certificates..."
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(357, 6)
        '
        'SendToBrideliaToolStripMenuItem
        '
        Me.SendToBrideliaToolStripMenuItem.Image = My.Resources.Resources.send_data
        Me.SendToBrideliaToolStripMenuItem.Name = "SendToBrideliaToolStripMenuItem"
        Me.SendToBrideliaToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.SendToBrideliaToolStripMenuItem.Text = "&Send Data to Bridelia..."
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(357, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources._exit
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(360, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OutputSettingsToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(66, 21)
        Me.SettingsToolStripMenuItem.Text = "&Settings"
        '
        'OutputSettingsToolStripMenuItem
        '
        Me.OutputSettingsToolStripMenuItem.Image = My.Resources.Resources.settings
        Me.OutputSettingsToolStripMenuItem.Name = "OutputSettingsToolStripMenuItem"
        Me.OutputSettingsToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.OutputSettingsToolStripMenuItem.Text = "Bridelia Statistician &Settings..."
        '
        'ActionsToolStripMenuItem
        '
        Me.ActionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.EditToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator4, Me.EnterPrejudgingScoresToolStripMenuItem, Me.EnterFinalScoresToolStripMenuItem, Me.EnterOverallScoresToolStripMenuItem, Me.ToolStripSeparator6, Me.CreateDocumentsToolStripMenuItem})
        Me.ActionsToolStripMenuItem.Name = "ActionsToolStripMenuItem"
        Me.ActionsToolStripMenuItem.Size = New System.Drawing.Size(62, 21)
        Me.ActionsToolStripMenuItem.Text = "&Actions"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Image = My.Resources.Resources.add
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.AddToolStripMenuItem.Text = "&Add"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Image = My.Resources.Resources.edit
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = My.Resources.Resources.delete
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.DeleteToolStripMenuItem.Text = "&Delete"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(222, 6)
        '
        'EnterPrejudgingScoresToolStripMenuItem
        '
        Me.EnterPrejudgingScoresToolStripMenuItem.Image = My.Resources.Resources.prejudging_enterscores
        Me.EnterPrejudgingScoresToolStripMenuItem.Name = "EnterPrejudgingScoresToolStripMenuItem"
        Me.EnterPrejudgingScoresToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.EnterPrejudgingScoresToolStripMenuItem.Text = "Enter &Prejudging Scores..."
        '
        'EnterFinalScoresToolStripMenuItem
        '
        Me.EnterFinalScoresToolStripMenuItem.Image = My.Resources.Resources.enterfinals
        Me.EnterFinalScoresToolStripMenuItem.Name = "EnterFinalScoresToolStripMenuItem"
        Me.EnterFinalScoresToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.EnterFinalScoresToolStripMenuItem.Text = "Enter &Final Scores..."
        Me.EnterFinalScoresToolStripMenuItem.Visible = False
        '
        'EnterOverallScoresToolStripMenuItem
        '
        Me.EnterOverallScoresToolStripMenuItem.Image = My.Resources.Resources.enterscores
        Me.EnterOverallScoresToolStripMenuItem.Name = "EnterOverallScoresToolStripMenuItem"
        Me.EnterOverallScoresToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.EnterOverallScoresToolStripMenuItem.Text = "Enter &Overall Scores..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(222, 6)
        '
        'CreateDocumentsToolStripMenuItem
        '
        Me.CreateDocumentsToolStripMenuItem.Image = My.Resources.Resources.reports
        Me.CreateDocumentsToolStripMenuItem.Name = "CreateDocumentsToolStripMenuItem"
        Me.CreateDocumentsToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CreateDocumentsToolStripMenuItem.Text = "&Create Documents..."
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WhatsNewToolStripMenuItem, Me.ToolStripSeparator17, Me.DocumentationToolStripMenuItem, Me.RequestLiveSupportToolStripMenuItem, Me.ToolStripSeparator16, Me.SupportToolStripMenuItem, Me.BrideliaOnlineToolStripMenuItem, Me.ToolStripSeparator11, Me.LicenseInformationToolStripMenuItem, Me.AboutBrideliaStatisticianToolStripMenuItem})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(47, 21)
        Me.AboutToolStripMenuItem.Text = "&Help"
        '
        'WhatsNewToolStripMenuItem
        '
        Me.WhatsNewToolStripMenuItem.Image = My.Resources.Resources.star
        Me.WhatsNewToolStripMenuItem.Name = "WhatsNewToolStripMenuItem"
        Me.WhatsNewToolStripMenuItem.Size = New System.Drawing.Size(302, 22)
        Me.WhatsNewToolStripMenuItem.Text = "What's New?"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(299, 6)
        '
        'DocumentationToolStripMenuItem
        '
        Me.DocumentationToolStripMenuItem.Image = CType(resources.GetObject("DocumentationToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DocumentationToolStripMenuItem.Name = "DocumentationToolStripMenuItem"
        Me.DocumentationToolStripMenuItem.Size = New System.Drawing.Size(302, 22)
        Me.DocumentationToolStripMenuItem.Text = "Bridelia Statistician &Documentation"
        '
        'RequestLiveSupportToolStripMenuItem
        '
        Me.RequestLiveSupportToolStripMenuItem.Image = My.Resources.Resources.teamviewer
        Me.RequestLiveSupportToolStripMenuItem.Name = "RequestLiveSupportToolStripMenuItem"
        Me.RequestLiveSupportToolStripMenuItem.Size = New System.Drawing.Size(302, 22)
        Me.RequestLiveSupportToolStripMenuItem.Text = "&Request Live Support..."
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(299, 6)
        '
        'SupportToolStripMenuItem
        '
        Me.SupportToolStripMenuItem.Name = "SupportToolStripMenuItem"
        Me.SupportToolStripMenuItem.Size = New System.Drawing.Size(302, 22)
        Me.SupportToolStripMenuItem.Text = "&Email Support"
        '
        'BrideliaOnlineToolStripMenuItem
        '
        Me.BrideliaOnlineToolStripMenuItem.Name = "BrideliaOnlineToolStripMenuItem"
        Me.BrideliaOnlineToolStripMenuItem.Size = New System.Drawing.Size(302, 22)
        Me.BrideliaOnlineToolStripMenuItem.Text = "&Bridelia Online"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(299, 6)
        '
        'LicenseInformationToolStripMenuItem
        '
        Me.LicenseInformationToolStripMenuItem.Name = "LicenseInformationToolStripMenuItem"
        Me.LicenseInformationToolStripMenuItem.Size = New System.Drawing.Size(302, 22)
        Me.LicenseInformationToolStripMenuItem.Text = "&License Information..."
        '
        'AboutBrideliaStatisticianToolStripMenuItem
        '
        Me.AboutBrideliaStatisticianToolStripMenuItem.Name = "AboutBrideliaStatisticianToolStripMenuItem"
        Me.AboutBrideliaStatisticianToolStripMenuItem.Size = New System.Drawing.Size(302, 22)
        Me.AboutBrideliaStatisticianToolStripMenuItem.Text = "&About Bridelia Statistician..."
        '
        'mwToolbar
        '
        Me.mwToolbar.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mwToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOpenFile, Me.ToolStripSeparator1, Me.btnOutputSettings, Me.ToolStripSeparator2, Me.btnAddToolbar, Me.btnEditToolbar, Me.btnDeleteToolbar, Me.ToolStripSeparator3, Me.btnEnterPrejudgingScores, Me.btnEnterFinalScores, Me.btnEnterOverallScores, Me.ToolStripSeparator5, Me.btnCreateDocuments, Me.btnSendData, Me.ToolStripSeparator14, Me.btnLiveSupport, Me.ToolStripSeparator19, Me.btnDocumentation, Me.ToolStripSeparator10, Me.btnRemoveFilter, Me.btnNextFilter, Me.tsTxtFilter, Me.btnPrevFilter, Me.lblFilter})
        Me.mwToolbar.Location = New System.Drawing.Point(0, 25)
        Me.mwToolbar.Name = "mwToolbar"
        Me.mwToolbar.Size = New System.Drawing.Size(1349, 27)
        Me.mwToolbar.TabIndex = 2
        '
        'btnOpenFile
        '
        Me.btnOpenFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenFile.Image = My.Resources.Resources.EventFile16
        Me.btnOpenFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(23, 24)
        Me.btnOpenFile.Text = "Open Event File..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'btnOutputSettings
        '
        Me.btnOutputSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOutputSettings.Image = My.Resources.Resources.settings
        Me.btnOutputSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOutputSettings.Name = "btnOutputSettings"
        Me.btnOutputSettings.Size = New System.Drawing.Size(23, 24)
        Me.btnOutputSettings.Text = "Bridelia Statistician Settings..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'btnAddToolbar
        '
        Me.btnAddToolbar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddToolbar.Image = My.Resources.Resources.add
        Me.btnAddToolbar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddToolbar.Name = "btnAddToolbar"
        Me.btnAddToolbar.Size = New System.Drawing.Size(23, 24)
        Me.btnAddToolbar.Text = "Add"
        '
        'btnEditToolbar
        '
        Me.btnEditToolbar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditToolbar.Image = My.Resources.Resources.edit
        Me.btnEditToolbar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditToolbar.Name = "btnEditToolbar"
        Me.btnEditToolbar.Size = New System.Drawing.Size(23, 24)
        Me.btnEditToolbar.Text = "Edit"
        '
        'btnDeleteToolbar
        '
        Me.btnDeleteToolbar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteToolbar.Image = My.Resources.Resources.delete
        Me.btnDeleteToolbar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteToolbar.Name = "btnDeleteToolbar"
        Me.btnDeleteToolbar.Size = New System.Drawing.Size(23, 24)
        Me.btnDeleteToolbar.Text = "Delete"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'btnEnterPrejudgingScores
        '
        Me.btnEnterPrejudgingScores.Image = My.Resources.Resources.prejudging_enterscores
        Me.btnEnterPrejudgingScores.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEnterPrejudgingScores.Name = "btnEnterPrejudgingScores"
        Me.btnEnterPrejudgingScores.Size = New System.Drawing.Size(168, 24)
        Me.btnEnterPrejudgingScores.Text = "Enter Prejudging Scores"
        '
        'btnEnterFinalScores
        '
        Me.btnEnterFinalScores.Image = My.Resources.Resources.enterfinals
        Me.btnEnterFinalScores.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEnterFinalScores.Name = "btnEnterFinalScores"
        Me.btnEnterFinalScores.Size = New System.Drawing.Size(131, 24)
        Me.btnEnterFinalScores.Text = "Enter Final Scores"
        Me.btnEnterFinalScores.Visible = False
        '
        'btnEnterOverallScores
        '
        Me.btnEnterOverallScores.Image = My.Resources.Resources.enterscores
        Me.btnEnterOverallScores.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEnterOverallScores.Name = "btnEnterOverallScores"
        Me.btnEnterOverallScores.Size = New System.Drawing.Size(146, 24)
        Me.btnEnterOverallScores.Text = "Enter Overall Scores"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 27)
        '
        'btnCreateDocuments
        '
        Me.btnCreateDocuments.Image = My.Resources.Resources.reports
        Me.btnCreateDocuments.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCreateDocuments.Name = "btnCreateDocuments"
        Me.btnCreateDocuments.Size = New System.Drawing.Size(135, 24)
        Me.btnCreateDocuments.Text = "Create Documents"
        '
        'btnSendData
        '
        Me.btnSendData.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSendData.Image = My.Resources.Resources.send_data
        Me.btnSendData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSendData.Name = "btnSendData"
        Me.btnSendData.Size = New System.Drawing.Size(177, 24)
        Me.btnSendData.Text = "&Send Data to Bridelia"
        Me.btnSendData.ToolTipText = "Send Data to Bridelia"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 27)
        '
        'btnLiveSupport
        '
        Me.btnLiveSupport.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnLiveSupport.Image = My.Resources.Resources.teamviewer
        Me.btnLiveSupport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLiveSupport.Name = "btnLiveSupport"
        Me.btnLiveSupport.Size = New System.Drawing.Size(101, 24)
        Me.btnLiveSupport.Text = "Live Support"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 27)
        '
        'btnDocumentation
        '
        Me.btnDocumentation.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDocumentation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDocumentation.Image = CType(resources.GetObject("btnDocumentation.Image"), System.Drawing.Image)
        Me.btnDocumentation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDocumentation.Name = "btnDocumentation"
        Me.btnDocumentation.Size = New System.Drawing.Size(23, 24)
        Me.btnDocumentation.Text = "Bridelia Statistician Documentation"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 27)
        '
        'btnRemoveFilter
        '
        Me.btnRemoveFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnRemoveFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRemoveFilter.Enabled = False
        Me.btnRemoveFilter.Image = My.Resources.Resources.remove_filter
        Me.btnRemoveFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRemoveFilter.Name = "btnRemoveFilter"
        Me.btnRemoveFilter.Size = New System.Drawing.Size(23, 24)
        Me.btnRemoveFilter.Text = "Remove Filter"
        '
        'btnNextFilter
        '
        Me.btnNextFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnNextFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNextFilter.Enabled = False
        Me.btnNextFilter.Image = My.Resources.Resources._next
        Me.btnNextFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNextFilter.Name = "btnNextFilter"
        Me.btnNextFilter.Size = New System.Drawing.Size(23, 24)
        Me.btnNextFilter.Text = "ToolStripButton1"
        Me.btnNextFilter.ToolTipText = "Next Competitor"
        '
        'tsTxtFilter
        '
        Me.tsTxtFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsTxtFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tsTxtFilter.Enabled = False
        Me.tsTxtFilter.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTxtFilter.Margin = New System.Windows.Forms.Padding(2, 0, 1, 0)
        Me.tsTxtFilter.Name = "tsTxtFilter"
        Me.tsTxtFilter.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never ' Mono throws when a narrowed toolbar moves the box to its overflow
        Me.tsTxtFilter.Size = New System.Drawing.Size(38, 27)
        Me.tsTxtFilter.TextBox.MinimumSize = Me.tsTxtFilter.Size ' Mono sizes the box to its text, which starts empty
        Me.tsTxtFilter.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnPrevFilter
        '
        Me.btnPrevFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnPrevFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrevFilter.Enabled = False
        Me.btnPrevFilter.Image = My.Resources.Resources.previous
        Me.btnPrevFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrevFilter.Name = "btnPrevFilter"
        Me.btnPrevFilter.Size = New System.Drawing.Size(23, 24)
        Me.btnPrevFilter.Text = "btnPrevFilter"
        Me.btnPrevFilter.ToolTipText = "Previous Competitor"
        '
        'lblFilter
        '
        Me.lblFilter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblFilter.Enabled = False
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(103, 24)
        Me.lblFilter.Text = "Filter (Athlete #):"
        '
        'mwStatusStrip
        '
        Me.mwStatusStrip.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mwStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsLabel})
        Me.mwStatusStrip.Location = New System.Drawing.Point(0, 699)
        Me.mwStatusStrip.Name = "mwStatusStrip"
        Me.mwStatusStrip.Size = New System.Drawing.Size(1349, 22)
        Me.mwStatusStrip.TabIndex = 3
        Me.mwStatusStrip.Text = "StatusStrip1"
        '
        'tsLabel
        '
        Me.tsLabel.Name = "tsLabel"
        Me.tsLabel.Size = New System.Drawing.Size(205, 17)
        Me.tsLabel.Text = "No Bridelia Event File Loaded"
        '
        'pnDefaultDisplay
        '
        Me.pnDefaultDisplay.AllowDrop = True
        Me.pnDefaultDisplay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnDefaultDisplay.Location = New System.Drawing.Point(18, 21)
        Me.pnDefaultDisplay.Name = "pnDefaultDisplay"
        Me.pnDefaultDisplay.Size = New System.Drawing.Size(50, 338)
        Me.pnDefaultDisplay.TabIndex = 4
        Me.pnDefaultDisplay.Visible = False
        '
        'pnAthletesGrid
        '
        Me.pnAthletesGrid.Controls.Add(Me.gridAthletes)
        Me.pnAthletesGrid.Location = New System.Drawing.Point(WM_COPYDATA, 21)
        Me.pnAthletesGrid.Name = "pnAthletesGrid"
        Me.pnAthletesGrid.Size = New System.Drawing.Size(397, 338)
        Me.pnAthletesGrid.TabIndex = 5
        Me.pnAthletesGrid.Visible = False
        '
        'gridAthletes
        '
        Me.gridAthletes.AllowUserToAddRows = False
        Me.gridAthletes.AllowUserToDeleteRows = False
        Me.gridAthletes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridAthletes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridAthletes.Location = New System.Drawing.Point(0, 0)
        Me.gridAthletes.Name = "gridAthletes"
        Me.gridAthletes.ReadOnly = True
        Me.gridAthletes.Size = New System.Drawing.Size(397, 338)
        Me.gridAthletes.TabIndex = 0
        '
        'pnRegistrationsGrid
        '
        Me.pnRegistrationsGrid.Controls.Add(Me.gridRegistrations)
        Me.pnRegistrationsGrid.Location = New System.Drawing.Point(18, 365)
        Me.pnRegistrationsGrid.Name = "pnRegistrationsGrid"
        Me.pnRegistrationsGrid.Size = New System.Drawing.Size(813, 264)
        Me.pnRegistrationsGrid.TabIndex = 6
        Me.pnRegistrationsGrid.Visible = False
        '
        'gridRegistrations
        '
        Me.gridRegistrations.AllowUserToAddRows = False
        Me.gridRegistrations.AllowUserToDeleteRows = False
        Me.gridRegistrations.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridRegistrations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridRegistrations.Location = New System.Drawing.Point(0, 0)
        Me.gridRegistrations.Name = "gridRegistrations"
        Me.gridRegistrations.ReadOnly = True
        Me.gridRegistrations.Size = New System.Drawing.Size(813, 264)
        Me.gridRegistrations.TabIndex = 0
        '
        'spMainSplit
        '
        Me.spMainSplit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spMainSplit.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spMainSplit.Location = New System.Drawing.Point(0, 53)
        Me.spMainSplit.Name = "spMainSplit"
        '
        'spMainSplit.Panel1
        '
        Me.spMainSplit.Panel1.Controls.Add(Me.pnSidebar)
        Me.spMainSplit.Panel1MinSize = 260
        '
        'spMainSplit.Panel2
        '
        Me.spMainSplit.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.spMainSplit.Panel2.Controls.Add(Me.pnClassesGrid)
        Me.spMainSplit.Panel2.Controls.Add(Me.pnDefaultDisplay)
        Me.spMainSplit.Panel2.Controls.Add(Me.pnRegistrationsGrid)
        Me.spMainSplit.Panel2.Controls.Add(Me.pnAthletesGrid)
        Me.spMainSplit.Size = New System.Drawing.Size(1349, 670)
        Me.spMainSplit.SplitterDistance = 300
        Me.spMainSplit.TabIndex = 7
        Me.spMainSplit.TabStop = False
        '
        'pnClassesGrid
        '
        Me.pnClassesGrid.Controls.Add(Me.gridClasses)
        Me.pnClassesGrid.Location = New System.Drawing.Point(477, 21)
        Me.pnClassesGrid.Name = "pnClassesGrid"
        Me.pnClassesGrid.Size = New System.Drawing.Size(354, 338)
        Me.pnClassesGrid.TabIndex = 7
        Me.pnClassesGrid.Visible = False
        '
        'gridClasses
        '
        Me.gridClasses.AllowUserToAddRows = False
        Me.gridClasses.AllowUserToDeleteRows = False
        Me.gridClasses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridClasses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridClasses.Location = New System.Drawing.Point(0, 0)
        Me.gridClasses.Name = "gridClasses"
        Me.gridClasses.ReadOnly = True
        Me.gridClasses.Size = New System.Drawing.Size(354, 338)
        Me.gridClasses.TabIndex = 0
        '
        'cmContextMenu
        '
        Me.cmContextMenu.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddContext, Me.btnEditContext, Me.btnDeleteContext, Me.ToolStripSeparator7, Me.CreateNPCWorldwideRegionalCertificateToolStripMenuItem})
        Me.cmContextMenu.Name = "cmContextMenu"
        Me.cmContextMenu.Size = New System.Drawing.Size(328, 98)
        '
        'btnAddContext
        '
        Me.btnAddContext.Image = My.Resources.Resources.add
        Me.btnAddContext.Name = "btnAddContext"
        Me.btnAddContext.Size = New System.Drawing.Size(327, 22)
        Me.btnAddContext.Text = "Add"
        '
        'btnEditContext
        '
        Me.btnEditContext.Image = My.Resources.Resources.edit
        Me.btnEditContext.Name = "btnEditContext"
        Me.btnEditContext.Size = New System.Drawing.Size(327, 22)
        Me.btnEditContext.Text = "Edit"
        '
        'btnDeleteContext
        '
        Me.btnDeleteContext.Image = My.Resources.Resources.delete
        Me.btnDeleteContext.Name = "btnDeleteContext"
        Me.btnDeleteContext.Size = New System.Drawing.Size(327, 22)
        Me.btnDeleteContext.Text = "Delete"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(324, 6)
        Me.ToolStripSeparator7.Visible = False
        '
        'CreateNPCWorldwideRegionalCertificateToolStripMenuItem
        '
        Me.CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Image = CType(resources.GetObject("CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Name = "CreateNPCWorldwideRegionalCertificateToolStripMenuItem"
        Me.CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Size = New System.Drawing.Size(327, 22)
        Me.CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Text = "Create NPC Worldwide Regional Certificate"
        Me.CreateNPCWorldwideRegionalCertificateToolStripMenuItem.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1349, 721)
        Me.Controls.Add(Me.spMainSplit)
        Me.Controls.Add(Me.mwStatusStrip)
        Me.Controls.Add(Me.mwToolbar)
        Me.Controls.Add(Me.mwFileMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mwFileMenu
        Me.MinimumSize = New System.Drawing.Size(800, 715)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bridelia Statistician"
        Me.pnSidebar.ResumeLayout(False)
        Me.pnSidebar_Top.ResumeLayout(False)
        CType(Me.pbEventLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mwFileMenu.ResumeLayout(False)
        Me.mwFileMenu.PerformLayout()
        Me.mwToolbar.ResumeLayout(False)
        Me.mwToolbar.PerformLayout()
        Me.mwStatusStrip.ResumeLayout(False)
        Me.mwStatusStrip.PerformLayout()
        Me.pnAthletesGrid.ResumeLayout(False)
        CType(Me.gridAthletes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnRegistrationsGrid.ResumeLayout(False)
        CType(Me.gridRegistrations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spMainSplit.Panel1.ResumeLayout(False)
        Me.spMainSplit.Panel2.ResumeLayout(False)
        Me.spMainSplit.ResumeLayout(False)
        Me.pnClassesGrid.ResumeLayout(False)
        CType(Me.gridClasses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

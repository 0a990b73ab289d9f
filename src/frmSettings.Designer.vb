<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.gbChromePath = New System.Windows.Forms.GroupBox()
        Me.pbChromeMessage = New System.Windows.Forms.PictureBox()
        Me.lblChromeMessage = New System.Windows.Forms.Label()
        Me.btnDownloadChrome = New System.Windows.Forms.Button()
        Me.btnBrowseChrome = New System.Windows.Forms.Button()
        Me.txtBrowseChrome = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbChromeIcon = New System.Windows.Forms.PictureBox()
        Me.gbReportOutput = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rbThisEvent = New System.Windows.Forms.RadioButton()
        Me.rbAllEvents = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseOutputPath = New System.Windows.Forms.Button()
        Me.txtOutputPath = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.gbScoreCalculator = New System.Windows.Forms.GroupBox()
        Me.rbScoreCalc_11 = New System.Windows.Forms.RadioButton()
        Me.rbScoreCalc_9 = New System.Windows.Forms.RadioButton()
        Me.pnNote = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cbDropHighLow = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rbScoreCalc_7 = New System.Windows.Forms.RadioButton()
        Me.rbScoreCalc_5 = New System.Windows.Forms.RadioButton()
        Me.gbOneScorecard = New System.Windows.Forms.GroupBox()
        Me.cbCreateOneScorecard = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.GENERAL = New System.Windows.Forms.TabPage()
        Me.gbMeasurementUnits = New System.Windows.Forms.GroupBox()
        Me.rbBoth = New System.Windows.Forms.RadioButton()
        Me.rbMetric = New System.Windows.Forms.RadioButton()
        Me.rbImperial = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SCORING = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.gbTestJudges = New System.Windows.Forms.GroupBox()
        Me.btnEditTestJudge = New System.Windows.Forms.Button()
        Me.btnRemoveTestJudge = New System.Windows.Forms.Button()
        Me.btnAddTestJudge = New System.Windows.Forms.Button()
        Me.lblTestJudges = New System.Windows.Forms.Label()
        Me.gridTestJudges = New System.Windows.Forms.DataGridView()
        Me.SCHEDULE = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.gbClassGroups = New System.Windows.Forms.GroupBox()
        Me.gridClassOrder = New System.Windows.Forms.DataGridView()
        Me.btnClassDown = New System.Windows.Forms.Button()
        Me.btnClassUp = New System.Windows.Forms.Button()
        Me.lblClassOrder = New System.Windows.Forms.Label()
        Me.gbCategories = New System.Windows.Forms.GroupBox()
        Me.gridCategoryOrder = New System.Windows.Forms.DataGridView()
        Me.btnCategoryDown = New System.Windows.Forms.Button()
        Me.btnCategoryUp = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.AWARDS = New System.Windows.Forms.TabPage()
        Me.gbIFBBProCard = New System.Windows.Forms.GroupBox()
        Me.cbShowIFBBProCardSwitches = New System.Windows.Forms.CheckBox()
        Me.gbAllAthletesDoRoutine = New System.Windows.Forms.GroupBox()
        Me.cbAllAthletesDoRoutines = New System.Windows.Forms.CheckBox()
        Me.OVERRIDE = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dtReportsDateOverride = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.cbDisableMastersOveralls = New System.Windows.Forms.CheckBox()
        Me.cbDisableNoviceOveralls = New System.Windows.Forms.CheckBox()
        Me.cbDisableTrueNoviceOveralls = New System.Windows.Forms.CheckBox()
        Me.gbOverallOverride = New System.Windows.Forms.GroupBox()
        Me.cbOverallOverride = New System.Windows.Forms.CheckBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.gbChromePath.SuspendLayout()
        CType(Me.pbChromeMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbChromeIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbReportOutput.SuspendLayout()
        Me.gbScoreCalculator.SuspendLayout()
        Me.pnNote.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOneScorecard.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.GENERAL.SuspendLayout()
        Me.gbMeasurementUnits.SuspendLayout()
        Me.SCORING.SuspendLayout()
        Me.gbTestJudges.SuspendLayout()
        CType(Me.gridTestJudges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SCHEDULE.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbClassGroups.SuspendLayout()
        CType(Me.gridClassOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCategories.SuspendLayout()
        CType(Me.gridCategoryOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AWARDS.SuspendLayout()
        Me.gbIFBBProCard.SuspendLayout()
        Me.gbAllAthletesDoRoutine.SuspendLayout()
        Me.OVERRIDE.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOverallOverride.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbChromePath
        '
        Me.gbChromePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbChromePath.Controls.Add(Me.pbChromeMessage)
        Me.gbChromePath.Controls.Add(Me.lblChromeMessage)
        Me.gbChromePath.Controls.Add(Me.btnDownloadChrome)
        Me.gbChromePath.Controls.Add(Me.btnBrowseChrome)
        Me.gbChromePath.Controls.Add(Me.txtBrowseChrome)
        Me.gbChromePath.Controls.Add(Me.Label1)
        Me.gbChromePath.Controls.Add(Me.pbChromeIcon)
        Me.gbChromePath.Location = New System.Drawing.Point(9, 357)
        Me.gbChromePath.Name = "gbChromePath"
        Me.gbChromePath.Size = New System.Drawing.Size(642, 208)
        Me.gbChromePath.TabIndex = 0
        Me.gbChromePath.TabStop = False
        Me.gbChromePath.Visible = False
        '
        'pbChromeMessage
        '
        Me.pbChromeMessage.Image = My.Resources.Resources._error
        Me.pbChromeMessage.Location = New System.Drawing.Point(10, 121)
        Me.pbChromeMessage.Name = "pbChromeMessage"
        Me.pbChromeMessage.Size = New System.Drawing.Size(20, 20)
        Me.pbChromeMessage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbChromeMessage.TabIndex = 5
        Me.pbChromeMessage.TabStop = False
        '
        'lblChromeMessage
        '
        Me.lblChromeMessage.AutoSize = True
        Me.lblChromeMessage.Location = New System.Drawing.Point(28, 121)
        Me.lblChromeMessage.Name = "lblChromeMessage"
        Me.lblChromeMessage.Size = New System.Drawing.Size(123, 20)
        Me.lblChromeMessage.TabIndex = 3
        Me.lblChromeMessage.Text = "Chrome message"
        '
        'btnDownloadChrome
        '
        Me.btnDownloadChrome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownloadChrome.Location = New System.Drawing.Point(436, 157)
        Me.btnDownloadChrome.Name = "btnDownloadChrome"
        Me.btnDownloadChrome.Size = New System.Drawing.Size(192, 36)
        Me.btnDownloadChrome.TabIndex = 2
        Me.btnDownloadChrome.Text = "Download Chrome"
        Me.btnDownloadChrome.UseVisualStyleBackColor = True
        '
        'btnBrowseChrome
        '
        Me.btnBrowseChrome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseChrome.Location = New System.Drawing.Point(553, 88)
        Me.btnBrowseChrome.Name = "btnBrowseChrome"
        Me.btnBrowseChrome.Size = New System.Drawing.Size(75, 27)
        Me.btnBrowseChrome.TabIndex = 1
        Me.btnBrowseChrome.Text = "Browse..."
        Me.btnBrowseChrome.UseVisualStyleBackColor = True
        '
        'txtBrowseChrome
        '
        Me.txtBrowseChrome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBrowseChrome.BackColor = System.Drawing.SystemColors.Window
        Me.txtBrowseChrome.Location = New System.Drawing.Point(10, 88)
        Me.txtBrowseChrome.Name = "txtBrowseChrome"
        Me.txtBrowseChrome.ReadOnly = True
        Me.txtBrowseChrome.Size = New System.Drawing.Size(537, 27)
        Me.txtBrowseChrome.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(62, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(502, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Bridelia Statistician uses the Google Chrome engine in the background" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to render PDF docume" & _
    "nts."
        '
        'pbChromeIcon
        '
        Me.pbChromeIcon.Image = My.Resources.Resources.chrome
        Me.pbChromeIcon.Location = New System.Drawing.Point(10, 19)
        Me.pbChromeIcon.Name = "pbChromeIcon"
        Me.pbChromeIcon.Size = New System.Drawing.Size(50, 50)
        Me.pbChromeIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbChromeIcon.TabIndex = 0
        Me.pbChromeIcon.TabStop = False
        '
        'gbReportOutput
        '
        Me.gbReportOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbReportOutput.Controls.Add(Me.Label7)
        Me.gbReportOutput.Controls.Add(Me.rbThisEvent)
        Me.gbReportOutput.Controls.Add(Me.rbAllEvents)
        Me.gbReportOutput.Controls.Add(Me.Label2)
        Me.gbReportOutput.Controls.Add(Me.btnBrowseOutputPath)
        Me.gbReportOutput.Controls.Add(Me.txtOutputPath)
        Me.gbReportOutput.Location = New System.Drawing.Point(9, 1)
        Me.gbReportOutput.Name = "gbReportOutput"
        Me.gbReportOutput.Size = New System.Drawing.Size(642, 203)
        Me.gbReportOutput.TabIndex = 1
        Me.gbReportOutput.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(210, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Use Specified Output Path For:"
        '
        'rbThisEvent
        '
        Me.rbThisEvent.AutoSize = True
        Me.rbThisEvent.Location = New System.Drawing.Point(36, 157)
        Me.rbThisEvent.Name = "rbThisEvent"
        Me.rbThisEvent.Size = New System.Drawing.Size(396, 24)
        Me.rbThisEvent.TabIndex = 3
        Me.rbThisEvent.Text = "This Event Only (Override Output Path for Current Event)"
        Me.rbThisEvent.UseVisualStyleBackColor = True
        '
        'rbAllEvents
        '
        Me.rbAllEvents.AutoSize = True
        Me.rbAllEvents.Checked = True
        Me.rbAllEvents.Location = New System.Drawing.Point(36, 127)
        Me.rbAllEvents.Name = "rbAllEvents"
        Me.rbAllEvents.Size = New System.Drawing.Size(91, 24)
        Me.rbAllEvents.TabIndex = 2
        Me.rbAllEvents.TabStop = True
        Me.rbAllEvents.Text = "All Events"
        Me.rbAllEvents.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 20)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Documents Output Path:"
        '
        'btnBrowseOutputPath
        '
        Me.btnBrowseOutputPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseOutputPath.Location = New System.Drawing.Point(552, 46)
        Me.btnBrowseOutputPath.Name = "btnBrowseOutputPath"
        Me.btnBrowseOutputPath.Size = New System.Drawing.Size(75, 27)
        Me.btnBrowseOutputPath.TabIndex = 1
        Me.btnBrowseOutputPath.Text = "Browse..."
        Me.btnBrowseOutputPath.UseVisualStyleBackColor = True
        '
        'txtOutputPath
        '
        Me.txtOutputPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutputPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutputPath.Location = New System.Drawing.Point(10, 46)
        Me.txtOutputPath.Name = "txtOutputPath"
        Me.txtOutputPath.ReadOnly = True
        Me.txtOutputPath.Size = New System.Drawing.Size(536, 27)
        Me.txtOutputPath.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(574, 615)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 36)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(468, 615)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 36)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'gbScoreCalculator
        '
        Me.gbScoreCalculator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbScoreCalculator.Controls.Add(Me.rbScoreCalc_11)
        Me.gbScoreCalculator.Controls.Add(Me.rbScoreCalc_9)
        Me.gbScoreCalculator.Controls.Add(Me.pnNote)
        Me.gbScoreCalculator.Controls.Add(Me.cbDropHighLow)
        Me.gbScoreCalculator.Controls.Add(Me.Label3)
        Me.gbScoreCalculator.Controls.Add(Me.rbScoreCalc_7)
        Me.gbScoreCalculator.Controls.Add(Me.rbScoreCalc_5)
        Me.gbScoreCalculator.Location = New System.Drawing.Point(9, 1)
        Me.gbScoreCalculator.Name = "gbScoreCalculator"
        Me.gbScoreCalculator.Size = New System.Drawing.Size(642, 192)
        Me.gbScoreCalculator.TabIndex = 0
        Me.gbScoreCalculator.TabStop = False
        '
        'rbScoreCalc_11
        '
        Me.rbScoreCalc_11.AutoSize = True
        Me.rbScoreCalc_11.Location = New System.Drawing.Point(36, 146)
        Me.rbScoreCalc_11.Name = "rbScoreCalc_11"
        Me.rbScoreCalc_11.Size = New System.Drawing.Size(92, 24)
        Me.rbScoreCalc_11.TabIndex = 13
        Me.rbScoreCalc_11.TabStop = True
        Me.rbScoreCalc_11.Text = "11 Judges"
        Me.rbScoreCalc_11.UseVisualStyleBackColor = True
        '
        'rbScoreCalc_9
        '
        Me.rbScoreCalc_9.AutoSize = True
        Me.rbScoreCalc_9.Location = New System.Drawing.Point(36, 116)
        Me.rbScoreCalc_9.Name = "rbScoreCalc_9"
        Me.rbScoreCalc_9.Size = New System.Drawing.Size(84, 24)
        Me.rbScoreCalc_9.TabIndex = 12
        Me.rbScoreCalc_9.TabStop = True
        Me.rbScoreCalc_9.Text = "9 Judges"
        Me.rbScoreCalc_9.UseVisualStyleBackColor = True
        '
        'pnNote
        '
        Me.pnNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnNote.Controls.Add(Me.Label5)
        Me.pnNote.Controls.Add(Me.Label4)
        Me.pnNote.Controls.Add(Me.PictureBox1)
        Me.pnNote.Location = New System.Drawing.Point(246, 21)
        Me.pnNote.Name = "pnNote"
        Me.pnNote.Size = New System.Drawing.Size(385, 136)
        Me.pnNote.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(376, 105)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(23, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 20)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Please Note"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.warning
        Me.PictureBox1.Location = New System.Drawing.Point(3, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'cbDropHighLow
        '
        Me.cbDropHighLow.AutoSize = True
        Me.cbDropHighLow.Checked = True
        Me.cbDropHighLow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDropHighLow.Enabled = False
        Me.cbDropHighLow.Location = New System.Drawing.Point(36, 202)
        Me.cbDropHighLow.Name = "cbDropHighLow"
        Me.cbDropHighLow.Size = New System.Drawing.Size(186, 24)
        Me.cbDropHighLow.TabIndex = 2
        Me.cbDropHighLow.Text = "Drop High / Low Scores"
        Me.cbDropHighLow.UseVisualStyleBackColor = True
        Me.cbDropHighLow.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 20)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Scoring Calculator Mode:"
        '
        'rbScoreCalc_7
        '
        Me.rbScoreCalc_7.AutoSize = True
        Me.rbScoreCalc_7.Location = New System.Drawing.Point(36, 86)
        Me.rbScoreCalc_7.Name = "rbScoreCalc_7"
        Me.rbScoreCalc_7.Size = New System.Drawing.Size(84, 24)
        Me.rbScoreCalc_7.TabIndex = 1
        Me.rbScoreCalc_7.TabStop = True
        Me.rbScoreCalc_7.Text = "7 Judges"
        Me.rbScoreCalc_7.UseVisualStyleBackColor = True
        '
        'rbScoreCalc_5
        '
        Me.rbScoreCalc_5.AutoSize = True
        Me.rbScoreCalc_5.Location = New System.Drawing.Point(36, 56)
        Me.rbScoreCalc_5.Name = "rbScoreCalc_5"
        Me.rbScoreCalc_5.Size = New System.Drawing.Size(84, 24)
        Me.rbScoreCalc_5.TabIndex = 0
        Me.rbScoreCalc_5.TabStop = True
        Me.rbScoreCalc_5.Text = "5 Judges"
        Me.rbScoreCalc_5.UseVisualStyleBackColor = True
        '
        'gbOneScorecard
        '
        Me.gbOneScorecard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOneScorecard.Controls.Add(Me.cbCreateOneScorecard)
        Me.gbOneScorecard.Location = New System.Drawing.Point(9, 194)
        Me.gbOneScorecard.Name = "gbOneScorecard"
        Me.gbOneScorecard.Size = New System.Drawing.Size(642, 66)
        Me.gbOneScorecard.TabIndex = 2
        Me.gbOneScorecard.TabStop = False
        '
        'cbCreateOneScorecard
        '
        Me.cbCreateOneScorecard.AutoSize = True
        Me.cbCreateOneScorecard.Checked = True
        Me.cbCreateOneScorecard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCreateOneScorecard.Location = New System.Drawing.Point(36, 26)
        Me.cbCreateOneScorecard.Name = "cbCreateOneScorecard"
        Me.cbCreateOneScorecard.Size = New System.Drawing.Size(351, 24)
        Me.cbCreateOneScorecard.TabIndex = 0
        Me.cbCreateOneScorecard.Text = "Create Scorecards for Classes with Only 1 Athlete"
        Me.cbCreateOneScorecard.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.GENERAL)
        Me.TabControl1.Controls.Add(Me.SCORING)
        Me.TabControl1.Controls.Add(Me.SCHEDULE)
        Me.TabControl1.Controls.Add(Me.AWARDS)
        Me.TabControl1.Controls.Add(Me.OVERRIDE)
        Me.TabControl1.Location = New System.Drawing.Point(5, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(669, 604)
        Me.TabControl1.TabIndex = 0
        '
        'GENERAL
        '
        Me.GENERAL.BackColor = System.Drawing.SystemColors.Control
        Me.GENERAL.Controls.Add(Me.gbMeasurementUnits)
        Me.GENERAL.Controls.Add(Me.gbChromePath)
        Me.GENERAL.Controls.Add(Me.gbReportOutput)
        Me.GENERAL.Location = New System.Drawing.Point(4, 29)
        Me.GENERAL.Name = "GENERAL"
        Me.GENERAL.Padding = New System.Windows.Forms.Padding(3)
        Me.GENERAL.Size = New System.Drawing.Size(661, 571)
        Me.GENERAL.TabIndex = 0
        Me.GENERAL.Text = "General"
        '
        'gbMeasurementUnits
        '
        Me.gbMeasurementUnits.Controls.Add(Me.rbBoth)
        Me.gbMeasurementUnits.Controls.Add(Me.rbMetric)
        Me.gbMeasurementUnits.Controls.Add(Me.rbImperial)
        Me.gbMeasurementUnits.Controls.Add(Me.Label10)
        Me.gbMeasurementUnits.Location = New System.Drawing.Point(9, 205)
        Me.gbMeasurementUnits.Name = "gbMeasurementUnits"
        Me.gbMeasurementUnits.Size = New System.Drawing.Size(642, 155)
        Me.gbMeasurementUnits.TabIndex = 2
        Me.gbMeasurementUnits.TabStop = False
        '
        'rbBoth
        '
        Me.rbBoth.AutoSize = True
        Me.rbBoth.Location = New System.Drawing.Point(36, 111)
        Me.rbBoth.Name = "rbBoth"
        Me.rbBoth.Size = New System.Drawing.Size(179, 24)
        Me.rbBoth.TabIndex = 13
        Me.rbBoth.Text = "Both Imperial && Metric"
        Me.rbBoth.UseVisualStyleBackColor = True
        '
        'rbMetric
        '
        Me.rbMetric.AutoSize = True
        Me.rbMetric.Location = New System.Drawing.Point(36, 81)
        Me.rbMetric.Name = "rbMetric"
        Me.rbMetric.Size = New System.Drawing.Size(162, 24)
        Me.rbMetric.TabIndex = 12
        Me.rbMetric.Text = "Metric (Centimeters)"
        Me.rbMetric.UseVisualStyleBackColor = True
        '
        'rbImperial
        '
        Me.rbImperial.AutoSize = True
        Me.rbImperial.Checked = True
        Me.rbImperial.Location = New System.Drawing.Point(36, 51)
        Me.rbImperial.Name = "rbImperial"
        Me.rbImperial.Size = New System.Drawing.Size(185, 24)
        Me.rbImperial.TabIndex = 11
        Me.rbImperial.TabStop = True
        Me.rbImperial.Text = "Imperial (Feet && Inches)"
        Me.rbImperial.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(161, 20)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Measurements Display:"
        '
        'SCORING
        '
        Me.SCORING.BackColor = System.Drawing.SystemColors.Control
        Me.SCORING.Controls.Add(Me.gbOneScorecard)
        Me.SCORING.Controls.Add(Me.Panel2)
        Me.SCORING.Controls.Add(Me.gbTestJudges)
        Me.SCORING.Controls.Add(Me.gbScoreCalculator)
        Me.SCORING.Location = New System.Drawing.Point(4, 29)
        Me.SCORING.Name = "SCORING"
        Me.SCORING.Padding = New System.Windows.Forms.Padding(3)
        Me.SCORING.Size = New System.Drawing.Size(661, 571)
        Me.SCORING.TabIndex = 1
        Me.SCORING.Text = "Scoring & Score Calculators"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Location = New System.Drawing.Point(6, 262)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(649, 10)
        Me.Panel2.TabIndex = 4
        '
        'gbTestJudges
        '
        Me.gbTestJudges.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbTestJudges.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.gbTestJudges.Controls.Add(Me.btnEditTestJudge)
        Me.gbTestJudges.Controls.Add(Me.btnRemoveTestJudge)
        Me.gbTestJudges.Controls.Add(Me.btnAddTestJudge)
        Me.gbTestJudges.Controls.Add(Me.lblTestJudges)
        Me.gbTestJudges.Controls.Add(Me.gridTestJudges)
        Me.gbTestJudges.Location = New System.Drawing.Point(9, 263)
        Me.gbTestJudges.Name = "gbTestJudges"
        Me.gbTestJudges.Size = New System.Drawing.Size(642, 217)
        Me.gbTestJudges.TabIndex = 3
        Me.gbTestJudges.TabStop = False
        '
        'btnEditTestJudge
        '
        Me.btnEditTestJudge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditTestJudge.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditTestJudge.Enabled = False
        Me.btnEditTestJudge.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnEditTestJudge.Location = New System.Drawing.Point(488, 19)
        Me.btnEditTestJudge.Name = "btnEditTestJudge"
        Me.btnEditTestJudge.Size = New System.Drawing.Size(65, 27)
        Me.btnEditTestJudge.TabIndex = 15
        Me.btnEditTestJudge.Text = "Edit..."
        Me.btnEditTestJudge.UseVisualStyleBackColor = False
        '
        'btnRemoveTestJudge
        '
        Me.btnRemoveTestJudge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveTestJudge.BackColor = System.Drawing.SystemColors.Control
        Me.btnRemoveTestJudge.Enabled = False
        Me.btnRemoveTestJudge.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRemoveTestJudge.Location = New System.Drawing.Point(556, 19)
        Me.btnRemoveTestJudge.Name = "btnRemoveTestJudge"
        Me.btnRemoveTestJudge.Size = New System.Drawing.Size(75, 27)
        Me.btnRemoveTestJudge.TabIndex = 14
        Me.btnRemoveTestJudge.Text = "Remove"
        Me.btnRemoveTestJudge.UseVisualStyleBackColor = False
        '
        'btnAddTestJudge
        '
        Me.btnAddTestJudge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddTestJudge.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddTestJudge.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddTestJudge.Location = New System.Drawing.Point(420, 19)
        Me.btnAddTestJudge.Name = "btnAddTestJudge"
        Me.btnAddTestJudge.Size = New System.Drawing.Size(65, 27)
        Me.btnAddTestJudge.TabIndex = 13
        Me.btnAddTestJudge.Text = "Add..."
        Me.btnAddTestJudge.UseVisualStyleBackColor = False
        '
        'lblTestJudges
        '
        Me.lblTestJudges.AutoSize = True
        Me.lblTestJudges.Location = New System.Drawing.Point(7, 23)
        Me.lblTestJudges.Name = "lblTestJudges"
        Me.lblTestJudges.Size = New System.Drawing.Size(110, 20)
        Me.lblTestJudges.TabIndex = 12
        Me.lblTestJudges.Text = "Test Judges (0):"
        '
        'gridTestJudges
        '
        Me.gridTestJudges.AllowUserToAddRows = False
        Me.gridTestJudges.AllowUserToDeleteRows = False
        Me.gridTestJudges.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridTestJudges.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTestJudges.Location = New System.Drawing.Point(11, 48)
        Me.gridTestJudges.Name = "gridTestJudges"
        Me.gridTestJudges.ReadOnly = True
        Me.gridTestJudges.Size = New System.Drawing.Size(620, 157)
        Me.gridTestJudges.TabIndex = 0
        '
        'SCHEDULE
        '
        Me.SCHEDULE.BackColor = System.Drawing.SystemColors.Control
        Me.SCHEDULE.Controls.Add(Me.GroupBox1)
        Me.SCHEDULE.Controls.Add(Me.gbClassGroups)
        Me.SCHEDULE.Controls.Add(Me.gbCategories)
        Me.SCHEDULE.Location = New System.Drawing.Point(4, 29)
        Me.SCHEDULE.Name = "SCHEDULE"
        Me.SCHEDULE.Size = New System.Drawing.Size(661, 571)
        Me.SCHEDULE.TabIndex = 3
        Me.SCHEDULE.Text = "Class Schedule Editor"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(641, 140)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(623, 100)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'gbClassGroups
        '
        Me.gbClassGroups.Controls.Add(Me.gridClassOrder)
        Me.gbClassGroups.Controls.Add(Me.btnClassDown)
        Me.gbClassGroups.Controls.Add(Me.btnClassUp)
        Me.gbClassGroups.Controls.Add(Me.lblClassOrder)
        Me.gbClassGroups.Location = New System.Drawing.Point(335, 141)
        Me.gbClassGroups.Name = "gbClassGroups"
        Me.gbClassGroups.Size = New System.Drawing.Size(315, 419)
        Me.gbClassGroups.TabIndex = 1
        Me.gbClassGroups.TabStop = False
        '
        'gridClassOrder
        '
        Me.gridClassOrder.AllowUserToAddRows = False
        Me.gridClassOrder.AllowUserToDeleteRows = False
        Me.gridClassOrder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridClassOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridClassOrder.Location = New System.Drawing.Point(10, 46)
        Me.gridClassOrder.Name = "gridClassOrder"
        Me.gridClassOrder.ReadOnly = True
        Me.gridClassOrder.Size = New System.Drawing.Size(273, 359)
        Me.gridClassOrder.TabIndex = 0
        '
        'btnClassDown
        '
        Me.btnClassDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClassDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClassDown.Location = New System.Drawing.Point(288, 144)
        Me.btnClassDown.Name = "btnClassDown"
        Me.btnClassDown.Size = New System.Drawing.Size(20, 95)
        Me.btnClassDown.TabIndex = 2
        Me.btnClassDown.Text = "▼"
        Me.btnClassDown.UseVisualStyleBackColor = True
        '
        'btnClassUp
        '
        Me.btnClassUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClassUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClassUp.Location = New System.Drawing.Point(288, 46)
        Me.btnClassUp.Name = "btnClassUp"
        Me.btnClassUp.Size = New System.Drawing.Size(20, 92)
        Me.btnClassUp.TabIndex = 1
        Me.btnClassUp.Text = "▲"
        Me.btnClassUp.UseVisualStyleBackColor = True
        '
        'lblClassOrder
        '
        Me.lblClassOrder.AutoSize = True
        Me.lblClassOrder.Location = New System.Drawing.Point(6, 23)
        Me.lblClassOrder.Name = "lblClassOrder"
        Me.lblClassOrder.Size = New System.Drawing.Size(87, 20)
        Me.lblClassOrder.TabIndex = 13
        Me.lblClassOrder.Text = "Class Order:"
        '
        'gbCategories
        '
        Me.gbCategories.Controls.Add(Me.gridCategoryOrder)
        Me.gbCategories.Controls.Add(Me.btnCategoryDown)
        Me.gbCategories.Controls.Add(Me.btnCategoryUp)
        Me.gbCategories.Controls.Add(Me.Label8)
        Me.gbCategories.Location = New System.Drawing.Point(9, 141)
        Me.gbCategories.Name = "gbCategories"
        Me.gbCategories.Size = New System.Drawing.Size(315, 419)
        Me.gbCategories.TabIndex = 0
        Me.gbCategories.TabStop = False
        '
        'gridCategoryOrder
        '
        Me.gridCategoryOrder.AllowUserToAddRows = False
        Me.gridCategoryOrder.AllowUserToDeleteRows = False
        Me.gridCategoryOrder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridCategoryOrder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridCategoryOrder.Location = New System.Drawing.Point(10, 46)
        Me.gridCategoryOrder.Name = "gridCategoryOrder"
        Me.gridCategoryOrder.ReadOnly = True
        Me.gridCategoryOrder.Size = New System.Drawing.Size(273, 359)
        Me.gridCategoryOrder.TabIndex = 0
        '
        'btnCategoryDown
        '
        Me.btnCategoryDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCategoryDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCategoryDown.Location = New System.Drawing.Point(289, 147)
        Me.btnCategoryDown.Name = "btnCategoryDown"
        Me.btnCategoryDown.Size = New System.Drawing.Size(20, 95)
        Me.btnCategoryDown.TabIndex = 2
        Me.btnCategoryDown.Text = "▼"
        Me.btnCategoryDown.UseVisualStyleBackColor = True
        '
        'btnCategoryUp
        '
        Me.btnCategoryUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCategoryUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCategoryUp.Location = New System.Drawing.Point(289, 46)
        Me.btnCategoryUp.Name = "btnCategoryUp"
        Me.btnCategoryUp.Size = New System.Drawing.Size(20, 95)
        Me.btnCategoryUp.TabIndex = 1
        Me.btnCategoryUp.Text = "▲"
        Me.btnCategoryUp.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 20)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Category Order:"
        '
        'AWARDS
        '
        Me.AWARDS.BackColor = System.Drawing.SystemColors.Control
        Me.AWARDS.Controls.Add(Me.gbIFBBProCard)
        Me.AWARDS.Controls.Add(Me.gbAllAthletesDoRoutine)
        Me.AWARDS.Location = New System.Drawing.Point(4, 29)
        Me.AWARDS.Name = "AWARDS"
        Me.AWARDS.Size = New System.Drawing.Size(661, 571)
        Me.AWARDS.TabIndex = 2
        Me.AWARDS.Text = "Awards & Routines"
        '
        'gbIFBBProCard
        '
        Me.gbIFBBProCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbIFBBProCard.Controls.Add(Me.cbShowIFBBProCardSwitches)
        Me.gbIFBBProCard.Location = New System.Drawing.Point(9, 500)
        Me.gbIFBBProCard.Name = "gbIFBBProCard"
        Me.gbIFBBProCard.Size = New System.Drawing.Size(642, 60)
        Me.gbIFBBProCard.TabIndex = 1
        Me.gbIFBBProCard.TabStop = False
        '
        'cbShowIFBBProCardSwitches
        '
        Me.cbShowIFBBProCardSwitches.AutoSize = True
        Me.cbShowIFBBProCardSwitches.Location = New System.Drawing.Point(36, 22)
        Me.cbShowIFBBProCardSwitches.Name = "cbShowIFBBProCardSwitches"
        Me.cbShowIFBBProCardSwitches.Size = New System.Drawing.Size(270, 24)
        Me.cbShowIFBBProCardSwitches.TabIndex = 0
        Me.cbShowIFBBProCardSwitches.Text = "&Show IFBB Pro Card Winner Switches"
        Me.cbShowIFBBProCardSwitches.UseVisualStyleBackColor = True
        '
        'gbAllAthletesDoRoutine
        '
        Me.gbAllAthletesDoRoutine.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAllAthletesDoRoutine.Controls.Add(Me.cbAllAthletesDoRoutines)
        Me.gbAllAthletesDoRoutine.Location = New System.Drawing.Point(9, 440)
        Me.gbAllAthletesDoRoutine.Name = "gbAllAthletesDoRoutine"
        Me.gbAllAthletesDoRoutine.Size = New System.Drawing.Size(642, 60)
        Me.gbAllAthletesDoRoutine.TabIndex = 0
        Me.gbAllAthletesDoRoutine.TabStop = False
        '
        'cbAllAthletesDoRoutines
        '
        Me.cbAllAthletesDoRoutines.AutoSize = True
        Me.cbAllAthletesDoRoutines.Location = New System.Drawing.Point(36, 22)
        Me.cbAllAthletesDoRoutines.Name = "cbAllAthletesDoRoutines"
        Me.cbAllAthletesDoRoutines.Size = New System.Drawing.Size(437, 24)
        Me.cbAllAthletesDoRoutines.TabIndex = 0
        Me.cbAllAthletesDoRoutines.Text = "&All Athletes Perform Posing Routines in Applicable Categories"
        Me.cbAllAthletesDoRoutines.UseVisualStyleBackColor = True
        '
        'OVERRIDE
        '
        Me.OVERRIDE.BackColor = System.Drawing.SystemColors.Control
        Me.OVERRIDE.Controls.Add(Me.GroupBox3)
        Me.OVERRIDE.Controls.Add(Me.GroupBox2)
        Me.OVERRIDE.Controls.Add(Me.gbOverallOverride)
        Me.OVERRIDE.Location = New System.Drawing.Point(4, 29)
        Me.OVERRIDE.Name = "OVERRIDE"
        Me.OVERRIDE.Size = New System.Drawing.Size(661, 571)
        Me.OVERRIDE.TabIndex = 4
        Me.OVERRIDE.Text = "Overrides"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.dtReportsDateOverride)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 195)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(642, 63)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        '
        'dtReportsDateOverride
        '
        Me.dtReportsDateOverride.CustomFormat = "yyyy-MM-dd"
        Me.dtReportsDateOverride.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtReportsDateOverride.Location = New System.Drawing.Point(158, 23)
        Me.dtReportsDateOverride.Name = "dtReportsDateOverride"
        Me.dtReportsDateOverride.Size = New System.Drawing.Size(125, 27)
        Me.dtReportsDateOverride.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Event Date Override:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.cbDisableMastersOveralls)
        Me.GroupBox2.Controls.Add(Me.cbDisableNoviceOveralls)
        Me.GroupBox2.Controls.Add(Me.cbDisableTrueNoviceOveralls)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(642, 131)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Location = New System.Drawing.Point(298, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(333, 92)
        Me.Panel1.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(3, 35)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(324, 45)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "If Overalls are disabled after overall scores have already been" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "entered you must return to the ""Enter Overa" & _
    "ll Scores"" dialog" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and re-save!"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(23, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(92, 20)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Please Note"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.warning
        Me.PictureBox2.Location = New System.Drawing.Point(3, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'cbDisableMastersOveralls
        '
        Me.cbDisableMastersOveralls.AutoSize = True
        Me.cbDisableMastersOveralls.Location = New System.Drawing.Point(36, 84)
        Me.cbDisableMastersOveralls.Name = "cbDisableMastersOveralls"
        Me.cbDisableMastersOveralls.Size = New System.Drawing.Size(202, 24)
        Me.cbDisableMastersOveralls.TabIndex = 2
        Me.cbDisableMastersOveralls.Text = "Disable ""Masters"" Overalls"
        Me.cbDisableMastersOveralls.UseVisualStyleBackColor = True
        '
        'cbDisableNoviceOveralls
        '
        Me.cbDisableNoviceOveralls.AutoSize = True
        Me.cbDisableNoviceOveralls.Location = New System.Drawing.Point(36, 54)
        Me.cbDisableNoviceOveralls.Name = "cbDisableNoviceOveralls"
        Me.cbDisableNoviceOveralls.Size = New System.Drawing.Size(197, 24)
        Me.cbDisableNoviceOveralls.TabIndex = 1
        Me.cbDisableNoviceOveralls.Text = "Disable ""Novice"" Overalls"
        Me.cbDisableNoviceOveralls.UseVisualStyleBackColor = True
        '
        'cbDisableTrueNoviceOveralls
        '
        Me.cbDisableTrueNoviceOveralls.AutoSize = True
        Me.cbDisableTrueNoviceOveralls.Location = New System.Drawing.Point(36, 24)
        Me.cbDisableTrueNoviceOveralls.Name = "cbDisableTrueNoviceOveralls"
        Me.cbDisableTrueNoviceOveralls.Size = New System.Drawing.Size(230, 24)
        Me.cbDisableTrueNoviceOveralls.TabIndex = 0
        Me.cbDisableTrueNoviceOveralls.Text = "Disable ""True Novice"" Overalls"
        Me.cbDisableTrueNoviceOveralls.UseVisualStyleBackColor = True
        '
        'gbOverallOverride
        '
        Me.gbOverallOverride.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOverallOverride.Controls.Add(Me.cbOverallOverride)
        Me.gbOverallOverride.Location = New System.Drawing.Point(9, 1)
        Me.gbOverallOverride.Name = "gbOverallOverride"
        Me.gbOverallOverride.Size = New System.Drawing.Size(642, 63)
        Me.gbOverallOverride.TabIndex = 3
        Me.gbOverallOverride.TabStop = False
        '
        'cbOverallOverride
        '
        Me.cbOverallOverride.AutoSize = True
        Me.cbOverallOverride.Location = New System.Drawing.Point(36, 25)
        Me.cbOverallOverride.Name = "cbOverallOverride"
        Me.cbOverallOverride.Size = New System.Drawing.Size(290, 24)
        Me.cbOverallOverride.TabIndex = 0
        Me.cbOverallOverride.Text = "Show Manual Overall Override Switches"
        Me.cbOverallOverride.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(5, 615)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(215, 36)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "&Help && More Information..."
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(681, 658)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Bridelia Statistician Settings"
        Me.gbChromePath.ResumeLayout(False)
        Me.gbChromePath.PerformLayout()
        CType(Me.pbChromeMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbChromeIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbReportOutput.ResumeLayout(False)
        Me.gbReportOutput.PerformLayout()
        Me.gbScoreCalculator.ResumeLayout(False)
        Me.gbScoreCalculator.PerformLayout()
        Me.pnNote.ResumeLayout(False)
        Me.pnNote.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOneScorecard.ResumeLayout(False)
        Me.gbOneScorecard.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.GENERAL.ResumeLayout(False)
        Me.gbMeasurementUnits.ResumeLayout(False)
        Me.gbMeasurementUnits.PerformLayout()
        Me.SCORING.ResumeLayout(False)
        Me.gbTestJudges.ResumeLayout(False)
        Me.gbTestJudges.PerformLayout()
        CType(Me.gridTestJudges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SCHEDULE.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbClassGroups.ResumeLayout(False)
        Me.gbClassGroups.PerformLayout()
        CType(Me.gridClassOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCategories.ResumeLayout(False)
        Me.gbCategories.PerformLayout()
        CType(Me.gridCategoryOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AWARDS.ResumeLayout(False)
        Me.gbIFBBProCard.ResumeLayout(False)
        Me.gbIFBBProCard.PerformLayout()
        Me.gbAllAthletesDoRoutine.ResumeLayout(False)
        Me.gbAllAthletesDoRoutine.PerformLayout()
        Me.OVERRIDE.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOverallOverride.ResumeLayout(False)
        Me.gbOverallOverride.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbChromePath As System.Windows.Forms.GroupBox
    Friend WithEvents gbReportOutput As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents pbChromeIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblChromeMessage As System.Windows.Forms.Label
    Friend WithEvents pbChromeMessage As System.Windows.Forms.PictureBox
    Friend WithEvents btnDownloadChrome As System.Windows.Forms.Button
    Friend WithEvents btnBrowseChrome As System.Windows.Forms.Button
    Friend WithEvents txtBrowseChrome As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutputPath As System.Windows.Forms.Button
    Friend WithEvents txtOutputPath As System.Windows.Forms.TextBox
    Friend WithEvents gbScoreCalculator As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbScoreCalc_7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbScoreCalc_5 As System.Windows.Forms.RadioButton
    Friend WithEvents cbDropHighLow As System.Windows.Forms.CheckBox
    Friend WithEvents pnNote As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents gbOneScorecard As System.Windows.Forms.GroupBox
    Friend WithEvents cbCreateOneScorecard As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents GENERAL As System.Windows.Forms.TabPage
    Friend WithEvents SCORING As System.Windows.Forms.TabPage
    Friend WithEvents AWARDS As System.Windows.Forms.TabPage
    Friend WithEvents gbAllAthletesDoRoutine As System.Windows.Forms.GroupBox
    Friend WithEvents cbAllAthletesDoRoutines As System.Windows.Forms.CheckBox
    Friend WithEvents SCHEDULE As System.Windows.Forms.TabPage
    Friend WithEvents gbClassGroups As System.Windows.Forms.GroupBox
    Friend WithEvents gbCategories As System.Windows.Forms.GroupBox
    Friend WithEvents lblClassOrder As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnClassDown As System.Windows.Forms.Button
    Friend WithEvents btnClassUp As System.Windows.Forms.Button
    Friend WithEvents btnCategoryDown As System.Windows.Forms.Button
    Friend WithEvents btnCategoryUp As System.Windows.Forms.Button
    Friend WithEvents gridClassOrder As System.Windows.Forms.DataGridView
    Friend WithEvents gridCategoryOrder As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents gbOverallOverride As System.Windows.Forms.GroupBox
    Friend WithEvents cbOverallOverride As System.Windows.Forms.CheckBox
    Friend WithEvents OVERRIDE As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDisableMastersOveralls As System.Windows.Forms.CheckBox
    Friend WithEvents cbDisableNoviceOveralls As System.Windows.Forms.CheckBox
    Friend WithEvents cbDisableTrueNoviceOveralls As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents gbIFBBProCard As System.Windows.Forms.GroupBox
    Friend WithEvents cbShowIFBBProCardSwitches As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dtReportsDateOverride As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents gbTestJudges As System.Windows.Forms.GroupBox
    Friend WithEvents lblTestJudges As System.Windows.Forms.Label
    Friend WithEvents gridTestJudges As System.Windows.Forms.DataGridView
    Friend WithEvents btnRemoveTestJudge As System.Windows.Forms.Button
    Friend WithEvents btnAddTestJudge As System.Windows.Forms.Button
    Friend WithEvents btnEditTestJudge As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents rbThisEvent As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllEvents As System.Windows.Forms.RadioButton
    Friend WithEvents gbMeasurementUnits As System.Windows.Forms.GroupBox
    Friend WithEvents rbBoth As System.Windows.Forms.RadioButton
    Friend WithEvents rbMetric As System.Windows.Forms.RadioButton
    Friend WithEvents rbImperial As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rbScoreCalc_11 As System.Windows.Forms.RadioButton
    Friend WithEvents rbScoreCalc_9 As System.Windows.Forms.RadioButton
End Class

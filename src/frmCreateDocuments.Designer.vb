<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateDocuments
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
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbPDFFiles = New System.Windows.Forms.CheckBox()
        Me.cbCSVFiles = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblCrossoverConflictReport = New System.Windows.Forms.Label()
        Me.lblCustomFieldsIncluded = New System.Windows.Forms.Label()
        Me.btnCompetitorListOptions = New System.Windows.Forms.Button()
        Me.lblExpeditorSheet = New System.Windows.Forms.Label()
        Me.lblOverallScorecards = New System.Windows.Forms.Label()
        Me.lblJudgesScorecards = New System.Windows.Forms.Label()
        Me.lblCrossoverReport = New System.Windows.Forms.Label()
        Me.lblCompetitorList = New System.Windows.Forms.Label()
        Me.lblNoOverallsSpecified = New System.Windows.Forms.Label()
        Me.lblFinalPlacingsWithOveralls = New System.Windows.Forms.Label()
        Me.lblMCSheet = New System.Windows.Forms.Label()
        Me.lblHeadJudgeReport = New System.Windows.Forms.Label()
        Me.rbFinals = New System.Windows.Forms.RadioButton()
        Me.rbPrejudging = New System.Windows.Forms.RadioButton()
        Me.pbFinalsMessage = New System.Windows.Forms.PictureBox()
        Me.lblFinalsMessage = New System.Windows.Forms.Label()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.gbCategories = New System.Windows.Forms.GroupBox()
        Me.ttCreateDocuments = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbIncludeScoresInFinalResults = New System.Windows.Forms.CheckBox()
        Me.lblExpeditorFinalSheet = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.pbFinalsMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cbPDFFiles)
        Me.GroupBox1.Controls.Add(Me.cbCSVFiles)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(541, 78)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'cbPDFFiles
        '
        Me.cbPDFFiles.AutoSize = True
        Me.cbPDFFiles.Checked = True
        Me.cbPDFFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbPDFFiles.Location = New System.Drawing.Point(10, 20)
        Me.cbPDFFiles.Name = "cbPDFFiles"
        Me.cbPDFFiles.Size = New System.Drawing.Size(134, 24)
        Me.cbPDFFiles.TabIndex = 1
        Me.cbPDFFiles.Text = "Create PDF Files"
        Me.cbPDFFiles.UseVisualStyleBackColor = True
        '
        'cbCSVFiles
        '
        Me.cbCSVFiles.AutoSize = True
        Me.cbCSVFiles.Location = New System.Drawing.Point(10, 40)
        Me.cbCSVFiles.Name = "cbCSVFiles"
        Me.cbCSVFiles.Size = New System.Drawing.Size(194, 24)
        Me.cbCSVFiles.TabIndex = 0
        Me.cbCSVFiles.Text = "Create CSV Files (Legacy)"
        Me.cbCSVFiles.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lblExpeditorFinalSheet)
        Me.GroupBox2.Controls.Add(Me.lblCrossoverConflictReport)
        Me.GroupBox2.Controls.Add(Me.lblCustomFieldsIncluded)
        Me.GroupBox2.Controls.Add(Me.btnCompetitorListOptions)
        Me.GroupBox2.Controls.Add(Me.lblExpeditorSheet)
        Me.GroupBox2.Controls.Add(Me.lblOverallScorecards)
        Me.GroupBox2.Controls.Add(Me.lblJudgesScorecards)
        Me.GroupBox2.Controls.Add(Me.lblCrossoverReport)
        Me.GroupBox2.Controls.Add(Me.lblCompetitorList)
        Me.GroupBox2.Controls.Add(Me.lblNoOverallsSpecified)
        Me.GroupBox2.Controls.Add(Me.lblFinalPlacingsWithOveralls)
        Me.GroupBox2.Controls.Add(Me.lblMCSheet)
        Me.GroupBox2.Controls.Add(Me.lblHeadJudgeReport)
        Me.GroupBox2.Controls.Add(Me.rbFinals)
        Me.GroupBox2.Controls.Add(Me.rbPrejudging)
        Me.GroupBox2.Controls.Add(Me.pbFinalsMessage)
        Me.GroupBox2.Controls.Add(Me.lblFinalsMessage)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(541, 329)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'lblCrossoverConflictReport
        '
        Me.lblCrossoverConflictReport.AutoSize = True
        Me.lblCrossoverConflictReport.Location = New System.Drawing.Point(58, 213)
        Me.lblCrossoverConflictReport.Name = "lblCrossoverConflictReport"
        Me.lblCrossoverConflictReport.Size = New System.Drawing.Size(187, 20)
        Me.lblCrossoverConflictReport.TabIndex = 18
        Me.lblCrossoverConflictReport.Text = "- Crossover Conflict Report"
        '
        'lblCustomFieldsIncluded
        '
        Me.lblCustomFieldsIncluded.AutoSize = True
        Me.lblCustomFieldsIncluded.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomFieldsIncluded.Location = New System.Drawing.Point(304, 48)
        Me.lblCustomFieldsIncluded.Name = "lblCustomFieldsIncluded"
        Me.lblCustomFieldsIncluded.Size = New System.Drawing.Size(104, 13)
        Me.lblCustomFieldsIncluded.TabIndex = 17
        Me.lblCustomFieldsIncluded.Text = "(0/3 Custom Fields)"
        '
        'btnCompetitorListOptions
        '
        Me.btnCompetitorListOptions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCompetitorListOptions.Image = My.Resources.Resources.wrench
        Me.btnCompetitorListOptions.Location = New System.Drawing.Point(275, 44)
        Me.btnCompetitorListOptions.Name = "btnCompetitorListOptions"
        Me.btnCompetitorListOptions.Size = New System.Drawing.Size(26, 21)
        Me.btnCompetitorListOptions.TabIndex = 16
        Me.ttCreateDocuments.SetToolTip(Me.btnCompetitorListOptions, "Include selected Promoter-specified custom data fields on the Competitor List & S" & _
                "chedule for the MC")
        Me.btnCompetitorListOptions.UseVisualStyleBackColor = True
        '
        'lblExpeditorSheet
        '
        Me.lblExpeditorSheet.AutoSize = True
        Me.lblExpeditorSheet.Location = New System.Drawing.Point(58, 84)
        Me.lblExpeditorSheet.Name = "lblExpeditorSheet"
        Me.lblExpeditorSheet.Size = New System.Drawing.Size(124, 20)
        Me.lblExpeditorSheet.TabIndex = 15
        Me.lblExpeditorSheet.Text = "- Expeditor Sheet"
        '
        'lblOverallScorecards
        '
        Me.lblOverallScorecards.AutoSize = True
        Me.lblOverallScorecards.Location = New System.Drawing.Point(58, 273)
        Me.lblOverallScorecards.Name = "lblOverallScorecards"
        Me.lblOverallScorecards.Size = New System.Drawing.Size(142, 20)
        Me.lblOverallScorecards.TabIndex = 14
        Me.lblOverallScorecards.Text = "- Overall Scorecards"
        '
        'lblJudgesScorecards
        '
        Me.lblJudgesScorecards.AutoSize = True
        Me.lblJudgesScorecards.Location = New System.Drawing.Point(58, 104)
        Me.lblJudgesScorecards.Name = "lblJudgesScorecards"
        Me.lblJudgesScorecards.Size = New System.Drawing.Size(140, 20)
        Me.lblJudgesScorecards.TabIndex = 13
        Me.lblJudgesScorecards.Text = "- Judges Scorecards"
        '
        'lblCrossoverReport
        '
        Me.lblCrossoverReport.AutoSize = True
        Me.lblCrossoverReport.Location = New System.Drawing.Point(58, 64)
        Me.lblCrossoverReport.Name = "lblCrossoverReport"
        Me.lblCrossoverReport.Size = New System.Drawing.Size(132, 20)
        Me.lblCrossoverReport.TabIndex = 12
        Me.lblCrossoverReport.Text = "- Crossover Report"
        '
        'lblCompetitorList
        '
        Me.lblCompetitorList.AutoSize = True
        Me.lblCompetitorList.Location = New System.Drawing.Point(58, 44)
        Me.lblCompetitorList.Name = "lblCompetitorList"
        Me.lblCompetitorList.Size = New System.Drawing.Size(201, 20)
        Me.lblCompetitorList.TabIndex = 11
        Me.lblCompetitorList.Text = "- Competitor List && Schedule"
        '
        'lblNoOverallsSpecified
        '
        Me.lblNoOverallsSpecified.AutoSize = True
        Me.lblNoOverallsSpecified.Location = New System.Drawing.Point(271, 293)
        Me.lblNoOverallsSpecified.Name = "lblNoOverallsSpecified"
        Me.lblNoOverallsSpecified.Size = New System.Drawing.Size(196, 20)
        Me.lblNoOverallsSpecified.TabIndex = 10
        Me.lblNoOverallsSpecified.Text = "No overall winners specified"
        '
        'lblFinalPlacingsWithOveralls
        '
        Me.lblFinalPlacingsWithOveralls.AutoSize = True
        Me.lblFinalPlacingsWithOveralls.Location = New System.Drawing.Point(58, 293)
        Me.lblFinalPlacingsWithOveralls.Name = "lblFinalPlacingsWithOveralls"
        Me.lblFinalPlacingsWithOveralls.Size = New System.Drawing.Size(207, 20)
        Me.lblFinalPlacingsWithOveralls.TabIndex = 9
        Me.lblFinalPlacingsWithOveralls.Text = "- Final Placings (with Overalls)"
        '
        'lblMCSheet
        '
        Me.lblMCSheet.AutoSize = True
        Me.lblMCSheet.Location = New System.Drawing.Point(58, 253)
        Me.lblMCSheet.Name = "lblMCSheet"
        Me.lblMCSheet.Size = New System.Drawing.Size(82, 20)
        Me.lblMCSheet.TabIndex = 7
        Me.lblMCSheet.Text = "- MC Sheet"
        '
        'lblHeadJudgeReport
        '
        Me.lblHeadJudgeReport.AutoSize = True
        Me.lblHeadJudgeReport.Location = New System.Drawing.Point(58, 193)
        Me.lblHeadJudgeReport.Name = "lblHeadJudgeReport"
        Me.lblHeadJudgeReport.Size = New System.Drawing.Size(156, 20)
        Me.lblHeadJudgeReport.TabIndex = 6
        Me.lblHeadJudgeReport.Text = "- Head Judge's Report"
        '
        'rbFinals
        '
        Me.rbFinals.AutoSize = True
        Me.rbFinals.Location = New System.Drawing.Point(10, 136)
        Me.rbFinals.Name = "rbFinals"
        Me.rbFinals.Size = New System.Drawing.Size(143, 24)
        Me.rbFinals.TabIndex = 5
        Me.rbFinals.TabStop = True
        Me.rbFinals.Text = "Finals Documents"
        Me.rbFinals.UseVisualStyleBackColor = True
        '
        'rbPrejudging
        '
        Me.rbPrejudging.AutoSize = True
        Me.rbPrejudging.Location = New System.Drawing.Point(10, 17)
        Me.rbPrejudging.Name = "rbPrejudging"
        Me.rbPrejudging.Size = New System.Drawing.Size(178, 24)
        Me.rbPrejudging.TabIndex = 4
        Me.rbPrejudging.TabStop = True
        Me.rbPrejudging.Text = "Prejudging Documents"
        Me.rbPrejudging.UseVisualStyleBackColor = True
        '
        'pbFinalsMessage
        '
        Me.pbFinalsMessage.Image = My.Resources.Resources._error
        Me.pbFinalsMessage.Location = New System.Drawing.Point(26, 165)
        Me.pbFinalsMessage.Name = "pbFinalsMessage"
        Me.pbFinalsMessage.Size = New System.Drawing.Size(20, 20)
        Me.pbFinalsMessage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbFinalsMessage.TabIndex = 2
        Me.pbFinalsMessage.TabStop = False
        '
        'lblFinalsMessage
        '
        Me.lblFinalsMessage.AutoSize = True
        Me.lblFinalsMessage.Location = New System.Drawing.Point(44, 165)
        Me.lblFinalsMessage.Name = "lblFinalsMessage"
        Me.lblFinalsMessage.Size = New System.Drawing.Size(475, 20)
        Me.lblFinalsMessage.TabIndex = 3
        Me.lblFinalsMessage.Text = "All Registrations must have Scores entered to Create Finals Documents"
        '
        'pbProgress
        '
        Me.pbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress.Location = New System.Drawing.Point(7, 389)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(541, 37)
        Me.pbProgress.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(448, 436)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 36)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnCreate
        '
        Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreate.Enabled = False
        Me.btnCreate.Location = New System.Drawing.Point(278, 436)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(164, 36)
        Me.btnCreate.TabIndex = 5
        Me.btnCreate.Text = "Create Documents"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'gbCategories
        '
        Me.gbCategories.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbCategories.Location = New System.Drawing.Point(7, -2)
        Me.gbCategories.Name = "gbCategories"
        Me.gbCategories.Size = New System.Drawing.Size(541, 52)
        Me.gbCategories.TabIndex = 7
        Me.gbCategories.TabStop = False
        '
        'ttCreateDocuments
        '
        Me.ttCreateDocuments.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ttCreateDocuments.ToolTipTitle = "Include Promoter-Specified Custom Fields"
        '
        'cbIncludeScoresInFinalResults
        '
        Me.cbIncludeScoresInFinalResults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbIncludeScoresInFinalResults.AutoSize = True
        Me.cbIncludeScoresInFinalResults.Location = New System.Drawing.Point(7, 443)
        Me.cbIncludeScoresInFinalResults.Name = "cbIncludeScoresInFinalResults"
        Me.cbIncludeScoresInFinalResults.Size = New System.Drawing.Size(224, 24)
        Me.cbIncludeScoresInFinalResults.TabIndex = 8
        Me.cbIncludeScoresInFinalResults.Text = "Include Scores in Final Results"
        Me.cbIncludeScoresInFinalResults.UseVisualStyleBackColor = True
        Me.cbIncludeScoresInFinalResults.Visible = False
        '
        'lblExpeditorFinalSheet
        '
        Me.lblExpeditorFinalSheet.AutoSize = True
        Me.lblExpeditorFinalSheet.Location = New System.Drawing.Point(58, 233)
        Me.lblExpeditorFinalSheet.Name = "lblExpeditorFinalSheet"
        Me.lblExpeditorFinalSheet.Size = New System.Drawing.Size(165, 20)
        Me.lblExpeditorFinalSheet.TabIndex = 19
        Me.lblExpeditorFinalSheet.Text = "- Expeditor Finals Sheet"
        '
        'frmCreateDocuments
        '
        Me.AcceptButton = Me.btnCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(557, 482)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbIncludeScoresInFinalResults)
        Me.Controls.Add(Me.gbCategories)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateDocuments"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Create Documents"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.pbFinalsMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPDFFiles As System.Windows.Forms.CheckBox
    Friend WithEvents cbCSVFiles As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents pbFinalsMessage As System.Windows.Forms.PictureBox
    Friend WithEvents lblFinalsMessage As System.Windows.Forms.Label
    Friend WithEvents rbFinals As System.Windows.Forms.RadioButton
    Friend WithEvents rbPrejudging As System.Windows.Forms.RadioButton
    Friend WithEvents lblNoOverallsSpecified As System.Windows.Forms.Label
    Friend WithEvents lblFinalPlacingsWithOveralls As System.Windows.Forms.Label
    Friend WithEvents lblMCSheet As System.Windows.Forms.Label
    Friend WithEvents lblHeadJudgeReport As System.Windows.Forms.Label
    Friend WithEvents lblJudgesScorecards As System.Windows.Forms.Label
    Friend WithEvents lblCrossoverReport As System.Windows.Forms.Label
    Friend WithEvents lblCompetitorList As System.Windows.Forms.Label
    Friend WithEvents gbCategories As System.Windows.Forms.GroupBox
    Friend WithEvents lblOverallScorecards As System.Windows.Forms.Label
    Friend WithEvents lblExpeditorSheet As System.Windows.Forms.Label
    Friend WithEvents btnCompetitorListOptions As System.Windows.Forms.Button
    Friend WithEvents lblCustomFieldsIncluded As System.Windows.Forms.Label
    Friend WithEvents ttCreateDocuments As System.Windows.Forms.ToolTip
    Friend WithEvents cbIncludeScoresInFinalResults As System.Windows.Forms.CheckBox
    Friend WithEvents lblCrossoverConflictReport As System.Windows.Forms.Label
    Friend WithEvents lblExpeditorFinalSheet As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucScoreClass
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.pnTop = New System.Windows.Forms.Panel
        Me.btnPrintOverallGroup = New System.Windows.Forms.Button
        Me.btnPrintScorecard = New System.Windows.Forms.Button
        Me.btnPreviewPlacings = New System.Windows.Forms.Button
        Me.btnScoreCalculator = New System.Windows.Forms.Button
        Me.lblClassName = New System.Windows.Forms.Label
        Me.pnCompetitorNum = New System.Windows.Forms.Panel
        Me.lblCompetitorNumTitle = New System.Windows.Forms.Label
        Me.pnName = New System.Windows.Forms.Panel
        Me.lblAthleteNameTitle = New System.Windows.Forms.Label
        Me.pnScore = New System.Windows.Forms.Panel
        Me.lblScoreTitle = New System.Windows.Forms.Label
        Me.ttScoreEntry = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnTop.SuspendLayout()
        Me.pnCompetitorNum.SuspendLayout()
        Me.pnName.SuspendLayout()
        Me.pnScore.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnTop
        '
        Me.pnTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTop.BackColor = System.Drawing.Color.DarkGray
        Me.pnTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnTop.Controls.Add(Me.btnPrintOverallGroup)
        Me.pnTop.Controls.Add(Me.btnPrintScorecard)
        Me.pnTop.Controls.Add(Me.btnPreviewPlacings)
        Me.pnTop.Controls.Add(Me.btnScoreCalculator)
        Me.pnTop.Controls.Add(Me.lblClassName)
        Me.pnTop.Location = New System.Drawing.Point(0, 3)
        Me.pnTop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnTop.Name = "pnTop"
        Me.pnTop.Size = New System.Drawing.Size(745, 26)
        Me.pnTop.TabIndex = 0
        '
        'btnPrintOverallGroup
        '
        Me.btnPrintOverallGroup.Image = My.Resources.Resources.overall_group2
        Me.btnPrintOverallGroup.Location = New System.Drawing.Point(40, 0)
        Me.btnPrintOverallGroup.Name = "btnPrintOverallGroup"
        Me.btnPrintOverallGroup.Size = New System.Drawing.Size(40, 24)
        Me.btnPrintOverallGroup.TabIndex = 4
        Me.btnPrintOverallGroup.TabStop = False
        Me.ttScoreEntry.SetToolTip(Me.btnPrintOverallGroup, "Create Overall Group Sheet (for shows using ""One-Show"" formats)")
        Me.btnPrintOverallGroup.UseVisualStyleBackColor = True
        Me.btnPrintOverallGroup.Visible = False
        '
        'btnPrintScorecard
        '
        Me.btnPrintScorecard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrintScorecard.Image = My.Resources.Resources.create_overall_scorecard
        Me.btnPrintScorecard.Location = New System.Drawing.Point(662, 0)
        Me.btnPrintScorecard.Name = "btnPrintScorecard"
        Me.btnPrintScorecard.Size = New System.Drawing.Size(40, 24)
        Me.btnPrintScorecard.TabIndex = 3
        Me.btnPrintScorecard.TabStop = False
        Me.ttScoreEntry.SetToolTip(Me.btnPrintScorecard, "Create Overall Scorecards (for shows using ""One-Show"" formats)")
        Me.btnPrintScorecard.UseVisualStyleBackColor = True
        Me.btnPrintScorecard.Visible = False
        '
        'btnPreviewPlacings
        '
        Me.btnPreviewPlacings.Image = My.Resources.Resources.preview
        Me.btnPreviewPlacings.Location = New System.Drawing.Point(0, 0)
        Me.btnPreviewPlacings.Name = "btnPreviewPlacings"
        Me.btnPreviewPlacings.Size = New System.Drawing.Size(40, 24)
        Me.btnPreviewPlacings.TabIndex = 2
        Me.btnPreviewPlacings.TabStop = False
        Me.ttScoreEntry.SetToolTip(Me.btnPreviewPlacings, "Placings Preview")
        Me.btnPreviewPlacings.UseVisualStyleBackColor = True
        '
        'btnScoreCalculator
        '
        Me.btnScoreCalculator.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnScoreCalculator.Image = My.Resources.Resources.calc
        Me.btnScoreCalculator.Location = New System.Drawing.Point(702, 0)
        Me.btnScoreCalculator.Name = "btnScoreCalculator"
        Me.btnScoreCalculator.Size = New System.Drawing.Size(40, 24)
        Me.btnScoreCalculator.TabIndex = 1
        Me.btnScoreCalculator.TabStop = False
        Me.ttScoreEntry.SetToolTip(Me.btnScoreCalculator, "Score Calculator")
        Me.btnScoreCalculator.UseVisualStyleBackColor = True
        '
        'lblClassName
        '
        Me.lblClassName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblClassName.AutoSize = True
        Me.lblClassName.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassName.Location = New System.Drawing.Point(326, 2)
        Me.lblClassName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblClassName.Name = "lblClassName"
        Me.lblClassName.Size = New System.Drawing.Size(90, 20)
        Me.lblClassName.TabIndex = 0
        Me.lblClassName.Text = "Class Name"
        '
        'pnCompetitorNum
        '
        Me.pnCompetitorNum.BackColor = System.Drawing.SystemColors.Window
        Me.pnCompetitorNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnCompetitorNum.Controls.Add(Me.lblCompetitorNumTitle)
        Me.pnCompetitorNum.Location = New System.Drawing.Point(0, 28)
        Me.pnCompetitorNum.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnCompetitorNum.Name = "pnCompetitorNum"
        Me.pnCompetitorNum.Size = New System.Drawing.Size(98, 23)
        Me.pnCompetitorNum.TabIndex = 1
        '
        'lblCompetitorNumTitle
        '
        Me.lblCompetitorNumTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCompetitorNumTitle.AutoSize = True
        Me.lblCompetitorNumTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompetitorNumTitle.Location = New System.Drawing.Point(-1, -1)
        Me.lblCompetitorNumTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompetitorNumTitle.Name = "lblCompetitorNumTitle"
        Me.lblCompetitorNumTitle.Size = New System.Drawing.Size(98, 20)
        Me.lblCompetitorNumTitle.TabIndex = 1
        Me.lblCompetitorNumTitle.Text = "Competitor #"
        '
        'pnName
        '
        Me.pnName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnName.BackColor = System.Drawing.SystemColors.Window
        Me.pnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnName.Controls.Add(Me.lblAthleteNameTitle)
        Me.pnName.Location = New System.Drawing.Point(95, 28)
        Me.pnName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnName.Name = "pnName"
        Me.pnName.Size = New System.Drawing.Size(553, 23)
        Me.pnName.TabIndex = 2
        '
        'lblAthleteNameTitle
        '
        Me.lblAthleteNameTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAthleteNameTitle.AutoSize = True
        Me.lblAthleteNameTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAthleteNameTitle.Location = New System.Drawing.Point(251, -1)
        Me.lblAthleteNameTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAthleteNameTitle.Name = "lblAthleteNameTitle"
        Me.lblAthleteNameTitle.Size = New System.Drawing.Size(49, 20)
        Me.lblAthleteNameTitle.TabIndex = 2
        Me.lblAthleteNameTitle.Text = "Name"
        '
        'pnScore
        '
        Me.pnScore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnScore.BackColor = System.Drawing.SystemColors.Window
        Me.pnScore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnScore.Controls.Add(Me.lblScoreTitle)
        Me.pnScore.Location = New System.Drawing.Point(646, 28)
        Me.pnScore.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnScore.Name = "pnScore"
        Me.pnScore.Size = New System.Drawing.Size(99, 23)
        Me.pnScore.TabIndex = 2
        '
        'lblScoreTitle
        '
        Me.lblScoreTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblScoreTitle.AutoSize = True
        Me.lblScoreTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoreTitle.Location = New System.Drawing.Point(27, -1)
        Me.lblScoreTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblScoreTitle.Name = "lblScoreTitle"
        Me.lblScoreTitle.Size = New System.Drawing.Size(46, 20)
        Me.lblScoreTitle.TabIndex = 2
        Me.lblScoreTitle.Text = "Score"
        '
        'ucScoreClass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnScore)
        Me.Controls.Add(Me.pnName)
        Me.Controls.Add(Me.pnCompetitorNum)
        Me.Controls.Add(Me.pnTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ucScoreClass"
        Me.Size = New System.Drawing.Size(745, 76)
        Me.pnTop.ResumeLayout(False)
        Me.pnTop.PerformLayout()
        Me.pnCompetitorNum.ResumeLayout(False)
        Me.pnCompetitorNum.PerformLayout()
        Me.pnName.ResumeLayout(False)
        Me.pnName.PerformLayout()
        Me.pnScore.ResumeLayout(False)
        Me.pnScore.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnTop As System.Windows.Forms.Panel
    Friend WithEvents lblClassName As System.Windows.Forms.Label
    Friend WithEvents pnCompetitorNum As System.Windows.Forms.Panel
    Friend WithEvents lblCompetitorNumTitle As System.Windows.Forms.Label
    Friend WithEvents pnName As System.Windows.Forms.Panel
    Friend WithEvents lblAthleteNameTitle As System.Windows.Forms.Label
    Friend WithEvents pnScore As System.Windows.Forms.Panel
    Friend WithEvents lblScoreTitle As System.Windows.Forms.Label
    Friend WithEvents btnScoreCalculator As System.Windows.Forms.Button
    Friend WithEvents btnPreviewPlacings As System.Windows.Forms.Button
    Friend WithEvents btnPrintScorecard As System.Windows.Forms.Button
    Friend WithEvents btnPrintOverallGroup As System.Windows.Forms.Button
    Friend WithEvents ttScoreEntry As System.Windows.Forms.ToolTip

End Class

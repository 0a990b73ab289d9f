<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucScoreCardClass_9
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
        Me.pnScore = New System.Windows.Forms.Panel
        Me.lblScore = New System.Windows.Forms.Label
        Me.pnJudge5 = New System.Windows.Forms.Panel
        Me.lblJudge5 = New System.Windows.Forms.Label
        Me.pnJudge4 = New System.Windows.Forms.Panel
        Me.lblJudge4 = New System.Windows.Forms.Label
        Me.pnJudge3 = New System.Windows.Forms.Panel
        Me.lblJudge3 = New System.Windows.Forms.Label
        Me.pnJudge2 = New System.Windows.Forms.Panel
        Me.lblJudge2 = New System.Windows.Forms.Label
        Me.pnJudge1 = New System.Windows.Forms.Panel
        Me.lblJudge1 = New System.Windows.Forms.Label
        Me.pnName = New System.Windows.Forms.Panel
        Me.lblAthleteNameTitle = New System.Windows.Forms.Label
        Me.pnCompetitorNum = New System.Windows.Forms.Panel
        Me.lblCompetitorNumTitle = New System.Windows.Forms.Label
        Me.pnTop = New System.Windows.Forms.Panel
        Me.lblClassName = New System.Windows.Forms.Label
        Me.pnJudge6 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnJudge7 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.pnJudge9 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnJudge8 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnCopyScores = New System.Windows.Forms.Button
        Me.ttScoreEntry = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnScore.SuspendLayout()
        Me.pnJudge5.SuspendLayout()
        Me.pnJudge4.SuspendLayout()
        Me.pnJudge3.SuspendLayout()
        Me.pnJudge2.SuspendLayout()
        Me.pnJudge1.SuspendLayout()
        Me.pnName.SuspendLayout()
        Me.pnCompetitorNum.SuspendLayout()
        Me.pnTop.SuspendLayout()
        Me.pnJudge6.SuspendLayout()
        Me.pnJudge7.SuspendLayout()
        Me.pnJudge9.SuspendLayout()
        Me.pnJudge8.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnScore
        '
        Me.pnScore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnScore.BackColor = System.Drawing.SystemColors.Window
        Me.pnScore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnScore.Controls.Add(Me.lblScore)
        Me.pnScore.Location = New System.Drawing.Point(1080, 28)
        Me.pnScore.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnScore.Name = "pnScore"
        Me.pnScore.Size = New System.Drawing.Size(75, 23)
        Me.pnScore.TabIndex = 16
        '
        'lblScore
        '
        Me.lblScore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblScore.AutoSize = True
        Me.lblScore.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScore.Location = New System.Drawing.Point(13, -1)
        Me.lblScore.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblScore.Name = "lblScore"
        Me.lblScore.Size = New System.Drawing.Size(47, 20)
        Me.lblScore.TabIndex = 2
        Me.lblScore.Text = "Score"
        '
        'pnJudge5
        '
        Me.pnJudge5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge5.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge5.Controls.Add(Me.lblJudge5)
        Me.pnJudge5.Location = New System.Drawing.Point(710, 28)
        Me.pnJudge5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge5.Name = "pnJudge5"
        Me.pnJudge5.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge5.TabIndex = 15
        '
        'lblJudge5
        '
        Me.lblJudge5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblJudge5.AutoSize = True
        Me.lblJudge5.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJudge5.Location = New System.Drawing.Point(2, -1)
        Me.lblJudge5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblJudge5.Name = "lblJudge5"
        Me.lblJudge5.Size = New System.Drawing.Size(69, 20)
        Me.lblJudge5.TabIndex = 2
        Me.lblJudge5.Text = "Judge #5"
        '
        'pnJudge4
        '
        Me.pnJudge4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge4.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge4.Controls.Add(Me.lblJudge4)
        Me.pnJudge4.Location = New System.Drawing.Point(636, 28)
        Me.pnJudge4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge4.Name = "pnJudge4"
        Me.pnJudge4.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge4.TabIndex = 14
        '
        'lblJudge4
        '
        Me.lblJudge4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblJudge4.AutoSize = True
        Me.lblJudge4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJudge4.Location = New System.Drawing.Point(2, -1)
        Me.lblJudge4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblJudge4.Name = "lblJudge4"
        Me.lblJudge4.Size = New System.Drawing.Size(69, 20)
        Me.lblJudge4.TabIndex = 2
        Me.lblJudge4.Text = "Judge #4"
        '
        'pnJudge3
        '
        Me.pnJudge3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge3.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge3.Controls.Add(Me.lblJudge3)
        Me.pnJudge3.Location = New System.Drawing.Point(562, 28)
        Me.pnJudge3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge3.Name = "pnJudge3"
        Me.pnJudge3.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge3.TabIndex = 13
        '
        'lblJudge3
        '
        Me.lblJudge3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblJudge3.AutoSize = True
        Me.lblJudge3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJudge3.Location = New System.Drawing.Point(2, -1)
        Me.lblJudge3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblJudge3.Name = "lblJudge3"
        Me.lblJudge3.Size = New System.Drawing.Size(69, 20)
        Me.lblJudge3.TabIndex = 2
        Me.lblJudge3.Text = "Judge #3"
        '
        'pnJudge2
        '
        Me.pnJudge2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge2.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge2.Controls.Add(Me.lblJudge2)
        Me.pnJudge2.Location = New System.Drawing.Point(488, 28)
        Me.pnJudge2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge2.Name = "pnJudge2"
        Me.pnJudge2.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge2.TabIndex = 12
        '
        'lblJudge2
        '
        Me.lblJudge2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblJudge2.AutoSize = True
        Me.lblJudge2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJudge2.Location = New System.Drawing.Point(2, -1)
        Me.lblJudge2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblJudge2.Name = "lblJudge2"
        Me.lblJudge2.Size = New System.Drawing.Size(69, 20)
        Me.lblJudge2.TabIndex = 2
        Me.lblJudge2.Text = "Judge #2"
        '
        'pnJudge1
        '
        Me.pnJudge1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge1.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge1.Controls.Add(Me.lblJudge1)
        Me.pnJudge1.Location = New System.Drawing.Point(414, 28)
        Me.pnJudge1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge1.Name = "pnJudge1"
        Me.pnJudge1.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge1.TabIndex = 10
        '
        'lblJudge1
        '
        Me.lblJudge1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblJudge1.AutoSize = True
        Me.lblJudge1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJudge1.Location = New System.Drawing.Point(2, -1)
        Me.lblJudge1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblJudge1.Name = "lblJudge1"
        Me.lblJudge1.Size = New System.Drawing.Size(69, 20)
        Me.lblJudge1.TabIndex = 2
        Me.lblJudge1.Text = "Judge #1"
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
        Me.pnName.Size = New System.Drawing.Size(320, 23)
        Me.pnName.TabIndex = 11
        '
        'lblAthleteNameTitle
        '
        Me.lblAthleteNameTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAthleteNameTitle.AutoSize = True
        Me.lblAthleteNameTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAthleteNameTitle.Location = New System.Drawing.Point(134, -1)
        Me.lblAthleteNameTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAthleteNameTitle.Name = "lblAthleteNameTitle"
        Me.lblAthleteNameTitle.Size = New System.Drawing.Size(49, 20)
        Me.lblAthleteNameTitle.TabIndex = 2
        Me.lblAthleteNameTitle.Text = "Name"
        '
        'pnCompetitorNum
        '
        Me.pnCompetitorNum.BackColor = System.Drawing.SystemColors.Window
        Me.pnCompetitorNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnCompetitorNum.Controls.Add(Me.lblCompetitorNumTitle)
        Me.pnCompetitorNum.Location = New System.Drawing.Point(-1, 28)
        Me.pnCompetitorNum.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnCompetitorNum.Name = "pnCompetitorNum"
        Me.pnCompetitorNum.Size = New System.Drawing.Size(98, 23)
        Me.pnCompetitorNum.TabIndex = 9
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
        'pnTop
        '
        Me.pnTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTop.BackColor = System.Drawing.Color.DarkGray
        Me.pnTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnTop.Controls.Add(Me.btnCopyScores)
        Me.pnTop.Controls.Add(Me.lblClassName)
        Me.pnTop.Location = New System.Drawing.Point(-1, 3)
        Me.pnTop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnTop.Name = "pnTop"
        Me.pnTop.Size = New System.Drawing.Size(1156, 26)
        Me.pnTop.TabIndex = 8
        '
        'lblClassName
        '
        Me.lblClassName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblClassName.AutoSize = True
        Me.lblClassName.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassName.Location = New System.Drawing.Point(530, 2)
        Me.lblClassName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblClassName.Name = "lblClassName"
        Me.lblClassName.Size = New System.Drawing.Size(90, 20)
        Me.lblClassName.TabIndex = 0
        Me.lblClassName.Text = "Class Name"
        '
        'pnJudge6
        '
        Me.pnJudge6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge6.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge6.Controls.Add(Me.Label1)
        Me.pnJudge6.Location = New System.Drawing.Point(784, 28)
        Me.pnJudge6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge6.Name = "pnJudge6"
        Me.pnJudge6.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge6.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(2, -1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Judge #6"
        '
        'pnJudge7
        '
        Me.pnJudge7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge7.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge7.Controls.Add(Me.Label2)
        Me.pnJudge7.Location = New System.Drawing.Point(858, 28)
        Me.pnJudge7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge7.Name = "pnJudge7"
        Me.pnJudge7.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge7.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(2, -1)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Judge #7"
        '
        'pnJudge9
        '
        Me.pnJudge9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge9.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge9.Controls.Add(Me.Label3)
        Me.pnJudge9.Location = New System.Drawing.Point(1006, 28)
        Me.pnJudge9.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge9.Name = "pnJudge9"
        Me.pnJudge9.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge9.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(2, -1)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Judge #9"
        '
        'pnJudge8
        '
        Me.pnJudge8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnJudge8.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge8.Controls.Add(Me.Label4)
        Me.pnJudge8.Location = New System.Drawing.Point(932, 28)
        Me.pnJudge8.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge8.Name = "pnJudge8"
        Me.pnJudge8.Size = New System.Drawing.Size(75, 23)
        Me.pnJudge8.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, -1)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 20)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Judge #8"
        '
        'btnCopyScores
        '
        Me.btnCopyScores.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopyScores.Image = My.Resources.Resources.copy
        Me.btnCopyScores.Location = New System.Drawing.Point(1111, 0)
        Me.btnCopyScores.Name = "btnCopyScores"
        Me.btnCopyScores.Size = New System.Drawing.Size(40, 24)
        Me.btnCopyScores.TabIndex = 3
        Me.btnCopyScores.TabStop = False
        Me.ttScoreEntry.SetToolTip(Me.btnCopyScores, "Copy Judging Scores...")
        Me.btnCopyScores.UseVisualStyleBackColor = True
        Me.btnCopyScores.Visible = False
        '
        'ucScoreCardClass_9
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnJudge8)
        Me.Controls.Add(Me.pnJudge9)
        Me.Controls.Add(Me.pnJudge7)
        Me.Controls.Add(Me.pnJudge6)
        Me.Controls.Add(Me.pnScore)
        Me.Controls.Add(Me.pnJudge5)
        Me.Controls.Add(Me.pnJudge4)
        Me.Controls.Add(Me.pnJudge3)
        Me.Controls.Add(Me.pnJudge2)
        Me.Controls.Add(Me.pnJudge1)
        Me.Controls.Add(Me.pnName)
        Me.Controls.Add(Me.pnCompetitorNum)
        Me.Controls.Add(Me.pnTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ucScoreCardClass_9"
        Me.Size = New System.Drawing.Size(1154, 76)
        Me.pnScore.ResumeLayout(False)
        Me.pnScore.PerformLayout()
        Me.pnJudge5.ResumeLayout(False)
        Me.pnJudge5.PerformLayout()
        Me.pnJudge4.ResumeLayout(False)
        Me.pnJudge4.PerformLayout()
        Me.pnJudge3.ResumeLayout(False)
        Me.pnJudge3.PerformLayout()
        Me.pnJudge2.ResumeLayout(False)
        Me.pnJudge2.PerformLayout()
        Me.pnJudge1.ResumeLayout(False)
        Me.pnJudge1.PerformLayout()
        Me.pnName.ResumeLayout(False)
        Me.pnName.PerformLayout()
        Me.pnCompetitorNum.ResumeLayout(False)
        Me.pnCompetitorNum.PerformLayout()
        Me.pnTop.ResumeLayout(False)
        Me.pnTop.PerformLayout()
        Me.pnJudge6.ResumeLayout(False)
        Me.pnJudge6.PerformLayout()
        Me.pnJudge7.ResumeLayout(False)
        Me.pnJudge7.PerformLayout()
        Me.pnJudge9.ResumeLayout(False)
        Me.pnJudge9.PerformLayout()
        Me.pnJudge8.ResumeLayout(False)
        Me.pnJudge8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnScore As System.Windows.Forms.Panel
    Friend WithEvents lblScore As System.Windows.Forms.Label
    Friend WithEvents pnJudge5 As System.Windows.Forms.Panel
    Friend WithEvents lblJudge5 As System.Windows.Forms.Label
    Friend WithEvents pnJudge4 As System.Windows.Forms.Panel
    Friend WithEvents lblJudge4 As System.Windows.Forms.Label
    Friend WithEvents pnJudge3 As System.Windows.Forms.Panel
    Friend WithEvents lblJudge3 As System.Windows.Forms.Label
    Friend WithEvents pnJudge2 As System.Windows.Forms.Panel
    Friend WithEvents lblJudge2 As System.Windows.Forms.Label
    Friend WithEvents pnJudge1 As System.Windows.Forms.Panel
    Friend WithEvents lblJudge1 As System.Windows.Forms.Label
    Friend WithEvents pnName As System.Windows.Forms.Panel
    Friend WithEvents lblAthleteNameTitle As System.Windows.Forms.Label
    Friend WithEvents pnCompetitorNum As System.Windows.Forms.Panel
    Friend WithEvents lblCompetitorNumTitle As System.Windows.Forms.Label
    Friend WithEvents pnTop As System.Windows.Forms.Panel
    Friend WithEvents lblClassName As System.Windows.Forms.Label
    Friend WithEvents pnJudge6 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnJudge7 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnJudge9 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnJudge8 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnCopyScores As System.Windows.Forms.Button
    Friend WithEvents ttScoreEntry As System.Windows.Forms.ToolTip

End Class

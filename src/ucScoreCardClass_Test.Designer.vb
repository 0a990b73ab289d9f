<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucScoreCardClass_Test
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
        Me.pnTop = New System.Windows.Forms.Panel
        Me.lblClassName = New System.Windows.Forms.Label
        Me.pnCompetitorNum = New System.Windows.Forms.Panel
        Me.lblCompetitorNumTitle = New System.Windows.Forms.Label
        Me.pnName = New System.Windows.Forms.Panel
        Me.lblAthleteNameTitle = New System.Windows.Forms.Label
        Me.pnJudge1 = New System.Windows.Forms.Panel
        Me.lblJudge1 = New System.Windows.Forms.Label
        Me.pnTop.SuspendLayout()
        Me.pnCompetitorNum.SuspendLayout()
        Me.pnName.SuspendLayout()
        Me.pnJudge1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnTop
        '
        Me.pnTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTop.BackColor = System.Drawing.Color.DarkGray
        Me.pnTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnTop.Controls.Add(Me.lblClassName)
        Me.pnTop.Location = New System.Drawing.Point(-1, 3)
        Me.pnTop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnTop.Name = "pnTop"
        Me.pnTop.Size = New System.Drawing.Size(586, 26)
        Me.pnTop.TabIndex = 0
        '
        'lblClassName
        '
        Me.lblClassName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblClassName.AutoSize = True
        Me.lblClassName.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassName.Location = New System.Drawing.Point(247, 2)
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
        Me.pnCompetitorNum.Location = New System.Drawing.Point(-1, 28)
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
        Me.pnName.BackColor = System.Drawing.SystemColors.Window
        Me.pnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnName.Controls.Add(Me.lblAthleteNameTitle)
        Me.pnName.Location = New System.Drawing.Point(95, 28)
        Me.pnName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnName.Name = "pnName"
        Me.pnName.Size = New System.Drawing.Size(389, 23)
        Me.pnName.TabIndex = 2
        '
        'lblAthleteNameTitle
        '
        Me.lblAthleteNameTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAthleteNameTitle.AutoSize = True
        Me.lblAthleteNameTitle.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAthleteNameTitle.Location = New System.Drawing.Point(169, -1)
        Me.lblAthleteNameTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAthleteNameTitle.Name = "lblAthleteNameTitle"
        Me.lblAthleteNameTitle.Size = New System.Drawing.Size(49, 20)
        Me.lblAthleteNameTitle.TabIndex = 2
        Me.lblAthleteNameTitle.Text = "Name"
        '
        'pnJudge1
        '
        Me.pnJudge1.BackColor = System.Drawing.SystemColors.Window
        Me.pnJudge1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnJudge1.Controls.Add(Me.lblJudge1)
        Me.pnJudge1.Location = New System.Drawing.Point(483, 28)
        Me.pnJudge1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnJudge1.Name = "pnJudge1"
        Me.pnJudge1.Size = New System.Drawing.Size(103, 23)
        Me.pnJudge1.TabIndex = 2
        '
        'lblJudge1
        '
        Me.lblJudge1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblJudge1.AutoSize = True
        Me.lblJudge1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJudge1.Location = New System.Drawing.Point(1, -1)
        Me.lblJudge1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblJudge1.Name = "lblJudge1"
        Me.lblJudge1.Size = New System.Drawing.Size(100, 20)
        Me.lblJudge1.TabIndex = 2
        Me.lblJudge1.Text = "Test Judge #1"
        '
        'ucScoreCardClass_Test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnJudge1)
        Me.Controls.Add(Me.pnName)
        Me.Controls.Add(Me.pnCompetitorNum)
        Me.Controls.Add(Me.pnTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ucScoreCardClass_Test"
        Me.Size = New System.Drawing.Size(584, 76)
        Me.pnTop.ResumeLayout(False)
        Me.pnTop.PerformLayout()
        Me.pnCompetitorNum.ResumeLayout(False)
        Me.pnCompetitorNum.PerformLayout()
        Me.pnName.ResumeLayout(False)
        Me.pnName.PerformLayout()
        Me.pnJudge1.ResumeLayout(False)
        Me.pnJudge1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnTop As System.Windows.Forms.Panel
    Friend WithEvents lblClassName As System.Windows.Forms.Label
    Friend WithEvents pnCompetitorNum As System.Windows.Forms.Panel
    Friend WithEvents lblCompetitorNumTitle As System.Windows.Forms.Label
    Friend WithEvents pnName As System.Windows.Forms.Panel
    Friend WithEvents lblAthleteNameTitle As System.Windows.Forms.Label
    Friend WithEvents pnJudge1 As System.Windows.Forms.Panel
    Friend WithEvents lblJudge1 As System.Windows.Forms.Label

End Class

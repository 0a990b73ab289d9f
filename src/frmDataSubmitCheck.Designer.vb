<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataSubmitCheck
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataSubmitCheck))
        Me.gbTopNote = New System.Windows.Forms.GroupBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSendData = New System.Windows.Forms.Button()
        Me.gbGeneral = New System.Windows.Forms.GroupBox()
        Me.cbHeadJudge = New System.Windows.Forms.CheckBox()
        Me.cbPromoter = New System.Windows.Forms.CheckBox()
        Me.gbStatsName = New System.Windows.Forms.GroupBox()
        Me.txtHeadJudgeEmail = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHeadJudgeName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtStatsName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.linkProCards = New System.Windows.Forms.LinkLabel()
        Me.cbNoProCards = New System.Windows.Forms.CheckBox()
        Me.gbProCards = New System.Windows.Forms.GroupBox()
        Me.txtStatsEmail = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.gbTopNote.SuspendLayout()
        Me.gbGeneral.SuspendLayout()
        Me.gbStatsName.SuspendLayout()
        Me.gbProCards.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbTopNote
        '
        Me.gbTopNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbTopNote.Controls.Add(Me.lblDescription)
        Me.gbTopNote.Controls.Add(Me.Label1)
        Me.gbTopNote.Location = New System.Drawing.Point(4, -5)
        Me.gbTopNote.Name = "gbTopNote"
        Me.gbTopNote.Size = New System.Drawing.Size(649, 128)
        Me.gbTopNote.TabIndex = 0
        Me.gbTopNote.TabStop = False
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(9, 50)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(626, 60)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(244, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please take a moment to review..."
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(553, 527)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 36)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSendData
        '
        Me.btnSendData.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSendData.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSendData.Enabled = False
        Me.btnSendData.Location = New System.Drawing.Point(406, 527)
        Me.btnSendData.Name = "btnSendData"
        Me.btnSendData.Size = New System.Drawing.Size(141, 36)
        Me.btnSendData.TabIndex = 6
        Me.btnSendData.Text = "&Send Data Now"
        Me.btnSendData.UseVisualStyleBackColor = True
        '
        'gbGeneral
        '
        Me.gbGeneral.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbGeneral.Controls.Add(Me.cbHeadJudge)
        Me.gbGeneral.Controls.Add(Me.cbPromoter)
        Me.gbGeneral.Location = New System.Drawing.Point(4, 123)
        Me.gbGeneral.Name = "gbGeneral"
        Me.gbGeneral.Size = New System.Drawing.Size(649, 96)
        Me.gbGeneral.TabIndex = 1
        Me.gbGeneral.TabStop = False
        '
        'cbHeadJudge
        '
        Me.cbHeadJudge.AutoSize = True
        Me.cbHeadJudge.Location = New System.Drawing.Point(13, 56)
        Me.cbHeadJudge.Name = "cbHeadJudge"
        Me.cbHeadJudge.Size = New System.Drawing.Size(353, 24)
        Me.cbHeadJudge.TabIndex = 1
        Me.cbHeadJudge.Text = "Head Judge has reviewed Final Scores && Placings"
        Me.cbHeadJudge.UseVisualStyleBackColor = True
        '
        'cbPromoter
        '
        Me.cbPromoter.AutoSize = True
        Me.cbPromoter.Location = New System.Drawing.Point(13, 26)
        Me.cbPromoter.Name = "cbPromoter"
        Me.cbPromoter.Size = New System.Drawing.Size(605, 24)
        Me.cbPromoter.TabIndex = 0
        Me.cbPromoter.Text = "Promoter has reviewed NPC Worldwide Membership Numbers and Final Athlete Counts"
        Me.cbPromoter.UseVisualStyleBackColor = True
        '
        'gbStatsName
        '
        Me.gbStatsName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbStatsName.Controls.Add(Me.txtHeadJudgeEmail)
        Me.gbStatsName.Controls.Add(Me.Label5)
        Me.gbStatsName.Controls.Add(Me.txtHeadJudgeName)
        Me.gbStatsName.Controls.Add(Me.Label2)
        Me.gbStatsName.Location = New System.Drawing.Point(4, 369)
        Me.gbStatsName.Name = "gbStatsName"
        Me.gbStatsName.Size = New System.Drawing.Size(319, 152)
        Me.gbStatsName.TabIndex = 3
        Me.gbStatsName.TabStop = False
        '
        'txtHeadJudgeEmail
        '
        Me.txtHeadJudgeEmail.Location = New System.Drawing.Point(13, 109)
        Me.txtHeadJudgeEmail.Name = "txtHeadJudgeEmail"
        Me.txtHeadJudgeEmail.Size = New System.Drawing.Size(284, 27)
        Me.txtHeadJudgeEmail.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(9, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(189, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Head Judge Email Address:"
        '
        'txtHeadJudgeName
        '
        Me.txtHeadJudgeName.Location = New System.Drawing.Point(13, 46)
        Me.txtHeadJudgeName.Name = "txtHeadJudgeName"
        Me.txtHeadJudgeName.Size = New System.Drawing.Size(284, 27)
        Me.txtHeadJudgeName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(222, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Head Judge Name (First && Last):"
        '
        'txtStatsName
        '
        Me.txtStatsName.Location = New System.Drawing.Point(12, 46)
        Me.txtStatsName.Name = "txtStatsName"
        Me.txtStatsName.Size = New System.Drawing.Size(284, 27)
        Me.txtStatsName.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Statistician Name (First && Last):"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(589, 40)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "This Event has been indicated to be an IFBB Pro League Pro-Qualifying Event, thoug" & _
            "h no" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Athletes have been specified as being awarded IFBB Pro Cards."
        '
        'linkProCards
        '
        Me.linkProCards.AutoSize = True
        Me.linkProCards.Location = New System.Drawing.Point(9, 76)
        Me.linkProCards.Name = "linkProCards"
        Me.linkProCards.Size = New System.Drawing.Size(478, 20)
        Me.linkProCards.TabIndex = 0
        Me.linkProCards.TabStop = True
        Me.linkProCards.Text = "How do I indicate which Athlete(s) have been awarded IFBB Pro Cards?"
        Me.linkProCards.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'cbNoProCards
        '
        Me.cbNoProCards.AutoSize = True
        Me.cbNoProCards.Location = New System.Drawing.Point(13, 115)
        Me.cbNoProCards.Name = "cbNoProCards"
        Me.cbNoProCards.Size = New System.Drawing.Size(284, 24)
        Me.cbNoProCards.TabIndex = 1
        Me.cbNoProCards.Text = "No IFBB Pro Cards have been Awarded"
        Me.cbNoProCards.UseVisualStyleBackColor = True
        '
        'gbProCards
        '
        Me.gbProCards.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbProCards.Controls.Add(Me.cbNoProCards)
        Me.gbProCards.Controls.Add(Me.Label4)
        Me.gbProCards.Controls.Add(Me.linkProCards)
        Me.gbProCards.Location = New System.Drawing.Point(4, 219)
        Me.gbProCards.Name = "gbProCards"
        Me.gbProCards.Size = New System.Drawing.Size(649, 150)
        Me.gbProCards.TabIndex = 2
        Me.gbProCards.TabStop = False
        '
        'txtStatsEmail
        '
        Me.txtStatsEmail.Location = New System.Drawing.Point(12, 109)
        Me.txtStatsEmail.Name = "txtStatsEmail"
        Me.txtStatsEmail.Size = New System.Drawing.Size(284, 27)
        Me.txtStatsEmail.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(182, 20)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Statistician Email Address:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtStatsName)
        Me.GroupBox1.Controls.Add(Me.txtStatsEmail)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Location = New System.Drawing.Point(333, 369)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(319, 152)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'frmDataSubmitCheck
        '
        Me.AcceptButton = Me.btnSendData
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(658, 570)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbStatsName)
        Me.Controls.Add(Me.gbProCards)
        Me.Controls.Add(Me.gbGeneral)
        Me.Controls.Add(Me.btnSendData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gbTopNote)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataSubmitCheck"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Send Data to Bridelia..."
        Me.gbTopNote.ResumeLayout(False)
        Me.gbTopNote.PerformLayout()
        Me.gbGeneral.ResumeLayout(False)
        Me.gbGeneral.PerformLayout()
        Me.gbStatsName.ResumeLayout(False)
        Me.gbStatsName.PerformLayout()
        Me.gbProCards.ResumeLayout(False)
        Me.gbProCards.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbTopNote As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSendData As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents gbStatsName As System.Windows.Forms.GroupBox
    Friend WithEvents txtStatsName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbHeadJudge As System.Windows.Forms.CheckBox
    Friend WithEvents cbPromoter As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents linkProCards As System.Windows.Forms.LinkLabel
    Friend WithEvents cbNoProCards As System.Windows.Forms.CheckBox
    Friend WithEvents gbProCards As System.Windows.Forms.GroupBox
    Friend WithEvents txtHeadJudgeName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHeadJudgeEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtStatsEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class

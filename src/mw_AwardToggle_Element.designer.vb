<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mw_AwardToggle_Element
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
        Me.pnRight = New System.Windows.Forms.Panel()
        Me.btnAll6 = New System.Windows.Forms.Button()
        Me.rb6 = New System.Windows.Forms.RadioButton()
        Me.btnAll3 = New System.Windows.Forms.Button()
        Me.btnAll5 = New System.Windows.Forms.Button()
        Me.rb5 = New System.Windows.Forms.RadioButton()
        Me.rb3 = New System.Windows.Forms.RadioButton()
        Me.lblTitleAwards = New System.Windows.Forms.Label()
        Me.pnLeft = New System.Windows.Forms.Panel()
        Me.lblClass = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.lblPosing = New System.Windows.Forms.Label()
        Me.cbPosing = New System.Windows.Forms.ComboBox()
        Me.pnRight.SuspendLayout()
        Me.pnLeft.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnRight
        '
        Me.pnRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnRight.BackColor = System.Drawing.SystemColors.Control
        Me.pnRight.Controls.Add(Me.btnAll6)
        Me.pnRight.Controls.Add(Me.rb6)
        Me.pnRight.Controls.Add(Me.btnAll3)
        Me.pnRight.Controls.Add(Me.btnAll5)
        Me.pnRight.Controls.Add(Me.rb5)
        Me.pnRight.Controls.Add(Me.rb3)
        Me.pnRight.Controls.Add(Me.lblTitleAwards)
        Me.pnRight.Location = New System.Drawing.Point(452, 0)
        Me.pnRight.Name = "pnRight"
        Me.pnRight.Size = New System.Drawing.Size(164, 24)
        Me.pnRight.TabIndex = 0
        '
        'btnAll6
        '
        Me.btnAll6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAll6.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAll6.Location = New System.Drawing.Point(101, 1)
        Me.btnAll6.Name = "btnAll6"
        Me.btnAll6.Size = New System.Drawing.Size(44, 23)
        Me.btnAll6.TabIndex = 6
        Me.btnAll6.Text = "All 6"
        Me.btnAll6.UseVisualStyleBackColor = True
        Me.btnAll6.Visible = False
        '
        'rb6
        '
        Me.rb6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb6.AutoSize = True
        Me.rb6.Location = New System.Drawing.Point(124, 4)
        Me.rb6.Name = "rb6"
        Me.rb6.Size = New System.Drawing.Size(31, 17)
        Me.rb6.TabIndex = 5
        Me.rb6.TabStop = True
        Me.rb6.Text = "6"
        Me.rb6.UseVisualStyleBackColor = True
        '
        'btnAll3
        '
        Me.btnAll3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAll3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAll3.Location = New System.Drawing.Point(3, 1)
        Me.btnAll3.Name = "btnAll3"
        Me.btnAll3.Size = New System.Drawing.Size(44, 23)
        Me.btnAll3.TabIndex = 4
        Me.btnAll3.Text = "All 3"
        Me.btnAll3.UseVisualStyleBackColor = True
        Me.btnAll3.Visible = False
        '
        'btnAll5
        '
        Me.btnAll5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAll5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAll5.Location = New System.Drawing.Point(52, 1)
        Me.btnAll5.Name = "btnAll5"
        Me.btnAll5.Size = New System.Drawing.Size(44, 23)
        Me.btnAll5.TabIndex = 3
        Me.btnAll5.Text = "All 5"
        Me.btnAll5.UseVisualStyleBackColor = True
        Me.btnAll5.Visible = False
        '
        'rb5
        '
        Me.rb5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb5.AutoSize = True
        Me.rb5.Location = New System.Drawing.Point(75, 4)
        Me.rb5.Name = "rb5"
        Me.rb5.Size = New System.Drawing.Size(31, 17)
        Me.rb5.TabIndex = 2
        Me.rb5.TabStop = True
        Me.rb5.Text = "5"
        Me.rb5.UseVisualStyleBackColor = True
        '
        'rb3
        '
        Me.rb3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rb3.AutoSize = True
        Me.rb3.Location = New System.Drawing.Point(26, 4)
        Me.rb3.Name = "rb3"
        Me.rb3.Size = New System.Drawing.Size(31, 17)
        Me.rb3.TabIndex = 1
        Me.rb3.TabStop = True
        Me.rb3.Text = "3"
        Me.rb3.UseVisualStyleBackColor = True
        '
        'lblTitleAwards
        '
        Me.lblTitleAwards.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblTitleAwards.AutoSize = True
        Me.lblTitleAwards.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleAwards.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitleAwards.Location = New System.Drawing.Point(51, 4)
        Me.lblTitleAwards.Name = "lblTitleAwards"
        Me.lblTitleAwards.Size = New System.Drawing.Size(62, 20)
        Me.lblTitleAwards.TabIndex = 0
        Me.lblTitleAwards.Text = "Awards"
        '
        'pnLeft
        '
        Me.pnLeft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnLeft.BackColor = System.Drawing.SystemColors.Control
        Me.pnLeft.Controls.Add(Me.cbPosing)
        Me.pnLeft.Controls.Add(Me.lblPosing)
        Me.pnLeft.Controls.Add(Me.lblClass)
        Me.pnLeft.Controls.Add(Me.lblCategory)
        Me.pnLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnLeft.Name = "pnLeft"
        Me.pnLeft.Size = New System.Drawing.Size(452, 24)
        Me.pnLeft.TabIndex = 1
        '
        'lblClass
        '
        Me.lblClass.AutoSize = True
        Me.lblClass.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClass.Location = New System.Drawing.Point(34, 4)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(69, 20)
        Me.lblClass.TabIndex = 2
        Me.lblClass.Text = "Category"
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategory.Location = New System.Drawing.Point(4, 4)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(72, 20)
        Me.lblCategory.TabIndex = 1
        Me.lblCategory.Text = "Category"
        '
        'lblPosing
        '
        Me.lblPosing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPosing.AutoSize = True
        Me.lblPosing.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPosing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPosing.Location = New System.Drawing.Point(385, 4)
        Me.lblPosing.Name = "lblPosing"
        Me.lblPosing.Size = New System.Drawing.Size(65, 20)
        Me.lblPosing.TabIndex = 3
        Me.lblPosing.Text = "POSING"
        '
        'cbPosing
        '
        Me.cbPosing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbPosing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPosing.FormattingEnabled = True
        Me.cbPosing.Items.AddRange(New Object() {"3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15"})
        Me.cbPosing.Location = New System.Drawing.Point(390, 3)
        Me.cbPosing.Name = "cbPosing"
        Me.cbPosing.Size = New System.Drawing.Size(38, 21)
        Me.cbPosing.TabIndex = 4
        '
        'mw_AwardToggle_Element
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnLeft)
        Me.Controls.Add(Me.pnRight)
        Me.Name = "mw_AwardToggle_Element"
        Me.Size = New System.Drawing.Size(616, 25)
        Me.pnRight.ResumeLayout(false)
        Me.pnRight.PerformLayout
        Me.pnLeft.ResumeLayout(false)
        Me.pnLeft.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents pnRight As System.Windows.Forms.Panel
    Friend WithEvents lblTitleAwards As System.Windows.Forms.Label
    Friend WithEvents pnLeft As System.Windows.Forms.Panel
    Friend WithEvents rb5 As System.Windows.Forms.RadioButton
    Friend WithEvents rb3 As System.Windows.Forms.RadioButton
    Friend WithEvents lblClass As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents btnAll3 As System.Windows.Forms.Button
    Friend WithEvents btnAll5 As System.Windows.Forms.Button
    Friend WithEvents btnAll6 As System.Windows.Forms.Button
    Friend WithEvents rb6 As System.Windows.Forms.RadioButton
    Friend WithEvents lblPosing As System.Windows.Forms.Label
    Friend WithEvents cbPosing As System.Windows.Forms.ComboBox

End Class

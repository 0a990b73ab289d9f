<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlacingsPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlacingsPreview))
        Me.gridPlacingsPreview = New System.Windows.Forms.DataGridView()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnClassName = New System.Windows.Forms.Panel()
        Me.lblClassName = New System.Windows.Forms.Label()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnExportForPrint = New System.Windows.Forms.Button()
        CType(Me.gridPlacingsPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnClassName.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridPlacingsPreview
        '
        Me.gridPlacingsPreview.AllowUserToAddRows = False
        Me.gridPlacingsPreview.AllowUserToDeleteRows = False
        Me.gridPlacingsPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridPlacingsPreview.BackgroundColor = System.Drawing.SystemColors.Window
        Me.gridPlacingsPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridPlacingsPreview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPlacingsPreview.Location = New System.Drawing.Point(0, 30)
        Me.gridPlacingsPreview.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.gridPlacingsPreview.Name = "gridPlacingsPreview"
        Me.gridPlacingsPreview.ReadOnly = True
        Me.gridPlacingsPreview.Size = New System.Drawing.Size(580, 406)
        Me.gridPlacingsPreview.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(470, 446)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 35)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnClassName
        '
        Me.pnClassName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnClassName.BackColor = System.Drawing.SystemColors.ControlText
        Me.pnClassName.Controls.Add(Me.lblClassName)
        Me.pnClassName.Location = New System.Drawing.Point(0, 0)
        Me.pnClassName.Name = "pnClassName"
        Me.pnClassName.Size = New System.Drawing.Size(580, 30)
        Me.pnClassName.TabIndex = 2
        '
        'lblClassName
        '
        Me.lblClassName.AutoSize = True
        Me.lblClassName.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassName.ForeColor = System.Drawing.SystemColors.Window
        Me.lblClassName.Location = New System.Drawing.Point(244, 5)
        Me.lblClassName.Name = "lblClassName"
        Me.lblClassName.Size = New System.Drawing.Size(55, 20)
        Me.lblClassName.TabIndex = 0
        Me.lblClassName.Text = "Label1"
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.Location = New System.Drawing.Point(9, 446)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(100, 35)
        Me.btnCopy.TabIndex = 3
        Me.btnCopy.Text = "&Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnExportForPrint
        '
        Me.btnExportForPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExportForPrint.Location = New System.Drawing.Point(117, 446)
        Me.btnExportForPrint.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnExportForPrint.Name = "btnExportForPrint"
        Me.btnExportForPrint.Size = New System.Drawing.Size(134, 35)
        Me.btnExportForPrint.TabIndex = 4
        Me.btnExportForPrint.Text = "&Export for Print"
        Me.btnExportForPrint.UseVisualStyleBackColor = True
        '
        'frmPlacingsPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(580, 490)
        Me.Controls.Add(Me.btnExportForPrint)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.pnClassName)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.gridPlacingsPreview)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPlacingsPreview"
        Me.ShowInTaskbar = False
        Me.Text = "Placings Preview"
        CType(Me.gridPlacingsPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnClassName.ResumeLayout(False)
        Me.pnClassName.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gridPlacingsPreview As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnClassName As System.Windows.Forms.Panel
    Friend WithEvents lblClassName As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnExportForPrint As System.Windows.Forms.Button
End Class

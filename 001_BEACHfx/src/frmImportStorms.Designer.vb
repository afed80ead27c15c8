<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportStorms
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtStormImportTemplate As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblExcelFile As System.Windows.Forms.Label
    Friend WithEvents gbAppOver As System.Windows.Forms.GroupBox
    Friend WithEvents optAppend As System.Windows.Forms.RadioButton
    Friend WithEvents optOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents cmdImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents chkCreateImportLog As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim _appLocateTemplate As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportStorms))
        Me.txtStormImportTemplate = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblExcelFile = New System.Windows.Forms.Label
        Me.gbAppOver = New System.Windows.Forms.GroupBox
        Me.optOverwrite = New System.Windows.Forms.RadioButton
        Me.optAppend = New System.Windows.Forms.RadioButton
        Me.cmdImport = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.cmdLocateTemplate = New Infragistics.Win.Misc.UltraButton
        Me.panButtons = New System.Windows.Forms.Panel
        Me.chkCreateImportLog = New System.Windows.Forms.CheckBox
        Me.gbAppOver.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtStormImportTemplate
        '
        Me.txtStormImportTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtStormImportTemplate.Location = New System.Drawing.Point(56, 8)
        Me.txtStormImportTemplate.Name = "txtStormImportTemplate"
        Me.txtStormImportTemplate.ReadOnly = True
        Me.txtStormImportTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtStormImportTemplate.TabIndex = 0
        '
        'lblExcelFile
        '
        Me.lblExcelFile.Location = New System.Drawing.Point(0, 12)
        Me.lblExcelFile.Name = "lblExcelFile"
        Me.lblExcelFile.Size = New System.Drawing.Size(56, 16)
        Me.lblExcelFile.TabIndex = 5
        Me.lblExcelFile.Text = "Excel File:"
        '
        'gbAppOver
        '
        Me.gbAppOver.Controls.Add(Me.optOverwrite)
        Me.gbAppOver.Controls.Add(Me.optAppend)
        Me.gbAppOver.Location = New System.Drawing.Point(8, 40)
        Me.gbAppOver.Name = "gbAppOver"
        Me.gbAppOver.Size = New System.Drawing.Size(192, 40)
        Me.gbAppOver.TabIndex = 6
        Me.gbAppOver.TabStop = False
        Me.gbAppOver.Text = "Import Method"
        '
        'optOverwrite
        '
        Me.optOverwrite.Location = New System.Drawing.Point(96, 16)
        Me.optOverwrite.Name = "optOverwrite"
        Me.optOverwrite.Size = New System.Drawing.Size(88, 16)
        Me.optOverwrite.TabIndex = 8
        Me.optOverwrite.Text = "Load/Reload"
        '
        'optAppend
        '
        Me.optAppend.Checked = True
        Me.optAppend.Location = New System.Drawing.Point(8, 16)
        Me.optAppend.Name = "optAppend"
        Me.optAppend.Size = New System.Drawing.Size(80, 16)
        Me.optAppend.TabIndex = 7
        Me.optAppend.TabStop = True
        Me.optAppend.Text = "Append"
        '
        'cmdImport
        '
        Me.cmdImport.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdImport.Enabled = False
        Me.cmdImport.Location = New System.Drawing.Point(231, 6)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(64, 24)
        Me.cmdImport.TabIndex = 7
        Me.cmdImport.Text = "&Import"
        '
        'cmdClose
        '
        Me.cmdClose.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdClose.Location = New System.Drawing.Point(295, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "&Close"
        '
        'cmdLocateTemplate
        '
        _appLocateTemplate.TextHAlignAsString = "Left"
        _appLocateTemplate.TextVAlignAsString = "Bottom"
        Me.cmdLocateTemplate.Appearance = _appLocateTemplate
        Me.cmdLocateTemplate.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdLocateTemplate.Location = New System.Drawing.Point(320, 12)
        Me.cmdLocateTemplate.Name = "cmdLocateTemplate"
        Me.cmdLocateTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateTemplate.TabIndex = 9
        Me.cmdLocateTemplate.Text = "..."
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdImport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 87)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(370, 40)
        Me.panButtons.TabIndex = 71
        '
        'chkCreateImportLog
        '
        Me.chkCreateImportLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCreateImportLog.Checked = True
        Me.chkCreateImportLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateImportLog.Location = New System.Drawing.Point(224, 53)
        Me.chkCreateImportLog.Name = "chkCreateImportLog"
        Me.chkCreateImportLog.Size = New System.Drawing.Size(128, 20)
        Me.chkCreateImportLog.TabIndex = 77
        Me.chkCreateImportLog.Text = "Create Import Log:"
        '
        'frmImportStorms
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 127)
        Me.Controls.Add(Me.chkCreateImportLog)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.cmdLocateTemplate)
        Me.Controls.Add(Me.gbAppOver)
        Me.Controls.Add(Me.lblExcelFile)
        Me.Controls.Add(Me.txtStormImportTemplate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportStorms"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Storms"
        Me.gbAppOver.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

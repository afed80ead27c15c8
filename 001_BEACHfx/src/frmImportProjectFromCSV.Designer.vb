<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportProjectFromCSV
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

    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateFile As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents gbAppOver As System.Windows.Forms.GroupBox
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents rbAppend As System.Windows.Forms.RadioButton
    Friend WithEvents chkCreateImportLog As System.Windows.Forms.CheckBox
    Friend WithEvents ttFilePath As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdCreateRepairFile As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pbImportProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportProjectFromCSV))
        Me.lblFile = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.cmdLocateFile = New Infragistics.Win.Misc.UltraButton()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdCreateRepairFile = New Infragistics.Win.Misc.UltraButton()
        Me.cmdImport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.gbAppOver = New System.Windows.Forms.GroupBox()
        Me.rbOverwrite = New System.Windows.Forms.RadioButton()
        Me.rbAppend = New System.Windows.Forms.RadioButton()
        Me.chkCreateImportLog = New System.Windows.Forms.CheckBox()
        Me.ttFilePath = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pbImportProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar()
        Me.panButtons.SuspendLayout()
        Me.gbAppOver.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(24, 16)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(56, 23)
        Me.lblFile.TabIndex = 24
        Me.lblFile.Text = "INI File:"
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Location = New System.Drawing.Point(72, 12)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(256, 20)
        Me.txtPath.TabIndex = 25
        '
        'cmdLocateFile
        '
        Appearance16.TextHAlignAsString = "Left"
        Appearance16.TextVAlignAsString = "Bottom"
        Me.cmdLocateFile.Appearance = Appearance16
        Me.cmdLocateFile.Location = New System.Drawing.Point(344, 14)
        Me.cmdLocateFile.Name = "cmdLocateFile"
        Me.cmdLocateFile.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateFile.TabIndex = 26
        Me.cmdLocateFile.Text = "..."
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdCreateRepairFile)
        Me.panButtons.Controls.Add(Me.cmdImport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 133)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(392, 40)
        Me.panButtons.TabIndex = 78
        '
        'cmdCreateRepairFile
        '
        Appearance14.BackColor = System.Drawing.SystemColors.Control
        Appearance14.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdCreateRepairFile.Appearance = Appearance14
        Me.cmdCreateRepairFile.Location = New System.Drawing.Point(24, 6)
        Me.cmdCreateRepairFile.Name = "cmdCreateRepairFile"
        Me.cmdCreateRepairFile.Size = New System.Drawing.Size(88, 24)
        Me.cmdCreateRepairFile.TabIndex = 18
        Me.cmdCreateRepairFile.Text = "Create/Repair"
        '
        'cmdImport
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdImport.Appearance = Appearance13
        Me.cmdImport.Enabled = False
        Me.cmdImport.Location = New System.Drawing.Point(240, 7)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(64, 24)
        Me.cmdImport.TabIndex = 16
        Me.cmdImport.Text = "&Import"
        '
        'cmdClose
        '
        Appearance15.BackColor = System.Drawing.SystemColors.Control
        Appearance15.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance15
        Me.cmdClose.Location = New System.Drawing.Point(304, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "&Close"
        '
        'gbAppOver
        '
        Me.gbAppOver.Controls.Add(Me.rbOverwrite)
        Me.gbAppOver.Controls.Add(Me.rbAppend)
        Me.gbAppOver.Location = New System.Drawing.Point(24, 56)
        Me.gbAppOver.Name = "gbAppOver"
        Me.gbAppOver.Size = New System.Drawing.Size(192, 40)
        Me.gbAppOver.TabIndex = 79
        Me.gbAppOver.TabStop = False
        Me.gbAppOver.Text = "Import Method"
        '
        'rbOverwrite
        '
        Me.rbOverwrite.Location = New System.Drawing.Point(96, 16)
        Me.rbOverwrite.Name = "rbOverwrite"
        Me.rbOverwrite.Size = New System.Drawing.Size(88, 16)
        Me.rbOverwrite.TabIndex = 8
        Me.rbOverwrite.Text = "Load/Reload"
        '
        'rbAppend
        '
        Me.rbAppend.Checked = True
        Me.rbAppend.Location = New System.Drawing.Point(8, 16)
        Me.rbAppend.Name = "rbAppend"
        Me.rbAppend.Size = New System.Drawing.Size(80, 16)
        Me.rbAppend.TabIndex = 7
        Me.rbAppend.TabStop = True
        Me.rbAppend.Text = "Append"
        '
        'chkCreateImportLog
        '
        Me.chkCreateImportLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCreateImportLog.Checked = True
        Me.chkCreateImportLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateImportLog.Location = New System.Drawing.Point(232, 72)
        Me.chkCreateImportLog.Name = "chkCreateImportLog"
        Me.chkCreateImportLog.Size = New System.Drawing.Size(128, 20)
        Me.chkCreateImportLog.TabIndex = 80
        Me.chkCreateImportLog.Text = "Create Import Log:"
        '
        'OpenFileDialog1
        '
        '
        'pbImportProgress
        '
        Appearance17.ForeColor = System.Drawing.Color.Black
        Me.pbImportProgress.FillAppearance = Appearance17
        Me.pbImportProgress.Location = New System.Drawing.Point(24, 104)
        Me.pbImportProgress.Name = "pbImportProgress"
        Me.pbImportProgress.Size = New System.Drawing.Size(344, 16)
        Me.pbImportProgress.TabIndex = 81
        Me.pbImportProgress.Text = "[Formatted]"
        '
        'frmImportProjectFromCSV
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 173)
        Me.Controls.Add(Me.pbImportProgress)
        Me.Controls.Add(Me.chkCreateImportLog)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.gbAppOver)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.cmdLocateFile)
        Me.Controls.Add(Me.lblFile)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportProjectFromCSV"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Beachfx Project"
        Me.panButtons.ResumeLayout(False)
        Me.gbAppOver.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

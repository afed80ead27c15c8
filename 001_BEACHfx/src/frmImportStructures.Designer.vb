<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportStructures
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportStructures))
        Me.txtImportTemplate = New System.Windows.Forms.TextBox()
        Me.lblExcelFile = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.gbStructures = New System.Windows.Forms.GroupBox()
        Me.chkDamageElements = New System.Windows.Forms.CheckBox()
        Me.chkLots = New System.Windows.Forms.CheckBox()
        Me.chkReaches = New System.Windows.Forms.CheckBox()
        Me.chkProfiles = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbAppOver = New System.Windows.Forms.GroupBox()
        Me.optOverwrite = New System.Windows.Forms.RadioButton()
        Me.optAppend = New System.Windows.Forms.RadioButton()
        Me.cmdImport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdLocateTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.chkCreateImportLog = New System.Windows.Forms.CheckBox()
        Me.gbStructures.SuspendLayout()
        Me.gbAppOver.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtImportTemplate
        '
        Me.txtImportTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportTemplate.Location = New System.Drawing.Point(72, 20)
        Me.txtImportTemplate.Name = "txtImportTemplate"
        Me.txtImportTemplate.ReadOnly = True
        Me.txtImportTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportTemplate.TabIndex = 2
        '
        'lblExcelFile
        '
        Me.lblExcelFile.Location = New System.Drawing.Point(16, 24)
        Me.lblExcelFile.Name = "lblExcelFile"
        Me.lblExcelFile.Size = New System.Drawing.Size(56, 16)
        Me.lblExcelFile.TabIndex = 6
        Me.lblExcelFile.Text = "Excel File:"
        '
        'gbStructures
        '
        Me.gbStructures.Controls.Add(Me.chkDamageElements)
        Me.gbStructures.Controls.Add(Me.chkLots)
        Me.gbStructures.Controls.Add(Me.chkReaches)
        Me.gbStructures.Controls.Add(Me.chkProfiles)
        Me.gbStructures.Location = New System.Drawing.Point(8, 48)
        Me.gbStructures.Name = "gbStructures"
        Me.gbStructures.Size = New System.Drawing.Size(360, 128)
        Me.gbStructures.TabIndex = 14
        Me.gbStructures.TabStop = False
        Me.gbStructures.Text = "Structures"
        '
        'chkDamageElements
        '
        Me.chkDamageElements.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDamageElements.Location = New System.Drawing.Point(24, 95)
        Me.chkDamageElements.Name = "chkDamageElements"
        Me.chkDamageElements.Size = New System.Drawing.Size(136, 16)
        Me.chkDamageElements.TabIndex = 14
        Me.chkDamageElements.Text = "Damage Elements"
        '
        'chkLots
        '
        Me.chkLots.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLots.Location = New System.Drawing.Point(24, 71)
        Me.chkLots.Name = "chkLots"
        Me.chkLots.Size = New System.Drawing.Size(136, 16)
        Me.chkLots.TabIndex = 13
        Me.chkLots.Text = "Lots"
        '
        'chkReaches
        '
        Me.chkReaches.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReaches.Location = New System.Drawing.Point(24, 47)
        Me.chkReaches.Name = "chkReaches"
        Me.chkReaches.Size = New System.Drawing.Size(136, 16)
        Me.chkReaches.TabIndex = 12
        Me.chkReaches.Text = "Reaches"
        '
        'chkProfiles
        '
        Me.chkProfiles.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProfiles.Location = New System.Drawing.Point(24, 23)
        Me.chkProfiles.Name = "chkProfiles"
        Me.chkProfiles.Size = New System.Drawing.Size(136, 16)
        Me.chkProfiles.TabIndex = 11
        Me.chkProfiles.Text = "Profiles"
        '
        'gbAppOver
        '
        Me.gbAppOver.Controls.Add(Me.optOverwrite)
        Me.gbAppOver.Controls.Add(Me.optAppend)
        Me.gbAppOver.Location = New System.Drawing.Point(8, 184)
        Me.gbAppOver.Name = "gbAppOver"
        Me.gbAppOver.Size = New System.Drawing.Size(192, 40)
        Me.gbAppOver.TabIndex = 15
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
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdImport.Appearance = Appearance1
        Me.cmdImport.Enabled = False
        Me.cmdImport.Location = New System.Drawing.Point(229, 7)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(64, 24)
        Me.cmdImport.TabIndex = 16
        Me.cmdImport.Text = "&Import"
        '
        'cmdClose
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Control
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance2
        Me.cmdClose.Location = New System.Drawing.Point(293, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "&Close"
        '
        'cmdLocateTemplate
        '
        Appearance3.TextHAlignAsString = "Left"
        Appearance3.TextVAlignAsString = "Bottom"
        Me.cmdLocateTemplate.Appearance = Appearance3
        Me.cmdLocateTemplate.Location = New System.Drawing.Point(336, 24)
        Me.cmdLocateTemplate.Name = "cmdLocateTemplate"
        Me.cmdLocateTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateTemplate.TabIndex = 18
        Me.cmdLocateTemplate.Text = "..."
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdImport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 232)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(378, 40)
        Me.panButtons.TabIndex = 72
        '
        'chkCreateImportLog
        '
        Me.chkCreateImportLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCreateImportLog.Checked = True
        Me.chkCreateImportLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateImportLog.Location = New System.Drawing.Point(240, 204)
        Me.chkCreateImportLog.Name = "chkCreateImportLog"
        Me.chkCreateImportLog.Size = New System.Drawing.Size(128, 20)
        Me.chkCreateImportLog.TabIndex = 73
        Me.chkCreateImportLog.Text = "Create Import Log:"
        '
        'frmImportStructures
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(378, 272)
        Me.Controls.Add(Me.chkCreateImportLog)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.cmdLocateTemplate)
        Me.Controls.Add(Me.gbAppOver)
        Me.Controls.Add(Me.gbStructures)
        Me.Controls.Add(Me.lblExcelFile)
        Me.Controls.Add(Me.txtImportTemplate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportStructures"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Shoreline Structures"
        Me.gbStructures.ResumeLayout(False)
        Me.gbAppOver.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExcelFile As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtImportTemplate As System.Windows.Forms.TextBox
    Friend WithEvents gbStructures As System.Windows.Forms.GroupBox
    Friend WithEvents chkDamageElements As System.Windows.Forms.CheckBox
    Friend WithEvents chkLots As System.Windows.Forms.CheckBox
    Friend WithEvents chkReaches As System.Windows.Forms.CheckBox
    Friend WithEvents chkProfiles As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents gbAppOver As System.Windows.Forms.GroupBox
    Friend WithEvents optOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents optAppend As System.Windows.Forms.RadioButton
    Friend WithEvents cmdImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents chkCreateImportLog As System.Windows.Forms.CheckBox
End Class

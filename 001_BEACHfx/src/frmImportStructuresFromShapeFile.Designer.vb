<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportStructuresFromShapeFile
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

    Friend WithEvents gbStructures As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLocateDETemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtImportDETemplate As System.Windows.Forms.TextBox
    Friend WithEvents lblDEFile As System.Windows.Forms.Label
    Friend WithEvents cmdLocateLotsTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtImportLotsTemplate As System.Windows.Forms.TextBox
    Friend WithEvents lblLotsFile As System.Windows.Forms.Label
    Friend WithEvents lblReachesFile As System.Windows.Forms.Label
    Friend WithEvents cmdLocateReachesTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtImportReachesTemplate As System.Windows.Forms.TextBox
    Friend WithEvents chkDamageElements As System.Windows.Forms.CheckBox
    Friend WithEvents chkLots As System.Windows.Forms.CheckBox
    Friend WithEvents chkReaches As System.Windows.Forms.CheckBox
    Friend WithEvents gbAppOver As System.Windows.Forms.GroupBox
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents rbAppend As System.Windows.Forms.RadioButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkCreateImportLog As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttDEPath As System.Windows.Forms.ToolTip
    Friend WithEvents ttProfilesPath As System.Windows.Forms.ToolTip
    Friend WithEvents ttReachesPath As System.Windows.Forms.ToolTip
    Friend WithEvents ttLotsPath As System.Windows.Forms.ToolTip
    Friend WithEvents pbImportProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim _Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim _Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim _Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim _Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim _Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportStructuresFromShapeFile))
        Me.gbStructures = New System.Windows.Forms.GroupBox
        Me.cmdLocateDETemplate = New Infragistics.Win.Misc.UltraButton
        Me.txtImportDETemplate = New System.Windows.Forms.TextBox
        Me.lblDEFile = New System.Windows.Forms.Label
        Me.cmdLocateLotsTemplate = New Infragistics.Win.Misc.UltraButton
        Me.txtImportLotsTemplate = New System.Windows.Forms.TextBox
        Me.lblLotsFile = New System.Windows.Forms.Label
        Me.lblReachesFile = New System.Windows.Forms.Label
        Me.cmdLocateReachesTemplate = New Infragistics.Win.Misc.UltraButton
        Me.txtImportReachesTemplate = New System.Windows.Forms.TextBox
        Me.chkDamageElements = New System.Windows.Forms.CheckBox
        Me.chkLots = New System.Windows.Forms.CheckBox
        Me.chkReaches = New System.Windows.Forms.CheckBox
        Me.gbAppOver = New System.Windows.Forms.GroupBox
        Me.rbOverwrite = New System.Windows.Forms.RadioButton
        Me.rbAppend = New System.Windows.Forms.RadioButton
        Me.panButtons = New System.Windows.Forms.Panel
        Me.cmdImport = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.chkCreateImportLog = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ttDEPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttProfilesPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttReachesPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttLotsPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.pbImportProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.gbStructures.SuspendLayout()
        Me.gbAppOver.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbStructures
        '
        Me.gbStructures.Controls.Add(Me.cmdLocateDETemplate)
        Me.gbStructures.Controls.Add(Me.txtImportDETemplate)
        Me.gbStructures.Controls.Add(Me.lblDEFile)
        Me.gbStructures.Controls.Add(Me.cmdLocateLotsTemplate)
        Me.gbStructures.Controls.Add(Me.txtImportLotsTemplate)
        Me.gbStructures.Controls.Add(Me.lblLotsFile)
        Me.gbStructures.Controls.Add(Me.lblReachesFile)
        Me.gbStructures.Controls.Add(Me.cmdLocateReachesTemplate)
        Me.gbStructures.Controls.Add(Me.txtImportReachesTemplate)
        Me.gbStructures.Controls.Add(Me.chkDamageElements)
        Me.gbStructures.Controls.Add(Me.chkLots)
        Me.gbStructures.Controls.Add(Me.chkReaches)
        Me.gbStructures.Location = New System.Drawing.Point(16, 16)
        Me.gbStructures.Name = "gbStructures"
        Me.gbStructures.Size = New System.Drawing.Size(568, 120)
        Me.gbStructures.TabIndex = 16
        Me.gbStructures.TabStop = False
        Me.gbStructures.Text = "Structures"
        '
        'cmdLocateDETemplate
        '
        _Appearance1.TextHAlignAsString = "Left"
        _Appearance1.TextVAlignAsString = "Bottom"
        Me.cmdLocateDETemplate.Appearance = _Appearance1
        Me.cmdLocateDETemplate.Location = New System.Drawing.Point(504, 84)
        Me.cmdLocateDETemplate.Name = "cmdLocateDETemplate"
        Me.cmdLocateDETemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateDETemplate.TabIndex = 29
        Me.cmdLocateDETemplate.Text = "..."
        '
        'txtImportDETemplate
        '
        Me.txtImportDETemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportDETemplate.Location = New System.Drawing.Point(232, 80)
        Me.txtImportDETemplate.Name = "txtImportDETemplate"
        Me.txtImportDETemplate.ReadOnly = True
        Me.txtImportDETemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportDETemplate.TabIndex = 28
        '
        'lblDEFile
        '
        Me.lblDEFile.Location = New System.Drawing.Point(168, 88)
        Me.lblDEFile.Name = "lblDEFile"
        Me.lblDEFile.Size = New System.Drawing.Size(64, 23)
        Me.lblDEFile.TabIndex = 27
        Me.lblDEFile.Text = "Shape File:"
        '
        'cmdLocateLotsTemplate
        '
        _Appearance2.TextHAlignAsString = "Left"
        _Appearance2.TextVAlignAsString = "Bottom"
        Me.cmdLocateLotsTemplate.Appearance = _Appearance2
        Me.cmdLocateLotsTemplate.Location = New System.Drawing.Point(504, 52)
        Me.cmdLocateLotsTemplate.Name = "cmdLocateLotsTemplate"
        Me.cmdLocateLotsTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateLotsTemplate.TabIndex = 26
        Me.cmdLocateLotsTemplate.Text = "..."
        '
        'txtImportLotsTemplate
        '
        Me.txtImportLotsTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportLotsTemplate.Location = New System.Drawing.Point(232, 48)
        Me.txtImportLotsTemplate.Name = "txtImportLotsTemplate"
        Me.txtImportLotsTemplate.ReadOnly = True
        Me.txtImportLotsTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportLotsTemplate.TabIndex = 25
        '
        'lblLotsFile
        '
        Me.lblLotsFile.Location = New System.Drawing.Point(168, 56)
        Me.lblLotsFile.Name = "lblLotsFile"
        Me.lblLotsFile.Size = New System.Drawing.Size(64, 23)
        Me.lblLotsFile.TabIndex = 24
        Me.lblLotsFile.Text = "Shape File:"
        '
        'lblReachesFile
        '
        Me.lblReachesFile.Location = New System.Drawing.Point(168, 24)
        Me.lblReachesFile.Name = "lblReachesFile"
        Me.lblReachesFile.Size = New System.Drawing.Size(64, 23)
        Me.lblReachesFile.TabIndex = 23
        Me.lblReachesFile.Text = "Shape File:"
        '
        'cmdLocateReachesTemplate
        '
        _Appearance3.TextHAlignAsString = "Left"
        _Appearance3.TextVAlignAsString = "Bottom"
        Me.cmdLocateReachesTemplate.Appearance = _Appearance3
        Me.cmdLocateReachesTemplate.Location = New System.Drawing.Point(504, 20)
        Me.cmdLocateReachesTemplate.Name = "cmdLocateReachesTemplate"
        Me.cmdLocateReachesTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateReachesTemplate.TabIndex = 21
        Me.cmdLocateReachesTemplate.Text = "..."
        '
        'txtImportReachesTemplate
        '
        Me.txtImportReachesTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportReachesTemplate.Location = New System.Drawing.Point(232, 16)
        Me.txtImportReachesTemplate.Name = "txtImportReachesTemplate"
        Me.txtImportReachesTemplate.ReadOnly = True
        Me.txtImportReachesTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportReachesTemplate.TabIndex = 20
        '
        'chkDamageElements
        '
        Me.chkDamageElements.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDamageElements.Location = New System.Drawing.Point(24, 88)
        Me.chkDamageElements.Name = "chkDamageElements"
        Me.chkDamageElements.Size = New System.Drawing.Size(120, 16)
        Me.chkDamageElements.TabIndex = 14
        Me.chkDamageElements.Text = "Damage Elements"
        '
        'chkLots
        '
        Me.chkLots.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLots.Location = New System.Drawing.Point(24, 56)
        Me.chkLots.Name = "chkLots"
        Me.chkLots.Size = New System.Drawing.Size(120, 16)
        Me.chkLots.TabIndex = 13
        Me.chkLots.Text = "Lots"
        '
        'chkReaches
        '
        Me.chkReaches.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReaches.Location = New System.Drawing.Point(24, 24)
        Me.chkReaches.Name = "chkReaches"
        Me.chkReaches.Size = New System.Drawing.Size(120, 16)
        Me.chkReaches.TabIndex = 12
        Me.chkReaches.Text = "Reaches"
        '
        'gbAppOver
        '
        Me.gbAppOver.Controls.Add(Me.rbOverwrite)
        Me.gbAppOver.Controls.Add(Me.rbAppend)
        Me.gbAppOver.Location = New System.Drawing.Point(16, 184)
        Me.gbAppOver.Name = "gbAppOver"
        Me.gbAppOver.Size = New System.Drawing.Size(192, 40)
        Me.gbAppOver.TabIndex = 75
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
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdImport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 245)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(600, 40)
        Me.panButtons.TabIndex = 76
        '
        'cmdImport
        '
        _Appearance4.BackColor = System.Drawing.SystemColors.Control
        _Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdImport.Appearance = _Appearance4
        Me.cmdImport.Location = New System.Drawing.Point(456, 7)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(64, 24)
        Me.cmdImport.TabIndex = 16
        Me.cmdImport.Text = "&Import"
        '
        'cmdClose
        '
        _Appearance5.BackColor = System.Drawing.SystemColors.Control
        _Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = _Appearance5
        Me.cmdClose.Location = New System.Drawing.Point(520, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "&Close"
        '
        'chkCreateImportLog
        '
        Me.chkCreateImportLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCreateImportLog.Checked = True
        Me.chkCreateImportLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateImportLog.Location = New System.Drawing.Point(248, 200)
        Me.chkCreateImportLog.Name = "chkCreateImportLog"
        Me.chkCreateImportLog.Size = New System.Drawing.Size(128, 20)
        Me.chkCreateImportLog.TabIndex = 77
        Me.chkCreateImportLog.Text = "Create Import Log:"
        '
        'pbImportProgress
        '
        Me.pbImportProgress.Location = New System.Drawing.Point(16, 152)
        Me.pbImportProgress.Name = "pbImportProgress"
        Me.pbImportProgress.Size = New System.Drawing.Size(568, 16)
        Me.pbImportProgress.TabIndex = 84
        Me.pbImportProgress.Text = "[Formatted]"
        '
        'frmImportStructuresFromShapeFile
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 285)
        Me.Controls.Add(Me.pbImportProgress)
        Me.Controls.Add(Me.chkCreateImportLog)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.gbAppOver)
        Me.Controls.Add(Me.gbStructures)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportStructuresFromShapeFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Shoreline Structures"
        Me.gbStructures.ResumeLayout(False)
        Me.gbStructures.PerformLayout()
        Me.gbAppOver.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

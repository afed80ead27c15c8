<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportStructuresFromCSV
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents gbStructures As System.Windows.Forms.GroupBox
    Friend WithEvents chkDamageElements As System.Windows.Forms.CheckBox
    Friend WithEvents chkLots As System.Windows.Forms.CheckBox
    Friend WithEvents chkReaches As System.Windows.Forms.CheckBox
    Friend WithEvents chkProfiles As System.Windows.Forms.CheckBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtImportProfilesTemplate As System.Windows.Forms.TextBox
    Friend WithEvents txtImportReachesTemplate As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateProfilesTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateReachesTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblProfilesFile As System.Windows.Forms.Label
    Friend WithEvents lblReachesFile As System.Windows.Forms.Label
    Friend WithEvents lblLotsFile As System.Windows.Forms.Label
    Friend WithEvents txtImportLotsTemplate As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateLotsTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblDEFile As System.Windows.Forms.Label
    Friend WithEvents txtImportDETemplate As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateDETemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents gbAppOver As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttDEPath As System.Windows.Forms.ToolTip
    Friend WithEvents ttProfilesPath As System.Windows.Forms.ToolTip
    Friend WithEvents ttReachesPath As System.Windows.Forms.ToolTip
    Friend WithEvents ttLotsPath As System.Windows.Forms.ToolTip
    Friend WithEvents chkCreateImportLog As System.Windows.Forms.CheckBox
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents rbAppend As System.Windows.Forms.RadioButton
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pbImportProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim cmdImportAppearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim cmdCloseAppearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportStructuresFromCSV))
        Me.gbStructures = New System.Windows.Forms.GroupBox
        Me.cmdLocateDETemplate = New Infragistics.Win.Misc.UltraButton
        Me.txtImportDETemplate = New System.Windows.Forms.TextBox
        Me.lblDEFile = New System.Windows.Forms.Label
        Me.cmdLocateLotsTemplate = New Infragistics.Win.Misc.UltraButton
        Me.txtImportLotsTemplate = New System.Windows.Forms.TextBox
        Me.lblLotsFile = New System.Windows.Forms.Label
        Me.lblReachesFile = New System.Windows.Forms.Label
        Me.txtImportProfilesTemplate = New System.Windows.Forms.TextBox
        Me.lblProfilesFile = New System.Windows.Forms.Label
        Me.cmdLocateReachesTemplate = New Infragistics.Win.Misc.UltraButton
        Me.txtImportReachesTemplate = New System.Windows.Forms.TextBox
        Me.cmdLocateProfilesTemplate = New Infragistics.Win.Misc.UltraButton
        Me.chkDamageElements = New System.Windows.Forms.CheckBox
        Me.chkLots = New System.Windows.Forms.CheckBox
        Me.chkReaches = New System.Windows.Forms.CheckBox
        Me.chkProfiles = New System.Windows.Forms.CheckBox
        Me.panButtons = New System.Windows.Forms.Panel
        Me.cmdImport = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.gbAppOver = New System.Windows.Forms.GroupBox
        Me.rbOverwrite = New System.Windows.Forms.RadioButton
        Me.rbAppend = New System.Windows.Forms.RadioButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ttDEPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttProfilesPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttReachesPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttLotsPath = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkCreateImportLog = New System.Windows.Forms.CheckBox
        Me.pbImportProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.gbStructures.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.gbAppOver.SuspendLayout()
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
        Me.gbStructures.Controls.Add(Me.txtImportProfilesTemplate)
        Me.gbStructures.Controls.Add(Me.lblProfilesFile)
        Me.gbStructures.Controls.Add(Me.cmdLocateReachesTemplate)
        Me.gbStructures.Controls.Add(Me.txtImportReachesTemplate)
        Me.gbStructures.Controls.Add(Me.cmdLocateProfilesTemplate)
        Me.gbStructures.Controls.Add(Me.chkDamageElements)
        Me.gbStructures.Controls.Add(Me.chkLots)
        Me.gbStructures.Controls.Add(Me.chkReaches)
        Me.gbStructures.Controls.Add(Me.chkProfiles)
        Me.gbStructures.Location = New System.Drawing.Point(16, 16)
        Me.gbStructures.Name = "gbStructures"
        Me.gbStructures.Size = New System.Drawing.Size(568, 152)
        Me.gbStructures.TabIndex = 15
        Me.gbStructures.TabStop = False
        Me.gbStructures.Text = "Structures"
        '
        'cmdLocateDETemplate
        '
        Appearance3.TextHAlignAsString = "Left"
        Appearance3.TextVAlignAsString = "Bottom"
        Me.cmdLocateDETemplate.Appearance = Appearance3
        Me.cmdLocateDETemplate.Location = New System.Drawing.Point(504, 120)
        Me.cmdLocateDETemplate.Name = "cmdLocateDETemplate"
        Me.cmdLocateDETemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateDETemplate.TabIndex = 29
        Me.cmdLocateDETemplate.Text = "..."
        '
        'txtImportDETemplate
        '
        Me.txtImportDETemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportDETemplate.Location = New System.Drawing.Point(232, 116)
        Me.txtImportDETemplate.Name = "txtImportDETemplate"
        Me.txtImportDETemplate.ReadOnly = True
        Me.txtImportDETemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportDETemplate.TabIndex = 28
        '
        'lblDEFile
        '
        Me.lblDEFile.Location = New System.Drawing.Point(176, 120)
        Me.lblDEFile.Name = "lblDEFile"
        Me.lblDEFile.Size = New System.Drawing.Size(56, 23)
        Me.lblDEFile.TabIndex = 27
        Me.lblDEFile.Text = "CSV File:"
        '
        'cmdLocateLotsTemplate
        '
        Appearance4.TextHAlignAsString = "Left"
        Appearance4.TextVAlignAsString = "Bottom"
        Me.cmdLocateLotsTemplate.Appearance = Appearance4
        Me.cmdLocateLotsTemplate.Location = New System.Drawing.Point(504, 88)
        Me.cmdLocateLotsTemplate.Name = "cmdLocateLotsTemplate"
        Me.cmdLocateLotsTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateLotsTemplate.TabIndex = 26
        Me.cmdLocateLotsTemplate.Text = "..."
        '
        'txtImportLotsTemplate
        '
        Me.txtImportLotsTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportLotsTemplate.Location = New System.Drawing.Point(232, 84)
        Me.txtImportLotsTemplate.Name = "txtImportLotsTemplate"
        Me.txtImportLotsTemplate.ReadOnly = True
        Me.txtImportLotsTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportLotsTemplate.TabIndex = 25
        '
        'lblLotsFile
        '
        Me.lblLotsFile.Location = New System.Drawing.Point(176, 88)
        Me.lblLotsFile.Name = "lblLotsFile"
        Me.lblLotsFile.Size = New System.Drawing.Size(56, 23)
        Me.lblLotsFile.TabIndex = 24
        Me.lblLotsFile.Text = "CSV File:"
        '
        'lblReachesFile
        '
        Me.lblReachesFile.Location = New System.Drawing.Point(176, 56)
        Me.lblReachesFile.Name = "lblReachesFile"
        Me.lblReachesFile.Size = New System.Drawing.Size(56, 23)
        Me.lblReachesFile.TabIndex = 23
        Me.lblReachesFile.Text = "CSV File:"
        '
        'txtImportProfilesTemplate
        '
        Me.txtImportProfilesTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportProfilesTemplate.Location = New System.Drawing.Point(232, 20)
        Me.txtImportProfilesTemplate.Name = "txtImportProfilesTemplate"
        Me.txtImportProfilesTemplate.ReadOnly = True
        Me.txtImportProfilesTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportProfilesTemplate.TabIndex = 15
        '
        'lblProfilesFile
        '
        Me.lblProfilesFile.Location = New System.Drawing.Point(176, 24)
        Me.lblProfilesFile.Name = "lblProfilesFile"
        Me.lblProfilesFile.Size = New System.Drawing.Size(56, 23)
        Me.lblProfilesFile.TabIndex = 22
        Me.lblProfilesFile.Text = "CSV File:"
        '
        'cmdLocateReachesTemplate
        '
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Bottom"
        Me.cmdLocateReachesTemplate.Appearance = Appearance1
        Me.cmdLocateReachesTemplate.Location = New System.Drawing.Point(504, 56)
        Me.cmdLocateReachesTemplate.Name = "cmdLocateReachesTemplate"
        Me.cmdLocateReachesTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateReachesTemplate.TabIndex = 21
        Me.cmdLocateReachesTemplate.Text = "..."
        '
        'txtImportReachesTemplate
        '
        Me.txtImportReachesTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtImportReachesTemplate.Location = New System.Drawing.Point(232, 52)
        Me.txtImportReachesTemplate.Name = "txtImportReachesTemplate"
        Me.txtImportReachesTemplate.ReadOnly = True
        Me.txtImportReachesTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtImportReachesTemplate.TabIndex = 20
        '
        'cmdLocateProfilesTemplate
        '
        Appearance2.TextHAlignAsString = "Left"
        Appearance2.TextVAlignAsString = "Bottom"
        Me.cmdLocateProfilesTemplate.Appearance = Appearance2
        Me.cmdLocateProfilesTemplate.Location = New System.Drawing.Point(504, 24)
        Me.cmdLocateProfilesTemplate.Name = "cmdLocateProfilesTemplate"
        Me.cmdLocateProfilesTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateProfilesTemplate.TabIndex = 19
        Me.cmdLocateProfilesTemplate.Text = "..."
        '
        'chkDamageElements
        '
        Me.chkDamageElements.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDamageElements.Location = New System.Drawing.Point(24, 120)
        Me.chkDamageElements.Name = "chkDamageElements"
        Me.chkDamageElements.Size = New System.Drawing.Size(120, 16)
        Me.chkDamageElements.TabIndex = 14
        Me.chkDamageElements.Text = "Damage Elements"
        '
        'chkLots
        '
        Me.chkLots.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLots.Location = New System.Drawing.Point(24, 88)
        Me.chkLots.Name = "chkLots"
        Me.chkLots.Size = New System.Drawing.Size(120, 16)
        Me.chkLots.TabIndex = 13
        Me.chkLots.Text = "Lots"
        '
        'chkReaches
        '
        Me.chkReaches.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReaches.Location = New System.Drawing.Point(24, 56)
        Me.chkReaches.Name = "chkReaches"
        Me.chkReaches.Size = New System.Drawing.Size(120, 16)
        Me.chkReaches.TabIndex = 12
        Me.chkReaches.Text = "Reaches"
        '
        'chkProfiles
        '
        Me.chkProfiles.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProfiles.Location = New System.Drawing.Point(24, 24)
        Me.chkProfiles.Name = "chkProfiles"
        Me.chkProfiles.Size = New System.Drawing.Size(120, 16)
        Me.chkProfiles.TabIndex = 11
        Me.chkProfiles.Text = "Profiles"
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdImport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 269)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(600, 40)
        Me.panButtons.TabIndex = 73
        '
        'cmdImport
        '
        cmdImportAppearance.BackColor = System.Drawing.SystemColors.Control
        cmdImportAppearance.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdImport.Appearance = cmdImportAppearance
        Me.cmdImport.Location = New System.Drawing.Point(456, 7)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(64, 24)
        Me.cmdImport.TabIndex = 16
        Me.cmdImport.Text = "&Import"
        '
        'cmdClose
        '
        cmdCloseAppearance.BackColor = System.Drawing.SystemColors.Control
        cmdCloseAppearance.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = cmdCloseAppearance
        Me.cmdClose.Location = New System.Drawing.Point(520, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "&Close"
        '
        'gbAppOver
        '
        Me.gbAppOver.Controls.Add(Me.rbOverwrite)
        Me.gbAppOver.Controls.Add(Me.rbAppend)
        Me.gbAppOver.Location = New System.Drawing.Point(16, 216)
        Me.gbAppOver.Name = "gbAppOver"
        Me.gbAppOver.Size = New System.Drawing.Size(192, 40)
        Me.gbAppOver.TabIndex = 74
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
        Me.chkCreateImportLog.Location = New System.Drawing.Point(248, 232)
        Me.chkCreateImportLog.Name = "chkCreateImportLog"
        Me.chkCreateImportLog.Size = New System.Drawing.Size(128, 20)
        Me.chkCreateImportLog.TabIndex = 75
        Me.chkCreateImportLog.Text = "Create Import Log:"
        '
        'pbImportProgress
        '
        Me.pbImportProgress.Location = New System.Drawing.Point(16, 184)
        Me.pbImportProgress.Name = "pbImportProgress"
        Me.pbImportProgress.Size = New System.Drawing.Size(568, 16)
        Me.pbImportProgress.TabIndex = 83
        Me.pbImportProgress.Text = "[Formatted]"
        '
        'frmImportStructuresFromCSV
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 309)
        Me.Controls.Add(Me.pbImportProgress)
        Me.Controls.Add(Me.chkCreateImportLog)
        Me.Controls.Add(Me.gbAppOver)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.gbStructures)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportStructuresFromCSV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Shoreline Structures"
        Me.gbStructures.ResumeLayout(False)
        Me.gbStructures.PerformLayout()
        Me.panButtons.ResumeLayout(False)
        Me.gbAppOver.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

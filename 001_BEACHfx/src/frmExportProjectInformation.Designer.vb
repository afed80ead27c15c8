<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportProjectInformation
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

    Friend WithEvents gbDamageElementVariables As System.Windows.Forms.GroupBox
    Friend WithEvents gbNourishmentAlternatives As System.Windows.Forms.GroupBox
    Friend WithEvents chkAmorTypes As System.Windows.Forms.CheckBox
    Friend WithEvents chkConstructionTypes As System.Windows.Forms.CheckBox
    Friend WithEvents chkDamageElementTypes As System.Windows.Forms.CheckBox
    Friend WithEvents chkFoundationTypes As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmergencyNourishmentAlts As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlannedNourishmentAlts As System.Windows.Forms.CheckBox
    Friend WithEvents chkStormSeasons As System.Windows.Forms.CheckBox
    Friend WithEvents chkOutputLevel As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfigurationSettings As System.Windows.Forms.CheckBox
    Friend WithEvents chkCheckAll As System.Windows.Forms.CheckBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdExport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblExportDirectory As System.Windows.Forms.Label
    Friend WithEvents txtExportDirectory As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateExportDirectory As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkBlackoutWindows As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportProjectInformation))
        Me.gbDamageElementVariables = New System.Windows.Forms.GroupBox()
        Me.chkFoundationTypes = New System.Windows.Forms.CheckBox()
        Me.chkDamageElementTypes = New System.Windows.Forms.CheckBox()
        Me.chkConstructionTypes = New System.Windows.Forms.CheckBox()
        Me.chkAmorTypes = New System.Windows.Forms.CheckBox()
        Me.gbNourishmentAlternatives = New System.Windows.Forms.GroupBox()
        Me.chkBlackoutWindows = New System.Windows.Forms.CheckBox()
        Me.chkPlannedNourishmentAlts = New System.Windows.Forms.CheckBox()
        Me.chkEmergencyNourishmentAlts = New System.Windows.Forms.CheckBox()
        Me.chkStormSeasons = New System.Windows.Forms.CheckBox()
        Me.chkOutputLevel = New System.Windows.Forms.CheckBox()
        Me.chkConfigurationSettings = New System.Windows.Forms.CheckBox()
        Me.chkCheckAll = New System.Windows.Forms.CheckBox()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdExport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.lblExportDirectory = New System.Windows.Forms.Label()
        Me.txtExportDirectory = New System.Windows.Forms.TextBox()
        Me.cmdLocateExportDirectory = New Infragistics.Win.Misc.UltraButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbDamageElementVariables.SuspendLayout()
        Me.gbNourishmentAlternatives.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbDamageElementVariables
        '
        Me.gbDamageElementVariables.Controls.Add(Me.chkFoundationTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.chkDamageElementTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.chkConstructionTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.chkAmorTypes)
        Me.gbDamageElementVariables.Location = New System.Drawing.Point(16, 64)
        Me.gbDamageElementVariables.Name = "gbDamageElementVariables"
        Me.gbDamageElementVariables.Size = New System.Drawing.Size(240, 152)
        Me.gbDamageElementVariables.TabIndex = 0
        Me.gbDamageElementVariables.TabStop = False
        Me.gbDamageElementVariables.Text = "Damage Element Variables"
        '
        'chkFoundationTypes
        '
        Me.chkFoundationTypes.Location = New System.Drawing.Point(16, 120)
        Me.chkFoundationTypes.Name = "chkFoundationTypes"
        Me.chkFoundationTypes.Size = New System.Drawing.Size(128, 24)
        Me.chkFoundationTypes.TabIndex = 3
        Me.chkFoundationTypes.Text = "Foundation Types"
        '
        'chkDamageElementTypes
        '
        Me.chkDamageElementTypes.Location = New System.Drawing.Point(16, 88)
        Me.chkDamageElementTypes.Name = "chkDamageElementTypes"
        Me.chkDamageElementTypes.Size = New System.Drawing.Size(144, 24)
        Me.chkDamageElementTypes.TabIndex = 2
        Me.chkDamageElementTypes.Text = "Damage Element Types"
        '
        'chkConstructionTypes
        '
        Me.chkConstructionTypes.Location = New System.Drawing.Point(16, 56)
        Me.chkConstructionTypes.Name = "chkConstructionTypes"
        Me.chkConstructionTypes.Size = New System.Drawing.Size(128, 24)
        Me.chkConstructionTypes.TabIndex = 1
        Me.chkConstructionTypes.Text = "Construction Types"
        '
        'chkAmorTypes
        '
        Me.chkAmorTypes.Location = New System.Drawing.Point(16, 24)
        Me.chkAmorTypes.Name = "chkAmorTypes"
        Me.chkAmorTypes.Size = New System.Drawing.Size(104, 24)
        Me.chkAmorTypes.TabIndex = 0
        Me.chkAmorTypes.Text = "Amor Types"
        '
        'gbNourishmentAlternatives
        '
        Me.gbNourishmentAlternatives.Controls.Add(Me.chkBlackoutWindows)
        Me.gbNourishmentAlternatives.Controls.Add(Me.chkPlannedNourishmentAlts)
        Me.gbNourishmentAlternatives.Controls.Add(Me.chkEmergencyNourishmentAlts)
        Me.gbNourishmentAlternatives.Location = New System.Drawing.Point(16, 232)
        Me.gbNourishmentAlternatives.Name = "gbNourishmentAlternatives"
        Me.gbNourishmentAlternatives.Size = New System.Drawing.Size(240, 120)
        Me.gbNourishmentAlternatives.TabIndex = 1
        Me.gbNourishmentAlternatives.TabStop = False
        Me.gbNourishmentAlternatives.Text = "Nourishment Alternatives"
        '
        'chkBlackoutWindows
        '
        Me.chkBlackoutWindows.Location = New System.Drawing.Point(16, 88)
        Me.chkBlackoutWindows.Name = "chkBlackoutWindows"
        Me.chkBlackoutWindows.Size = New System.Drawing.Size(200, 24)
        Me.chkBlackoutWindows.TabIndex = 2
        Me.chkBlackoutWindows.Text = "Nourishment Blackout Windows"
        '
        'chkPlannedNourishmentAlts
        '
        Me.chkPlannedNourishmentAlts.Location = New System.Drawing.Point(16, 56)
        Me.chkPlannedNourishmentAlts.Name = "chkPlannedNourishmentAlts"
        Me.chkPlannedNourishmentAlts.Size = New System.Drawing.Size(200, 24)
        Me.chkPlannedNourishmentAlts.TabIndex = 1
        Me.chkPlannedNourishmentAlts.Text = "Planned Nourishment Alternatives"
        '
        'chkEmergencyNourishmentAlts
        '
        Me.chkEmergencyNourishmentAlts.Location = New System.Drawing.Point(16, 24)
        Me.chkEmergencyNourishmentAlts.Name = "chkEmergencyNourishmentAlts"
        Me.chkEmergencyNourishmentAlts.Size = New System.Drawing.Size(216, 24)
        Me.chkEmergencyNourishmentAlts.TabIndex = 0
        Me.chkEmergencyNourishmentAlts.Text = "Emergency Nourishment Alternatives"
        '
        'chkStormSeasons
        '
        Me.chkStormSeasons.Location = New System.Drawing.Point(272, 88)
        Me.chkStormSeasons.Name = "chkStormSeasons"
        Me.chkStormSeasons.Size = New System.Drawing.Size(104, 24)
        Me.chkStormSeasons.TabIndex = 3
        Me.chkStormSeasons.Text = "Storm Seasons"
        '
        'chkOutputLevel
        '
        Me.chkOutputLevel.Location = New System.Drawing.Point(272, 120)
        Me.chkOutputLevel.Name = "chkOutputLevel"
        Me.chkOutputLevel.Size = New System.Drawing.Size(104, 24)
        Me.chkOutputLevel.TabIndex = 4
        Me.chkOutputLevel.Text = "Output Level"
        '
        'chkConfigurationSettings
        '
        Me.chkConfigurationSettings.Location = New System.Drawing.Point(272, 152)
        Me.chkConfigurationSettings.Name = "chkConfigurationSettings"
        Me.chkConfigurationSettings.Size = New System.Drawing.Size(136, 24)
        Me.chkConfigurationSettings.TabIndex = 5
        Me.chkConfigurationSettings.Text = "Configuration Settings"
        '
        'chkCheckAll
        '
        Me.chkCheckAll.Location = New System.Drawing.Point(272, 288)
        Me.chkCheckAll.Name = "chkCheckAll"
        Me.chkCheckAll.Size = New System.Drawing.Size(104, 24)
        Me.chkCheckAll.TabIndex = 6
        Me.chkCheckAll.Text = "Select All"
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdExport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 365)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(448, 40)
        Me.panButtons.TabIndex = 73
        '
        'cmdExport
        '
        Me.cmdExport.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdExport.Enabled = False
        Me.cmdExport.Location = New System.Drawing.Point(288, 6)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(64, 24)
        Me.cmdExport.TabIndex = 7
        Me.cmdExport.Text = "&Export"
        '
        'cmdClose
        '
        Me.cmdClose.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdClose.Location = New System.Drawing.Point(352, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "&Close"
        '
        'lblExportDirectory
        '
        Me.lblExportDirectory.Location = New System.Drawing.Point(16, 32)
        Me.lblExportDirectory.Name = "lblExportDirectory"
        Me.lblExportDirectory.Size = New System.Drawing.Size(112, 16)
        Me.lblExportDirectory.TabIndex = 74
        Me.lblExportDirectory.Text = "Export To Directory:"
        '
        'txtExportDirectory
        '
        Me.txtExportDirectory.BackColor = System.Drawing.SystemColors.Window
        Me.txtExportDirectory.Location = New System.Drawing.Point(120, 28)
        Me.txtExportDirectory.Name = "txtExportDirectory"
        Me.txtExportDirectory.ReadOnly = True
        Me.txtExportDirectory.Size = New System.Drawing.Size(256, 20)
        Me.txtExportDirectory.TabIndex = 75
        '
        'cmdLocateExportDirectory
        '
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Bottom"
        Me.cmdLocateExportDirectory.Appearance = Appearance1
        Me.cmdLocateExportDirectory.Location = New System.Drawing.Point(392, 32)
        Me.cmdLocateExportDirectory.Name = "cmdLocateExportDirectory"
        Me.cmdLocateExportDirectory.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateExportDirectory.TabIndex = 76
        Me.cmdLocateExportDirectory.Text = "..."
        '
        'frmExportProjectInformation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 405)
        Me.Controls.Add(Me.cmdLocateExportDirectory)
        Me.Controls.Add(Me.txtExportDirectory)
        Me.Controls.Add(Me.lblExportDirectory)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.chkCheckAll)
        Me.Controls.Add(Me.chkConfigurationSettings)
        Me.Controls.Add(Me.chkOutputLevel)
        Me.Controls.Add(Me.chkStormSeasons)
        Me.Controls.Add(Me.gbNourishmentAlternatives)
        Me.Controls.Add(Me.gbDamageElementVariables)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportProjectInformation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Project Information"
        Me.gbDamageElementVariables.ResumeLayout(False)
        Me.gbNourishmentAlternatives.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportReachNourishmentAlternatives
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblLotsFile As System.Windows.Forms.Label
    Friend WithEvents lblReachesFile As System.Windows.Forms.Label
    Friend WithEvents lblProfilesFile As System.Windows.Forms.Label
    Friend WithEvents gbNourishmentAlts As System.Windows.Forms.GroupBox
    Friend WithEvents chkRPR As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmergency As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlanned As System.Windows.Forms.CheckBox
    Friend WithEvents gbAppOver As System.Windows.Forms.GroupBox
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents rbAppend As System.Windows.Forms.RadioButton
    Friend WithEvents chkCreateImportLog As System.Windows.Forms.CheckBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdImport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateRPRTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtRPRTemplate As System.Windows.Forms.TextBox
    Friend WithEvents txtPNATemplate As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateENATemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtENATemplate As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocatePNATemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttPNATemplate As System.Windows.Forms.ToolTip
    Friend WithEvents ttENATemplate As System.Windows.Forms.ToolTip
    Friend WithEvents ttRPRTemplate As System.Windows.Forms.ToolTip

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
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportReachNourishmentAlternatives))
        Me.gbNourishmentAlts = New System.Windows.Forms.GroupBox()
        Me.cmdLocateRPRTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.txtRPRTemplate = New System.Windows.Forms.TextBox()
        Me.lblLotsFile = New System.Windows.Forms.Label()
        Me.lblReachesFile = New System.Windows.Forms.Label()
        Me.txtPNATemplate = New System.Windows.Forms.TextBox()
        Me.lblProfilesFile = New System.Windows.Forms.Label()
        Me.cmdLocateENATemplate = New Infragistics.Win.Misc.UltraButton()
        Me.txtENATemplate = New System.Windows.Forms.TextBox()
        Me.cmdLocatePNATemplate = New Infragistics.Win.Misc.UltraButton()
        Me.chkRPR = New System.Windows.Forms.CheckBox()
        Me.chkEmergency = New System.Windows.Forms.CheckBox()
        Me.chkPlanned = New System.Windows.Forms.CheckBox()
        Me.gbAppOver = New System.Windows.Forms.GroupBox()
        Me.rbOverwrite = New System.Windows.Forms.RadioButton()
        Me.rbAppend = New System.Windows.Forms.RadioButton()
        Me.chkCreateImportLog = New System.Windows.Forms.CheckBox()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdImport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ttPNATemplate = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttENATemplate = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttRPRTemplate = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbNourishmentAlts.SuspendLayout()
        Me.gbAppOver.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbNourishmentAlts
        '
        Me.gbNourishmentAlts.Controls.Add(Me.cmdLocateRPRTemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.txtRPRTemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.lblLotsFile)
        Me.gbNourishmentAlts.Controls.Add(Me.lblReachesFile)
        Me.gbNourishmentAlts.Controls.Add(Me.txtPNATemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.lblProfilesFile)
        Me.gbNourishmentAlts.Controls.Add(Me.cmdLocateENATemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.txtENATemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.cmdLocatePNATemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.chkRPR)
        Me.gbNourishmentAlts.Controls.Add(Me.chkEmergency)
        Me.gbNourishmentAlts.Controls.Add(Me.chkPlanned)
        Me.gbNourishmentAlts.Location = New System.Drawing.Point(16, 16)
        Me.gbNourishmentAlts.Name = "gbNourishmentAlts"
        Me.gbNourishmentAlts.Size = New System.Drawing.Size(552, 128)
        Me.gbNourishmentAlts.TabIndex = 16
        Me.gbNourishmentAlts.TabStop = False
        Me.gbNourishmentAlts.Text = "Reach Nourishment Alternative Data"
        '
        'cmdLocateRPRTemplate
        '
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Bottom"
        Me.cmdLocateRPRTemplate.Appearance = Appearance1
        Me.cmdLocateRPRTemplate.Location = New System.Drawing.Point(504, 88)
        Me.cmdLocateRPRTemplate.Name = "cmdLocateRPRTemplate"
        Me.cmdLocateRPRTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateRPRTemplate.TabIndex = 26
        Me.cmdLocateRPRTemplate.Text = "..."
        '
        'txtRPRTemplate
        '
        Me.txtRPRTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtRPRTemplate.Location = New System.Drawing.Point(232, 84)
        Me.txtRPRTemplate.Name = "txtRPRTemplate"
        Me.txtRPRTemplate.ReadOnly = True
        Me.txtRPRTemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtRPRTemplate.TabIndex = 25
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
        'txtPNATemplate
        '
        Me.txtPNATemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtPNATemplate.Location = New System.Drawing.Point(232, 20)
        Me.txtPNATemplate.Name = "txtPNATemplate"
        Me.txtPNATemplate.ReadOnly = True
        Me.txtPNATemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtPNATemplate.TabIndex = 15
        '
        'lblProfilesFile
        '
        Me.lblProfilesFile.Location = New System.Drawing.Point(176, 24)
        Me.lblProfilesFile.Name = "lblProfilesFile"
        Me.lblProfilesFile.Size = New System.Drawing.Size(56, 23)
        Me.lblProfilesFile.TabIndex = 22
        Me.lblProfilesFile.Text = "CSV File:"
        '
        'cmdLocateENATemplate
        '
        Appearance2.TextHAlignAsString = "Left"
        Appearance2.TextVAlignAsString = "Bottom"
        Me.cmdLocateENATemplate.Appearance = Appearance2
        Me.cmdLocateENATemplate.Location = New System.Drawing.Point(504, 56)
        Me.cmdLocateENATemplate.Name = "cmdLocateENATemplate"
        Me.cmdLocateENATemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateENATemplate.TabIndex = 21
        Me.cmdLocateENATemplate.Text = "..."
        '
        'txtENATemplate
        '
        Me.txtENATemplate.BackColor = System.Drawing.SystemColors.Window
        Me.txtENATemplate.Location = New System.Drawing.Point(232, 52)
        Me.txtENATemplate.Name = "txtENATemplate"
        Me.txtENATemplate.ReadOnly = True
        Me.txtENATemplate.Size = New System.Drawing.Size(256, 20)
        Me.txtENATemplate.TabIndex = 20
        '
        'cmdLocatePNATemplate
        '
        Appearance4.TextHAlignAsString = "Left"
        Appearance4.TextVAlignAsString = "Bottom"
        Me.cmdLocatePNATemplate.Appearance = Appearance4
        Me.cmdLocatePNATemplate.Location = New System.Drawing.Point(504, 24)
        Me.cmdLocatePNATemplate.Name = "cmdLocatePNATemplate"
        Me.cmdLocatePNATemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocatePNATemplate.TabIndex = 19
        Me.cmdLocatePNATemplate.Text = "..."
        '
        'chkRPR
        '
        Me.chkRPR.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRPR.Location = New System.Drawing.Point(24, 88)
        Me.chkRPR.Name = "chkRPR"
        Me.chkRPR.Size = New System.Drawing.Size(120, 16)
        Me.chkRPR.TabIndex = 13
        Me.chkRPR.Text = "Planform Rate"
        '
        'chkEmergency
        '
        Me.chkEmergency.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmergency.Location = New System.Drawing.Point(24, 56)
        Me.chkEmergency.Name = "chkEmergency"
        Me.chkEmergency.Size = New System.Drawing.Size(120, 16)
        Me.chkEmergency.TabIndex = 12
        Me.chkEmergency.Text = "Emergency"
        '
        'chkPlanned
        '
        Me.chkPlanned.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPlanned.Location = New System.Drawing.Point(24, 24)
        Me.chkPlanned.Name = "chkPlanned"
        Me.chkPlanned.Size = New System.Drawing.Size(120, 16)
        Me.chkPlanned.TabIndex = 11
        Me.chkPlanned.Text = "Planned"
        '
        'gbAppOver
        '
        Me.gbAppOver.Controls.Add(Me.rbOverwrite)
        Me.gbAppOver.Controls.Add(Me.rbAppend)
        Me.gbAppOver.Location = New System.Drawing.Point(16, 160)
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
        'chkCreateImportLog
        '
        Me.chkCreateImportLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCreateImportLog.Checked = True
        Me.chkCreateImportLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateImportLog.Location = New System.Drawing.Point(248, 176)
        Me.chkCreateImportLog.Name = "chkCreateImportLog"
        Me.chkCreateImportLog.Size = New System.Drawing.Size(128, 20)
        Me.chkCreateImportLog.TabIndex = 76
        Me.chkCreateImportLog.Text = "Create Import Log:"
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdImport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 213)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(584, 40)
        Me.panButtons.TabIndex = 77
        '
        'cmdImport
        '
        Appearance3.BackColor = System.Drawing.SystemColors.Control
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdImport.Appearance = Appearance3
        Me.cmdImport.Location = New System.Drawing.Point(440, 7)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(64, 24)
        Me.cmdImport.TabIndex = 16
        Me.cmdImport.Text = "&Import"
        '
        'cmdClose
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance5
        Me.cmdClose.Location = New System.Drawing.Point(504, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "&Close"
        '
        'frmImportReachNourishmentAlternatives
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(584, 253)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.chkCreateImportLog)
        Me.Controls.Add(Me.gbAppOver)
        Me.Controls.Add(Me.gbNourishmentAlts)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportReachNourishmentAlternatives"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Reach Nourishment Alternatives"
        Me.gbNourishmentAlts.ResumeLayout(False)
        Me.gbNourishmentAlts.PerformLayout()
        Me.gbAppOver.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

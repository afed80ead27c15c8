<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportNourishmentAlternativesForAllReaches
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblExportDirectory As System.Windows.Forms.Label
    Friend WithEvents txtExportDirectory As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateExportDirectory As Infragistics.Win.Misc.UltraButton
    Friend WithEvents gbExportOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkPlanned As System.Windows.Forms.CheckBox
    Friend WithEvents chkReachPlanformRate As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmergency As System.Windows.Forms.CheckBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdExport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportNourishmentAlternativesForAllReaches))
        Me.gbExportOptions = New System.Windows.Forms.GroupBox()
        Me.chkEmergency = New System.Windows.Forms.CheckBox()
        Me.chkReachPlanformRate = New System.Windows.Forms.CheckBox()
        Me.chkPlanned = New System.Windows.Forms.CheckBox()
        Me.lblExportDirectory = New System.Windows.Forms.Label()
        Me.txtExportDirectory = New System.Windows.Forms.TextBox()
        Me.cmdLocateExportDirectory = New Infragistics.Win.Misc.UltraButton()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdExport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.gbExportOptions.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbExportOptions
        '
        Me.gbExportOptions.Controls.Add(Me.chkEmergency)
        Me.gbExportOptions.Controls.Add(Me.chkReachPlanformRate)
        Me.gbExportOptions.Controls.Add(Me.chkPlanned)
        Me.gbExportOptions.Location = New System.Drawing.Point(16, 72)
        Me.gbExportOptions.Name = "gbExportOptions"
        Me.gbExportOptions.Size = New System.Drawing.Size(400, 128)
        Me.gbExportOptions.TabIndex = 0
        Me.gbExportOptions.TabStop = False
        Me.gbExportOptions.Text = "Options"
        '
        'chkEmergency
        '
        Me.chkEmergency.Location = New System.Drawing.Point(24, 56)
        Me.chkEmergency.Name = "chkEmergency"
        Me.chkEmergency.Size = New System.Drawing.Size(160, 24)
        Me.chkEmergency.TabIndex = 3
        Me.chkEmergency.Text = "Emergency Nourishment"
        '
        'chkReachPlanformRate
        '
        Me.chkReachPlanformRate.Location = New System.Drawing.Point(24, 88)
        Me.chkReachPlanformRate.Name = "chkReachPlanformRate"
        Me.chkReachPlanformRate.Size = New System.Drawing.Size(136, 24)
        Me.chkReachPlanformRate.TabIndex = 2
        Me.chkReachPlanformRate.Text = "Reach Planform Rate"
        '
        'chkPlanned
        '
        Me.chkPlanned.Location = New System.Drawing.Point(24, 24)
        Me.chkPlanned.Name = "chkPlanned"
        Me.chkPlanned.Size = New System.Drawing.Size(136, 24)
        Me.chkPlanned.TabIndex = 1
        Me.chkPlanned.Text = "Planned Nourishment"
        '
        'lblExportDirectory
        '
        Me.lblExportDirectory.Location = New System.Drawing.Point(16, 24)
        Me.lblExportDirectory.Name = "lblExportDirectory"
        Me.lblExportDirectory.Size = New System.Drawing.Size(112, 16)
        Me.lblExportDirectory.TabIndex = 6
        Me.lblExportDirectory.Text = "Export To Directory:"
        '
        'txtExportDirectory
        '
        Me.txtExportDirectory.BackColor = System.Drawing.SystemColors.Window
        Me.txtExportDirectory.Location = New System.Drawing.Point(120, 24)
        Me.txtExportDirectory.Name = "txtExportDirectory"
        Me.txtExportDirectory.ReadOnly = True
        Me.txtExportDirectory.Size = New System.Drawing.Size(256, 20)
        Me.txtExportDirectory.TabIndex = 7
        '
        'cmdLocateExportDirectory
        '
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Bottom"
        Me.cmdLocateExportDirectory.Appearance = Appearance1
        Me.cmdLocateExportDirectory.Location = New System.Drawing.Point(392, 24)
        Me.cmdLocateExportDirectory.Name = "cmdLocateExportDirectory"
        Me.cmdLocateExportDirectory.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateExportDirectory.TabIndex = 10
        Me.cmdLocateExportDirectory.Text = "..."
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdExport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 245)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(432, 40)
        Me.panButtons.TabIndex = 72
        '
        'cmdExport
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdExport.Appearance = Appearance5
        Me.cmdExport.Enabled = False
        Me.cmdExport.Location = New System.Drawing.Point(288, 6)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(64, 24)
        Me.cmdExport.TabIndex = 7
        Me.cmdExport.Text = "&Export"
        '
        'cmdClose
        '
        Appearance6.BackColor = System.Drawing.SystemColors.Control
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance6
        Me.cmdClose.Location = New System.Drawing.Point(352, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "&Close"
        '
        'chkSelectAll
        '
        Me.chkSelectAll.Location = New System.Drawing.Point(288, 208)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(104, 24)
        Me.chkSelectAll.TabIndex = 73
        Me.chkSelectAll.Text = "Select All"
        '
        'frmExportNourishmentAlternativesForAllReaches
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 285)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.cmdLocateExportDirectory)
        Me.Controls.Add(Me.txtExportDirectory)
        Me.Controls.Add(Me.lblExportDirectory)
        Me.Controls.Add(Me.gbExportOptions)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportNourishmentAlternativesForAllReaches"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Nourishment Alternatives For All Reaches"
        Me.gbExportOptions.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

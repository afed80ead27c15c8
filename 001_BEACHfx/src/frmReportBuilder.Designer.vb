<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportBuilder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents panSelection As System.Windows.Forms.Panel
    Friend WithEvents lblScenario As System.Windows.Forms.Label
    Friend WithEvents cboScenario As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeaLevelChange As System.Windows.Forms.Label
    Friend WithEvents cboSLC As System.Windows.Forms.ComboBox
    Friend WithEvents rbEconSummary As System.Windows.Forms.RadioButton
    Friend WithEvents rbEmergencyNourishment As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPreview As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents arvReport As DataDynamics.ActiveReports.Viewer.Viewer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panSelection = New System.Windows.Forms.Panel()
        Me.lblScenario = New System.Windows.Forms.Label()
        Me.cboScenario = New System.Windows.Forms.ComboBox()
        Me.lblSeaLevelChange = New System.Windows.Forms.Label()
        Me.cboSLC = New System.Windows.Forms.ComboBox()
        Me.rbEconSummary = New System.Windows.Forms.RadioButton()
        Me.rbEmergencyNourishment = New System.Windows.Forms.RadioButton()
        Me.cmdPreview = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.arvReport = New DataDynamics.ActiveReports.Viewer.Viewer()
        Me.panSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'panSelection
        '
        Me.panSelection.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panSelection.Controls.Add(Me.lblScenario)
        Me.panSelection.Controls.Add(Me.cboScenario)
        Me.panSelection.Controls.Add(Me.lblSeaLevelChange)
        Me.panSelection.Controls.Add(Me.cboSLC)
        Me.panSelection.Controls.Add(Me.rbEconSummary)
        Me.panSelection.Controls.Add(Me.rbEmergencyNourishment)
        Me.panSelection.Controls.Add(Me.cmdPreview)
        Me.panSelection.Controls.Add(Me.cmdClose)
        Me.panSelection.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSelection.Location = New System.Drawing.Point(0, 0)
        Me.panSelection.Name = "panSelection"
        Me.panSelection.Size = New System.Drawing.Size(880, 76)
        Me.panSelection.TabIndex = 0
        '
        'lblScenario
        '
        Me.lblScenario.Location = New System.Drawing.Point(12, 12)
        Me.lblScenario.Name = "lblScenario"
        Me.lblScenario.Size = New System.Drawing.Size(104, 16)
        Me.lblScenario.Text = "Scenario:"
        '
        'cboScenario
        '
        Me.cboScenario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScenario.Location = New System.Drawing.Point(120, 8)
        Me.cboScenario.Name = "cboScenario"
        Me.cboScenario.Size = New System.Drawing.Size(240, 21)
        Me.cboScenario.TabIndex = 1
        '
        'lblSeaLevelChange
        '
        Me.lblSeaLevelChange.Location = New System.Drawing.Point(12, 44)
        Me.lblSeaLevelChange.Name = "lblSeaLevelChange"
        Me.lblSeaLevelChange.Size = New System.Drawing.Size(104, 16)
        Me.lblSeaLevelChange.Text = "Sea Level Change:"
        '
        'cboSLC
        '
        Me.cboSLC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSLC.Location = New System.Drawing.Point(120, 40)
        Me.cboSLC.Name = "cboSLC"
        Me.cboSLC.Size = New System.Drawing.Size(160, 21)
        Me.cboSLC.TabIndex = 2
        '
        'rbEconSummary
        '
        Me.rbEconSummary.Checked = True
        Me.rbEconSummary.Location = New System.Drawing.Point(384, 8)
        Me.rbEconSummary.Name = "rbEconSummary"
        Me.rbEconSummary.Size = New System.Drawing.Size(240, 24)
        Me.rbEconSummary.TabIndex = 3
        Me.rbEconSummary.Text = "Economic Summary Statistics"
        '
        'rbEmergencyNourishment
        '
        Me.rbEmergencyNourishment.Location = New System.Drawing.Point(384, 40)
        Me.rbEmergencyNourishment.Name = "rbEmergencyNourishment"
        Me.rbEmergencyNourishment.Size = New System.Drawing.Size(240, 24)
        Me.rbEmergencyNourishment.TabIndex = 4
        Me.rbEmergencyNourishment.Text = "Emergency Nourishment Statistics"
        '
        'cmdPreview
        '
        Me.cmdPreview.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdPreview.Location = New System.Drawing.Point(648, 24)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(88, 24)
        Me.cmdPreview.TabIndex = 5
        Me.cmdPreview.Text = "&Preview"
        '
        'cmdClose
        '
        Me.cmdClose.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdClose.Location = New System.Drawing.Point(744, 24)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "&Close"
        '
        'arvReport
        '
        Me.arvReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.arvReport.Location = New System.Drawing.Point(0, 76)
        Me.arvReport.Name = "arvReport"
        Me.arvReport.Size = New System.Drawing.Size(880, 604)
        Me.arvReport.TabIndex = 7
        '
        'frmReportBuilder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(880, 680)
        Me.Controls.Add(Me.arvReport)
        Me.Controls.Add(Me.panSelection)
        Me.Name = "frmReportBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report Builder"
        Me.panSelection.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

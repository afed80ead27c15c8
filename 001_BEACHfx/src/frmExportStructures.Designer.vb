<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportStructures
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblExportDirectory As System.Windows.Forms.Label
    Friend WithEvents txtExportDirectory As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateExportDirectory As System.Windows.Forms.Button
    Friend WithEvents gbStructures As System.Windows.Forms.GroupBox
    Friend WithEvents chkProfiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkReaches As System.Windows.Forms.CheckBox
    Friend WithEvents chkLots As System.Windows.Forms.CheckBox
    Friend WithEvents chkDamageElements As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblExportDirectory = New System.Windows.Forms.Label()
        Me.txtExportDirectory = New System.Windows.Forms.TextBox()
        Me.cmdLocateExportDirectory = New System.Windows.Forms.Button()
        Me.gbStructures = New System.Windows.Forms.GroupBox()
        Me.chkProfiles = New System.Windows.Forms.CheckBox()
        Me.chkReaches = New System.Windows.Forms.CheckBox()
        Me.chkLots = New System.Windows.Forms.CheckBox()
        Me.chkDamageElements = New System.Windows.Forms.CheckBox()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbStructures.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblExportDirectory
        '
        Me.lblExportDirectory.Location = New System.Drawing.Point(8, 10)
        Me.lblExportDirectory.Name = "lblExportDirectory"
        Me.lblExportDirectory.Size = New System.Drawing.Size(416, 16)
        Me.lblExportDirectory.TabIndex = 0
        Me.lblExportDirectory.Text = "Export Directory:"
        '
        'txtExportDirectory
        '
        Me.txtExportDirectory.Location = New System.Drawing.Point(8, 28)
        Me.txtExportDirectory.Name = "txtExportDirectory"
        Me.txtExportDirectory.ReadOnly = True
        Me.txtExportDirectory.Size = New System.Drawing.Size(380, 20)
        Me.txtExportDirectory.TabIndex = 1
        '
        'cmdLocateExportDirectory
        '
        Me.cmdLocateExportDirectory.Location = New System.Drawing.Point(394, 27)
        Me.cmdLocateExportDirectory.Name = "cmdLocateExportDirectory"
        Me.cmdLocateExportDirectory.Size = New System.Drawing.Size(30, 22)
        Me.cmdLocateExportDirectory.TabIndex = 2
        Me.cmdLocateExportDirectory.Text = "..."
        '
        'gbStructures
        '
        Me.gbStructures.Controls.Add(Me.chkProfiles)
        Me.gbStructures.Controls.Add(Me.chkReaches)
        Me.gbStructures.Controls.Add(Me.chkLots)
        Me.gbStructures.Controls.Add(Me.chkDamageElements)
        Me.gbStructures.Location = New System.Drawing.Point(8, 58)
        Me.gbStructures.Name = "gbStructures"
        Me.gbStructures.Size = New System.Drawing.Size(416, 72)
        Me.gbStructures.TabIndex = 3
        Me.gbStructures.TabStop = False
        Me.gbStructures.Text = "Shoreline Structures"
        '
        'chkProfiles
        '
        Me.chkProfiles.Checked = True
        Me.chkProfiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProfiles.Location = New System.Drawing.Point(12, 18)
        Me.chkProfiles.Name = "chkProfiles"
        Me.chkProfiles.Size = New System.Drawing.Size(180, 20)
        Me.chkProfiles.TabIndex = 0
        Me.chkProfiles.Text = "Profiles"
        '
        'chkReaches
        '
        Me.chkReaches.Checked = True
        Me.chkReaches.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReaches.Location = New System.Drawing.Point(12, 42)
        Me.chkReaches.Name = "chkReaches"
        Me.chkReaches.Size = New System.Drawing.Size(180, 20)
        Me.chkReaches.TabIndex = 1
        Me.chkReaches.Text = "Reaches"
        '
        'chkLots
        '
        Me.chkLots.Checked = True
        Me.chkLots.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLots.Location = New System.Drawing.Point(210, 18)
        Me.chkLots.Name = "chkLots"
        Me.chkLots.Size = New System.Drawing.Size(180, 20)
        Me.chkLots.TabIndex = 2
        Me.chkLots.Text = "Lots"
        '
        'chkDamageElements
        '
        Me.chkDamageElements.Checked = True
        Me.chkDamageElements.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDamageElements.Location = New System.Drawing.Point(210, 42)
        Me.chkDamageElements.Name = "chkDamageElements"
        Me.chkDamageElements.Size = New System.Drawing.Size(180, 20)
        Me.chkDamageElements.TabIndex = 3
        Me.chkDamageElements.Text = "Damage Elements"
        '
        'cmdExport
        '
        Me.cmdExport.Location = New System.Drawing.Point(256, 140)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(80, 24)
        Me.cmdExport.TabIndex = 4
        Me.cmdExport.Text = "Export"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(344, 140)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "Close"
        '
        'frmExportStructures
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(432, 172)
        Me.Controls.Add(Me.lblExportDirectory)
        Me.Controls.Add(Me.txtExportDirectory)
        Me.Controls.Add(Me.cmdLocateExportDirectory)
        Me.Controls.Add(Me.gbStructures)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportStructures"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Shoreline Structures"
        Me.gbStructures.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

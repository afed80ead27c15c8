<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphBuilder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdShowGraph As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblScenario As System.Windows.Forms.Label
    Friend WithEvents cboScenario As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeaLevelChange As System.Windows.Forms.Label
    Friend WithEvents cboSLC As System.Windows.Forms.ComboBox
    Friend WithEvents lblGraph As System.Windows.Forms.Label
    Friend WithEvents lstGraph As System.Windows.Forms.ListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdShowGraph = New Infragistics.Win.Misc.UltraButton()
        Me.lblScenario = New System.Windows.Forms.Label()
        Me.cboScenario = New System.Windows.Forms.ComboBox()
        Me.lblSeaLevelChange = New System.Windows.Forms.Label()
        Me.cboSLC = New System.Windows.Forms.ComboBox()
        Me.lblGraph = New System.Windows.Forms.Label()
        Me.lstGraph = New System.Windows.Forms.ListBox()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Controls.Add(Me.cmdShowGraph)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 202)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(480, 48)
        Me.panButtons.TabIndex = 6
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdClose.Location = New System.Drawing.Point(404, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'cmdShowGraph
        '
        Me.cmdShowGraph.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdShowGraph.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdShowGraph.Location = New System.Drawing.Point(316, 8)
        Me.cmdShowGraph.Name = "cmdShowGraph"
        Me.cmdShowGraph.Size = New System.Drawing.Size(84, 24)
        Me.cmdShowGraph.TabIndex = 0
        Me.cmdShowGraph.Text = "&Show Graph"
        '
        'lblScenario
        '
        Me.lblScenario.Location = New System.Drawing.Point(16, 20)
        Me.lblScenario.Name = "lblScenario"
        Me.lblScenario.Size = New System.Drawing.Size(104, 16)
        Me.lblScenario.Text = "Scenario:"
        '
        'cboScenario
        '
        Me.cboScenario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScenario.Location = New System.Drawing.Point(128, 16)
        Me.cboScenario.Name = "cboScenario"
        Me.cboScenario.Size = New System.Drawing.Size(336, 21)
        Me.cboScenario.TabIndex = 2
        '
        'lblSeaLevelChange
        '
        Me.lblSeaLevelChange.Location = New System.Drawing.Point(16, 52)
        Me.lblSeaLevelChange.Name = "lblSeaLevelChange"
        Me.lblSeaLevelChange.Size = New System.Drawing.Size(104, 16)
        Me.lblSeaLevelChange.Text = "Sea Level Change:"
        '
        'cboSLC
        '
        Me.cboSLC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSLC.Location = New System.Drawing.Point(128, 48)
        Me.cboSLC.Name = "cboSLC"
        Me.cboSLC.Size = New System.Drawing.Size(184, 21)
        Me.cboSLC.TabIndex = 3
        '
        'lblGraph
        '
        Me.lblGraph.Location = New System.Drawing.Point(16, 84)
        Me.lblGraph.Name = "lblGraph"
        Me.lblGraph.Size = New System.Drawing.Size(104, 16)
        Me.lblGraph.Text = "Graph:"
        '
        'lstGraph
        '
        Me.lstGraph.Location = New System.Drawing.Point(128, 80)
        Me.lstGraph.Name = "lstGraph"
        Me.lstGraph.Size = New System.Drawing.Size(336, 108)
        Me.lstGraph.TabIndex = 4
        '
        'frmGraphBuilder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 250)
        Me.Controls.Add(Me.lstGraph)
        Me.Controls.Add(Me.lblGraph)
        Me.Controls.Add(Me.cboSLC)
        Me.Controls.Add(Me.lblSeaLevelChange)
        Me.Controls.Add(Me.cboScenario)
        Me.Controls.Add(Me.lblScenario)
        Me.Controls.Add(Me.panButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmGraphBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Graph Builder"
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

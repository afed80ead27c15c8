<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportObject
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents txtExportDirectory As System.Windows.Forms.TextBox
    Friend WithEvents lblExportDirectory As System.Windows.Forms.Label
    Friend WithEvents cmdExport As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLocateExportDirectory As Infragistics.Win.Misc.UltraButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportObject))
        Me.txtExportDirectory = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblExportDirectory = New System.Windows.Forms.Label()
        Me.cmdExport = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdLocateExportDirectory = New Infragistics.Win.Misc.UltraButton()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtExportDirectory
        '
        Me.txtExportDirectory.BackColor = System.Drawing.SystemColors.Window
        Me.txtExportDirectory.Location = New System.Drawing.Point(112, 8)
        Me.txtExportDirectory.Name = "txtExportDirectory"
        Me.txtExportDirectory.ReadOnly = True
        Me.txtExportDirectory.Size = New System.Drawing.Size(256, 20)
        Me.txtExportDirectory.TabIndex = 0
        '
        'lblExportDirectory
        '
        Me.lblExportDirectory.Location = New System.Drawing.Point(0, 12)
        Me.lblExportDirectory.Name = "lblExportDirectory"
        Me.lblExportDirectory.Size = New System.Drawing.Size(112, 16)
        Me.lblExportDirectory.TabIndex = 5
        Me.lblExportDirectory.Text = "Export To Directory:"
        '
        'cmdExport
        '
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdExport.Appearance = Appearance4
        Me.cmdExport.Enabled = False
        Me.cmdExport.Location = New System.Drawing.Point(288, 6)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(64, 24)
        Me.cmdExport.TabIndex = 7
        Me.cmdExport.Text = "&Export"
        '
        'cmdClose
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance5
        Me.cmdClose.Location = New System.Drawing.Point(352, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "&Close"
        '
        'cmdLocateExportDirectory
        '
        Appearance9.TextHAlignAsString = "Left"
        Appearance9.TextVAlignAsString = "Bottom"
        Me.cmdLocateExportDirectory.Appearance = Appearance9
        Me.cmdLocateExportDirectory.Location = New System.Drawing.Point(376, 12)
        Me.cmdLocateExportDirectory.Name = "cmdLocateExportDirectory"
        Me.cmdLocateExportDirectory.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateExportDirectory.TabIndex = 9
        Me.cmdLocateExportDirectory.Text = "..."
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdExport)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 55)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(426, 40)
        Me.panButtons.TabIndex = 71
        '
        'frmExportObject
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(426, 95)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.cmdLocateExportDirectory)
        Me.Controls.Add(Me.lblExportDirectory)
        Me.Controls.Add(Me.txtExportDirectory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportObject"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

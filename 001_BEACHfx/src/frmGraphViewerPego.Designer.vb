<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphViewerPego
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

    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents pegoGraph As Gigasoft.ProEssentials.Pego
    Friend WithEvents cmdPrint As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGraphViewerPego))
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton()
        Me.cmdPrint = New Infragistics.Win.Misc.UltraButton()
        Me.pegoGraph = New Gigasoft.ProEssentials.Pego()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance1.BackColor = System.Drawing.SystemColors.Control
        appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = appearance1
        Me.cmdClose.Location = New System.Drawing.Point(1093, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdSave)
        Me.panButtons.Controls.Add(Me.cmdPrint)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 582)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(1168, 40)
        Me.panButtons.TabIndex = 13
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance2.BackColor = System.Drawing.SystemColors.Control
        appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdSave.Appearance = appearance2
        Me.cmdSave.Location = New System.Drawing.Point(965, 6)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(64, 24)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "&Save"
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance3.BackColor = System.Drawing.SystemColors.Control
        appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdPrint.Appearance = appearance3
        Me.cmdPrint.Location = New System.Drawing.Point(1029, 6)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(64, 24)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.Text = "&Print"
        '
        'pegoGraph
        '
        Me.pegoGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pegoGraph.Location = New System.Drawing.Point(0, 0)
        Me.pegoGraph.Name = "pegoGraph"
        Me.pegoGraph.Size = New System.Drawing.Size(1168, 582)
        Me.pegoGraph.TabIndex = 14
        Me.pegoGraph.Text = "pegoGraph"
        '
        'frmGraphViewerPego
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1168, 622)
        Me.Controls.Add(Me.pegoGraph)
        Me.Controls.Add(Me.panButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGraphViewerPego"
        Me.Text = "Click a data point to display value"
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

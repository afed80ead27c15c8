<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSRDStatistics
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

    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCopy As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdPrint As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents sdlgSaveOutput As System.Windows.Forms.SaveFileDialog
    Friend WithEvents prDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents rtbSRDStatistics As System.Windows.Forms.RichTextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.rtbSRDStatistics = New System.Windows.Forms.RichTextBox()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdCopy = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton()
        Me.cmdPrint = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.sdlgSaveOutput = New System.Windows.Forms.SaveFileDialog()
        Me.prDoc = New System.Drawing.Printing.PrintDocument()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtbSRDStatistics
        '
        Me.rtbSRDStatistics.Location = New System.Drawing.Point(8, 8)
        Me.rtbSRDStatistics.Name = "rtbSRDStatistics"
        Me.rtbSRDStatistics.Size = New System.Drawing.Size(536, 360)
        Me.rtbSRDStatistics.TabIndex = 1
        Me.rtbSRDStatistics.Text = ""
        Me.rtbSRDStatistics.WordWrap = False
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdCopy)
        Me.panButtons.Controls.Add(Me.cmdSave)
        Me.panButtons.Controls.Add(Me.cmdPrint)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 376)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(554, 40)
        Me.panButtons.TabIndex = 14
        '
        'cmdCopy
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdCopy.Appearance = Appearance1
        Me.cmdCopy.Location = New System.Drawing.Point(400, 8)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(64, 24)
        Me.cmdCopy.TabIndex = 4
        Me.cmdCopy.Text = "C&opy"
        '
        'cmdSave
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Control
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdSave.Appearance = Appearance2
        Me.cmdSave.Location = New System.Drawing.Point(336, 8)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(64, 24)
        Me.cmdSave.TabIndex = 5
        Me.cmdSave.Text = "&Save"
        '
        'cmdPrint
        '
        Appearance3.BackColor = System.Drawing.SystemColors.Control
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdPrint.Appearance = Appearance3
        Me.cmdPrint.Location = New System.Drawing.Point(272, 8)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(64, 24)
        Me.cmdPrint.TabIndex = 6
        Me.cmdPrint.Text = "&Print"
        '
        'cmdClose
        '
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance4
        Me.cmdClose.Location = New System.Drawing.Point(464, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'frmSRDStatistics
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(554, 416)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.rtbSRDStatistics)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Name = "frmSRDStatistics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SRD Statistics"
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

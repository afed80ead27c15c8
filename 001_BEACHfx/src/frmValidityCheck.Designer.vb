<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValidityCheck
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmValidityCheck))
        Me.rtbValidityCheckResults = New System.Windows.Forms.RichTextBox
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.lblResults = New System.Windows.Forms.Label
        Me.cmdCopy = New Infragistics.Win.Misc.UltraButton
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton
        Me.sdlgSaveValidityOutput = New System.Windows.Forms.SaveFileDialog
        Me.prDoc = New System.Drawing.Printing.PrintDocument
        Me.cmdPrint = New Infragistics.Win.Misc.UltraButton
        Me.panButtons = New System.Windows.Forms.Panel
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtbValidityCheckResults
        '
        Me.rtbValidityCheckResults.Location = New System.Drawing.Point(6, 24)
        Me.rtbValidityCheckResults.Name = "rtbValidityCheckResults"
        Me.rtbValidityCheckResults.ReadOnly = True
        Me.rtbValidityCheckResults.Size = New System.Drawing.Size(666, 336)
        Me.rtbValidityCheckResults.TabIndex = 0
        Me.rtbValidityCheckResults.Text = ""
        Me.rtbValidityCheckResults.WordWrap = False
        '
        'cmdClose
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance1
        Me.cmdClose.Location = New System.Drawing.Point(608, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'lblResults
        '
        Me.lblResults.Location = New System.Drawing.Point(8, 8)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(96, 16)
        Me.lblResults.TabIndex = 2
        Me.lblResults.Text = "Results:"
        '
        'cmdCopy
        '
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdCopy.Appearance = Appearance4
        Me.cmdCopy.Location = New System.Drawing.Point(544, 6)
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
        Me.cmdSave.Location = New System.Drawing.Point(480, 6)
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
        Me.cmdPrint.Location = New System.Drawing.Point(416, 6)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(64, 24)
        Me.cmdPrint.TabIndex = 6
        Me.cmdPrint.Text = "&Print"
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
        Me.panButtons.Location = New System.Drawing.Point(0, 404)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(686, 40)
        Me.panButtons.TabIndex = 13
        '
        'frmValidityCheck
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(686, 444)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.rtbValidityCheckResults)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValidityCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Check Data Validity"
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbValidityCheckResults As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents cmdCopy As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents sdlgSaveValidityOutput As System.Windows.Forms.SaveFileDialog
    Friend WithEvents prDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents cmdPrint As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
End Class

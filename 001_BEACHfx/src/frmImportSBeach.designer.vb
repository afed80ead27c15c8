<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportSBeach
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

    Friend WithEvents gbAppOver As System.Windows.Forms.GroupBox
    Friend WithEvents optOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents optAppend As System.Windows.Forms.RadioButton
    Friend WithEvents lblChooseDirectory As System.Windows.Forms.Label
    Friend WithEvents txtSBeachFileDirectory As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateSBeachFiles As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtDuneWidthElevation As System.Windows.Forms.TextBox
    Friend WithEvents txtBermWidthElevation As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents upbFileProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents upbOverallProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents lblOverallProgress As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblDatFile As System.Windows.Forms.Label
    Friend WithEvents lblDatFileProcessing As System.Windows.Forms.Label
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdProcessDat As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtAltBermWidthElevation As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlProgress As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportSBeach))
        Me.gbAppOver = New System.Windows.Forms.GroupBox
        Me.optOverwrite = New System.Windows.Forms.RadioButton
        Me.optAppend = New System.Windows.Forms.RadioButton
        Me.lblChooseDirectory = New System.Windows.Forms.Label
        Me.txtSBeachFileDirectory = New System.Windows.Forms.TextBox
        Me.cmdLocateSBeachFiles = New Infragistics.Win.Misc.UltraButton
        Me.txtDuneWidthElevation = New System.Windows.Forms.TextBox
        Me.txtBermWidthElevation = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.upbFileProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.upbOverallProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.lblOverallProgress = New System.Windows.Forms.Label
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblDatFile = New System.Windows.Forms.Label
        Me.lblDatFileProcessing = New System.Windows.Forms.Label
        Me.panButtons = New System.Windows.Forms.Panel
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.cmdProcessDat = New Infragistics.Win.Misc.UltraButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.txtAltBermWidthElevation = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlProgress = New System.Windows.Forms.Panel
        Me.gbAppOver.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.pnlProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAppOver
        '
        Me.gbAppOver.Controls.Add(Me.optOverwrite)
        Me.gbAppOver.Controls.Add(Me.optAppend)
        Me.gbAppOver.Location = New System.Drawing.Point(24, 56)
        Me.gbAppOver.Name = "gbAppOver"
        Me.gbAppOver.Size = New System.Drawing.Size(184, 40)
        Me.gbAppOver.TabIndex = 69
        Me.gbAppOver.TabStop = False
        Me.gbAppOver.Text = "Import Method"
        '
        'optOverwrite
        '
        Me.optOverwrite.Location = New System.Drawing.Point(96, 16)
        Me.optOverwrite.Name = "optOverwrite"
        Me.optOverwrite.Size = New System.Drawing.Size(80, 16)
        Me.optOverwrite.TabIndex = 1
        Me.optOverwrite.Text = "Overwrite"
        '
        'optAppend
        '
        Me.optAppend.Checked = True
        Me.optAppend.Location = New System.Drawing.Point(8, 16)
        Me.optAppend.Name = "optAppend"
        Me.optAppend.Size = New System.Drawing.Size(80, 16)
        Me.optAppend.TabIndex = 0
        Me.optAppend.TabStop = True
        Me.optAppend.Text = "Append"
        '
        'lblChooseDirectory
        '
        Me.lblChooseDirectory.Location = New System.Drawing.Point(24, 8)
        Me.lblChooseDirectory.Name = "lblChooseDirectory"
        Me.lblChooseDirectory.Size = New System.Drawing.Size(256, 16)
        Me.lblChooseDirectory.TabIndex = 68
        Me.lblChooseDirectory.Text = "Select Directory Containing SBeach Files"
        '
        'txtSBeachFileDirectory
        '
        Me.txtSBeachFileDirectory.BackColor = System.Drawing.Color.White
        Me.txtSBeachFileDirectory.Location = New System.Drawing.Point(24, 24)
        Me.txtSBeachFileDirectory.Name = "txtSBeachFileDirectory"
        Me.txtSBeachFileDirectory.ReadOnly = True
        Me.txtSBeachFileDirectory.Size = New System.Drawing.Size(312, 20)
        Me.txtSBeachFileDirectory.TabIndex = 67
        '
        'cmdLocateSBeachFiles
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Bottom"
        Me.cmdLocateSBeachFiles.Appearance = Appearance1
        Me.cmdLocateSBeachFiles.Location = New System.Drawing.Point(360, 27)
        Me.cmdLocateSBeachFiles.Name = "cmdLocateSBeachFiles"
        Me.cmdLocateSBeachFiles.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateSBeachFiles.TabIndex = 70
        Me.cmdLocateSBeachFiles.Text = "..."
        '
        'txtDuneWidthElevation
        '
        Me.txtDuneWidthElevation.Location = New System.Drawing.Point(328, 144)
        Me.txtDuneWidthElevation.Name = "txtDuneWidthElevation"
        Me.txtDuneWidthElevation.Size = New System.Drawing.Size(56, 20)
        Me.txtDuneWidthElevation.TabIndex = 72
        '
        'txtBermWidthElevation
        '
        Me.txtBermWidthElevation.Location = New System.Drawing.Point(328, 120)
        Me.txtBermWidthElevation.Name = "txtBermWidthElevation"
        Me.txtBermWidthElevation.Size = New System.Drawing.Size(56, 20)
        Me.txtBermWidthElevation.TabIndex = 71
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(24, 144)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(288, 16)
        Me.Label15.TabIndex = 74
        Me.Label15.Text = "Amount Below Dune Elevation to Calculate Dune Width:"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(24, 120)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(296, 16)
        Me.Label14.TabIndex = 73
        Me.Label14.Text = "Amount Below Berm Elevation to Calculate Berm Width:"
        '
        'upbFileProgress
        '
        Appearance2.ForeColor = System.Drawing.Color.Black
        Me.upbFileProgress.FillAppearance = Appearance2
        Me.upbFileProgress.Location = New System.Drawing.Point(16, 72)
        Me.upbFileProgress.Name = "upbFileProgress"
        Me.upbFileProgress.Size = New System.Drawing.Size(328, 16)
        Me.upbFileProgress.TabIndex = 84
        Me.upbFileProgress.Text = "[Formatted]"
        Me.upbFileProgress.Visible = False
        '
        'upbOverallProgress
        '
        Appearance3.ForeColor = System.Drawing.Color.Black
        Me.upbOverallProgress.FillAppearance = Appearance3
        Me.upbOverallProgress.Location = New System.Drawing.Point(16, 32)
        Me.upbOverallProgress.Name = "upbOverallProgress"
        Me.upbOverallProgress.Size = New System.Drawing.Size(328, 16)
        Me.upbOverallProgress.TabIndex = 83
        Me.upbOverallProgress.Text = "[Formatted]"
        Me.upbOverallProgress.Visible = False
        '
        'lblOverallProgress
        '
        Me.lblOverallProgress.Location = New System.Drawing.Point(8, 8)
        Me.lblOverallProgress.Name = "lblOverallProgress"
        Me.lblOverallProgress.Size = New System.Drawing.Size(96, 16)
        Me.lblOverallProgress.TabIndex = 82
        Me.lblOverallProgress.Text = "Overall Progress:"
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(24, 208)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(80, 16)
        Me.lblProgress.TabIndex = 81
        Me.lblProgress.Text = "Progress:"
        '
        'lblDatFile
        '
        Me.lblDatFile.Location = New System.Drawing.Point(8, 56)
        Me.lblDatFile.Name = "lblDatFile"
        Me.lblDatFile.Size = New System.Drawing.Size(48, 16)
        Me.lblDatFile.TabIndex = 79
        Me.lblDatFile.Text = "Dat File:"
        '
        'lblDatFileProcessing
        '
        Me.lblDatFileProcessing.Location = New System.Drawing.Point(96, 8)
        Me.lblDatFileProcessing.Name = "lblDatFileProcessing"
        Me.lblDatFileProcessing.Size = New System.Drawing.Size(240, 16)
        Me.lblDatFileProcessing.TabIndex = 80
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Controls.Add(Me.cmdProcessDat)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 344)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(402, 40)
        Me.panButtons.TabIndex = 85
        '
        'cmdClose
        '
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance4
        Me.cmdClose.Location = New System.Drawing.Point(320, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'cmdProcessDat
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdProcessDat.Appearance = Appearance5
        Me.cmdProcessDat.Location = New System.Drawing.Point(256, 6)
        Me.cmdProcessDat.Name = "cmdProcessDat"
        Me.cmdProcessDat.Size = New System.Drawing.Size(64, 24)
        Me.cmdProcessDat.TabIndex = 0
        Me.cmdProcessDat.Text = "&Process"
        '
        'txtAltBermWidthElevation
        '
        Me.txtAltBermWidthElevation.Location = New System.Drawing.Point(328, 168)
        Me.txtAltBermWidthElevation.Name = "txtAltBermWidthElevation"
        Me.txtAltBermWidthElevation.Size = New System.Drawing.Size(56, 20)
        Me.txtAltBermWidthElevation.TabIndex = 89
        Me.txtAltBermWidthElevation.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 16)
        Me.Label1.TabIndex = 90
        Me.Label1.Text = "Alternative Berm Width Elevation:"
        Me.Label1.Visible = False
        '
        'pnlProgress
        '
        Me.pnlProgress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlProgress.Controls.Add(Me.upbOverallProgress)
        Me.pnlProgress.Controls.Add(Me.lblDatFileProcessing)
        Me.pnlProgress.Controls.Add(Me.lblDatFile)
        Me.pnlProgress.Controls.Add(Me.upbFileProgress)
        Me.pnlProgress.Controls.Add(Me.lblOverallProgress)
        Me.pnlProgress.Location = New System.Drawing.Point(24, 224)
        Me.pnlProgress.Name = "pnlProgress"
        Me.pnlProgress.Size = New System.Drawing.Size(360, 104)
        Me.pnlProgress.TabIndex = 95
        '
        'frmImportSBeach
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 384)
        Me.Controls.Add(Me.pnlProgress)
        Me.Controls.Add(Me.txtAltBermWidthElevation)
        Me.Controls.Add(Me.txtDuneWidthElevation)
        Me.Controls.Add(Me.txtBermWidthElevation)
        Me.Controls.Add(Me.txtSBeachFileDirectory)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdLocateSBeachFiles)
        Me.Controls.Add(Me.gbAppOver)
        Me.Controls.Add(Me.lblChooseDirectory)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportSBeach"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SBeach Importer"
        Me.gbAppOver.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.pnlProgress.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

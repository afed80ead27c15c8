Partial Class frmAnimation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pg5Year As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pgLifeCycle As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents lblIteration As System.Windows.Forms.Label
    Friend WithEvents lblReach As System.Windows.Forms.Label
    Friend WithEvents lblScenario As System.Windows.Forms.Label
    Friend WithEvents cboScenario As System.Windows.Forms.ComboBox
    Friend WithEvents cboReach As System.Windows.Forms.ComboBox
    Friend WithEvents cboIteration As System.Windows.Forms.ComboBox
    Friend WithEvents pgProfile As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents btnRun As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnSeek As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtSeekPosition As System.Windows.Forms.TextBox
    Friend WithEvents pbNoImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnStepNextEvent As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblControlHeader As System.Windows.Forms.Label
    Friend WithEvents lblStepThroughEvents As System.Windows.Forms.Label
    Friend WithEvents btnStepPrevEvent As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblSeekYear As System.Windows.Forms.Label
    Friend WithEvents btnCreateAVI As Infragistics.Win.Misc.UltraButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cboSLC As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeaLevelChange As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnimation))
        Me.pg5Year = New Gigasoft.ProEssentials.Pesgo()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pgLifeCycle = New Gigasoft.ProEssentials.Pesgo()
        Me.cboScenario = New System.Windows.Forms.ComboBox()
        Me.cboReach = New System.Windows.Forms.ComboBox()
        Me.cboIteration = New System.Windows.Forms.ComboBox()
        Me.lblIteration = New System.Windows.Forms.Label()
        Me.lblReach = New System.Windows.Forms.Label()
        Me.lblScenario = New System.Windows.Forms.Label()
        Me.pgProfile = New Gigasoft.ProEssentials.Pesgo()
        Me.btnRun = New Infragistics.Win.Misc.UltraButton()
        Me.btnSeek = New Infragistics.Win.Misc.UltraButton()
        Me.txtSeekPosition = New System.Windows.Forms.TextBox()
        Me.pbNoImage = New System.Windows.Forms.PictureBox()
        Me.btnStepNextEvent = New Infragistics.Win.Misc.UltraButton()
        Me.lblControlHeader = New System.Windows.Forms.Label()
        Me.lblStepThroughEvents = New System.Windows.Forms.Label()
        Me.btnStepPrevEvent = New Infragistics.Win.Misc.UltraButton()
        Me.lblSeekYear = New System.Windows.Forms.Label()
        Me.btnCreateAVI = New Infragistics.Win.Misc.UltraButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cboSLC = New System.Windows.Forms.ComboBox()
        Me.lblSeaLevelChange = New System.Windows.Forms.Label()
        CType(Me.pbNoImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pg5Year
        '
        Me.pg5Year.Location = New System.Drawing.Point(19, 288)
        Me.pg5Year.Name = "pg5Year"
        Me.pg5Year.Size = New System.Drawing.Size(782, 200)
        Me.pg5Year.TabIndex = 1
        '
        'Timer1
        '
        Me.Timer1.Interval = 40
        '
        'pgLifeCycle
        '
        Me.pgLifeCycle.Location = New System.Drawing.Point(18, 496)
        Me.pgLifeCycle.Name = "pgLifeCycle"
        Me.pgLifeCycle.Size = New System.Drawing.Size(782, 200)
        Me.pgLifeCycle.TabIndex = 2
        '
        'cboScenario
        '
        Me.cboScenario.Location = New System.Drawing.Point(64, 10)
        Me.cboScenario.Name = "cboScenario"
        Me.cboScenario.Size = New System.Drawing.Size(184, 21)
        Me.cboScenario.TabIndex = 3
        '
        'cboReach
        '
        Me.cboReach.Location = New System.Drawing.Point(488, 10)
        Me.cboReach.Name = "cboReach"
        Me.cboReach.Size = New System.Drawing.Size(64, 21)
        Me.cboReach.TabIndex = 4
        '
        'cboIteration
        '
        Me.cboIteration.Location = New System.Drawing.Point(608, 10)
        Me.cboIteration.Name = "cboIteration"
        Me.cboIteration.Size = New System.Drawing.Size(56, 21)
        Me.cboIteration.TabIndex = 5
        '
        'lblIteration
        '
        Me.lblIteration.Location = New System.Drawing.Point(560, 12)
        Me.lblIteration.Name = "lblIteration"
        Me.lblIteration.Size = New System.Drawing.Size(55, 16)
        Me.lblIteration.TabIndex = 6
        Me.lblIteration.Text = "Iteration:"
        '
        'lblReach
        '
        Me.lblReach.Location = New System.Drawing.Point(446, 12)
        Me.lblReach.Name = "lblReach"
        Me.lblReach.Size = New System.Drawing.Size(40, 16)
        Me.lblReach.TabIndex = 7
        Me.lblReach.Text = "Reach:"
        '
        'lblScenario
        '
        Me.lblScenario.Location = New System.Drawing.Point(13, 12)
        Me.lblScenario.Name = "lblScenario"
        Me.lblScenario.Size = New System.Drawing.Size(56, 16)
        Me.lblScenario.TabIndex = 8
        Me.lblScenario.Text = "Scenario:"
        '
        'pgProfile
        '
        Me.pgProfile.Location = New System.Drawing.Point(18, 48)
        Me.pgProfile.Name = "pgProfile"
        Me.pgProfile.Size = New System.Drawing.Size(686, 232)
        Me.pgProfile.TabIndex = 9
        '
        'btnRun
        '
        Me.btnRun.Enabled = False
        Me.btnRun.Location = New System.Drawing.Point(672, 9)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(75, 23)
        Me.btnRun.TabIndex = 10
        Me.btnRun.Text = "Run"
        '
        'btnSeek
        '
        Me.btnSeek.Enabled = False
        Me.btnSeek.Location = New System.Drawing.Point(777, 92)
        Me.btnSeek.Name = "btnSeek"
        Me.btnSeek.Size = New System.Drawing.Size(48, 24)
        Me.btnSeek.TabIndex = 11
        Me.btnSeek.Text = "Seek"
        '
        'txtSeekPosition
        '
        Me.txtSeekPosition.Location = New System.Drawing.Point(720, 94)
        Me.txtSeekPosition.Name = "txtSeekPosition"
        Me.txtSeekPosition.Size = New System.Drawing.Size(42, 20)
        Me.txtSeekPosition.TabIndex = 12
        '
        'pbNoImage
        '
        Me.pbNoImage.Location = New System.Drawing.Point(8, 40)
        Me.pbNoImage.Name = "pbNoImage"
        Me.pbNoImage.Size = New System.Drawing.Size(824, 664)
        Me.pbNoImage.TabIndex = 13
        Me.pbNoImage.TabStop = False
        '
        'btnStepNextEvent
        '
        Me.btnStepNextEvent.Enabled = False
        Me.btnStepNextEvent.Location = New System.Drawing.Point(777, 146)
        Me.btnStepNextEvent.Name = "btnStepNextEvent"
        Me.btnStepNextEvent.Size = New System.Drawing.Size(48, 24)
        Me.btnStepNextEvent.TabIndex = 14
        Me.btnStepNextEvent.Text = " Next"
        '
        'lblControlHeader
        '
        Me.lblControlHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControlHeader.Location = New System.Drawing.Point(704, 44)
        Me.lblControlHeader.Name = "lblControlHeader"
        Me.lblControlHeader.Size = New System.Drawing.Size(128, 23)
        Me.lblControlHeader.TabIndex = 15
        Me.lblControlHeader.Text = "Navigation Controls"
        Me.lblControlHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStepThroughEvents
        '
        Me.lblStepThroughEvents.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepThroughEvents.Location = New System.Drawing.Point(711, 120)
        Me.lblStepThroughEvents.Name = "lblStepThroughEvents"
        Me.lblStepThroughEvents.Size = New System.Drawing.Size(120, 22)
        Me.lblStepThroughEvents.TabIndex = 16
        Me.lblStepThroughEvents.Text = "Step Through Events"
        Me.lblStepThroughEvents.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnStepPrevEvent
        '
        Me.btnStepPrevEvent.Enabled = False
        Me.btnStepPrevEvent.Location = New System.Drawing.Point(719, 146)
        Me.btnStepPrevEvent.Name = "btnStepPrevEvent"
        Me.btnStepPrevEvent.Size = New System.Drawing.Size(48, 24)
        Me.btnStepPrevEvent.TabIndex = 17
        Me.btnStepPrevEvent.Text = "Prev"
        '
        'lblSeekYear
        '
        Me.lblSeekYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeekYear.Location = New System.Drawing.Point(704, 65)
        Me.lblSeekYear.Name = "lblSeekYear"
        Me.lblSeekYear.Size = New System.Drawing.Size(128, 24)
        Me.lblSeekYear.TabIndex = 18
        Me.lblSeekYear.Text = "Seek Position (Year)"
        Me.lblSeekYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCreateAVI
        '
        Me.btnCreateAVI.Enabled = False
        Me.btnCreateAVI.Location = New System.Drawing.Point(752, 9)
        Me.btnCreateAVI.Name = "btnCreateAVI"
        Me.btnCreateAVI.Size = New System.Drawing.Size(75, 23)
        Me.btnCreateAVI.TabIndex = 19
        Me.btnCreateAVI.Text = "Create AVI"
        Me.btnCreateAVI.Visible = False
        '
        'cboSLC
        '
        Me.cboSLC.Location = New System.Drawing.Point(352, 9)
        Me.cboSLC.Name = "cboSLC"
        Me.cboSLC.Size = New System.Drawing.Size(85, 21)
        Me.cboSLC.TabIndex = 25
        '
        'lblSeaLevelChange
        '
        Me.lblSeaLevelChange.Location = New System.Drawing.Point(256, 13)
        Me.lblSeaLevelChange.Name = "lblSeaLevelChange"
        Me.lblSeaLevelChange.Size = New System.Drawing.Size(104, 16)
        Me.lblSeaLevelChange.TabIndex = 24
        Me.lblSeaLevelChange.Text = "Sea Level Change:"
        '
        'frmAnimation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(840, 710)
        Me.Controls.Add(Me.cboSLC)
        Me.Controls.Add(Me.lblSeaLevelChange)
        Me.Controls.Add(Me.btnCreateAVI)
        Me.Controls.Add(Me.pbNoImage)
        Me.Controls.Add(Me.txtSeekPosition)
        Me.Controls.Add(Me.btnSeek)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.pgProfile)
        Me.Controls.Add(Me.lblReach)
        Me.Controls.Add(Me.cboIteration)
        Me.Controls.Add(Me.cboReach)
        Me.Controls.Add(Me.cboScenario)
        Me.Controls.Add(Me.pgLifeCycle)
        Me.Controls.Add(Me.pg5Year)
        Me.Controls.Add(Me.lblControlHeader)
        Me.Controls.Add(Me.btnStepNextEvent)
        Me.Controls.Add(Me.lblSeekYear)
        Me.Controls.Add(Me.lblStepThroughEvents)
        Me.Controls.Add(Me.btnStepPrevEvent)
        Me.Controls.Add(Me.lblIteration)
        Me.Controls.Add(Me.lblScenario)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnimation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Run 2D Animation"
        CType(Me.pbNoImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

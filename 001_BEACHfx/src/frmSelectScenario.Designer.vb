Partial Class frmSelectScenario
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblScenarioName As System.Windows.Forms.Label
    Friend WithEvents cboScenarios As System.Windows.Forms.ComboBox
    Friend WithEvents lblScenarioDescription As System.Windows.Forms.Label
    Friend WithEvents txtScenarioDescription As System.Windows.Forms.TextBox
    Friend WithEvents gbScenarioData As System.Windows.Forms.GroupBox
    Friend WithEvents lblStartYear As System.Windows.Forms.Label
    Friend WithEvents lblStartMonth As System.Windows.Forms.Label
    Friend WithEvents lblBaseYear As System.Windows.Forms.Label
    Friend WithEvents lblIterations As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblInterest As System.Windows.Forms.Label
    Friend WithEvents lblSeed As System.Windows.Forms.Label
    Friend WithEvents gbOutputLevel As System.Windows.Forms.GroupBox
    Friend WithEvents lblEventOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblDebugOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblStormOutputLevel As System.Windows.Forms.Label
    Friend WithEvents lblDamageOutputLevel As System.Windows.Forms.Label
    Friend WithEvents gbPlannedNourishment As System.Windows.Forms.GroupBox
    Friend WithEvents gbEmergencyNourishment As System.Windows.Forms.GroupBox
    Friend WithEvents lblPlannedNourishmentName As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentDescription As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishment As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentTimeIncrement As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentMobilizationCost As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentBorrowToPlacementRatio As System.Windows.Forms.Label
    Friend WithEvents lblPlannedNourishmentMobilizationThreshold As System.Windows.Forms.Label
    Friend WithEvents lblEmergencyNourishmentName As System.Windows.Forms.Label
    Friend WithEvents lblEmergencyNourishmentDescription As System.Windows.Forms.Label
    Friend WithEvents txtSeed As System.Windows.Forms.TextBox
    Friend WithEvents txtBaseYear As System.Windows.Forms.TextBox
    Friend WithEvents txtStartMonth As System.Windows.Forms.TextBox
    Friend WithEvents txtStartYear As System.Windows.Forms.TextBox
    Friend WithEvents txtInterest As System.Windows.Forms.TextBox
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox
    Friend WithEvents txtIterations As System.Windows.Forms.TextBox
    Friend WithEvents chkEmergencyNourishmentFlag As System.Windows.Forms.CheckBox
    Friend WithEvents txtEventOutput As System.Windows.Forms.TextBox
    Friend WithEvents txtDebugOutput As System.Windows.Forms.TextBox
    Friend WithEvents txtStormOutput As System.Windows.Forms.TextBox
    Friend WithEvents txtDamageOutput As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentStartDate As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentTimeIncrement As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentMobilizationCost As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentBorrowToPlacementRatio As System.Windows.Forms.TextBox
    Friend WithEvents txtPlannedNourishmentMobilizationThreshold As System.Windows.Forms.TextBox
    Friend WithEvents txtEmergencyNourishmentDescription As System.Windows.Forms.TextBox
    Friend WithEvents cboPlannedNourishment As System.Windows.Forms.ComboBox
    Friend WithEvents cboEmergencyNourishment As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDataCheck As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdRun As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdAdd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDelete As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents chkStep As System.Windows.Forms.CheckBox
    Friend WithEvents chkScarping As System.Windows.Forms.CheckBox
    Friend WithEvents txtNourishmenOutputLevel As System.Windows.Forms.TextBox
    Friend WithEvents lblNourishmentOutputLevel As System.Windows.Forms.Label
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.lblScenarioName = New System.Windows.Forms.Label
        Me.cboScenarios = New System.Windows.Forms.ComboBox
        Me.lblScenarioDescription = New System.Windows.Forms.Label
        Me.txtScenarioDescription = New System.Windows.Forms.TextBox
        Me.gbScenarioData = New System.Windows.Forms.GroupBox
        Me.chkScarping = New System.Windows.Forms.CheckBox
        Me.chkStep = New System.Windows.Forms.CheckBox
        Me.chkEmergencyNourishmentFlag = New System.Windows.Forms.CheckBox
        Me.txtSeed = New System.Windows.Forms.TextBox
        Me.txtBaseYear = New System.Windows.Forms.TextBox
        Me.txtStartMonth = New System.Windows.Forms.TextBox
        Me.txtStartYear = New System.Windows.Forms.TextBox
        Me.txtInterest = New System.Windows.Forms.TextBox
        Me.txtDuration = New System.Windows.Forms.TextBox
        Me.txtIterations = New System.Windows.Forms.TextBox
        Me.lblSeed = New System.Windows.Forms.Label
        Me.lblInterest = New System.Windows.Forms.Label
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblIterations = New System.Windows.Forms.Label
        Me.lblBaseYear = New System.Windows.Forms.Label
        Me.lblStartMonth = New System.Windows.Forms.Label
        Me.lblStartYear = New System.Windows.Forms.Label
        Me.gbOutputLevel = New System.Windows.Forms.GroupBox
        Me.lblNourishmentOutputLevel = New System.Windows.Forms.Label
        Me.txtNourishmenOutputLevel = New System.Windows.Forms.TextBox
        Me.txtDamageOutput = New System.Windows.Forms.TextBox
        Me.txtStormOutput = New System.Windows.Forms.TextBox
        Me.txtDebugOutput = New System.Windows.Forms.TextBox
        Me.txtEventOutput = New System.Windows.Forms.TextBox
        Me.lblDamageOutputLevel = New System.Windows.Forms.Label
        Me.lblStormOutputLevel = New System.Windows.Forms.Label
        Me.lblDebugOutputLevel = New System.Windows.Forms.Label
        Me.lblEventOutputLevel = New System.Windows.Forms.Label
        Me.gbPlannedNourishment = New System.Windows.Forms.GroupBox
        Me.txtPlannedNourishmentMobilizationThreshold = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentBorrowToPlacementRatio = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentMobilizationCost = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentTimeIncrement = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentStartDate = New System.Windows.Forms.TextBox
        Me.txtPlannedNourishmentDescription = New System.Windows.Forms.TextBox
        Me.cboPlannedNourishment = New System.Windows.Forms.ComboBox
        Me.lblPlannedNourishmentMobilizationThreshold = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentBorrowToPlacementRatio = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentMobilizationCost = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentTimeIncrement = New System.Windows.Forms.Label
        Me.lblPlannedNourishment = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentDescription = New System.Windows.Forms.Label
        Me.lblPlannedNourishmentName = New System.Windows.Forms.Label
        Me.gbEmergencyNourishment = New System.Windows.Forms.GroupBox
        Me.txtEmergencyNourishmentDescription = New System.Windows.Forms.TextBox
        Me.cboEmergencyNourishment = New System.Windows.Forms.ComboBox
        Me.lblEmergencyNourishmentDescription = New System.Windows.Forms.Label
        Me.lblEmergencyNourishmentName = New System.Windows.Forms.Label
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.cmdDataCheck = New Infragistics.Win.Misc.UltraButton
        Me.cmdRun = New Infragistics.Win.Misc.UltraButton
        Me.panButtons = New System.Windows.Forms.Panel
        Me.cmdDelete = New Infragistics.Win.Misc.UltraButton
        Me.cmdAdd = New Infragistics.Win.Misc.UltraButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbScenarioData.SuspendLayout()
        Me.gbOutputLevel.SuspendLayout()
        Me.gbPlannedNourishment.SuspendLayout()
        Me.gbEmergencyNourishment.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblScenarioName
        '
        Me.lblScenarioName.Location = New System.Drawing.Point(156, 10)
        Me.lblScenarioName.Name = "lblScenarioName"
        Me.lblScenarioName.Size = New System.Drawing.Size(112, 16)
        Me.lblScenarioName.TabIndex = 0
        Me.lblScenarioName.Text = "Scenario Name:"
        '
        'cboScenarios
        '
        Me.cboScenarios.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScenarios.Location = New System.Drawing.Point(268, 8)
        Me.cboScenarios.Name = "cboScenarios"
        Me.cboScenarios.Size = New System.Drawing.Size(256, 21)
        Me.cboScenarios.TabIndex = 1
        '
        'lblScenarioDescription
        '
        Me.lblScenarioDescription.Location = New System.Drawing.Point(156, 40)
        Me.lblScenarioDescription.Name = "lblScenarioDescription"
        Me.lblScenarioDescription.Size = New System.Drawing.Size(112, 16)
        Me.lblScenarioDescription.TabIndex = 2
        Me.lblScenarioDescription.Text = "Description:"
        '
        'txtScenarioDescription
        '
        Me.txtScenarioDescription.Location = New System.Drawing.Point(268, 36)
        Me.txtScenarioDescription.MaxLength = 80
        Me.txtScenarioDescription.Name = "txtScenarioDescription"
        Me.txtScenarioDescription.Size = New System.Drawing.Size(256, 20)
        Me.txtScenarioDescription.TabIndex = 3
        Me.txtScenarioDescription.Text = ""
        '
        'gbScenarioData
        '
        Me.gbScenarioData.Controls.Add(Me.chkScarping)
        Me.gbScenarioData.Controls.Add(Me.chkStep)
        Me.gbScenarioData.Controls.Add(Me.chkEmergencyNourishmentFlag)
        Me.gbScenarioData.Controls.Add(Me.txtSeed)
        Me.gbScenarioData.Controls.Add(Me.txtBaseYear)
        Me.gbScenarioData.Controls.Add(Me.txtStartMonth)
        Me.gbScenarioData.Controls.Add(Me.txtStartYear)
        Me.gbScenarioData.Controls.Add(Me.txtInterest)
        Me.gbScenarioData.Controls.Add(Me.txtDuration)
        Me.gbScenarioData.Controls.Add(Me.txtIterations)
        Me.gbScenarioData.Controls.Add(Me.lblSeed)
        Me.gbScenarioData.Controls.Add(Me.lblInterest)
        Me.gbScenarioData.Controls.Add(Me.lblDuration)
        Me.gbScenarioData.Controls.Add(Me.lblIterations)
        Me.gbScenarioData.Controls.Add(Me.lblBaseYear)
        Me.gbScenarioData.Controls.Add(Me.lblStartMonth)
        Me.gbScenarioData.Controls.Add(Me.lblStartYear)
        Me.gbScenarioData.Location = New System.Drawing.Point(7, 64)
        Me.gbScenarioData.Name = "gbScenarioData"
        Me.gbScenarioData.Size = New System.Drawing.Size(224, 240)
        Me.gbScenarioData.TabIndex = 4
        Me.gbScenarioData.TabStop = False
        Me.gbScenarioData.Text = "Scenario Data"
        '
        'chkScarping
        '
        Me.chkScarping.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkScarping.Location = New System.Drawing.Point(16, 213)
        Me.chkScarping.Name = "chkScarping"
        Me.chkScarping.Size = New System.Drawing.Size(176, 24)
        Me.chkScarping.TabIndex = 17
        Me.chkScarping.Text = "Handle Scarping:"
        '
        'chkStep
        '
        Me.chkStep.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkStep.Location = New System.Drawing.Point(16, 192)
        Me.chkStep.Name = "chkStep"
        Me.chkStep.Size = New System.Drawing.Size(176, 24)
        Me.chkStep.TabIndex = 16
        Me.chkStep.Text = "Start in step mode:"
        '
        'chkEmergencyNourishmentFlag
        '
        Me.chkEmergencyNourishmentFlag.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmergencyNourishmentFlag.Location = New System.Drawing.Point(16, 176)
        Me.chkEmergencyNourishmentFlag.Name = "chkEmergencyNourishmentFlag"
        Me.chkEmergencyNourishmentFlag.Size = New System.Drawing.Size(176, 16)
        Me.chkEmergencyNourishmentFlag.TabIndex = 15
        Me.chkEmergencyNourishmentFlag.Text = "Emergency Nourishment:"
        Me.chkEmergencyNourishmentFlag.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtSeed
        '
        Me.txtSeed.Location = New System.Drawing.Point(96, 148)
        Me.txtSeed.Name = "txtSeed"
        Me.txtSeed.Size = New System.Drawing.Size(96, 20)
        Me.txtSeed.TabIndex = 14
        Me.txtSeed.Text = ""
        '
        'txtBaseYear
        '
        Me.txtBaseYear.Location = New System.Drawing.Point(96, 126)
        Me.txtBaseYear.Name = "txtBaseYear"
        Me.txtBaseYear.Size = New System.Drawing.Size(96, 20)
        Me.txtBaseYear.TabIndex = 13
        Me.txtBaseYear.Text = ""
        '
        'txtStartMonth
        '
        Me.txtStartMonth.Location = New System.Drawing.Point(96, 104)
        Me.txtStartMonth.Name = "txtStartMonth"
        Me.txtStartMonth.Size = New System.Drawing.Size(96, 20)
        Me.txtStartMonth.TabIndex = 12
        Me.txtStartMonth.Text = ""
        '
        'txtStartYear
        '
        Me.txtStartYear.Location = New System.Drawing.Point(96, 82)
        Me.txtStartYear.Name = "txtStartYear"
        Me.txtStartYear.Size = New System.Drawing.Size(96, 20)
        Me.txtStartYear.TabIndex = 11
        Me.txtStartYear.Text = ""
        '
        'txtInterest
        '
        Me.txtInterest.Location = New System.Drawing.Point(96, 60)
        Me.txtInterest.Name = "txtInterest"
        Me.txtInterest.Size = New System.Drawing.Size(96, 20)
        Me.txtInterest.TabIndex = 10
        Me.txtInterest.Text = ""
        '
        'txtDuration
        '
        Me.txtDuration.Location = New System.Drawing.Point(96, 38)
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.Size = New System.Drawing.Size(96, 20)
        Me.txtDuration.TabIndex = 9
        Me.txtDuration.Text = ""
        '
        'txtIterations
        '
        Me.txtIterations.Location = New System.Drawing.Point(96, 16)
        Me.txtIterations.Name = "txtIterations"
        Me.txtIterations.Size = New System.Drawing.Size(96, 20)
        Me.txtIterations.TabIndex = 8
        Me.txtIterations.Text = ""
        '
        'lblSeed
        '
        Me.lblSeed.Location = New System.Drawing.Point(16, 152)
        Me.lblSeed.Name = "lblSeed"
        Me.lblSeed.Size = New System.Drawing.Size(80, 16)
        Me.lblSeed.TabIndex = 6
        Me.lblSeed.Text = "Seed:"
        '
        'lblInterest
        '
        Me.lblInterest.Location = New System.Drawing.Point(16, 64)
        Me.lblInterest.Name = "lblInterest"
        Me.lblInterest.Size = New System.Drawing.Size(80, 16)
        Me.lblInterest.TabIndex = 5
        Me.lblInterest.Text = "Interest:"
        '
        'lblDuration
        '
        Me.lblDuration.Location = New System.Drawing.Point(16, 42)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(80, 16)
        Me.lblDuration.TabIndex = 4
        Me.lblDuration.Text = "Duration:"
        '
        'lblIterations
        '
        Me.lblIterations.Location = New System.Drawing.Point(16, 20)
        Me.lblIterations.Name = "lblIterations"
        Me.lblIterations.Size = New System.Drawing.Size(80, 16)
        Me.lblIterations.TabIndex = 3
        Me.lblIterations.Text = "Iterations:"
        '
        'lblBaseYear
        '
        Me.lblBaseYear.Location = New System.Drawing.Point(16, 130)
        Me.lblBaseYear.Name = "lblBaseYear"
        Me.lblBaseYear.Size = New System.Drawing.Size(80, 16)
        Me.lblBaseYear.TabIndex = 2
        Me.lblBaseYear.Text = "Base Year:"
        '
        'lblStartMonth
        '
        Me.lblStartMonth.Location = New System.Drawing.Point(16, 108)
        Me.lblStartMonth.Name = "lblStartMonth"
        Me.lblStartMonth.Size = New System.Drawing.Size(80, 16)
        Me.lblStartMonth.TabIndex = 1
        Me.lblStartMonth.Text = "Start Month:"
        '
        'lblStartYear
        '
        Me.lblStartYear.Location = New System.Drawing.Point(16, 86)
        Me.lblStartYear.Name = "lblStartYear"
        Me.lblStartYear.Size = New System.Drawing.Size(80, 16)
        Me.lblStartYear.TabIndex = 0
        Me.lblStartYear.Text = "Start Year:"
        '
        'gbOutputLevel
        '
        Me.gbOutputLevel.Controls.Add(Me.lblNourishmentOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.txtNourishmenOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.txtDamageOutput)
        Me.gbOutputLevel.Controls.Add(Me.txtStormOutput)
        Me.gbOutputLevel.Controls.Add(Me.txtDebugOutput)
        Me.gbOutputLevel.Controls.Add(Me.txtEventOutput)
        Me.gbOutputLevel.Controls.Add(Me.lblDamageOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblStormOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblDebugOutputLevel)
        Me.gbOutputLevel.Controls.Add(Me.lblEventOutputLevel)
        Me.gbOutputLevel.Location = New System.Drawing.Point(7, 309)
        Me.gbOutputLevel.Name = "gbOutputLevel"
        Me.gbOutputLevel.Size = New System.Drawing.Size(224, 131)
        Me.gbOutputLevel.TabIndex = 5
        Me.gbOutputLevel.TabStop = False
        Me.gbOutputLevel.Text = "Output Level"
        '
        'lblNourishmentOutputLevel
        '
        Me.lblNourishmentOutputLevel.Location = New System.Drawing.Point(16, 108)
        Me.lblNourishmentOutputLevel.Name = "lblNourishmentOutputLevel"
        Me.lblNourishmentOutputLevel.Size = New System.Drawing.Size(80, 16)
        Me.lblNourishmentOutputLevel.TabIndex = 9
        Me.lblNourishmentOutputLevel.Text = "Nourishment:"
        '
        'txtNourishmenOutputLevel
        '
        Me.txtNourishmenOutputLevel.Location = New System.Drawing.Point(128, 104)
        Me.txtNourishmenOutputLevel.Name = "txtNourishmenOutputLevel"
        Me.txtNourishmenOutputLevel.Size = New System.Drawing.Size(80, 20)
        Me.txtNourishmenOutputLevel.TabIndex = 8
        Me.txtNourishmenOutputLevel.Text = ""
        '
        'txtDamageOutput
        '
        Me.txtDamageOutput.Location = New System.Drawing.Point(128, 79)
        Me.txtDamageOutput.Name = "txtDamageOutput"
        Me.txtDamageOutput.Size = New System.Drawing.Size(80, 20)
        Me.txtDamageOutput.TabIndex = 7
        Me.txtDamageOutput.Text = ""
        '
        'txtStormOutput
        '
        Me.txtStormOutput.Location = New System.Drawing.Point(128, 58)
        Me.txtStormOutput.Name = "txtStormOutput"
        Me.txtStormOutput.Size = New System.Drawing.Size(80, 20)
        Me.txtStormOutput.TabIndex = 6
        Me.txtStormOutput.Text = ""
        '
        'txtDebugOutput
        '
        Me.txtDebugOutput.Location = New System.Drawing.Point(128, 37)
        Me.txtDebugOutput.Name = "txtDebugOutput"
        Me.txtDebugOutput.Size = New System.Drawing.Size(80, 20)
        Me.txtDebugOutput.TabIndex = 5
        Me.txtDebugOutput.Text = ""
        '
        'txtEventOutput
        '
        Me.txtEventOutput.Location = New System.Drawing.Point(128, 16)
        Me.txtEventOutput.Name = "txtEventOutput"
        Me.txtEventOutput.Size = New System.Drawing.Size(80, 20)
        Me.txtEventOutput.TabIndex = 4
        Me.txtEventOutput.Text = ""
        '
        'lblDamageOutputLevel
        '
        Me.lblDamageOutputLevel.Location = New System.Drawing.Point(16, 83)
        Me.lblDamageOutputLevel.Name = "lblDamageOutputLevel"
        Me.lblDamageOutputLevel.Size = New System.Drawing.Size(80, 16)
        Me.lblDamageOutputLevel.TabIndex = 3
        Me.lblDamageOutputLevel.Text = "Damage:"
        '
        'lblStormOutputLevel
        '
        Me.lblStormOutputLevel.Location = New System.Drawing.Point(16, 62)
        Me.lblStormOutputLevel.Name = "lblStormOutputLevel"
        Me.lblStormOutputLevel.Size = New System.Drawing.Size(80, 16)
        Me.lblStormOutputLevel.TabIndex = 2
        Me.lblStormOutputLevel.Text = "Storm:"
        '
        'lblDebugOutputLevel
        '
        Me.lblDebugOutputLevel.Location = New System.Drawing.Point(16, 41)
        Me.lblDebugOutputLevel.Name = "lblDebugOutputLevel"
        Me.lblDebugOutputLevel.Size = New System.Drawing.Size(80, 16)
        Me.lblDebugOutputLevel.TabIndex = 1
        Me.lblDebugOutputLevel.Text = "Debug:"
        '
        'lblEventOutputLevel
        '
        Me.lblEventOutputLevel.Location = New System.Drawing.Point(16, 20)
        Me.lblEventOutputLevel.Name = "lblEventOutputLevel"
        Me.lblEventOutputLevel.Size = New System.Drawing.Size(80, 16)
        Me.lblEventOutputLevel.TabIndex = 0
        Me.lblEventOutputLevel.Text = "Event:"
        '
        'gbPlannedNourishment
        '
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentMobilizationThreshold)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentBorrowToPlacementRatio)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentMobilizationCost)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentTimeIncrement)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentStartDate)
        Me.gbPlannedNourishment.Controls.Add(Me.txtPlannedNourishmentDescription)
        Me.gbPlannedNourishment.Controls.Add(Me.cboPlannedNourishment)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentMobilizationThreshold)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentBorrowToPlacementRatio)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentMobilizationCost)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentTimeIncrement)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishment)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentDescription)
        Me.gbPlannedNourishment.Controls.Add(Me.lblPlannedNourishmentName)
        Me.gbPlannedNourishment.Location = New System.Drawing.Point(239, 64)
        Me.gbPlannedNourishment.Name = "gbPlannedNourishment"
        Me.gbPlannedNourishment.Size = New System.Drawing.Size(432, 240)
        Me.gbPlannedNourishment.TabIndex = 6
        Me.gbPlannedNourishment.TabStop = False
        Me.gbPlannedNourishment.Text = "Planned Nourishment"
        '
        'txtPlannedNourishmentMobilizationThreshold
        '
        Me.txtPlannedNourishmentMobilizationThreshold.Enabled = False
        Me.txtPlannedNourishmentMobilizationThreshold.Location = New System.Drawing.Point(160, 155)
        Me.txtPlannedNourishmentMobilizationThreshold.Name = "txtPlannedNourishmentMobilizationThreshold"
        Me.txtPlannedNourishmentMobilizationThreshold.Size = New System.Drawing.Size(136, 20)
        Me.txtPlannedNourishmentMobilizationThreshold.TabIndex = 13
        Me.txtPlannedNourishmentMobilizationThreshold.Text = ""
        '
        'txtPlannedNourishmentBorrowToPlacementRatio
        '
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Enabled = False
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Location = New System.Drawing.Point(160, 132)
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Name = "txtPlannedNourishmentBorrowToPlacementRatio"
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Size = New System.Drawing.Size(136, 20)
        Me.txtPlannedNourishmentBorrowToPlacementRatio.TabIndex = 12
        Me.txtPlannedNourishmentBorrowToPlacementRatio.Text = ""
        '
        'txtPlannedNourishmentMobilizationCost
        '
        Me.txtPlannedNourishmentMobilizationCost.Enabled = False
        Me.txtPlannedNourishmentMobilizationCost.Location = New System.Drawing.Point(160, 109)
        Me.txtPlannedNourishmentMobilizationCost.Name = "txtPlannedNourishmentMobilizationCost"
        Me.txtPlannedNourishmentMobilizationCost.Size = New System.Drawing.Size(136, 20)
        Me.txtPlannedNourishmentMobilizationCost.TabIndex = 11
        Me.txtPlannedNourishmentMobilizationCost.Text = ""
        '
        'txtPlannedNourishmentTimeIncrement
        '
        Me.txtPlannedNourishmentTimeIncrement.Enabled = False
        Me.txtPlannedNourishmentTimeIncrement.Location = New System.Drawing.Point(160, 86)
        Me.txtPlannedNourishmentTimeIncrement.Name = "txtPlannedNourishmentTimeIncrement"
        Me.txtPlannedNourishmentTimeIncrement.Size = New System.Drawing.Size(136, 20)
        Me.txtPlannedNourishmentTimeIncrement.TabIndex = 10
        Me.txtPlannedNourishmentTimeIncrement.Text = ""
        '
        'txtPlannedNourishmentStartDate
        '
        Me.txtPlannedNourishmentStartDate.Enabled = False
        Me.txtPlannedNourishmentStartDate.Location = New System.Drawing.Point(160, 63)
        Me.txtPlannedNourishmentStartDate.Name = "txtPlannedNourishmentStartDate"
        Me.txtPlannedNourishmentStartDate.Size = New System.Drawing.Size(136, 20)
        Me.txtPlannedNourishmentStartDate.TabIndex = 9
        Me.txtPlannedNourishmentStartDate.Text = ""
        '
        'txtPlannedNourishmentDescription
        '
        Me.txtPlannedNourishmentDescription.Enabled = False
        Me.txtPlannedNourishmentDescription.Location = New System.Drawing.Point(160, 40)
        Me.txtPlannedNourishmentDescription.MaxLength = 100
        Me.txtPlannedNourishmentDescription.Name = "txtPlannedNourishmentDescription"
        Me.txtPlannedNourishmentDescription.Size = New System.Drawing.Size(264, 20)
        Me.txtPlannedNourishmentDescription.TabIndex = 8
        Me.txtPlannedNourishmentDescription.Text = ""
        '
        'cboPlannedNourishment
        '
        Me.cboPlannedNourishment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlannedNourishment.Location = New System.Drawing.Point(160, 15)
        Me.cboPlannedNourishment.Name = "cboPlannedNourishment"
        Me.cboPlannedNourishment.Size = New System.Drawing.Size(264, 21)
        Me.cboPlannedNourishment.TabIndex = 7
        '
        'lblPlannedNourishmentMobilizationThreshold
        '
        Me.lblPlannedNourishmentMobilizationThreshold.Location = New System.Drawing.Point(8, 159)
        Me.lblPlannedNourishmentMobilizationThreshold.Name = "lblPlannedNourishmentMobilizationThreshold"
        Me.lblPlannedNourishmentMobilizationThreshold.Size = New System.Drawing.Size(128, 16)
        Me.lblPlannedNourishmentMobilizationThreshold.TabIndex = 6
        Me.lblPlannedNourishmentMobilizationThreshold.Text = "Mobilization Threshold:"
        '
        'lblPlannedNourishmentBorrowToPlacementRatio
        '
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Location = New System.Drawing.Point(8, 136)
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Name = "lblPlannedNourishmentBorrowToPlacementRatio"
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Size = New System.Drawing.Size(152, 16)
        Me.lblPlannedNourishmentBorrowToPlacementRatio.TabIndex = 5
        Me.lblPlannedNourishmentBorrowToPlacementRatio.Text = "Borrow To Placement Ratio:"
        '
        'lblPlannedNourishmentMobilizationCost
        '
        Me.lblPlannedNourishmentMobilizationCost.Location = New System.Drawing.Point(8, 113)
        Me.lblPlannedNourishmentMobilizationCost.Name = "lblPlannedNourishmentMobilizationCost"
        Me.lblPlannedNourishmentMobilizationCost.Size = New System.Drawing.Size(100, 16)
        Me.lblPlannedNourishmentMobilizationCost.TabIndex = 4
        Me.lblPlannedNourishmentMobilizationCost.Text = "Mobiliazation Cost:"
        '
        'lblPlannedNourishmentTimeIncrement
        '
        Me.lblPlannedNourishmentTimeIncrement.Location = New System.Drawing.Point(8, 90)
        Me.lblPlannedNourishmentTimeIncrement.Name = "lblPlannedNourishmentTimeIncrement"
        Me.lblPlannedNourishmentTimeIncrement.Size = New System.Drawing.Size(88, 16)
        Me.lblPlannedNourishmentTimeIncrement.TabIndex = 3
        Me.lblPlannedNourishmentTimeIncrement.Text = "Time Increment:"
        '
        'lblPlannedNourishment
        '
        Me.lblPlannedNourishment.Location = New System.Drawing.Point(8, 67)
        Me.lblPlannedNourishment.Name = "lblPlannedNourishment"
        Me.lblPlannedNourishment.Size = New System.Drawing.Size(80, 16)
        Me.lblPlannedNourishment.TabIndex = 2
        Me.lblPlannedNourishment.Text = "Start Date:"
        '
        'lblPlannedNourishmentDescription
        '
        Me.lblPlannedNourishmentDescription.Location = New System.Drawing.Point(8, 44)
        Me.lblPlannedNourishmentDescription.Name = "lblPlannedNourishmentDescription"
        Me.lblPlannedNourishmentDescription.Size = New System.Drawing.Size(64, 16)
        Me.lblPlannedNourishmentDescription.TabIndex = 1
        Me.lblPlannedNourishmentDescription.Text = "Description:"
        '
        'lblPlannedNourishmentName
        '
        Me.lblPlannedNourishmentName.Location = New System.Drawing.Point(8, 20)
        Me.lblPlannedNourishmentName.Name = "lblPlannedNourishmentName"
        Me.lblPlannedNourishmentName.Size = New System.Drawing.Size(56, 16)
        Me.lblPlannedNourishmentName.TabIndex = 0
        Me.lblPlannedNourishmentName.Text = "Name:"
        '
        'gbEmergencyNourishment
        '
        Me.gbEmergencyNourishment.Controls.Add(Me.txtEmergencyNourishmentDescription)
        Me.gbEmergencyNourishment.Controls.Add(Me.cboEmergencyNourishment)
        Me.gbEmergencyNourishment.Controls.Add(Me.lblEmergencyNourishmentDescription)
        Me.gbEmergencyNourishment.Controls.Add(Me.lblEmergencyNourishmentName)
        Me.gbEmergencyNourishment.Location = New System.Drawing.Point(239, 309)
        Me.gbEmergencyNourishment.Name = "gbEmergencyNourishment"
        Me.gbEmergencyNourishment.Size = New System.Drawing.Size(432, 131)
        Me.gbEmergencyNourishment.TabIndex = 7
        Me.gbEmergencyNourishment.TabStop = False
        Me.gbEmergencyNourishment.Text = "Emergency Nourishment"
        '
        'txtEmergencyNourishmentDescription
        '
        Me.txtEmergencyNourishmentDescription.Enabled = False
        Me.txtEmergencyNourishmentDescription.Location = New System.Drawing.Point(160, 37)
        Me.txtEmergencyNourishmentDescription.MaxLength = 100
        Me.txtEmergencyNourishmentDescription.Name = "txtEmergencyNourishmentDescription"
        Me.txtEmergencyNourishmentDescription.Size = New System.Drawing.Size(264, 20)
        Me.txtEmergencyNourishmentDescription.TabIndex = 3
        Me.txtEmergencyNourishmentDescription.Text = ""
        '
        'cboEmergencyNourishment
        '
        Me.cboEmergencyNourishment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmergencyNourishment.Location = New System.Drawing.Point(160, 15)
        Me.cboEmergencyNourishment.Name = "cboEmergencyNourishment"
        Me.cboEmergencyNourishment.Size = New System.Drawing.Size(264, 21)
        Me.cboEmergencyNourishment.TabIndex = 2
        '
        'lblEmergencyNourishmentDescription
        '
        Me.lblEmergencyNourishmentDescription.Location = New System.Drawing.Point(16, 40)
        Me.lblEmergencyNourishmentDescription.Name = "lblEmergencyNourishmentDescription"
        Me.lblEmergencyNourishmentDescription.Size = New System.Drawing.Size(144, 16)
        Me.lblEmergencyNourishmentDescription.TabIndex = 1
        Me.lblEmergencyNourishmentDescription.Text = "Description:"
        '
        'lblEmergencyNourishmentName
        '
        Me.lblEmergencyNourishmentName.Location = New System.Drawing.Point(16, 21)
        Me.lblEmergencyNourishmentName.Name = "lblEmergencyNourishmentName"
        Me.lblEmergencyNourishmentName.Size = New System.Drawing.Size(80, 16)
        Me.lblEmergencyNourishmentName.TabIndex = 0
        Me.lblEmergencyNourishmentName.Text = "Name:"
        '
        'cmdSave
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdSave.Appearance = Appearance1
        Me.cmdSave.Location = New System.Drawing.Point(415, 7)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(64, 24)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "&Save"
        Me.ToolTip1.SetToolTip(Me.cmdSave, "Save changes made to current scenario")
        '
        'cmdClose
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Control
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdClose.Appearance = Appearance2
        Me.cmdClose.Location = New System.Drawing.Point(607, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 9
        Me.cmdClose.Text = "&Close"
        Me.ToolTip1.SetToolTip(Me.cmdClose, "Close form")
        '
        'cmdDataCheck
        '
        Appearance3.BackColor = System.Drawing.SystemColors.Control
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdDataCheck.Appearance = Appearance3
        Me.cmdDataCheck.Location = New System.Drawing.Point(479, 7)
        Me.cmdDataCheck.Name = "cmdDataCheck"
        Me.cmdDataCheck.Size = New System.Drawing.Size(64, 24)
        Me.cmdDataCheck.TabIndex = 10
        Me.cmdDataCheck.Text = "C&heck"
        Me.ToolTip1.SetToolTip(Me.cmdDataCheck, "Run data validation check using current scenario")
        '
        'cmdRun
        '
        Appearance4.BackColor = System.Drawing.SystemColors.Control
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdRun.Appearance = Appearance4
        Me.cmdRun.Location = New System.Drawing.Point(543, 7)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(64, 24)
        Me.cmdRun.TabIndex = 11
        Me.cmdRun.Text = "&Run"
        Me.ToolTip1.SetToolTip(Me.cmdRun, "Run a simulation using current scenario")
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdDelete)
        Me.panButtons.Controls.Add(Me.cmdAdd)
        Me.panButtons.Controls.Add(Me.cmdSave)
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Controls.Add(Me.cmdDataCheck)
        Me.panButtons.Controls.Add(Me.cmdRun)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 443)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(678, 40)
        Me.panButtons.TabIndex = 12
        '
        'cmdDelete
        '
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdDelete.Appearance = Appearance5
        Me.cmdDelete.Location = New System.Drawing.Point(351, 7)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(64, 24)
        Me.cmdDelete.TabIndex = 13
        Me.cmdDelete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.cmdDelete, "Delete current scenario")
        '
        'cmdAdd
        '
        Appearance6.BackColor = System.Drawing.SystemColors.Control
        Appearance6.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdAdd.Appearance = Appearance6
        Me.cmdAdd.Location = New System.Drawing.Point(287, 7)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(64, 24)
        Me.cmdAdd.TabIndex = 12
        Me.cmdAdd.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.cmdAdd, "Add new scenario")
        '
        'frmSelectScenario
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(678, 483)
        Me.Controls.Add(Me.gbEmergencyNourishment)
        Me.Controls.Add(Me.gbPlannedNourishment)
        Me.Controls.Add(Me.gbOutputLevel)
        Me.Controls.Add(Me.gbScenarioData)
        Me.Controls.Add(Me.txtScenarioDescription)
        Me.Controls.Add(Me.lblScenarioDescription)
        Me.Controls.Add(Me.cboScenarios)
        Me.Controls.Add(Me.lblScenarioName)
        Me.Controls.Add(Me.panButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectScenario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scenario"
        Me.gbScenarioData.ResumeLayout(False)
        Me.gbOutputLevel.ResumeLayout(False)
        Me.gbPlannedNourishment.ResumeLayout(False)
        Me.gbEmergencyNourishment.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

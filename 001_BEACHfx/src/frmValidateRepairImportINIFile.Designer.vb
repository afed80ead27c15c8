Partial Class frmValidateRepairImportINIFile
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmValidateRepairImportINIFile))
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdWriteFile = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.gbDamageElementVariables = New System.Windows.Forms.GroupBox()
        Me.lblFoundationTypeWarn = New System.Windows.Forms.Label()
        Me.lblConstructionTypeWarn = New System.Windows.Forms.Label()
        Me.cmdLocateFoundationTypes = New Infragistics.Win.Misc.UltraButton()
        Me.txtFoundationTypes = New System.Windows.Forms.TextBox()
        Me.cmdLocateDamageElementTypes = New Infragistics.Win.Misc.UltraButton()
        Me.txtDamageElementTypes = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdLocateConstructionTypes = New Infragistics.Win.Misc.UltraButton()
        Me.txtConstructionTypes = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdLocateArmorTypesTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtArmorTypes = New System.Windows.Forms.TextBox()
        Me.lblArmorTypeWarn = New System.Windows.Forms.Label()
        Me.lblDETypeWarn = New System.Windows.Forms.Label()
        Me.txtINIFilePath = New System.Windows.Forms.TextBox()
        Me.lblINIFilePath = New System.Windows.Forms.Label()
        Me.cmdLocateINIFile = New Infragistics.Win.Misc.UltraButton()
        Me.gbNourishmentAlternatives = New System.Windows.Forms.GroupBox()
        Me.cmdLocateBlackoutWindows = New Infragistics.Win.Misc.UltraButton()
        Me.lblBlackoutWindowsWarn = New System.Windows.Forms.Label()
        Me.txtBlackoutWindows = New System.Windows.Forms.TextBox()
        Me.lblBlackoutWindows = New System.Windows.Forms.Label()
        Me.lblPNAWarn = New System.Windows.Forms.Label()
        Me.txtEmergencyNourishmentAlts = New System.Windows.Forms.TextBox()
        Me.lblPNA = New System.Windows.Forms.Label()
        Me.lblENA = New System.Windows.Forms.Label()
        Me.cmdLocatePlannedNourishmentAlts = New Infragistics.Win.Misc.UltraButton()
        Me.txtPlannedNourishmentAlts = New System.Windows.Forms.TextBox()
        Me.cmdLocateEmergencyNourishmentAlts = New Infragistics.Win.Misc.UltraButton()
        Me.lblENAWarn = New System.Windows.Forms.Label()
        Me.cmdLocateConfigurationSettings = New Infragistics.Win.Misc.UltraButton()
        Me.cmdLocateOutputLevels = New Infragistics.Win.Misc.UltraButton()
        Me.cmdLocateStormSeasons = New Infragistics.Win.Misc.UltraButton()
        Me.txtConfigurationSettings = New System.Windows.Forms.TextBox()
        Me.txtOutputLevels = New System.Windows.Forms.TextBox()
        Me.txtStormSeasons = New System.Windows.Forms.TextBox()
        Me.lblConfigurationSettings = New System.Windows.Forms.Label()
        Me.lblOutputLevel = New System.Windows.Forms.Label()
        Me.lblStormSeasons = New System.Windows.Forms.Label()
        Me.lblStormSeasonsWarn = New System.Windows.Forms.Label()
        Me.lblConfigurationSettingsWarn = New System.Windows.Forms.Label()
        Me.lblOutputLevelsWarn = New System.Windows.Forms.Label()
        Me.gbNourishmentAlts = New System.Windows.Forms.GroupBox()
        Me.cmdLocateRPRTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.txtRPR = New System.Windows.Forms.TextBox()
        Me.lblPlanformRate = New System.Windows.Forms.Label()
        Me.lblReachENA = New System.Windows.Forms.Label()
        Me.txtPNA = New System.Windows.Forms.TextBox()
        Me.lblReachPNA = New System.Windows.Forms.Label()
        Me.cmdLocateENATemplate = New Infragistics.Win.Misc.UltraButton()
        Me.txtENA = New System.Windows.Forms.TextBox()
        Me.cmdLocatePNATemplate = New Infragistics.Win.Misc.UltraButton()
        Me.lblReachENAWarn = New System.Windows.Forms.Label()
        Me.lblReachPNAWarn = New System.Windows.Forms.Label()
        Me.lblReachPlanformRateWarn = New System.Windows.Forms.Label()
        Me.gbStorms = New System.Windows.Forms.GroupBox()
        Me.lblSpecificStormsWarn = New System.Windows.Forms.Label()
        Me.txtStorms = New System.Windows.Forms.TextBox()
        Me.lblSpecificStorms = New System.Windows.Forms.Label()
        Me.lblStorms = New System.Windows.Forms.Label()
        Me.cmdLocateSpecificStorms = New Infragistics.Win.Misc.UltraButton()
        Me.txtSpecificStorms = New System.Windows.Forms.TextBox()
        Me.cmdLocateStorms = New Infragistics.Win.Misc.UltraButton()
        Me.lblStormsWarn = New System.Windows.Forms.Label()
        Me.gbDamageFunctions = New System.Windows.Forms.GroupBox()
        Me.txtDamageFunctionMatrix = New System.Windows.Forms.TextBox()
        Me.lblDamageFunctionMatrixWarn = New System.Windows.Forms.Label()
        Me.txtDamageFunctions = New System.Windows.Forms.TextBox()
        Me.lblDamageFunctionMatrix = New System.Windows.Forms.Label()
        Me.lblDamageFunctions = New System.Windows.Forms.Label()
        Me.cmdLocateDamageFunctionMatrix = New Infragistics.Win.Misc.UltraButton()
        Me.cmdLocateDamageFunctions = New Infragistics.Win.Misc.UltraButton()
        Me.lblDamageFunctionsWarn = New System.Windows.Forms.Label()
        Me.lblScenarios = New System.Windows.Forms.Label()
        Me.lblSubmergedProfiles = New System.Windows.Forms.Label()
        Me.txtSubmergedProfiles = New System.Windows.Forms.TextBox()
        Me.txtScenarios = New System.Windows.Forms.TextBox()
        Me.cmdLocateSubmergedProfiles = New Infragistics.Win.Misc.UltraButton()
        Me.cmdLocateScenarios = New Infragistics.Win.Misc.UltraButton()
        Me.lblScenariosWarn = New System.Windows.Forms.Label()
        Me.lblSubmergedProfilesWarn = New System.Windows.Forms.Label()
        Me.gbShorelineStructures = New System.Windows.Forms.GroupBox()
        Me.lblDamageElementsWarn = New System.Windows.Forms.Label()
        Me.lblReachesWarn = New System.Windows.Forms.Label()
        Me.cmdLocateDamageElements = New Infragistics.Win.Misc.UltraButton()
        Me.txtDamageElements = New System.Windows.Forms.TextBox()
        Me.cmdLocateLots = New Infragistics.Win.Misc.UltraButton()
        Me.txtLots = New System.Windows.Forms.TextBox()
        Me.lblDamageElements = New System.Windows.Forms.Label()
        Me.lblLots = New System.Windows.Forms.Label()
        Me.cmdLocateReaches = New Infragistics.Win.Misc.UltraButton()
        Me.txtReaches = New System.Windows.Forms.TextBox()
        Me.lblReaches = New System.Windows.Forms.Label()
        Me.cmdLocateProfiles = New Infragistics.Win.Misc.UltraButton()
        Me.lblProfiles = New System.Windows.Forms.Label()
        Me.txtProfiles = New System.Windows.Forms.TextBox()
        Me.lblProfilesWarn = New System.Windows.Forms.Label()
        Me.lblLotsWarn = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ttINIFile = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttArmorTypes = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttConstructionTypes = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttDETypes = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttFoundationTypes = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttENA = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttPNA = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttBlackoutWindows = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttStormSeasons = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttOutputLevels = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttConfigurationSettings = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttReachPNA = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttReachENA = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttRPR = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttProfiles = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttReaches = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttLots = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttDamageElements = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttStorms = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttSpecificStorms = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttDamageFunctions = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttDamageFunctionMatrix = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttScenarios = New System.Windows.Forms.ToolTip(Me.components)
        Me.ttSubmergedProfiles = New System.Windows.Forms.ToolTip(Me.components)
        Me.panButtons.SuspendLayout()
        Me.gbDamageElementVariables.SuspendLayout()
        Me.gbNourishmentAlternatives.SuspendLayout()
        Me.gbNourishmentAlts.SuspendLayout()
        Me.gbStorms.SuspendLayout()
        Me.gbDamageFunctions.SuspendLayout()
        Me.gbShorelineStructures.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdWriteFile)
        Me.panButtons.Controls.Add(Me.cmdCancel)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 589)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(984, 40)
        Me.panButtons.TabIndex = 79
        '
        'cmdWriteFile
        '
        Me.cmdWriteFile.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdWriteFile.Enabled = False
        Me.cmdWriteFile.Location = New System.Drawing.Point(824, 8)
        Me.cmdWriteFile.Name = "cmdWriteFile"
        Me.cmdWriteFile.Size = New System.Drawing.Size(64, 24)
        Me.cmdWriteFile.TabIndex = 16
        Me.cmdWriteFile.Text = "&Generate/Repair"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdCancel.Location = New System.Drawing.Point(888, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 24)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "&Close"
        '
        'gbDamageElementVariables
        '
        Me.gbDamageElementVariables.Controls.Add(Me.lblFoundationTypeWarn)
        Me.gbDamageElementVariables.Controls.Add(Me.lblConstructionTypeWarn)
        Me.gbDamageElementVariables.Controls.Add(Me.cmdLocateFoundationTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.txtFoundationTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.cmdLocateDamageElementTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.txtDamageElementTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.Label4)
        Me.gbDamageElementVariables.Controls.Add(Me.Label3)
        Me.gbDamageElementVariables.Controls.Add(Me.cmdLocateConstructionTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.txtConstructionTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.Label2)
        Me.gbDamageElementVariables.Controls.Add(Me.cmdLocateArmorTypesTemplate)
        Me.gbDamageElementVariables.Controls.Add(Me.Label1)
        Me.gbDamageElementVariables.Controls.Add(Me.txtArmorTypes)
        Me.gbDamageElementVariables.Controls.Add(Me.lblArmorTypeWarn)
        Me.gbDamageElementVariables.Controls.Add(Me.lblDETypeWarn)
        Me.gbDamageElementVariables.Location = New System.Drawing.Point(8, 48)
        Me.gbDamageElementVariables.Name = "gbDamageElementVariables"
        Me.gbDamageElementVariables.Size = New System.Drawing.Size(480, 160)
        Me.gbDamageElementVariables.TabIndex = 80
        Me.gbDamageElementVariables.TabStop = False
        Me.gbDamageElementVariables.Text = "Damage Element Variables"
        '
        'lblFoundationTypeWarn
        '
        Me.lblFoundationTypeWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFoundationTypeWarn.ForeColor = System.Drawing.Color.Red
        Me.lblFoundationTypeWarn.Location = New System.Drawing.Point(416, 120)
        Me.lblFoundationTypeWarn.Name = "lblFoundationTypeWarn"
        Me.lblFoundationTypeWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblFoundationTypeWarn.TabIndex = 87
        Me.lblFoundationTypeWarn.Text = "*"
        Me.lblFoundationTypeWarn.Visible = False
        '
        'lblConstructionTypeWarn
        '
        Me.lblConstructionTypeWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConstructionTypeWarn.ForeColor = System.Drawing.Color.Red
        Me.lblConstructionTypeWarn.Location = New System.Drawing.Point(416, 56)
        Me.lblConstructionTypeWarn.Name = "lblConstructionTypeWarn"
        Me.lblConstructionTypeWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblConstructionTypeWarn.TabIndex = 86
        Me.lblConstructionTypeWarn.Text = "*"
        Me.lblConstructionTypeWarn.Visible = False
        '
        'cmdLocateFoundationTypes
        '
        Appearance31.TextHAlignAsString = "Left"
        Appearance31.TextVAlignAsString = "Bottom"
        Me.cmdLocateFoundationTypes.Appearance = Appearance31
        Me.cmdLocateFoundationTypes.Location = New System.Drawing.Point(440, 124)
        Me.cmdLocateFoundationTypes.Name = "cmdLocateFoundationTypes"
        Me.cmdLocateFoundationTypes.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateFoundationTypes.TabIndex = 29
        Me.cmdLocateFoundationTypes.Text = "..."
        '
        'txtFoundationTypes
        '
        Me.txtFoundationTypes.BackColor = System.Drawing.SystemColors.Window
        Me.txtFoundationTypes.Location = New System.Drawing.Point(160, 120)
        Me.txtFoundationTypes.Name = "txtFoundationTypes"
        Me.txtFoundationTypes.ReadOnly = True
        Me.txtFoundationTypes.Size = New System.Drawing.Size(256, 20)
        Me.txtFoundationTypes.TabIndex = 28
        '
        'cmdLocateDamageElementTypes
        '
        Appearance32.TextHAlignAsString = "Left"
        Appearance32.TextVAlignAsString = "Bottom"
        Me.cmdLocateDamageElementTypes.Appearance = Appearance32
        Me.cmdLocateDamageElementTypes.Location = New System.Drawing.Point(440, 92)
        Me.cmdLocateDamageElementTypes.Name = "cmdLocateDamageElementTypes"
        Me.cmdLocateDamageElementTypes.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateDamageElementTypes.TabIndex = 27
        Me.cmdLocateDamageElementTypes.Text = "..."
        '
        'txtDamageElementTypes
        '
        Me.txtDamageElementTypes.BackColor = System.Drawing.SystemColors.Window
        Me.txtDamageElementTypes.Location = New System.Drawing.Point(160, 88)
        Me.txtDamageElementTypes.Name = "txtDamageElementTypes"
        Me.txtDamageElementTypes.ReadOnly = True
        Me.txtDamageElementTypes.Size = New System.Drawing.Size(256, 20)
        Me.txtDamageElementTypes.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Foundation Types: "
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Damage Element Types: "
        '
        'cmdLocateConstructionTypes
        '
        Appearance33.TextHAlignAsString = "Left"
        Appearance33.TextVAlignAsString = "Bottom"
        Me.cmdLocateConstructionTypes.Appearance = Appearance33
        Me.cmdLocateConstructionTypes.Location = New System.Drawing.Point(440, 60)
        Me.cmdLocateConstructionTypes.Name = "cmdLocateConstructionTypes"
        Me.cmdLocateConstructionTypes.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateConstructionTypes.TabIndex = 23
        Me.cmdLocateConstructionTypes.Text = "..."
        '
        'txtConstructionTypes
        '
        Me.txtConstructionTypes.BackColor = System.Drawing.SystemColors.Window
        Me.txtConstructionTypes.Location = New System.Drawing.Point(160, 56)
        Me.txtConstructionTypes.Name = "txtConstructionTypes"
        Me.txtConstructionTypes.ReadOnly = True
        Me.txtConstructionTypes.Size = New System.Drawing.Size(256, 20)
        Me.txtConstructionTypes.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Construction Types: "
        '
        'cmdLocateArmorTypesTemplate
        '
        Appearance34.TextHAlignAsString = "Left"
        Appearance34.TextVAlignAsString = "Bottom"
        Me.cmdLocateArmorTypesTemplate.Appearance = Appearance34
        Me.cmdLocateArmorTypesTemplate.Location = New System.Drawing.Point(440, 28)
        Me.cmdLocateArmorTypesTemplate.Name = "cmdLocateArmorTypesTemplate"
        Me.cmdLocateArmorTypesTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateArmorTypesTemplate.TabIndex = 20
        Me.cmdLocateArmorTypesTemplate.Text = "..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Amor Types: "
        '
        'txtArmorTypes
        '
        Me.txtArmorTypes.BackColor = System.Drawing.SystemColors.Window
        Me.txtArmorTypes.Location = New System.Drawing.Point(160, 24)
        Me.txtArmorTypes.Name = "txtArmorTypes"
        Me.txtArmorTypes.ReadOnly = True
        Me.txtArmorTypes.Size = New System.Drawing.Size(256, 20)
        Me.txtArmorTypes.TabIndex = 16
        '
        'lblArmorTypeWarn
        '
        Me.lblArmorTypeWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArmorTypeWarn.ForeColor = System.Drawing.Color.Red
        Me.lblArmorTypeWarn.Location = New System.Drawing.Point(416, 24)
        Me.lblArmorTypeWarn.Name = "lblArmorTypeWarn"
        Me.lblArmorTypeWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblArmorTypeWarn.TabIndex = 85
        Me.lblArmorTypeWarn.Text = "*"
        Me.lblArmorTypeWarn.Visible = False
        '
        'lblDETypeWarn
        '
        Me.lblDETypeWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDETypeWarn.ForeColor = System.Drawing.Color.Red
        Me.lblDETypeWarn.Location = New System.Drawing.Point(416, 88)
        Me.lblDETypeWarn.Name = "lblDETypeWarn"
        Me.lblDETypeWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblDETypeWarn.TabIndex = 86
        Me.lblDETypeWarn.Text = "*"
        Me.lblDETypeWarn.Visible = False
        '
        'txtINIFilePath
        '
        Me.txtINIFilePath.BackColor = System.Drawing.SystemColors.Window
        Me.txtINIFilePath.Location = New System.Drawing.Point(168, 16)
        Me.txtINIFilePath.Name = "txtINIFilePath"
        Me.txtINIFilePath.ReadOnly = True
        Me.txtINIFilePath.Size = New System.Drawing.Size(256, 20)
        Me.txtINIFilePath.TabIndex = 81
        '
        'lblINIFilePath
        '
        Me.lblINIFilePath.Location = New System.Drawing.Point(24, 16)
        Me.lblINIFilePath.Name = "lblINIFilePath"
        Me.lblINIFilePath.Size = New System.Drawing.Size(120, 16)
        Me.lblINIFilePath.TabIndex = 82
        Me.lblINIFilePath.Text = "INI File Location: "
        '
        'cmdLocateINIFile
        '
        Appearance35.TextHAlignAsString = "Left"
        Appearance35.TextVAlignAsString = "Bottom"
        Me.cmdLocateINIFile.Appearance = Appearance35
        Me.cmdLocateINIFile.Location = New System.Drawing.Point(448, 16)
        Me.cmdLocateINIFile.Name = "cmdLocateINIFile"
        Me.cmdLocateINIFile.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateINIFile.TabIndex = 83
        Me.cmdLocateINIFile.Text = "..."
        '
        'gbNourishmentAlternatives
        '
        Me.gbNourishmentAlternatives.Controls.Add(Me.cmdLocateBlackoutWindows)
        Me.gbNourishmentAlternatives.Controls.Add(Me.lblBlackoutWindowsWarn)
        Me.gbNourishmentAlternatives.Controls.Add(Me.txtBlackoutWindows)
        Me.gbNourishmentAlternatives.Controls.Add(Me.lblBlackoutWindows)
        Me.gbNourishmentAlternatives.Controls.Add(Me.lblPNAWarn)
        Me.gbNourishmentAlternatives.Controls.Add(Me.txtEmergencyNourishmentAlts)
        Me.gbNourishmentAlternatives.Controls.Add(Me.lblPNA)
        Me.gbNourishmentAlternatives.Controls.Add(Me.lblENA)
        Me.gbNourishmentAlternatives.Controls.Add(Me.cmdLocatePlannedNourishmentAlts)
        Me.gbNourishmentAlternatives.Controls.Add(Me.txtPlannedNourishmentAlts)
        Me.gbNourishmentAlternatives.Controls.Add(Me.cmdLocateEmergencyNourishmentAlts)
        Me.gbNourishmentAlternatives.Controls.Add(Me.lblENAWarn)
        Me.gbNourishmentAlternatives.Location = New System.Drawing.Point(8, 216)
        Me.gbNourishmentAlternatives.Name = "gbNourishmentAlternatives"
        Me.gbNourishmentAlternatives.Size = New System.Drawing.Size(480, 120)
        Me.gbNourishmentAlternatives.TabIndex = 84
        Me.gbNourishmentAlternatives.TabStop = False
        Me.gbNourishmentAlternatives.Text = "Nourishment Alternatives"
        '
        'cmdLocateBlackoutWindows
        '
        Appearance36.TextHAlignAsString = "Left"
        Appearance36.TextVAlignAsString = "Bottom"
        Me.cmdLocateBlackoutWindows.Appearance = Appearance36
        Me.cmdLocateBlackoutWindows.Location = New System.Drawing.Point(440, 88)
        Me.cmdLocateBlackoutWindows.Name = "cmdLocateBlackoutWindows"
        Me.cmdLocateBlackoutWindows.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateBlackoutWindows.TabIndex = 91
        Me.cmdLocateBlackoutWindows.Text = "..."
        '
        'lblBlackoutWindowsWarn
        '
        Me.lblBlackoutWindowsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlackoutWindowsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblBlackoutWindowsWarn.Location = New System.Drawing.Point(416, 88)
        Me.lblBlackoutWindowsWarn.Name = "lblBlackoutWindowsWarn"
        Me.lblBlackoutWindowsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblBlackoutWindowsWarn.TabIndex = 90
        Me.lblBlackoutWindowsWarn.Text = "*"
        Me.lblBlackoutWindowsWarn.Visible = False
        '
        'txtBlackoutWindows
        '
        Me.txtBlackoutWindows.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlackoutWindows.Location = New System.Drawing.Point(160, 88)
        Me.txtBlackoutWindows.Name = "txtBlackoutWindows"
        Me.txtBlackoutWindows.ReadOnly = True
        Me.txtBlackoutWindows.Size = New System.Drawing.Size(256, 20)
        Me.txtBlackoutWindows.TabIndex = 89
        '
        'lblBlackoutWindows
        '
        Me.lblBlackoutWindows.Location = New System.Drawing.Point(16, 88)
        Me.lblBlackoutWindows.Name = "lblBlackoutWindows"
        Me.lblBlackoutWindows.Size = New System.Drawing.Size(112, 16)
        Me.lblBlackoutWindows.TabIndex = 88
        Me.lblBlackoutWindows.Text = "Blackout Windows: "
        '
        'lblPNAWarn
        '
        Me.lblPNAWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPNAWarn.ForeColor = System.Drawing.Color.Red
        Me.lblPNAWarn.Location = New System.Drawing.Point(416, 52)
        Me.lblPNAWarn.Name = "lblPNAWarn"
        Me.lblPNAWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblPNAWarn.TabIndex = 87
        Me.lblPNAWarn.Text = "*"
        Me.lblPNAWarn.Visible = False
        '
        'txtEmergencyNourishmentAlts
        '
        Me.txtEmergencyNourishmentAlts.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmergencyNourishmentAlts.Location = New System.Drawing.Point(160, 20)
        Me.txtEmergencyNourishmentAlts.Name = "txtEmergencyNourishmentAlts"
        Me.txtEmergencyNourishmentAlts.ReadOnly = True
        Me.txtEmergencyNourishmentAlts.Size = New System.Drawing.Size(256, 20)
        Me.txtEmergencyNourishmentAlts.TabIndex = 20
        '
        'lblPNA
        '
        Me.lblPNA.Location = New System.Drawing.Point(16, 56)
        Me.lblPNA.Name = "lblPNA"
        Me.lblPNA.Size = New System.Drawing.Size(112, 16)
        Me.lblPNA.TabIndex = 34
        Me.lblPNA.Text = "Planned Alternatives: "
        '
        'lblENA
        '
        Me.lblENA.Location = New System.Drawing.Point(16, 24)
        Me.lblENA.Name = "lblENA"
        Me.lblENA.Size = New System.Drawing.Size(128, 16)
        Me.lblENA.TabIndex = 33
        Me.lblENA.Text = "Emergency Alternatives: "
        '
        'cmdLocatePlannedNourishmentAlts
        '
        Appearance37.TextHAlignAsString = "Left"
        Appearance37.TextVAlignAsString = "Bottom"
        Me.cmdLocatePlannedNourishmentAlts.Appearance = Appearance37
        Me.cmdLocatePlannedNourishmentAlts.Location = New System.Drawing.Point(440, 56)
        Me.cmdLocatePlannedNourishmentAlts.Name = "cmdLocatePlannedNourishmentAlts"
        Me.cmdLocatePlannedNourishmentAlts.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocatePlannedNourishmentAlts.TabIndex = 32
        Me.cmdLocatePlannedNourishmentAlts.Text = "..."
        '
        'txtPlannedNourishmentAlts
        '
        Me.txtPlannedNourishmentAlts.BackColor = System.Drawing.SystemColors.Window
        Me.txtPlannedNourishmentAlts.Location = New System.Drawing.Point(160, 52)
        Me.txtPlannedNourishmentAlts.Name = "txtPlannedNourishmentAlts"
        Me.txtPlannedNourishmentAlts.ReadOnly = True
        Me.txtPlannedNourishmentAlts.Size = New System.Drawing.Size(256, 20)
        Me.txtPlannedNourishmentAlts.TabIndex = 31
        '
        'cmdLocateEmergencyNourishmentAlts
        '
        Appearance38.TextHAlignAsString = "Left"
        Appearance38.TextVAlignAsString = "Bottom"
        Me.cmdLocateEmergencyNourishmentAlts.Appearance = Appearance38
        Me.cmdLocateEmergencyNourishmentAlts.Location = New System.Drawing.Point(440, 24)
        Me.cmdLocateEmergencyNourishmentAlts.Name = "cmdLocateEmergencyNourishmentAlts"
        Me.cmdLocateEmergencyNourishmentAlts.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateEmergencyNourishmentAlts.TabIndex = 30
        Me.cmdLocateEmergencyNourishmentAlts.Text = "..."
        '
        'lblENAWarn
        '
        Me.lblENAWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblENAWarn.ForeColor = System.Drawing.Color.Red
        Me.lblENAWarn.Location = New System.Drawing.Point(416, 20)
        Me.lblENAWarn.Name = "lblENAWarn"
        Me.lblENAWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblENAWarn.TabIndex = 86
        Me.lblENAWarn.Text = "*"
        Me.lblENAWarn.Visible = False
        '
        'cmdLocateConfigurationSettings
        '
        Appearance39.TextHAlignAsString = "Left"
        Appearance39.TextVAlignAsString = "Bottom"
        Me.cmdLocateConfigurationSettings.Appearance = Appearance39
        Me.cmdLocateConfigurationSettings.Location = New System.Drawing.Point(448, 416)
        Me.cmdLocateConfigurationSettings.Name = "cmdLocateConfigurationSettings"
        Me.cmdLocateConfigurationSettings.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateConfigurationSettings.TabIndex = 96
        Me.cmdLocateConfigurationSettings.Text = "..."
        '
        'cmdLocateOutputLevels
        '
        Appearance40.TextHAlignAsString = "Left"
        Appearance40.TextVAlignAsString = "Bottom"
        Me.cmdLocateOutputLevels.Appearance = Appearance40
        Me.cmdLocateOutputLevels.Location = New System.Drawing.Point(448, 384)
        Me.cmdLocateOutputLevels.Name = "cmdLocateOutputLevels"
        Me.cmdLocateOutputLevels.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateOutputLevels.TabIndex = 95
        Me.cmdLocateOutputLevels.Text = "..."
        '
        'cmdLocateStormSeasons
        '
        Appearance41.TextHAlignAsString = "Left"
        Appearance41.TextVAlignAsString = "Bottom"
        Me.cmdLocateStormSeasons.Appearance = Appearance41
        Me.cmdLocateStormSeasons.Location = New System.Drawing.Point(448, 352)
        Me.cmdLocateStormSeasons.Name = "cmdLocateStormSeasons"
        Me.cmdLocateStormSeasons.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateStormSeasons.TabIndex = 94
        Me.cmdLocateStormSeasons.Text = "..."
        '
        'txtConfigurationSettings
        '
        Me.txtConfigurationSettings.BackColor = System.Drawing.SystemColors.Window
        Me.txtConfigurationSettings.Location = New System.Drawing.Point(168, 416)
        Me.txtConfigurationSettings.Name = "txtConfigurationSettings"
        Me.txtConfigurationSettings.ReadOnly = True
        Me.txtConfigurationSettings.Size = New System.Drawing.Size(256, 20)
        Me.txtConfigurationSettings.TabIndex = 93
        '
        'txtOutputLevels
        '
        Me.txtOutputLevels.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutputLevels.Location = New System.Drawing.Point(168, 384)
        Me.txtOutputLevels.Name = "txtOutputLevels"
        Me.txtOutputLevels.ReadOnly = True
        Me.txtOutputLevels.Size = New System.Drawing.Size(256, 20)
        Me.txtOutputLevels.TabIndex = 92
        '
        'txtStormSeasons
        '
        Me.txtStormSeasons.BackColor = System.Drawing.SystemColors.Window
        Me.txtStormSeasons.Location = New System.Drawing.Point(168, 352)
        Me.txtStormSeasons.Name = "txtStormSeasons"
        Me.txtStormSeasons.ReadOnly = True
        Me.txtStormSeasons.Size = New System.Drawing.Size(256, 20)
        Me.txtStormSeasons.TabIndex = 91
        '
        'lblConfigurationSettings
        '
        Me.lblConfigurationSettings.Location = New System.Drawing.Point(16, 416)
        Me.lblConfigurationSettings.Name = "lblConfigurationSettings"
        Me.lblConfigurationSettings.Size = New System.Drawing.Size(128, 16)
        Me.lblConfigurationSettings.TabIndex = 90
        Me.lblConfigurationSettings.Text = "Configuration Settings: "
        '
        'lblOutputLevel
        '
        Me.lblOutputLevel.Location = New System.Drawing.Point(16, 384)
        Me.lblOutputLevel.Name = "lblOutputLevel"
        Me.lblOutputLevel.Size = New System.Drawing.Size(88, 16)
        Me.lblOutputLevel.TabIndex = 89
        Me.lblOutputLevel.Text = "Output Levels: "
        '
        'lblStormSeasons
        '
        Me.lblStormSeasons.Location = New System.Drawing.Point(16, 352)
        Me.lblStormSeasons.Name = "lblStormSeasons"
        Me.lblStormSeasons.Size = New System.Drawing.Size(104, 16)
        Me.lblStormSeasons.TabIndex = 88
        Me.lblStormSeasons.Text = "Storm Seasons: "
        '
        'lblStormSeasonsWarn
        '
        Me.lblStormSeasonsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStormSeasonsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblStormSeasonsWarn.Location = New System.Drawing.Point(424, 352)
        Me.lblStormSeasonsWarn.Name = "lblStormSeasonsWarn"
        Me.lblStormSeasonsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblStormSeasonsWarn.TabIndex = 98
        Me.lblStormSeasonsWarn.Text = "*"
        Me.lblStormSeasonsWarn.Visible = False
        '
        'lblConfigurationSettingsWarn
        '
        Me.lblConfigurationSettingsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigurationSettingsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblConfigurationSettingsWarn.Location = New System.Drawing.Point(424, 416)
        Me.lblConfigurationSettingsWarn.Name = "lblConfigurationSettingsWarn"
        Me.lblConfigurationSettingsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblConfigurationSettingsWarn.TabIndex = 99
        Me.lblConfigurationSettingsWarn.Text = "*"
        Me.lblConfigurationSettingsWarn.Visible = False
        '
        'lblOutputLevelsWarn
        '
        Me.lblOutputLevelsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputLevelsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblOutputLevelsWarn.Location = New System.Drawing.Point(424, 384)
        Me.lblOutputLevelsWarn.Name = "lblOutputLevelsWarn"
        Me.lblOutputLevelsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblOutputLevelsWarn.TabIndex = 100
        Me.lblOutputLevelsWarn.Text = "*"
        Me.lblOutputLevelsWarn.Visible = False
        '
        'gbNourishmentAlts
        '
        Me.gbNourishmentAlts.Controls.Add(Me.cmdLocateRPRTemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.txtRPR)
        Me.gbNourishmentAlts.Controls.Add(Me.lblPlanformRate)
        Me.gbNourishmentAlts.Controls.Add(Me.lblReachENA)
        Me.gbNourishmentAlts.Controls.Add(Me.txtPNA)
        Me.gbNourishmentAlts.Controls.Add(Me.lblReachPNA)
        Me.gbNourishmentAlts.Controls.Add(Me.cmdLocateENATemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.txtENA)
        Me.gbNourishmentAlts.Controls.Add(Me.cmdLocatePNATemplate)
        Me.gbNourishmentAlts.Controls.Add(Me.lblReachENAWarn)
        Me.gbNourishmentAlts.Controls.Add(Me.lblReachPNAWarn)
        Me.gbNourishmentAlts.Controls.Add(Me.lblReachPlanformRateWarn)
        Me.gbNourishmentAlts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbNourishmentAlts.Location = New System.Drawing.Point(8, 456)
        Me.gbNourishmentAlts.Name = "gbNourishmentAlts"
        Me.gbNourishmentAlts.Size = New System.Drawing.Size(488, 120)
        Me.gbNourishmentAlts.TabIndex = 101
        Me.gbNourishmentAlts.TabStop = False
        Me.gbNourishmentAlts.Text = "Reach Nourishment Alternative Data"
        '
        'cmdLocateRPRTemplate
        '
        Appearance42.TextHAlignAsString = "Left"
        Appearance42.TextVAlignAsString = "Bottom"
        Me.cmdLocateRPRTemplate.Appearance = Appearance42
        Me.cmdLocateRPRTemplate.Location = New System.Drawing.Point(440, 88)
        Me.cmdLocateRPRTemplate.Name = "cmdLocateRPRTemplate"
        Me.cmdLocateRPRTemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateRPRTemplate.TabIndex = 26
        Me.cmdLocateRPRTemplate.Text = "..."
        '
        'txtRPR
        '
        Me.txtRPR.BackColor = System.Drawing.SystemColors.Window
        Me.txtRPR.Location = New System.Drawing.Point(160, 84)
        Me.txtRPR.Name = "txtRPR"
        Me.txtRPR.ReadOnly = True
        Me.txtRPR.Size = New System.Drawing.Size(256, 20)
        Me.txtRPR.TabIndex = 25
        '
        'lblPlanformRate
        '
        Me.lblPlanformRate.Location = New System.Drawing.Point(16, 88)
        Me.lblPlanformRate.Name = "lblPlanformRate"
        Me.lblPlanformRate.Size = New System.Drawing.Size(120, 16)
        Me.lblPlanformRate.TabIndex = 24
        Me.lblPlanformRate.Text = "Reach Planform Rate:"
        '
        'lblReachENA
        '
        Me.lblReachENA.Location = New System.Drawing.Point(16, 56)
        Me.lblReachENA.Name = "lblReachENA"
        Me.lblReachENA.Size = New System.Drawing.Size(72, 16)
        Me.lblReachENA.TabIndex = 23
        Me.lblReachENA.Text = "Reach ENA:"
        '
        'txtPNA
        '
        Me.txtPNA.BackColor = System.Drawing.SystemColors.Window
        Me.txtPNA.Location = New System.Drawing.Point(160, 20)
        Me.txtPNA.Name = "txtPNA"
        Me.txtPNA.ReadOnly = True
        Me.txtPNA.Size = New System.Drawing.Size(256, 20)
        Me.txtPNA.TabIndex = 15
        '
        'lblReachPNA
        '
        Me.lblReachPNA.Location = New System.Drawing.Point(16, 24)
        Me.lblReachPNA.Name = "lblReachPNA"
        Me.lblReachPNA.Size = New System.Drawing.Size(72, 16)
        Me.lblReachPNA.TabIndex = 22
        Me.lblReachPNA.Text = "Reach PNA:"
        '
        'cmdLocateENATemplate
        '
        Appearance43.TextHAlignAsString = "Left"
        Appearance43.TextVAlignAsString = "Bottom"
        Me.cmdLocateENATemplate.Appearance = Appearance43
        Me.cmdLocateENATemplate.Location = New System.Drawing.Point(440, 56)
        Me.cmdLocateENATemplate.Name = "cmdLocateENATemplate"
        Me.cmdLocateENATemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateENATemplate.TabIndex = 21
        Me.cmdLocateENATemplate.Text = "..."
        '
        'txtENA
        '
        Me.txtENA.BackColor = System.Drawing.SystemColors.Window
        Me.txtENA.Location = New System.Drawing.Point(160, 52)
        Me.txtENA.Name = "txtENA"
        Me.txtENA.ReadOnly = True
        Me.txtENA.Size = New System.Drawing.Size(256, 20)
        Me.txtENA.TabIndex = 20
        '
        'cmdLocatePNATemplate
        '
        Appearance44.TextHAlignAsString = "Left"
        Appearance44.TextVAlignAsString = "Bottom"
        Me.cmdLocatePNATemplate.Appearance = Appearance44
        Me.cmdLocatePNATemplate.Location = New System.Drawing.Point(440, 24)
        Me.cmdLocatePNATemplate.Name = "cmdLocatePNATemplate"
        Me.cmdLocatePNATemplate.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocatePNATemplate.TabIndex = 19
        Me.cmdLocatePNATemplate.Text = "..."
        '
        'lblReachENAWarn
        '
        Me.lblReachENAWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReachENAWarn.ForeColor = System.Drawing.Color.Red
        Me.lblReachENAWarn.Location = New System.Drawing.Point(416, 52)
        Me.lblReachENAWarn.Name = "lblReachENAWarn"
        Me.lblReachENAWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblReachENAWarn.TabIndex = 103
        Me.lblReachENAWarn.Text = "*"
        Me.lblReachENAWarn.Visible = False
        '
        'lblReachPNAWarn
        '
        Me.lblReachPNAWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReachPNAWarn.ForeColor = System.Drawing.Color.Red
        Me.lblReachPNAWarn.Location = New System.Drawing.Point(416, 20)
        Me.lblReachPNAWarn.Name = "lblReachPNAWarn"
        Me.lblReachPNAWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblReachPNAWarn.TabIndex = 104
        Me.lblReachPNAWarn.Text = "*"
        Me.lblReachPNAWarn.Visible = False
        '
        'lblReachPlanformRateWarn
        '
        Me.lblReachPlanformRateWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReachPlanformRateWarn.ForeColor = System.Drawing.Color.Red
        Me.lblReachPlanformRateWarn.Location = New System.Drawing.Point(416, 84)
        Me.lblReachPlanformRateWarn.Name = "lblReachPlanformRateWarn"
        Me.lblReachPlanformRateWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblReachPlanformRateWarn.TabIndex = 102
        Me.lblReachPlanformRateWarn.Text = "*"
        Me.lblReachPlanformRateWarn.Visible = False
        '
        'gbStorms
        '
        Me.gbStorms.Controls.Add(Me.lblSpecificStormsWarn)
        Me.gbStorms.Controls.Add(Me.txtStorms)
        Me.gbStorms.Controls.Add(Me.lblSpecificStorms)
        Me.gbStorms.Controls.Add(Me.lblStorms)
        Me.gbStorms.Controls.Add(Me.cmdLocateSpecificStorms)
        Me.gbStorms.Controls.Add(Me.txtSpecificStorms)
        Me.gbStorms.Controls.Add(Me.cmdLocateStorms)
        Me.gbStorms.Controls.Add(Me.lblStormsWarn)
        Me.gbStorms.Location = New System.Drawing.Point(504, 216)
        Me.gbStorms.Name = "gbStorms"
        Me.gbStorms.Size = New System.Drawing.Size(464, 88)
        Me.gbStorms.TabIndex = 102
        Me.gbStorms.TabStop = False
        Me.gbStorms.Text = "Storms"
        '
        'lblSpecificStormsWarn
        '
        Me.lblSpecificStormsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpecificStormsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblSpecificStormsWarn.Location = New System.Drawing.Point(400, 56)
        Me.lblSpecificStormsWarn.Name = "lblSpecificStormsWarn"
        Me.lblSpecificStormsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblSpecificStormsWarn.TabIndex = 87
        Me.lblSpecificStormsWarn.Text = "*"
        Me.lblSpecificStormsWarn.Visible = False
        '
        'txtStorms
        '
        Me.txtStorms.BackColor = System.Drawing.SystemColors.Window
        Me.txtStorms.Location = New System.Drawing.Point(144, 20)
        Me.txtStorms.Name = "txtStorms"
        Me.txtStorms.ReadOnly = True
        Me.txtStorms.Size = New System.Drawing.Size(256, 20)
        Me.txtStorms.TabIndex = 20
        '
        'lblSpecificStorms
        '
        Me.lblSpecificStorms.Location = New System.Drawing.Point(16, 56)
        Me.lblSpecificStorms.Name = "lblSpecificStorms"
        Me.lblSpecificStorms.Size = New System.Drawing.Size(88, 16)
        Me.lblSpecificStorms.TabIndex = 34
        Me.lblSpecificStorms.Text = "Specific Storms:"
        '
        'lblStorms
        '
        Me.lblStorms.Location = New System.Drawing.Point(16, 24)
        Me.lblStorms.Name = "lblStorms"
        Me.lblStorms.Size = New System.Drawing.Size(88, 16)
        Me.lblStorms.TabIndex = 33
        Me.lblStorms.Text = "Storms: "
        '
        'cmdLocateSpecificStorms
        '
        Appearance45.TextHAlignAsString = "Left"
        Appearance45.TextVAlignAsString = "Bottom"
        Me.cmdLocateSpecificStorms.Appearance = Appearance45
        Me.cmdLocateSpecificStorms.Location = New System.Drawing.Point(424, 56)
        Me.cmdLocateSpecificStorms.Name = "cmdLocateSpecificStorms"
        Me.cmdLocateSpecificStorms.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateSpecificStorms.TabIndex = 32
        Me.cmdLocateSpecificStorms.Text = "..."
        '
        'txtSpecificStorms
        '
        Me.txtSpecificStorms.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpecificStorms.Location = New System.Drawing.Point(144, 52)
        Me.txtSpecificStorms.Name = "txtSpecificStorms"
        Me.txtSpecificStorms.ReadOnly = True
        Me.txtSpecificStorms.Size = New System.Drawing.Size(256, 20)
        Me.txtSpecificStorms.TabIndex = 31
        '
        'cmdLocateStorms
        '
        Appearance46.TextHAlignAsString = "Left"
        Appearance46.TextVAlignAsString = "Bottom"
        Me.cmdLocateStorms.Appearance = Appearance46
        Me.cmdLocateStorms.Location = New System.Drawing.Point(424, 24)
        Me.cmdLocateStorms.Name = "cmdLocateStorms"
        Me.cmdLocateStorms.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateStorms.TabIndex = 30
        Me.cmdLocateStorms.Text = "..."
        '
        'lblStormsWarn
        '
        Me.lblStormsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStormsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblStormsWarn.Location = New System.Drawing.Point(400, 24)
        Me.lblStormsWarn.Name = "lblStormsWarn"
        Me.lblStormsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblStormsWarn.TabIndex = 86
        Me.lblStormsWarn.Text = "*"
        Me.lblStormsWarn.Visible = False
        '
        'gbDamageFunctions
        '
        Me.gbDamageFunctions.Controls.Add(Me.txtDamageFunctionMatrix)
        Me.gbDamageFunctions.Controls.Add(Me.lblDamageFunctionMatrixWarn)
        Me.gbDamageFunctions.Controls.Add(Me.txtDamageFunctions)
        Me.gbDamageFunctions.Controls.Add(Me.lblDamageFunctionMatrix)
        Me.gbDamageFunctions.Controls.Add(Me.lblDamageFunctions)
        Me.gbDamageFunctions.Controls.Add(Me.cmdLocateDamageFunctionMatrix)
        Me.gbDamageFunctions.Controls.Add(Me.cmdLocateDamageFunctions)
        Me.gbDamageFunctions.Controls.Add(Me.lblDamageFunctionsWarn)
        Me.gbDamageFunctions.Location = New System.Drawing.Point(504, 320)
        Me.gbDamageFunctions.Name = "gbDamageFunctions"
        Me.gbDamageFunctions.Size = New System.Drawing.Size(464, 88)
        Me.gbDamageFunctions.TabIndex = 103
        Me.gbDamageFunctions.TabStop = False
        Me.gbDamageFunctions.Text = "Damage Functions"
        '
        'txtDamageFunctionMatrix
        '
        Me.txtDamageFunctionMatrix.BackColor = System.Drawing.SystemColors.Window
        Me.txtDamageFunctionMatrix.Location = New System.Drawing.Point(144, 52)
        Me.txtDamageFunctionMatrix.Name = "txtDamageFunctionMatrix"
        Me.txtDamageFunctionMatrix.ReadOnly = True
        Me.txtDamageFunctionMatrix.Size = New System.Drawing.Size(256, 20)
        Me.txtDamageFunctionMatrix.TabIndex = 31
        '
        'lblDamageFunctionMatrixWarn
        '
        Me.lblDamageFunctionMatrixWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDamageFunctionMatrixWarn.ForeColor = System.Drawing.Color.Red
        Me.lblDamageFunctionMatrixWarn.Location = New System.Drawing.Point(400, 56)
        Me.lblDamageFunctionMatrixWarn.Name = "lblDamageFunctionMatrixWarn"
        Me.lblDamageFunctionMatrixWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblDamageFunctionMatrixWarn.TabIndex = 87
        Me.lblDamageFunctionMatrixWarn.Text = "*"
        Me.lblDamageFunctionMatrixWarn.Visible = False
        '
        'txtDamageFunctions
        '
        Me.txtDamageFunctions.BackColor = System.Drawing.SystemColors.Window
        Me.txtDamageFunctions.Location = New System.Drawing.Point(144, 20)
        Me.txtDamageFunctions.Name = "txtDamageFunctions"
        Me.txtDamageFunctions.ReadOnly = True
        Me.txtDamageFunctions.Size = New System.Drawing.Size(256, 20)
        Me.txtDamageFunctions.TabIndex = 20
        '
        'lblDamageFunctionMatrix
        '
        Me.lblDamageFunctionMatrix.Location = New System.Drawing.Point(16, 56)
        Me.lblDamageFunctionMatrix.Name = "lblDamageFunctionMatrix"
        Me.lblDamageFunctionMatrix.Size = New System.Drawing.Size(136, 16)
        Me.lblDamageFunctionMatrix.TabIndex = 34
        Me.lblDamageFunctionMatrix.Text = "Damage Function Matrix:"
        '
        'lblDamageFunctions
        '
        Me.lblDamageFunctions.Location = New System.Drawing.Point(16, 24)
        Me.lblDamageFunctions.Name = "lblDamageFunctions"
        Me.lblDamageFunctions.Size = New System.Drawing.Size(112, 16)
        Me.lblDamageFunctions.TabIndex = 33
        Me.lblDamageFunctions.Text = "Damage Functions:"
        '
        'cmdLocateDamageFunctionMatrix
        '
        Appearance47.TextHAlignAsString = "Left"
        Appearance47.TextVAlignAsString = "Bottom"
        Me.cmdLocateDamageFunctionMatrix.Appearance = Appearance47
        Me.cmdLocateDamageFunctionMatrix.Location = New System.Drawing.Point(424, 56)
        Me.cmdLocateDamageFunctionMatrix.Name = "cmdLocateDamageFunctionMatrix"
        Me.cmdLocateDamageFunctionMatrix.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateDamageFunctionMatrix.TabIndex = 32
        Me.cmdLocateDamageFunctionMatrix.Text = "..."
        '
        'cmdLocateDamageFunctions
        '
        Appearance48.TextHAlignAsString = "Left"
        Appearance48.TextVAlignAsString = "Bottom"
        Me.cmdLocateDamageFunctions.Appearance = Appearance48
        Me.cmdLocateDamageFunctions.Location = New System.Drawing.Point(424, 24)
        Me.cmdLocateDamageFunctions.Name = "cmdLocateDamageFunctions"
        Me.cmdLocateDamageFunctions.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateDamageFunctions.TabIndex = 30
        Me.cmdLocateDamageFunctions.Text = "..."
        '
        'lblDamageFunctionsWarn
        '
        Me.lblDamageFunctionsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDamageFunctionsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblDamageFunctionsWarn.Location = New System.Drawing.Point(400, 24)
        Me.lblDamageFunctionsWarn.Name = "lblDamageFunctionsWarn"
        Me.lblDamageFunctionsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblDamageFunctionsWarn.TabIndex = 86
        Me.lblDamageFunctionsWarn.Text = "*"
        Me.lblDamageFunctionsWarn.Visible = False
        '
        'lblScenarios
        '
        Me.lblScenarios.Location = New System.Drawing.Point(520, 456)
        Me.lblScenarios.Name = "lblScenarios"
        Me.lblScenarios.Size = New System.Drawing.Size(64, 16)
        Me.lblScenarios.TabIndex = 104
        Me.lblScenarios.Text = "Scenarios: "
        '
        'lblSubmergedProfiles
        '
        Me.lblSubmergedProfiles.Location = New System.Drawing.Point(520, 488)
        Me.lblSubmergedProfiles.Name = "lblSubmergedProfiles"
        Me.lblSubmergedProfiles.Size = New System.Drawing.Size(112, 16)
        Me.lblSubmergedProfiles.TabIndex = 105
        Me.lblSubmergedProfiles.Text = "Submerged Profiles:"
        '
        'txtSubmergedProfiles
        '
        Me.txtSubmergedProfiles.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubmergedProfiles.Location = New System.Drawing.Point(648, 480)
        Me.txtSubmergedProfiles.Name = "txtSubmergedProfiles"
        Me.txtSubmergedProfiles.ReadOnly = True
        Me.txtSubmergedProfiles.Size = New System.Drawing.Size(256, 20)
        Me.txtSubmergedProfiles.TabIndex = 106
        '
        'txtScenarios
        '
        Me.txtScenarios.BackColor = System.Drawing.SystemColors.Window
        Me.txtScenarios.Location = New System.Drawing.Point(648, 448)
        Me.txtScenarios.Name = "txtScenarios"
        Me.txtScenarios.ReadOnly = True
        Me.txtScenarios.Size = New System.Drawing.Size(256, 20)
        Me.txtScenarios.TabIndex = 107
        '
        'cmdLocateSubmergedProfiles
        '
        Appearance49.TextHAlignAsString = "Left"
        Appearance49.TextVAlignAsString = "Bottom"
        Me.cmdLocateSubmergedProfiles.Appearance = Appearance49
        Me.cmdLocateSubmergedProfiles.Location = New System.Drawing.Point(928, 480)
        Me.cmdLocateSubmergedProfiles.Name = "cmdLocateSubmergedProfiles"
        Me.cmdLocateSubmergedProfiles.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateSubmergedProfiles.TabIndex = 108
        Me.cmdLocateSubmergedProfiles.Text = "..."
        '
        'cmdLocateScenarios
        '
        Appearance50.TextHAlignAsString = "Left"
        Appearance50.TextVAlignAsString = "Bottom"
        Me.cmdLocateScenarios.Appearance = Appearance50
        Me.cmdLocateScenarios.Location = New System.Drawing.Point(928, 448)
        Me.cmdLocateScenarios.Name = "cmdLocateScenarios"
        Me.cmdLocateScenarios.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateScenarios.TabIndex = 109
        Me.cmdLocateScenarios.Text = "..."
        '
        'lblScenariosWarn
        '
        Me.lblScenariosWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScenariosWarn.ForeColor = System.Drawing.Color.Red
        Me.lblScenariosWarn.Location = New System.Drawing.Point(904, 448)
        Me.lblScenariosWarn.Name = "lblScenariosWarn"
        Me.lblScenariosWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblScenariosWarn.TabIndex = 110
        Me.lblScenariosWarn.Text = "*"
        Me.lblScenariosWarn.Visible = False
        '
        'lblSubmergedProfilesWarn
        '
        Me.lblSubmergedProfilesWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubmergedProfilesWarn.ForeColor = System.Drawing.Color.Red
        Me.lblSubmergedProfilesWarn.Location = New System.Drawing.Point(904, 480)
        Me.lblSubmergedProfilesWarn.Name = "lblSubmergedProfilesWarn"
        Me.lblSubmergedProfilesWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblSubmergedProfilesWarn.TabIndex = 111
        Me.lblSubmergedProfilesWarn.Text = "*"
        Me.lblSubmergedProfilesWarn.Visible = False
        '
        'gbShorelineStructures
        '
        Me.gbShorelineStructures.Controls.Add(Me.lblDamageElementsWarn)
        Me.gbShorelineStructures.Controls.Add(Me.lblReachesWarn)
        Me.gbShorelineStructures.Controls.Add(Me.cmdLocateDamageElements)
        Me.gbShorelineStructures.Controls.Add(Me.txtDamageElements)
        Me.gbShorelineStructures.Controls.Add(Me.cmdLocateLots)
        Me.gbShorelineStructures.Controls.Add(Me.txtLots)
        Me.gbShorelineStructures.Controls.Add(Me.lblDamageElements)
        Me.gbShorelineStructures.Controls.Add(Me.lblLots)
        Me.gbShorelineStructures.Controls.Add(Me.cmdLocateReaches)
        Me.gbShorelineStructures.Controls.Add(Me.txtReaches)
        Me.gbShorelineStructures.Controls.Add(Me.lblReaches)
        Me.gbShorelineStructures.Controls.Add(Me.cmdLocateProfiles)
        Me.gbShorelineStructures.Controls.Add(Me.lblProfiles)
        Me.gbShorelineStructures.Controls.Add(Me.txtProfiles)
        Me.gbShorelineStructures.Controls.Add(Me.lblProfilesWarn)
        Me.gbShorelineStructures.Controls.Add(Me.lblLotsWarn)
        Me.gbShorelineStructures.Location = New System.Drawing.Point(504, 48)
        Me.gbShorelineStructures.Name = "gbShorelineStructures"
        Me.gbShorelineStructures.Size = New System.Drawing.Size(464, 160)
        Me.gbShorelineStructures.TabIndex = 112
        Me.gbShorelineStructures.TabStop = False
        Me.gbShorelineStructures.Text = "ShorelineStructures"
        '
        'lblDamageElementsWarn
        '
        Me.lblDamageElementsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDamageElementsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblDamageElementsWarn.Location = New System.Drawing.Point(400, 120)
        Me.lblDamageElementsWarn.Name = "lblDamageElementsWarn"
        Me.lblDamageElementsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblDamageElementsWarn.TabIndex = 87
        Me.lblDamageElementsWarn.Text = "*"
        Me.lblDamageElementsWarn.Visible = False
        '
        'lblReachesWarn
        '
        Me.lblReachesWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReachesWarn.ForeColor = System.Drawing.Color.Red
        Me.lblReachesWarn.Location = New System.Drawing.Point(400, 56)
        Me.lblReachesWarn.Name = "lblReachesWarn"
        Me.lblReachesWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblReachesWarn.TabIndex = 86
        Me.lblReachesWarn.Text = "*"
        Me.lblReachesWarn.Visible = False
        '
        'cmdLocateDamageElements
        '
        Appearance51.TextHAlignAsString = "Left"
        Appearance51.TextVAlignAsString = "Bottom"
        Me.cmdLocateDamageElements.Appearance = Appearance51
        Me.cmdLocateDamageElements.Location = New System.Drawing.Point(424, 124)
        Me.cmdLocateDamageElements.Name = "cmdLocateDamageElements"
        Me.cmdLocateDamageElements.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateDamageElements.TabIndex = 29
        Me.cmdLocateDamageElements.Text = "..."
        '
        'txtDamageElements
        '
        Me.txtDamageElements.BackColor = System.Drawing.SystemColors.Window
        Me.txtDamageElements.Location = New System.Drawing.Point(144, 120)
        Me.txtDamageElements.Name = "txtDamageElements"
        Me.txtDamageElements.ReadOnly = True
        Me.txtDamageElements.Size = New System.Drawing.Size(256, 20)
        Me.txtDamageElements.TabIndex = 28
        '
        'cmdLocateLots
        '
        Appearance52.TextHAlignAsString = "Left"
        Appearance52.TextVAlignAsString = "Bottom"
        Me.cmdLocateLots.Appearance = Appearance52
        Me.cmdLocateLots.Location = New System.Drawing.Point(424, 92)
        Me.cmdLocateLots.Name = "cmdLocateLots"
        Me.cmdLocateLots.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateLots.TabIndex = 27
        Me.cmdLocateLots.Text = "..."
        '
        'txtLots
        '
        Me.txtLots.BackColor = System.Drawing.SystemColors.Window
        Me.txtLots.Location = New System.Drawing.Point(144, 88)
        Me.txtLots.Name = "txtLots"
        Me.txtLots.ReadOnly = True
        Me.txtLots.Size = New System.Drawing.Size(256, 20)
        Me.txtLots.TabIndex = 26
        '
        'lblDamageElements
        '
        Me.lblDamageElements.Location = New System.Drawing.Point(16, 124)
        Me.lblDamageElements.Name = "lblDamageElements"
        Me.lblDamageElements.Size = New System.Drawing.Size(104, 16)
        Me.lblDamageElements.TabIndex = 25
        Me.lblDamageElements.Text = "Damage Elements: "
        '
        'lblLots
        '
        Me.lblLots.Location = New System.Drawing.Point(16, 92)
        Me.lblLots.Name = "lblLots"
        Me.lblLots.Size = New System.Drawing.Size(40, 16)
        Me.lblLots.TabIndex = 24
        Me.lblLots.Text = "Lots: "
        '
        'cmdLocateReaches
        '
        Appearance53.TextHAlignAsString = "Left"
        Appearance53.TextVAlignAsString = "Bottom"
        Me.cmdLocateReaches.Appearance = Appearance53
        Me.cmdLocateReaches.Location = New System.Drawing.Point(424, 60)
        Me.cmdLocateReaches.Name = "cmdLocateReaches"
        Me.cmdLocateReaches.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateReaches.TabIndex = 23
        Me.cmdLocateReaches.Text = "..."
        '
        'txtReaches
        '
        Me.txtReaches.BackColor = System.Drawing.SystemColors.Window
        Me.txtReaches.Location = New System.Drawing.Point(144, 56)
        Me.txtReaches.Name = "txtReaches"
        Me.txtReaches.ReadOnly = True
        Me.txtReaches.Size = New System.Drawing.Size(256, 20)
        Me.txtReaches.TabIndex = 22
        '
        'lblReaches
        '
        Me.lblReaches.Location = New System.Drawing.Point(16, 60)
        Me.lblReaches.Name = "lblReaches"
        Me.lblReaches.Size = New System.Drawing.Size(56, 16)
        Me.lblReaches.TabIndex = 21
        Me.lblReaches.Text = "Reaches: "
        '
        'cmdLocateProfiles
        '
        Appearance54.TextHAlignAsString = "Left"
        Appearance54.TextVAlignAsString = "Bottom"
        Me.cmdLocateProfiles.Appearance = Appearance54
        Me.cmdLocateProfiles.Location = New System.Drawing.Point(424, 28)
        Me.cmdLocateProfiles.Name = "cmdLocateProfiles"
        Me.cmdLocateProfiles.Size = New System.Drawing.Size(24, 16)
        Me.cmdLocateProfiles.TabIndex = 20
        Me.cmdLocateProfiles.Text = "..."
        '
        'lblProfiles
        '
        Me.lblProfiles.Location = New System.Drawing.Point(16, 28)
        Me.lblProfiles.Name = "lblProfiles"
        Me.lblProfiles.Size = New System.Drawing.Size(48, 16)
        Me.lblProfiles.TabIndex = 17
        Me.lblProfiles.Text = "Profiles: "
        '
        'txtProfiles
        '
        Me.txtProfiles.BackColor = System.Drawing.SystemColors.Window
        Me.txtProfiles.Location = New System.Drawing.Point(144, 24)
        Me.txtProfiles.Name = "txtProfiles"
        Me.txtProfiles.ReadOnly = True
        Me.txtProfiles.Size = New System.Drawing.Size(256, 20)
        Me.txtProfiles.TabIndex = 16
        '
        'lblProfilesWarn
        '
        Me.lblProfilesWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProfilesWarn.ForeColor = System.Drawing.Color.Red
        Me.lblProfilesWarn.Location = New System.Drawing.Point(400, 24)
        Me.lblProfilesWarn.Name = "lblProfilesWarn"
        Me.lblProfilesWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblProfilesWarn.TabIndex = 85
        Me.lblProfilesWarn.Text = "*"
        Me.lblProfilesWarn.Visible = False
        '
        'lblLotsWarn
        '
        Me.lblLotsWarn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotsWarn.ForeColor = System.Drawing.Color.Red
        Me.lblLotsWarn.Location = New System.Drawing.Point(400, 88)
        Me.lblLotsWarn.Name = "lblLotsWarn"
        Me.lblLotsWarn.Size = New System.Drawing.Size(16, 16)
        Me.lblLotsWarn.TabIndex = 86
        Me.lblLotsWarn.Text = "*"
        Me.lblLotsWarn.Visible = False
        '
        'frmValidateRepairImportINIFile
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(984, 629)
        Me.Controls.Add(Me.gbShorelineStructures)
        Me.Controls.Add(Me.lblSubmergedProfilesWarn)
        Me.Controls.Add(Me.lblScenariosWarn)
        Me.Controls.Add(Me.cmdLocateScenarios)
        Me.Controls.Add(Me.cmdLocateSubmergedProfiles)
        Me.Controls.Add(Me.txtScenarios)
        Me.Controls.Add(Me.txtSubmergedProfiles)
        Me.Controls.Add(Me.txtConfigurationSettings)
        Me.Controls.Add(Me.txtOutputLevels)
        Me.Controls.Add(Me.txtStormSeasons)
        Me.Controls.Add(Me.txtINIFilePath)
        Me.Controls.Add(Me.lblSubmergedProfiles)
        Me.Controls.Add(Me.lblScenarios)
        Me.Controls.Add(Me.gbDamageFunctions)
        Me.Controls.Add(Me.gbStorms)
        Me.Controls.Add(Me.gbNourishmentAlts)
        Me.Controls.Add(Me.lblOutputLevelsWarn)
        Me.Controls.Add(Me.lblConfigurationSettingsWarn)
        Me.Controls.Add(Me.lblStormSeasonsWarn)
        Me.Controls.Add(Me.cmdLocateConfigurationSettings)
        Me.Controls.Add(Me.cmdLocateOutputLevels)
        Me.Controls.Add(Me.cmdLocateStormSeasons)
        Me.Controls.Add(Me.lblConfigurationSettings)
        Me.Controls.Add(Me.lblOutputLevel)
        Me.Controls.Add(Me.lblStormSeasons)
        Me.Controls.Add(Me.gbNourishmentAlternatives)
        Me.Controls.Add(Me.cmdLocateINIFile)
        Me.Controls.Add(Me.lblINIFilePath)
        Me.Controls.Add(Me.gbDamageElementVariables)
        Me.Controls.Add(Me.panButtons)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValidateRepairImportINIFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Generate (Repair) Import .INI File"
        Me.panButtons.ResumeLayout(False)
        Me.gbDamageElementVariables.ResumeLayout(False)
        Me.gbDamageElementVariables.PerformLayout()
        Me.gbNourishmentAlternatives.ResumeLayout(False)
        Me.gbNourishmentAlternatives.PerformLayout()
        Me.gbNourishmentAlts.ResumeLayout(False)
        Me.gbNourishmentAlts.PerformLayout()
        Me.gbStorms.ResumeLayout(False)
        Me.gbStorms.PerformLayout()
        Me.gbDamageFunctions.ResumeLayout(False)
        Me.gbDamageFunctions.PerformLayout()
        Me.gbShorelineStructures.ResumeLayout(False)
        Me.gbShorelineStructures.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

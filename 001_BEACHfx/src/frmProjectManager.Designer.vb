<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblProjects As System.Windows.Forms.Label
    Friend WithEvents lvProjects As System.Windows.Forms.ListView
    Friend WithEvents grpProject As System.Windows.Forms.GroupBox
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Friend WithEvents cmdRename As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblInputDB As System.Windows.Forms.Label
    Friend WithEvents txtInputDB As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateInputDB As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblOutputDB As System.Windows.Forms.Label
    Friend WithEvents txtOutputDB As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateOutputDB As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblSRD As System.Windows.Forms.Label
    Friend WithEvents txtSRD As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateSRD As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblGISPath As System.Windows.Forms.Label
    Friend WithEvents txtGISPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateGISPath As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUpdateLocations As Infragistics.Win.Misc.UltraButton
    Friend WithEvents grpNewProject As System.Windows.Forms.GroupBox
    Friend WithEvents rbNewProject As System.Windows.Forms.RadioButton
    Friend WithEvents rbCloneProject As System.Windows.Forms.RadioButton
    Friend WithEvents rbExistingProject As System.Windows.Forms.RadioButton
    Friend WithEvents lblNewProjectName As System.Windows.Forms.Label
    Friend WithEvents txtNewProjectName As System.Windows.Forms.TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateLocation As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblNewInputDB As System.Windows.Forms.Label
    Friend WithEvents txtNewInputDB As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateNewInputDB As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblNewOutputDB As System.Windows.Forms.Label
    Friend WithEvents txtNewOutputDB As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateNewOutputDB As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblNewSRD As System.Windows.Forms.Label
    Friend WithEvents txtNewSRD As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateNewSRD As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblNewGISPath As System.Windows.Forms.Label
    Friend WithEvents txtNewGISPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateNewGISPath As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCreate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOpen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDelete As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCompact As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chProjectName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chInputDB As System.Windows.Forms.ColumnHeader
    Friend WithEvents chOutputDB As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSRD As System.Windows.Forms.ColumnHeader
    Friend WithEvents chGISPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblProjects = New System.Windows.Forms.Label()
        Me.lvProjects = New System.Windows.Forms.ListView()
        Me.grpProject = New System.Windows.Forms.GroupBox()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.cmdRename = New Infragistics.Win.Misc.UltraButton()
        Me.lblInputDB = New System.Windows.Forms.Label()
        Me.txtInputDB = New System.Windows.Forms.TextBox()
        Me.cmdLocateInputDB = New Infragistics.Win.Misc.UltraButton()
        Me.lblOutputDB = New System.Windows.Forms.Label()
        Me.txtOutputDB = New System.Windows.Forms.TextBox()
        Me.cmdLocateOutputDB = New Infragistics.Win.Misc.UltraButton()
        Me.lblSRD = New System.Windows.Forms.Label()
        Me.txtSRD = New System.Windows.Forms.TextBox()
        Me.cmdLocateSRD = New Infragistics.Win.Misc.UltraButton()
        Me.lblGISPath = New System.Windows.Forms.Label()
        Me.txtGISPath = New System.Windows.Forms.TextBox()
        Me.cmdLocateGISPath = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUpdateLocations = New Infragistics.Win.Misc.UltraButton()
        Me.grpNewProject = New System.Windows.Forms.GroupBox()
        Me.rbNewProject = New System.Windows.Forms.RadioButton()
        Me.rbCloneProject = New System.Windows.Forms.RadioButton()
        Me.rbExistingProject = New System.Windows.Forms.RadioButton()
        Me.lblNewProjectName = New System.Windows.Forms.Label()
        Me.txtNewProjectName = New System.Windows.Forms.TextBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.cmdLocateLocation = New Infragistics.Win.Misc.UltraButton()
        Me.lblNewInputDB = New System.Windows.Forms.Label()
        Me.txtNewInputDB = New System.Windows.Forms.TextBox()
        Me.cmdLocateNewInputDB = New Infragistics.Win.Misc.UltraButton()
        Me.lblNewOutputDB = New System.Windows.Forms.Label()
        Me.txtNewOutputDB = New System.Windows.Forms.TextBox()
        Me.cmdLocateNewOutputDB = New Infragistics.Win.Misc.UltraButton()
        Me.lblNewSRD = New System.Windows.Forms.Label()
        Me.txtNewSRD = New System.Windows.Forms.TextBox()
        Me.cmdLocateNewSRD = New Infragistics.Win.Misc.UltraButton()
        Me.lblNewGISPath = New System.Windows.Forms.Label()
        Me.txtNewGISPath = New System.Windows.Forms.TextBox()
        Me.cmdLocateNewGISPath = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCreate = New Infragistics.Win.Misc.UltraButton()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdOpen = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDelete = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCompact = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.chProjectName = New System.Windows.Forms.ColumnHeader()
        Me.chInputDB = New System.Windows.Forms.ColumnHeader()
        Me.chOutputDB = New System.Windows.Forms.ColumnHeader()
        Me.chSRD = New System.Windows.Forms.ColumnHeader()
        Me.chGISPath = New System.Windows.Forms.ColumnHeader()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.grpProject.SuspendLayout()
        Me.grpNewProject.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProjects
        '
        Me.lblProjects.Location = New System.Drawing.Point(8, 8)
        Me.lblProjects.Name = "lblProjects"
        Me.lblProjects.Size = New System.Drawing.Size(200, 16)
        Me.lblProjects.TabIndex = 0
        Me.lblProjects.Text = "Projects:"
        '
        'lvProjects
        '
        Me.lvProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chProjectName, Me.chInputDB, Me.chOutputDB, Me.chSRD, Me.chGISPath})
        Me.lvProjects.FullRowSelect = True
        Me.lvProjects.GridLines = True
        Me.lvProjects.HideSelection = False
        Me.lvProjects.MultiSelect = False
        Me.lvProjects.View = System.Windows.Forms.View.Details
        Me.lvProjects.Location = New System.Drawing.Point(8, 24)
        Me.lvProjects.Name = "lvProjects"
        Me.lvProjects.Size = New System.Drawing.Size(624, 140)
        Me.lvProjects.TabIndex = 1
        '
        'grpProject
        '
        Me.grpProject.Location = New System.Drawing.Point(8, 170)
        Me.grpProject.Name = "grpProject"
        Me.grpProject.Size = New System.Drawing.Size(624, 172)
        Me.grpProject.TabIndex = 2
        Me.grpProject.Text = "Selected Project"
        Me.grpProject.Controls.Add(Me.lblProjectName)
        Me.grpProject.Controls.Add(Me.txtProjectName)
        Me.grpProject.Controls.Add(Me.cmdRename)
        Me.grpProject.Controls.Add(Me.lblInputDB)
        Me.grpProject.Controls.Add(Me.txtInputDB)
        Me.grpProject.Controls.Add(Me.cmdLocateInputDB)
        Me.grpProject.Controls.Add(Me.lblOutputDB)
        Me.grpProject.Controls.Add(Me.txtOutputDB)
        Me.grpProject.Controls.Add(Me.cmdLocateOutputDB)
        Me.grpProject.Controls.Add(Me.lblSRD)
        Me.grpProject.Controls.Add(Me.txtSRD)
        Me.grpProject.Controls.Add(Me.cmdLocateSRD)
        Me.grpProject.Controls.Add(Me.lblGISPath)
        Me.grpProject.Controls.Add(Me.txtGISPath)
        Me.grpProject.Controls.Add(Me.cmdLocateGISPath)
        Me.grpProject.Controls.Add(Me.cmdUpdateLocations)
        '
        'lblProjectName
        '
        Me.lblProjectName.Location = New System.Drawing.Point(8, 22)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(120, 16)
        Me.lblProjectName.TabIndex = 0
        Me.lblProjectName.Text = "Project Name:"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(128, 20)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(400, 20)
        Me.txtProjectName.TabIndex = 1
        '
        'cmdRename
        '
        Me.cmdRename.Location = New System.Drawing.Point(536, 18)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(80, 24)
        Me.cmdRename.TabIndex = 2
        Me.cmdRename.Text = "&Rename"
        '
        'lblInputDB
        '
        Me.lblInputDB.Location = New System.Drawing.Point(8, 48)
        Me.lblInputDB.Name = "lblInputDB"
        Me.lblInputDB.Size = New System.Drawing.Size(120, 16)
        Me.lblInputDB.TabIndex = 3
        Me.lblInputDB.Text = "Input Database:"
        '
        'txtInputDB
        '
        Me.txtInputDB.Tag = "Input Database (*.idb)|*.idb"
        Me.txtInputDB.Location = New System.Drawing.Point(128, 46)
        Me.txtInputDB.Name = "txtInputDB"
        Me.txtInputDB.Size = New System.Drawing.Size(456, 20)
        Me.txtInputDB.TabIndex = 4
        '
        'cmdLocateInputDB
        '
        Me.cmdLocateInputDB.Location = New System.Drawing.Point(586, 45)
        Me.cmdLocateInputDB.Name = "cmdLocateInputDB"
        Me.cmdLocateInputDB.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateInputDB.TabIndex = 5
        Me.cmdLocateInputDB.Text = "..."
        '
        'lblOutputDB
        '
        Me.lblOutputDB.Location = New System.Drawing.Point(8, 72)
        Me.lblOutputDB.Name = "lblOutputDB"
        Me.lblOutputDB.Size = New System.Drawing.Size(120, 16)
        Me.lblOutputDB.TabIndex = 6
        Me.lblOutputDB.Text = "Output Database:"
        '
        'txtOutputDB
        '
        Me.txtOutputDB.Tag = "Output Database (*.odb)|*.odb"
        Me.txtOutputDB.Location = New System.Drawing.Point(128, 70)
        Me.txtOutputDB.Name = "txtOutputDB"
        Me.txtOutputDB.Size = New System.Drawing.Size(456, 20)
        Me.txtOutputDB.TabIndex = 7
        '
        'cmdLocateOutputDB
        '
        Me.cmdLocateOutputDB.Location = New System.Drawing.Point(586, 69)
        Me.cmdLocateOutputDB.Name = "cmdLocateOutputDB"
        Me.cmdLocateOutputDB.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateOutputDB.TabIndex = 8
        Me.cmdLocateOutputDB.Text = "..."
        '
        'lblSRD
        '
        Me.lblSRD.Location = New System.Drawing.Point(8, 96)
        Me.lblSRD.Name = "lblSRD"
        Me.lblSRD.Size = New System.Drawing.Size(120, 16)
        Me.lblSRD.TabIndex = 9
        Me.lblSRD.Text = "Storm Response DB:"
        '
        'txtSRD
        '
        Me.txtSRD.Tag = "Storm Response Database (*.sdb)|*.sdb"
        Me.txtSRD.Location = New System.Drawing.Point(128, 94)
        Me.txtSRD.Name = "txtSRD"
        Me.txtSRD.Size = New System.Drawing.Size(456, 20)
        Me.txtSRD.TabIndex = 10
        '
        'cmdLocateSRD
        '
        Me.cmdLocateSRD.Location = New System.Drawing.Point(586, 93)
        Me.cmdLocateSRD.Name = "cmdLocateSRD"
        Me.cmdLocateSRD.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateSRD.TabIndex = 11
        Me.cmdLocateSRD.Text = "..."
        '
        'lblGISPath
        '
        Me.lblGISPath.Location = New System.Drawing.Point(8, 120)
        Me.lblGISPath.Name = "lblGISPath"
        Me.lblGISPath.Size = New System.Drawing.Size(120, 16)
        Me.lblGISPath.TabIndex = 12
        Me.lblGISPath.Text = "GIS Folder:"
        '
        'txtGISPath
        '
        Me.txtGISPath.Location = New System.Drawing.Point(128, 118)
        Me.txtGISPath.Name = "txtGISPath"
        Me.txtGISPath.Size = New System.Drawing.Size(456, 20)
        Me.txtGISPath.TabIndex = 13
        '
        'cmdLocateGISPath
        '
        Me.cmdLocateGISPath.Location = New System.Drawing.Point(586, 117)
        Me.cmdLocateGISPath.Name = "cmdLocateGISPath"
        Me.cmdLocateGISPath.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateGISPath.TabIndex = 14
        Me.cmdLocateGISPath.Text = "..."
        '
        'cmdUpdateLocations
        '
        Me.cmdUpdateLocations.Location = New System.Drawing.Point(496, 142)
        Me.cmdUpdateLocations.Name = "cmdUpdateLocations"
        Me.cmdUpdateLocations.Size = New System.Drawing.Size(120, 24)
        Me.cmdUpdateLocations.TabIndex = 15
        Me.cmdUpdateLocations.Text = "&Update Locations"
        '
        'grpNewProject
        '
        Me.grpNewProject.Location = New System.Drawing.Point(8, 348)
        Me.grpNewProject.Name = "grpNewProject"
        Me.grpNewProject.Size = New System.Drawing.Size(624, 228)
        Me.grpNewProject.TabIndex = 3
        Me.grpNewProject.Text = "New Project"
        Me.grpNewProject.Controls.Add(Me.rbNewProject)
        Me.grpNewProject.Controls.Add(Me.rbCloneProject)
        Me.grpNewProject.Controls.Add(Me.rbExistingProject)
        Me.grpNewProject.Controls.Add(Me.lblNewProjectName)
        Me.grpNewProject.Controls.Add(Me.txtNewProjectName)
        Me.grpNewProject.Controls.Add(Me.lblLocation)
        Me.grpNewProject.Controls.Add(Me.txtLocation)
        Me.grpNewProject.Controls.Add(Me.cmdLocateLocation)
        Me.grpNewProject.Controls.Add(Me.lblNewInputDB)
        Me.grpNewProject.Controls.Add(Me.txtNewInputDB)
        Me.grpNewProject.Controls.Add(Me.cmdLocateNewInputDB)
        Me.grpNewProject.Controls.Add(Me.lblNewOutputDB)
        Me.grpNewProject.Controls.Add(Me.txtNewOutputDB)
        Me.grpNewProject.Controls.Add(Me.cmdLocateNewOutputDB)
        Me.grpNewProject.Controls.Add(Me.lblNewSRD)
        Me.grpNewProject.Controls.Add(Me.txtNewSRD)
        Me.grpNewProject.Controls.Add(Me.cmdLocateNewSRD)
        Me.grpNewProject.Controls.Add(Me.lblNewGISPath)
        Me.grpNewProject.Controls.Add(Me.txtNewGISPath)
        Me.grpNewProject.Controls.Add(Me.cmdLocateNewGISPath)
        Me.grpNewProject.Controls.Add(Me.cmdCreate)
        '
        'rbNewProject
        '
        Me.rbNewProject.Checked = True
        Me.rbNewProject.TabStop = True
        Me.rbNewProject.Location = New System.Drawing.Point(8, 18)
        Me.rbNewProject.Name = "rbNewProject"
        Me.rbNewProject.Size = New System.Drawing.Size(184, 20)
        Me.rbNewProject.TabIndex = 0
        Me.rbNewProject.Text = "Empty, from the templates"
        '
        'rbCloneProject
        '
        Me.rbCloneProject.Location = New System.Drawing.Point(200, 18)
        Me.rbCloneProject.Name = "rbCloneProject"
        Me.rbCloneProject.Size = New System.Drawing.Size(192, 20)
        Me.rbCloneProject.TabIndex = 1
        Me.rbCloneProject.Text = "Copy of the selected project"
        '
        'rbExistingProject
        '
        Me.rbExistingProject.Location = New System.Drawing.Point(400, 18)
        Me.rbExistingProject.Name = "rbExistingProject"
        Me.rbExistingProject.Size = New System.Drawing.Size(216, 20)
        Me.rbExistingProject.TabIndex = 2
        Me.rbExistingProject.Text = "From existing databases"
        '
        'lblNewProjectName
        '
        Me.lblNewProjectName.Location = New System.Drawing.Point(8, 48)
        Me.lblNewProjectName.Name = "lblNewProjectName"
        Me.lblNewProjectName.Size = New System.Drawing.Size(120, 16)
        Me.lblNewProjectName.TabIndex = 3
        Me.lblNewProjectName.Text = "Project Name:"
        '
        'txtNewProjectName
        '
        Me.txtNewProjectName.Location = New System.Drawing.Point(128, 46)
        Me.txtNewProjectName.Name = "txtNewProjectName"
        Me.txtNewProjectName.Size = New System.Drawing.Size(456, 20)
        Me.txtNewProjectName.TabIndex = 4
        '
        'lblLocation
        '
        Me.lblLocation.Location = New System.Drawing.Point(8, 72)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(120, 16)
        Me.lblLocation.TabIndex = 5
        Me.lblLocation.Text = "Location:"
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(128, 70)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(456, 20)
        Me.txtLocation.TabIndex = 6
        '
        'cmdLocateLocation
        '
        Me.cmdLocateLocation.Location = New System.Drawing.Point(586, 69)
        Me.cmdLocateLocation.Name = "cmdLocateLocation"
        Me.cmdLocateLocation.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateLocation.TabIndex = 7
        Me.cmdLocateLocation.Text = "..."
        '
        'lblNewInputDB
        '
        Me.lblNewInputDB.Location = New System.Drawing.Point(8, 96)
        Me.lblNewInputDB.Name = "lblNewInputDB"
        Me.lblNewInputDB.Size = New System.Drawing.Size(120, 16)
        Me.lblNewInputDB.TabIndex = 8
        Me.lblNewInputDB.Text = "Input Database:"
        '
        'txtNewInputDB
        '
        Me.txtNewInputDB.Tag = "Input Database (*.idb)|*.idb"
        Me.txtNewInputDB.Location = New System.Drawing.Point(128, 94)
        Me.txtNewInputDB.Name = "txtNewInputDB"
        Me.txtNewInputDB.Size = New System.Drawing.Size(456, 20)
        Me.txtNewInputDB.TabIndex = 9
        '
        'cmdLocateNewInputDB
        '
        Me.cmdLocateNewInputDB.Location = New System.Drawing.Point(586, 93)
        Me.cmdLocateNewInputDB.Name = "cmdLocateNewInputDB"
        Me.cmdLocateNewInputDB.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateNewInputDB.TabIndex = 10
        Me.cmdLocateNewInputDB.Text = "..."
        '
        'lblNewOutputDB
        '
        Me.lblNewOutputDB.Location = New System.Drawing.Point(8, 120)
        Me.lblNewOutputDB.Name = "lblNewOutputDB"
        Me.lblNewOutputDB.Size = New System.Drawing.Size(120, 16)
        Me.lblNewOutputDB.TabIndex = 11
        Me.lblNewOutputDB.Text = "Output Database:"
        '
        'txtNewOutputDB
        '
        Me.txtNewOutputDB.Tag = "Output Database (*.odb)|*.odb"
        Me.txtNewOutputDB.Location = New System.Drawing.Point(128, 118)
        Me.txtNewOutputDB.Name = "txtNewOutputDB"
        Me.txtNewOutputDB.Size = New System.Drawing.Size(456, 20)
        Me.txtNewOutputDB.TabIndex = 12
        '
        'cmdLocateNewOutputDB
        '
        Me.cmdLocateNewOutputDB.Location = New System.Drawing.Point(586, 117)
        Me.cmdLocateNewOutputDB.Name = "cmdLocateNewOutputDB"
        Me.cmdLocateNewOutputDB.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateNewOutputDB.TabIndex = 13
        Me.cmdLocateNewOutputDB.Text = "..."
        '
        'lblNewSRD
        '
        Me.lblNewSRD.Location = New System.Drawing.Point(8, 144)
        Me.lblNewSRD.Name = "lblNewSRD"
        Me.lblNewSRD.Size = New System.Drawing.Size(120, 16)
        Me.lblNewSRD.TabIndex = 14
        Me.lblNewSRD.Text = "Storm Response DB:"
        '
        'txtNewSRD
        '
        Me.txtNewSRD.Tag = "Storm Response Database (*.sdb)|*.sdb"
        Me.txtNewSRD.Location = New System.Drawing.Point(128, 142)
        Me.txtNewSRD.Name = "txtNewSRD"
        Me.txtNewSRD.Size = New System.Drawing.Size(456, 20)
        Me.txtNewSRD.TabIndex = 15
        '
        'cmdLocateNewSRD
        '
        Me.cmdLocateNewSRD.Location = New System.Drawing.Point(586, 141)
        Me.cmdLocateNewSRD.Name = "cmdLocateNewSRD"
        Me.cmdLocateNewSRD.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateNewSRD.TabIndex = 16
        Me.cmdLocateNewSRD.Text = "..."
        '
        'lblNewGISPath
        '
        Me.lblNewGISPath.Location = New System.Drawing.Point(8, 168)
        Me.lblNewGISPath.Name = "lblNewGISPath"
        Me.lblNewGISPath.Size = New System.Drawing.Size(120, 16)
        Me.lblNewGISPath.TabIndex = 17
        Me.lblNewGISPath.Text = "GIS Folder:"
        '
        'txtNewGISPath
        '
        Me.txtNewGISPath.Location = New System.Drawing.Point(128, 166)
        Me.txtNewGISPath.Name = "txtNewGISPath"
        Me.txtNewGISPath.Size = New System.Drawing.Size(456, 20)
        Me.txtNewGISPath.TabIndex = 18
        '
        'cmdLocateNewGISPath
        '
        Me.cmdLocateNewGISPath.Location = New System.Drawing.Point(586, 165)
        Me.cmdLocateNewGISPath.Name = "cmdLocateNewGISPath"
        Me.cmdLocateNewGISPath.Size = New System.Drawing.Size(32, 22)
        Me.cmdLocateNewGISPath.TabIndex = 19
        Me.cmdLocateNewGISPath.Text = "..."
        '
        'cmdCreate
        '
        Me.cmdCreate.Location = New System.Drawing.Point(536, 196)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(80, 24)
        Me.cmdCreate.TabIndex = 20
        Me.cmdCreate.Text = "C&reate"
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 584)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(640, 40)
        Me.panButtons.TabIndex = 4
        Me.panButtons.Controls.Add(Me.cmdOpen)
        Me.panButtons.Controls.Add(Me.cmdDelete)
        Me.panButtons.Controls.Add(Me.cmdCompact)
        Me.panButtons.Controls.Add(Me.cmdClose)
        '
        'cmdOpen
        '
        Me.cmdOpen.Location = New System.Drawing.Point(8, 6)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(64, 24)
        Me.cmdOpen.TabIndex = 0
        Me.cmdOpen.Text = "&Open"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(80, 6)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(64, 24)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "&Delete"
        '
        'cmdCompact
        '
        Me.cmdCompact.Location = New System.Drawing.Point(152, 6)
        Me.cmdCompact.Name = "cmdCompact"
        Me.cmdCompact.Size = New System.Drawing.Size(120, 24)
        Me.cmdCompact.TabIndex = 2
        Me.cmdCompact.Text = "Co&mpact && Repair"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(564, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Close"
        '
        'chProjectName
        '
        Me.chProjectName.Text = "Project"
        Me.chProjectName.Width = 140
        '
        'chInputDB
        '
        Me.chInputDB.Text = "Input Database"
        Me.chInputDB.Width = 180
        '
        'chOutputDB
        '
        Me.chOutputDB.Text = "Output Database"
        Me.chOutputDB.Width = 110
        '
        'chSRD
        '
        Me.chSRD.Text = "Storm Response Database"
        Me.chSRD.Width = 110
        '
        'chGISPath
        '
        Me.chGISPath.Text = "GIS Folder"
        Me.chGISPath.Width = 80
        '
        'frmProjectManager
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(640, 624)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.grpNewProject)
        Me.Controls.Add(Me.grpProject)
        Me.Controls.Add(Me.lvProjects)
        Me.Controls.Add(Me.lblProjects)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectManager"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Project Manager"
        Me.grpProject.ResumeLayout(False)
        Me.grpProject.PerformLayout()
        Me.grpNewProject.ResumeLayout(False)
        Me.grpNewProject.PerformLayout()
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

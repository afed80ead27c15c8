<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScenarioFileViewer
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
    Friend WithEvents cmdViewResults As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblScenario As System.Windows.Forms.Label
    Friend WithEvents cboScenario As System.Windows.Forms.ComboBox
    Friend WithEvents btnRemoveScenario As System.Windows.Forms.Button
    Friend WithEvents gbFileCategories As System.Windows.Forms.GroupBox
    Friend WithEvents rbGeneral As System.Windows.Forms.RadioButton
    Friend WithEvents rbDamage As System.Windows.Forms.RadioButton
    Friend WithEvents rbStorm As System.Windows.Forms.RadioButton
    Friend WithEvents rbNourishment As System.Windows.Forms.RadioButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbReach As System.Windows.Forms.RadioButton
    Friend WithEvents rbLot As System.Windows.Forms.RadioButton
    Friend WithEvents rbDamageElement As System.Windows.Forms.RadioButton
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents cboFileName As System.Windows.Forms.ComboBox
    Friend WithEvents cboSLC As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeaLevelChange As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScenarioFileViewer))
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdViewResults = New Infragistics.Win.Misc.UltraButton()
        Me.lblScenario = New System.Windows.Forms.Label()
        Me.cboScenario = New System.Windows.Forms.ComboBox()
        Me.btnRemoveScenario = New System.Windows.Forms.Button()
        Me.gbFileCategories = New System.Windows.Forms.GroupBox()
        Me.rbDamageElement = New System.Windows.Forms.RadioButton()
        Me.rbLot = New System.Windows.Forms.RadioButton()
        Me.rbReach = New System.Windows.Forms.RadioButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.rbNourishment = New System.Windows.Forms.RadioButton()
        Me.rbStorm = New System.Windows.Forms.RadioButton()
        Me.rbDamage = New System.Windows.Forms.RadioButton()
        Me.rbGeneral = New System.Windows.Forms.RadioButton()
        Me.cboFileName = New System.Windows.Forms.ComboBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.cboSLC = New System.Windows.Forms.ComboBox()
        Me.lblSeaLevelChange = New System.Windows.Forms.Label()
        Me.panButtons.SuspendLayout()
        Me.gbFileCategories.SuspendLayout()
        Me.SuspendLayout()
        '
        'panButtons
        '
        Me.panButtons.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panButtons.Controls.Add(Me.cmdClose)
        Me.panButtons.Controls.Add(Me.cmdViewResults)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 326)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(568, 48)
        Me.panButtons.TabIndex = 15
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdClose.Location = New System.Drawing.Point(496, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(64, 24)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Close"
        '
        'cmdViewResults
        '
        Me.cmdViewResults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdViewResults.BackColorInternal = System.Drawing.SystemColors.Control
        Me.cmdViewResults.Location = New System.Drawing.Point(432, 8)
        Me.cmdViewResults.Name = "cmdViewResults"
        Me.cmdViewResults.Size = New System.Drawing.Size(64, 24)
        Me.cmdViewResults.TabIndex = 1
        Me.cmdViewResults.Text = "&View"
        '
        'lblScenario
        '
        Me.lblScenario.Location = New System.Drawing.Point(16, 24)
        Me.lblScenario.Name = "lblScenario"
        Me.lblScenario.Size = New System.Drawing.Size(56, 16)
        Me.lblScenario.TabIndex = 16
        Me.lblScenario.Text = "Scenario:"
        '
        'cboScenario
        '
        Me.cboScenario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScenario.Location = New System.Drawing.Point(72, 16)
        Me.cboScenario.Name = "cboScenario"
        Me.cboScenario.Size = New System.Drawing.Size(184, 21)
        Me.cboScenario.TabIndex = 17
        '
        'btnRemoveScenario
        '
        Me.btnRemoveScenario.Location = New System.Drawing.Point(472, 15)
        Me.btnRemoveScenario.Name = "btnRemoveScenario"
        Me.btnRemoveScenario.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveScenario.TabIndex = 18
        Me.btnRemoveScenario.Text = "Remove"
        '
        'gbFileCategories
        '
        Me.gbFileCategories.Controls.Add(Me.rbDamageElement)
        Me.gbFileCategories.Controls.Add(Me.rbLot)
        Me.gbFileCategories.Controls.Add(Me.rbReach)
        Me.gbFileCategories.Controls.Add(Me.rbAll)
        Me.gbFileCategories.Controls.Add(Me.rbNourishment)
        Me.gbFileCategories.Controls.Add(Me.rbStorm)
        Me.gbFileCategories.Controls.Add(Me.rbDamage)
        Me.gbFileCategories.Controls.Add(Me.rbGeneral)
        Me.gbFileCategories.Location = New System.Drawing.Point(16, 64)
        Me.gbFileCategories.Name = "gbFileCategories"
        Me.gbFileCategories.Size = New System.Drawing.Size(536, 192)
        Me.gbFileCategories.TabIndex = 19
        Me.gbFileCategories.TabStop = False
        Me.gbFileCategories.Text = "Filter Data Files By Category"
        '
        'rbDamageElement
        '
        Me.rbDamageElement.Location = New System.Drawing.Point(288, 136)
        Me.rbDamageElement.Name = "rbDamageElement"
        Me.rbDamageElement.Size = New System.Drawing.Size(120, 24)
        Me.rbDamageElement.TabIndex = 7
        Me.rbDamageElement.Text = "Damage Element"
        '
        'rbLot
        '
        Me.rbLot.Location = New System.Drawing.Point(288, 104)
        Me.rbLot.Name = "rbLot"
        Me.rbLot.Size = New System.Drawing.Size(104, 24)
        Me.rbLot.TabIndex = 6
        Me.rbLot.Text = "Lot"
        '
        'rbReach
        '
        Me.rbReach.Location = New System.Drawing.Point(288, 72)
        Me.rbReach.Name = "rbReach"
        Me.rbReach.Size = New System.Drawing.Size(104, 24)
        Me.rbReach.TabIndex = 5
        Me.rbReach.Text = "Reach"
        '
        'rbAll
        '
        Me.rbAll.Checked = True
        Me.rbAll.Location = New System.Drawing.Point(144, 40)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(104, 24)
        Me.rbAll.TabIndex = 4
        Me.rbAll.TabStop = True
        Me.rbAll.Text = "All"
        '
        'rbNourishment
        '
        Me.rbNourishment.Location = New System.Drawing.Point(288, 40)
        Me.rbNourishment.Name = "rbNourishment"
        Me.rbNourishment.Size = New System.Drawing.Size(104, 24)
        Me.rbNourishment.TabIndex = 3
        Me.rbNourishment.Text = "Nourishment"
        '
        'rbStorm
        '
        Me.rbStorm.Location = New System.Drawing.Point(144, 136)
        Me.rbStorm.Name = "rbStorm"
        Me.rbStorm.Size = New System.Drawing.Size(104, 24)
        Me.rbStorm.TabIndex = 2
        Me.rbStorm.Text = "Storm"
        '
        'rbDamage
        '
        Me.rbDamage.Location = New System.Drawing.Point(144, 104)
        Me.rbDamage.Name = "rbDamage"
        Me.rbDamage.Size = New System.Drawing.Size(104, 24)
        Me.rbDamage.TabIndex = 1
        Me.rbDamage.Text = "Damage"
        '
        'rbGeneral
        '
        Me.rbGeneral.Location = New System.Drawing.Point(144, 72)
        Me.rbGeneral.Name = "rbGeneral"
        Me.rbGeneral.Size = New System.Drawing.Size(104, 24)
        Me.rbGeneral.TabIndex = 0
        Me.rbGeneral.Text = "General"
        '
        'cboFileName
        '
        Me.cboFileName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileName.Location = New System.Drawing.Point(168, 280)
        Me.cboFileName.MaxDropDownItems = 50
        Me.cboFileName.Name = "cboFileName"
        Me.cboFileName.Size = New System.Drawing.Size(256, 21)
        Me.cboFileName.TabIndex = 20
        '
        'lblFileName
        '
        Me.lblFileName.Location = New System.Drawing.Point(104, 288)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 16)
        Me.lblFileName.TabIndex = 21
        Me.lblFileName.Text = "Select File:"
        '
        'cboSLC
        '
        Me.cboSLC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSLC.Location = New System.Drawing.Point(368, 16)
        Me.cboSLC.Name = "cboSLC"
        Me.cboSLC.Size = New System.Drawing.Size(85, 21)
        Me.cboSLC.TabIndex = 23
        '
        'lblSeaLevelChange
        '
        Me.lblSeaLevelChange.Location = New System.Drawing.Point(264, 22)
        Me.lblSeaLevelChange.Name = "lblSeaLevelChange"
        Me.lblSeaLevelChange.Size = New System.Drawing.Size(104, 16)
        Me.lblSeaLevelChange.TabIndex = 22
        Me.lblSeaLevelChange.Text = "Sea Level Change:"
        '
        'frmScenarioFileViewer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 374)
        Me.Controls.Add(Me.cboSLC)
        Me.Controls.Add(Me.lblSeaLevelChange)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.cboFileName)
        Me.Controls.Add(Me.gbFileCategories)
        Me.Controls.Add(Me.btnRemoveScenario)
        Me.Controls.Add(Me.cboScenario)
        Me.Controls.Add(Me.lblScenario)
        Me.Controls.Add(Me.panButtons)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScenarioFileViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Viewer"
        Me.panButtons.ResumeLayout(False)
        Me.gbFileCategories.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddScenario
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

    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblScenarioName As System.Windows.Forms.Label
    Friend WithEvents lblScenarioDescription As System.Windows.Forms.Label
    Friend WithEvents txtScenarioName As System.Windows.Forms.TextBox
    Friend WithEvents txtScenarioDescription As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.lblScenarioName = New System.Windows.Forms.Label()
        Me.lblScenarioDescription = New System.Windows.Forms.Label()
        Me.txtScenarioName = New System.Windows.Forms.TextBox()
        Me.txtScenarioDescription = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(240, 72)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(64, 24)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "&Save"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(304, 72)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 24)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        '
        'lblScenarioName
        '
        Me.lblScenarioName.Location = New System.Drawing.Point(16, 16)
        Me.lblScenarioName.Name = "lblScenarioName"
        Me.lblScenarioName.Size = New System.Drawing.Size(112, 16)
        Me.lblScenarioName.TabIndex = 2
        Me.lblScenarioName.Text = "Scenario Name:"
        '
        'lblScenarioDescription
        '
        Me.lblScenarioDescription.Location = New System.Drawing.Point(16, 48)
        Me.lblScenarioDescription.Name = "lblScenarioDescription"
        Me.lblScenarioDescription.Size = New System.Drawing.Size(112, 16)
        Me.lblScenarioDescription.TabIndex = 3
        Me.lblScenarioDescription.Text = "Scenario Description:"
        '
        'txtScenarioName
        '
        Me.txtScenarioName.Location = New System.Drawing.Point(128, 12)
        Me.txtScenarioName.MaxLength = 20
        Me.txtScenarioName.Name = "txtScenarioName"
        Me.txtScenarioName.Size = New System.Drawing.Size(232, 20)
        Me.txtScenarioName.TabIndex = 0
        Me.txtScenarioName.Text = ""
        '
        'txtScenarioDescription
        '
        Me.txtScenarioDescription.Location = New System.Drawing.Point(128, 44)
        Me.txtScenarioDescription.MaxLength = 80
        Me.txtScenarioDescription.Name = "txtScenarioDescription"
        Me.txtScenarioDescription.Size = New System.Drawing.Size(232, 20)
        Me.txtScenarioDescription.TabIndex = 1
        Me.txtScenarioDescription.Text = ""
        '
        'frmAddScenario
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 99)
        Me.Controls.Add(Me.txtScenarioDescription)
        Me.Controls.Add(Me.txtScenarioName)
        Me.Controls.Add(Me.lblScenarioDescription)
        Me.Controls.Add(Me.lblScenarioName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddScenario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Scenario"
        Me.ResumeLayout(False)

    End Sub

End Class

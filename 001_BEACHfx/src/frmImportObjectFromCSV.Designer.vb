<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportObjectFromCSV
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdLocateFile As System.Windows.Forms.Button
    Friend WithEvents gbImportMethod As System.Windows.Forms.GroupBox
    Friend WithEvents rbAppend As System.Windows.Forms.RadioButton
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents chkCreateImportLog As System.Windows.Forms.CheckBox
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.cmdLocateFile = New System.Windows.Forms.Button()
        Me.gbImportMethod = New System.Windows.Forms.GroupBox()
        Me.rbAppend = New System.Windows.Forms.RadioButton()
        Me.rbOverwrite = New System.Windows.Forms.RadioButton()
        Me.chkCreateImportLog = New System.Windows.Forms.CheckBox()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbImportMethod.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(8, 10)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(416, 16)
        Me.lblFile.TabIndex = 0
        Me.lblFile.Text = "CSV Template File:"
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(8, 28)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(380, 20)
        Me.txtPath.TabIndex = 1
        '
        'cmdLocateFile
        '
        Me.cmdLocateFile.Location = New System.Drawing.Point(394, 27)
        Me.cmdLocateFile.Name = "cmdLocateFile"
        Me.cmdLocateFile.Size = New System.Drawing.Size(30, 22)
        Me.cmdLocateFile.TabIndex = 2
        Me.cmdLocateFile.Text = "..."
        '
        'gbImportMethod
        '
        Me.gbImportMethod.Controls.Add(Me.rbAppend)
        Me.gbImportMethod.Controls.Add(Me.rbOverwrite)
        Me.gbImportMethod.Location = New System.Drawing.Point(8, 58)
        Me.gbImportMethod.Name = "gbImportMethod"
        Me.gbImportMethod.Size = New System.Drawing.Size(416, 48)
        Me.gbImportMethod.TabIndex = 3
        Me.gbImportMethod.TabStop = False
        Me.gbImportMethod.Text = "Import Method"
        '
        'rbAppend
        '
        Me.rbAppend.Checked = True
        Me.rbAppend.Location = New System.Drawing.Point(12, 18)
        Me.rbAppend.Name = "rbAppend"
        Me.rbAppend.Size = New System.Drawing.Size(120, 20)
        Me.rbAppend.TabIndex = 0
        Me.rbAppend.TabStop = True
        Me.rbAppend.Text = "Append"
        '
        'rbOverwrite
        '
        Me.rbOverwrite.Location = New System.Drawing.Point(150, 18)
        Me.rbOverwrite.Name = "rbOverwrite"
        Me.rbOverwrite.Size = New System.Drawing.Size(120, 20)
        Me.rbOverwrite.TabIndex = 1
        Me.rbOverwrite.Text = "Load/Reload"
        '
        'chkCreateImportLog
        '
        Me.chkCreateImportLog.Checked = True
        Me.chkCreateImportLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateImportLog.Location = New System.Drawing.Point(8, 114)
        Me.chkCreateImportLog.Name = "chkCreateImportLog"
        Me.chkCreateImportLog.Size = New System.Drawing.Size(200, 20)
        Me.chkCreateImportLog.TabIndex = 4
        Me.chkCreateImportLog.Text = "Create Import Log"
        '
        'cmdImport
        '
        Me.cmdImport.Enabled = False
        Me.cmdImport.Location = New System.Drawing.Point(256, 144)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(80, 24)
        Me.cmdImport.TabIndex = 5
        Me.cmdImport.Text = "Import"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(344, 144)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "Close"
        '
        'frmImportObjectFromCSV
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(432, 176)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.cmdLocateFile)
        Me.Controls.Add(Me.gbImportMethod)
        Me.Controls.Add(Me.chkCreateImportLog)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportObjectFromCSV"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import From CSV"
        Me.gbImportMethod.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

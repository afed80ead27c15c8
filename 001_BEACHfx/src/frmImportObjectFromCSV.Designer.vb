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
    Friend WithEvents rbOverwrite As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rbOverwrite = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'rbOverwrite
        '
        Me.rbOverwrite.Location = New System.Drawing.Point(8, 8)
        Me.rbOverwrite.Name = "rbOverwrite"
        Me.rbOverwrite.TabIndex = 0
        Me.rbOverwrite.Text = "Overwrite"
        '
        'frmImportObjectFromCSV
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(480, 320)
        Me.Controls.Add(Me.rbOverwrite)
        Me.Name = "frmImportObjectFromCSV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import From CSV"
        Me.ResumeLayout(False)

    End Sub

End Class

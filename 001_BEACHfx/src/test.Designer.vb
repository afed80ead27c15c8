<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class test
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents Designer1 As DataDynamics.ActiveReports.Design.Designer


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Designer1 = New DataDynamics.ActiveReports.Design.Designer
        Me.SuspendLayout()
        '
        'Designer1
        '
        Me.Designer1.DesignUnits = DataDynamics.ActiveReports.Design.MeasurementUnits.Inches
        Me.Designer1.DrawGrid = True
        Me.Designer1.GridX = 16
        Me.Designer1.GridY = 16
        Me.Designer1.IsDirty = False
        Me.Designer1.Location = New System.Drawing.Point(49, 21)
        Me.Designer1.LockControls = False
        Me.Designer1.Name = "Designer1"
        Me.Designer1.ReportTabsVisible = True
        Me.Designer1.ShowDataSourceIcon = True
        Me.Designer1.Size = New System.Drawing.Size(665, 344)
        Me.Designer1.SnapGrid = True
        Me.Designer1.TabIndex = 0
        Me.Designer1.ToolBoxItem = Nothing
        '
        'test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 389)
        Me.Controls.Add(Me.Designer1)
        Me.Name = "test"
        Me.Text = "test"
        Me.ResumeLayout(False)

    End Sub


End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchStatus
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbBatchProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar()
        Me.SuspendLayout()
        '
        'pbBatchProgress
        '
        Me.pbBatchProgress.Location = New System.Drawing.Point(59, 43)
        Me.pbBatchProgress.Name = "pbBatchProgress"
        Me.pbBatchProgress.Size = New System.Drawing.Size(682, 19)
        Me.pbBatchProgress.TabIndex = 84
        Me.pbBatchProgress.Text = "[Formatted]"
        '
        'frmBatchStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 95)
        Me.Controls.Add(Me.pbBatchProgress)
        Me.Name = "frmBatchStatus"
        Me.Text = "frmBatchStatus"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbBatchProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
End Class

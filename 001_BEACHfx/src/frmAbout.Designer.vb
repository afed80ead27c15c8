<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.lblAppVersion = New System.Windows.Forms.Label
        Me.lblKernelVersion = New System.Windows.Forms.Label
        Me.cmdSystemInfo = New Infragistics.Win.Misc.UltraButton
        Me.lblInputVersion = New System.Windows.Forms.Label
        Me.lblOutputVersion = New System.Windows.Forms.Label
        Me.lblSRDVersion = New System.Windows.Forms.Label
        Me.lblGovernorVersion = New System.Windows.Forms.Label
        Me.lblBuildDate = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.gbVersion = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnOk = New Infragistics.Win.Misc.UltraButton
        Me.Panel1.SuspendLayout()
        Me.gbVersion.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAppVersion
        '
        Me.lblAppVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblAppVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppVersion.ForeColor = System.Drawing.Color.Black
        Me.lblAppVersion.Location = New System.Drawing.Point(10, 23)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(127, 16)
        Me.lblAppVersion.TabIndex = 0
        Me.lblAppVersion.Text = "Application: X.X.X"
        '
        'lblKernelVersion
        '
        Me.lblKernelVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblKernelVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKernelVersion.ForeColor = System.Drawing.Color.Black
        Me.lblKernelVersion.Location = New System.Drawing.Point(9, 46)
        Me.lblKernelVersion.Name = "lblKernelVersion"
        Me.lblKernelVersion.Size = New System.Drawing.Size(133, 16)
        Me.lblKernelVersion.TabIndex = 1
        Me.lblKernelVersion.Text = "Kernel: X.X.X.X"
        '
        'cmdSystemInfo
        '
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Appearance1.BackColor2 = System.Drawing.Color.Transparent
        Appearance1.ForeColor = System.Drawing.Color.Black
        Me.cmdSystemInfo.Appearance = Appearance1
        Me.cmdSystemInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSystemInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSystemInfo.Location = New System.Drawing.Point(22, 6)
        Me.cmdSystemInfo.Name = "cmdSystemInfo"
        Me.cmdSystemInfo.Size = New System.Drawing.Size(115, 33)
        Me.cmdSystemInfo.TabIndex = 4
        Me.cmdSystemInfo.Text = "System Information"
        '
        'lblInputVersion
        '
        Me.lblInputVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblInputVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputVersion.ForeColor = System.Drawing.Color.Black
        Me.lblInputVersion.Location = New System.Drawing.Point(10, 94)
        Me.lblInputVersion.Name = "lblInputVersion"
        Me.lblInputVersion.Size = New System.Drawing.Size(128, 16)
        Me.lblInputVersion.TabIndex = 4
        Me.lblInputVersion.Text = "Input Database: X.X.X.X"
        '
        'lblOutputVersion
        '
        Me.lblOutputVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblOutputVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputVersion.ForeColor = System.Drawing.Color.Black
        Me.lblOutputVersion.Location = New System.Drawing.Point(9, 120)
        Me.lblOutputVersion.Name = "lblOutputVersion"
        Me.lblOutputVersion.Size = New System.Drawing.Size(135, 16)
        Me.lblOutputVersion.TabIndex = 5
        Me.lblOutputVersion.Text = "Output Database: X.X.X.X"
        '
        'lblSRDVersion
        '
        Me.lblSRDVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblSRDVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSRDVersion.ForeColor = System.Drawing.Color.Black
        Me.lblSRDVersion.Location = New System.Drawing.Point(9, 144)
        Me.lblSRDVersion.Name = "lblSRDVersion"
        Me.lblSRDVersion.Size = New System.Drawing.Size(135, 16)
        Me.lblSRDVersion.TabIndex = 6
        Me.lblSRDVersion.Text = "Storm Response: X.X.X.X"
        '
        'lblGovernorVersion
        '
        Me.lblGovernorVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblGovernorVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGovernorVersion.ForeColor = System.Drawing.Color.Black
        Me.lblGovernorVersion.Location = New System.Drawing.Point(10, 69)
        Me.lblGovernorVersion.Name = "lblGovernorVersion"
        Me.lblGovernorVersion.Size = New System.Drawing.Size(127, 16)
        Me.lblGovernorVersion.TabIndex = 7
        Me.lblGovernorVersion.Text = "Governor: X.X.X.X"
        '
        'lblBuildDate
        '
        Me.lblBuildDate.BackColor = System.Drawing.Color.Transparent
        Me.lblBuildDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuildDate.ForeColor = System.Drawing.Color.Black
        Me.lblBuildDate.Location = New System.Drawing.Point(17, 203)
        Me.lblBuildDate.Name = "lblBuildDate"
        Me.lblBuildDate.Size = New System.Drawing.Size(141, 16)
        Me.lblBuildDate.TabIndex = 8
        Me.lblBuildDate.Text = "Build Date: X.X.X.X"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.gbVersion)
        Me.Panel1.Controls.Add(Me.lblBuildDate)
        Me.Panel1.Location = New System.Drawing.Point(400, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(178, 265)
        Me.Panel1.TabIndex = 9
        '
        'gbVersion
        '
        Me.gbVersion.Controls.Add(Me.lblAppVersion)
        Me.gbVersion.Controls.Add(Me.lblKernelVersion)
        Me.gbVersion.Controls.Add(Me.lblGovernorVersion)
        Me.gbVersion.Controls.Add(Me.lblInputVersion)
        Me.gbVersion.Controls.Add(Me.lblOutputVersion)
        Me.gbVersion.Controls.Add(Me.lblSRDVersion)
        Me.gbVersion.ForeColor = System.Drawing.Color.Black
        Me.gbVersion.Location = New System.Drawing.Point(11, 9)
        Me.gbVersion.Name = "gbVersion"
        Me.gbVersion.Size = New System.Drawing.Size(151, 171)
        Me.gbVersion.TabIndex = 9
        Me.gbVersion.TabStop = False
        Me.gbVersion.Text = "Current Versions"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Controls.Add(Me.cmdSystemInfo)
        Me.Panel2.Location = New System.Drawing.Point(-1, 265)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(581, 48)
        Me.Panel2.TabIndex = 10
        '
        'btnOk
        '
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Appearance2.BackColor2 = System.Drawing.Color.Transparent
        Appearance2.ForeColor = System.Drawing.Color.Black
        Me.btnOk.Appearance = Appearance2
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOk.Location = New System.Drawing.Point(439, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(115, 33)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(578, 313)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Beach-fx"
        Me.Panel1.ResumeLayout(False)
        Me.gbVersion.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents lblKernelVersion As System.Windows.Forms.Label
    Friend WithEvents cmdSystemInfo As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblInputVersion As System.Windows.Forms.Label
    Friend WithEvents lblOutputVersion As System.Windows.Forms.Label
    Friend WithEvents lblSRDVersion As System.Windows.Forms.Label
    Friend WithEvents lblGovernorVersion As System.Windows.Forms.Label
    Friend WithEvents lblBuildDate As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents gbVersion As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As Infragistics.Win.Misc.UltraButton
End Class

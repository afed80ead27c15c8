<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorMessage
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

    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents txtTarget As System.Windows.Forms.TextBox
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents txtProcedure As System.Windows.Forms.TextBox
    Friend WithEvents lblProcedure As System.Windows.Forms.Label
    Friend WithEvents lblStackDump As System.Windows.Forms.Label
    Friend WithEvents txtStackDump As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCopy As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmErrorMessage))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblError = New System.Windows.Forms.Label()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.txtTarget = New System.Windows.Forms.TextBox()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.txtProcedure = New System.Windows.Forms.TextBox()
        Me.lblProcedure = New System.Windows.Forms.Label()
        Me.lblStackDump = New System.Windows.Forms.Label()
        Me.txtStackDump = New System.Windows.Forms.TextBox()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmdCopy = New Infragistics.Win.Misc.UltraButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblError
        '
        Me.lblError.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblError.Location = New System.Drawing.Point(7, 7)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(81, 16)
        Me.lblError.TabIndex = 24
        Me.lblError.Text = "Error Message:"
        '
        'txtError
        '
        Me.txtError.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtError.Location = New System.Drawing.Point(87, 7)
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.ReadOnly = True
        Me.txtError.Size = New System.Drawing.Size(441, 52)
        Me.txtError.TabIndex = 25
        Me.txtError.Text = ""
        '
        'lblVersion
        '
        Me.lblVersion.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblVersion.Location = New System.Drawing.Point(7, 69)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(72, 16)
        Me.lblVersion.TabIndex = 33
        Me.lblVersion.Text = "Version:"
        '
        'txtVersion
        '
        Me.txtVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVersion.Location = New System.Drawing.Point(87, 72)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(88, 13)
        Me.txtVersion.TabIndex = 34
        Me.txtVersion.Text = ""
        '
        'txtTarget
        '
        Me.txtTarget.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTarget.Location = New System.Drawing.Point(88, 144)
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.ReadOnly = True
        Me.txtTarget.Size = New System.Drawing.Size(512, 13)
        Me.txtTarget.TabIndex = 40
        Me.txtTarget.Text = ""
        '
        'lblTarget
        '
        Me.lblTarget.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblTarget.Location = New System.Drawing.Point(8, 144)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(72, 16)
        Me.lblTarget.TabIndex = 39
        Me.lblTarget.Text = "Target:"
        '
        'lblSource
        '
        Me.lblSource.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblSource.Location = New System.Drawing.Point(8, 120)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(72, 16)
        Me.lblSource.TabIndex = 37
        Me.lblSource.Text = "Source:"
        '
        'txtProcedure
        '
        Me.txtProcedure.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProcedure.Location = New System.Drawing.Point(87, 96)
        Me.txtProcedure.Name = "txtProcedure"
        Me.txtProcedure.ReadOnly = True
        Me.txtProcedure.Size = New System.Drawing.Size(512, 13)
        Me.txtProcedure.TabIndex = 36
        Me.txtProcedure.Text = ""
        '
        'lblProcedure
        '
        Me.lblProcedure.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblProcedure.Location = New System.Drawing.Point(7, 93)
        Me.lblProcedure.Name = "lblProcedure"
        Me.lblProcedure.Size = New System.Drawing.Size(72, 16)
        Me.lblProcedure.TabIndex = 35
        Me.lblProcedure.Text = "Procedure:"
        '
        'lblStackDump
        '
        Me.lblStackDump.Location = New System.Drawing.Point(7, 272)
        Me.lblStackDump.Name = "lblStackDump"
        Me.lblStackDump.Size = New System.Drawing.Size(72, 16)
        Me.lblStackDump.TabIndex = 43
        Me.lblStackDump.Text = "Stack Dump:"
        '
        'txtStackDump
        '
        Me.txtStackDump.Location = New System.Drawing.Point(8, 288)
        Me.txtStackDump.Multiline = True
        Me.txtStackDump.Name = "txtStackDump"
        Me.txtStackDump.ReadOnly = True
        Me.txtStackDump.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtStackDump.Size = New System.Drawing.Size(592, 112)
        Me.txtStackDump.TabIndex = 44
        Me.txtStackDump.Text = ""
        '
        'cmdOK
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdOK.Appearance = Appearance1
        Me.cmdOK.Location = New System.Drawing.Point(525, 7)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(64, 24)
        Me.cmdOK.TabIndex = 46
        Me.cmdOK.Text = "&OK"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(548, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(56, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 47
        Me.PictureBox1.TabStop = False
        '
        'cmdCopy
        '
        Appearance2.BackColor = System.Drawing.SystemColors.Control
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Me.cmdCopy.Appearance = Appearance2
        Me.cmdCopy.Location = New System.Drawing.Point(461, 7)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(64, 24)
        Me.cmdCopy.TabIndex = 48
        Me.cmdCopy.Text = "&Copy"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.cmdCopy)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 413)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(616, 40)
        Me.Panel1.TabIndex = 49
        '
        'lblDetails
        '
        Me.lblDetails.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblDetails.Location = New System.Drawing.Point(8, 168)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(72, 16)
        Me.lblDetails.TabIndex = 50
        Me.lblDetails.Text = "Details:"
        '
        'txtDetails
        '
        Me.txtDetails.Location = New System.Drawing.Point(8, 184)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetails.Size = New System.Drawing.Size(592, 80)
        Me.txtDetails.TabIndex = 51
        Me.txtDetails.Text = ""
        '
        'txtSource
        '
        Me.txtSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSource.Location = New System.Drawing.Point(88, 120)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.ReadOnly = True
        Me.txtSource.Size = New System.Drawing.Size(512, 13)
        Me.txtSource.TabIndex = 52
        Me.txtSource.Text = ""
        '
        'frmErrorMessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 453)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.lblDetails)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.txtStackDump)
        Me.Controls.Add(Me.txtTarget)
        Me.Controls.Add(Me.txtProcedure)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.lblStackDump)
        Me.Controls.Add(Me.lblTarget)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.lblProcedure)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblError)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorMessage"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BEACH-fx Error"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

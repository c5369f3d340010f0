<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageSaveForm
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

    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents RadioButtonBMP As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonJPG As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTIF As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWMF As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPNG As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonICO As System.Windows.Forms.RadioButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImageSaveForm))
        Me.RadioButtonBMP = New System.Windows.Forms.RadioButton
        Me.RadioButtonJPG = New System.Windows.Forms.RadioButton
        Me.RadioButtonTIF = New System.Windows.Forms.RadioButton
        Me.RadioButtonWMF = New System.Windows.Forms.RadioButton
        Me.RadioButtonPNG = New System.Windows.Forms.RadioButton
        Me.RadioButtonICO = New System.Windows.Forms.RadioButton
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonExit = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButtonBMP
        '
        Me.RadioButtonBMP.Location = New System.Drawing.Point(12, 92)
        Me.RadioButtonBMP.Name = "RadioButtonBMP"
        Me.RadioButtonBMP.Size = New System.Drawing.Size(54, 18)
        Me.RadioButtonBMP.TabIndex = 0
        Me.RadioButtonBMP.Text = "BMP"
        '
        'RadioButtonJPG
        '
        Me.RadioButtonJPG.Location = New System.Drawing.Point(12, 28)
        Me.RadioButtonJPG.Name = "RadioButtonJPG"
        Me.RadioButtonJPG.Size = New System.Drawing.Size(54, 18)
        Me.RadioButtonJPG.TabIndex = 1
        Me.RadioButtonJPG.Text = "JPG"
        '
        'RadioButtonTIF
        '
        Me.RadioButtonTIF.Location = New System.Drawing.Point(78, 28)
        Me.RadioButtonTIF.Name = "RadioButtonTIF"
        Me.RadioButtonTIF.Size = New System.Drawing.Size(54, 18)
        Me.RadioButtonTIF.TabIndex = 2
        Me.RadioButtonTIF.Text = "TIF"
        '
        'RadioButtonWMF
        '
        Me.RadioButtonWMF.Location = New System.Drawing.Point(78, 60)
        Me.RadioButtonWMF.Name = "RadioButtonWMF"
        Me.RadioButtonWMF.Size = New System.Drawing.Size(54, 18)
        Me.RadioButtonWMF.TabIndex = 3
        Me.RadioButtonWMF.Text = "WMF"
        '
        'RadioButtonPNG
        '
        Me.RadioButtonPNG.Checked = True
        Me.RadioButtonPNG.Location = New System.Drawing.Point(12, 60)
        Me.RadioButtonPNG.Name = "RadioButtonPNG"
        Me.RadioButtonPNG.Size = New System.Drawing.Size(54, 18)
        Me.RadioButtonPNG.TabIndex = 4
        Me.RadioButtonPNG.TabStop = True
        Me.RadioButtonPNG.Text = "PNG"
        '
        'RadioButtonICO
        '
        Me.RadioButtonICO.Location = New System.Drawing.Point(78, 92)
        Me.RadioButtonICO.Name = "RadioButtonICO"
        Me.RadioButtonICO.Size = New System.Drawing.Size(54, 18)
        Me.RadioButtonICO.TabIndex = 5
        Me.RadioButtonICO.Text = "ICO"
        '
        'ButtonSave
        '
        Me.ButtonSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSave.Location = New System.Drawing.Point(256, 122)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(73, 32)
        Me.ButtonSave.TabIndex = 7
        Me.ButtonSave.Text = "Save"
        '
        'ButtonExit
        '
        Me.ButtonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonExit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ButtonExit.Location = New System.Drawing.Point(335, 127)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(56, 22)
        Me.ButtonExit.TabIndex = 8
        Me.ButtonExit.Text = "Exit"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.RadioButtonBMP)
        Me.GroupBox1.Controls.Add(Me.RadioButtonICO)
        Me.GroupBox1.Controls.Add(Me.RadioButtonJPG)
        Me.GroupBox1.Controls.Add(Me.RadioButtonTIF)
        Me.GroupBox1.Controls.Add(Me.RadioButtonWMF)
        Me.GroupBox1.Controls.Add(Me.RadioButtonPNG)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(204, 144)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Image format"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 167)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(400, 22)
        Me.StatusStrip1.TabIndex = 342
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripStatusLabel_Status
        '
        Me.ToolStripStatusLabel_Status.Name = "ToolStripStatusLabel_Status"
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(142, 17)
        Me.ToolStripStatusLabel_Status.Text = "ToolStripStatusLabel_Status"
        '
        'ToolStripStatusLabel_Error
        '
        Me.ToolStripStatusLabel_Error.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Error.Name = "ToolStripStatusLabel_Error"
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 17)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'ImageSaveForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.ButtonExit
        Me.ClientSize = New System.Drawing.Size(400, 189)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonSave)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "ImageSaveForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Save Image"
        Me.GroupBox1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

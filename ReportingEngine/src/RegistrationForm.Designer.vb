<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationForm))
        Me.LabelLicenseType = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TextBoxSerialCode = New System.Windows.Forms.TextBox()
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextBoxCompanyName = New System.Windows.Forms.TextBox()
        Me.TextBoxDepartmentName = New System.Windows.Forms.TextBox()
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ButtonSubmit = New System.Windows.Forms.Button()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelLicenseType
        '
        Me.LabelLicenseType.AutoSize = True
        Me.LabelLicenseType.BackColor = System.Drawing.Color.Transparent
        Me.LabelLicenseType.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LabelLicenseType.Location = New System.Drawing.Point(25, 383)
        Me.LabelLicenseType.Name = "LabelLicenseType"
        Me.LabelLicenseType.Size = New System.Drawing.Size(67, 13)
        Me.LabelLicenseType.TabIndex = 346
        Me.LabelLicenseType.Text = "License type"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.TextBoxSerialCode)
        Me.GroupBox6.Location = New System.Drawing.Point(24, 297)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(255, 74)
        Me.GroupBox6.TabIndex = 345
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "License activation code"
        '
        'TextBoxSerialCode
        '
        Me.TextBoxSerialCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSerialCode.BackColor = System.Drawing.Color.AliceBlue
        Me.TextBoxSerialCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxSerialCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSerialCode.ForeColor = System.Drawing.Color.Black
        Me.TextBoxSerialCode.Location = New System.Drawing.Point(6, 20)
        Me.TextBoxSerialCode.Multiline = True
        Me.TextBoxSerialCode.Name = "TextBoxSerialCode"
        Me.TextBoxSerialCode.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxSerialCode.Size = New System.Drawing.Size(243, 45)
        Me.TextBoxSerialCode.TabIndex = 1
        Me.TextBoxSerialCode.Text = "Serial Number"
        Me.TextBoxSerialCode.WordWrap = False
        '
        'ToolStripStatusLabel_Status
        '
        Me.ToolStripStatusLabel_Status.Name = "ToolStripStatusLabel_Status"
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(142, 17)
        Me.ToolStripStatusLabel_Status.Text = "ToolStripStatusLabel_Status"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.TextBoxCompanyName)
        Me.GroupBox3.Location = New System.Drawing.Point(24, 216)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(465, 74)
        Me.GroupBox3.TabIndex = 342
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Company name"
        '
        'TextBoxCompanyName
        '
        Me.TextBoxCompanyName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxCompanyName.BackColor = System.Drawing.Color.AliceBlue
        Me.TextBoxCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxCompanyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxCompanyName.ForeColor = System.Drawing.Color.Black
        Me.TextBoxCompanyName.Location = New System.Drawing.Point(6, 20)
        Me.TextBoxCompanyName.Multiline = True
        Me.TextBoxCompanyName.Name = "TextBoxCompanyName"
        Me.TextBoxCompanyName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxCompanyName.Size = New System.Drawing.Size(453, 43)
        Me.TextBoxCompanyName.TabIndex = 2
        Me.TextBoxCompanyName.Text = "Company Name"
        Me.TextBoxCompanyName.WordWrap = False
        '
        'TextBoxDepartmentName
        '
        Me.TextBoxDepartmentName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDepartmentName.BackColor = System.Drawing.Color.AliceBlue
        Me.TextBoxDepartmentName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxDepartmentName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDepartmentName.ForeColor = System.Drawing.Color.Black
        Me.TextBoxDepartmentName.Location = New System.Drawing.Point(6, 20)
        Me.TextBoxDepartmentName.Multiline = True
        Me.TextBoxDepartmentName.Name = "TextBoxDepartmentName"
        Me.TextBoxDepartmentName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxDepartmentName.Size = New System.Drawing.Size(453, 43)
        Me.TextBoxDepartmentName.TabIndex = 2
        Me.TextBoxDepartmentName.Text = "Department name"
        Me.TextBoxDepartmentName.WordWrap = False
        '
        'ToolStripStatusLabel_Error
        '
        Me.ToolStripStatusLabel_Error.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Error.Name = "ToolStripStatusLabel_Error"
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 17)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'ButtonOK
        '
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOK.Image = CType(resources.GetObject("ButtonOK.Image"), System.Drawing.Image)
        Me.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonOK.Location = New System.Drawing.Point(389, 311)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(100, 52)
        Me.ButtonOK.TabIndex = 343
        Me.ButtonOK.Text = "Proceed"
        Me.ButtonOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOK.UseVisualStyleBackColor = True
        Me.ButtonOK.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.TextBoxDepartmentName)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 135)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(465, 74)
        Me.GroupBox2.TabIndex = 347
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Division / Department name"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ButtonSubmit
        '
        Me.ButtonSubmit.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSubmit.Image = CType(resources.GetObject("ButtonSubmit.Image"), System.Drawing.Image)
        Me.ButtonSubmit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonSubmit.Location = New System.Drawing.Point(285, 311)
        Me.ButtonSubmit.Name = "ButtonSubmit"
        Me.ButtonSubmit.Size = New System.Drawing.Size(100, 52)
        Me.ButtonSubmit.TabIndex = 344
        Me.ButtonSubmit.Text = "Activate"
        Me.ButtonSubmit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSubmit.UseVisualStyleBackColor = True
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 440)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(627, 22)
        Me.StatusStrip2.TabIndex = 348
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'RegistrationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(627, 462)
        Me.Controls.Add(Me.LabelLicenseType)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButtonSubmit)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RegistrationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activation"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelLicenseType As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxSerialCode As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDepartmentName As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ButtonSubmit As System.Windows.Forms.Button
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
End Class

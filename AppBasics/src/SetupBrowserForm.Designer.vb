<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupBrowserForm
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupBrowserForm))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.RadioButtonUseMSIE = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUseFirefox = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUseInternal = New System.Windows.Forms.RadioButton()
        Me.GroupBoxOtherBrowser = New System.Windows.Forms.GroupBox()
        Me.ButtonFindUserBrowser = New System.Windows.Forms.Button()
        Me.TextBoxExternalBrowserName = New System.Windows.Forms.TextBox()
        Me.RadioButtonUseOtherBrowser = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUseWindowsDefault = New System.Windows.Forms.RadioButton()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBoxOtherBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 208)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(393, 22)
        Me.StatusStrip1.TabIndex = 343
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
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCancel.Location = New System.Drawing.Point(337, 22)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(48, 22)
        Me.ButtonCancel.TabIndex = 342
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOK.Image = CType(resources.GetObject("ButtonOK.Image"), System.Drawing.Image)
        Me.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOK.Location = New System.Drawing.Point(252, 12)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(82, 43)
        Me.ButtonOK.TabIndex = 341
        Me.ButtonOK.Text = "Ok"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'RadioButtonUseMSIE
        '
        Me.RadioButtonUseMSIE.AutoSize = True
        Me.RadioButtonUseMSIE.Location = New System.Drawing.Point(24, 38)
        Me.RadioButtonUseMSIE.Name = "RadioButtonUseMSIE"
        Me.RadioButtonUseMSIE.Size = New System.Drawing.Size(144, 17)
        Me.RadioButtonUseMSIE.TabIndex = 344
        Me.RadioButtonUseMSIE.TabStop = True
        Me.RadioButtonUseMSIE.Text = "Microsoft Explorer (MSIE)"
        Me.RadioButtonUseMSIE.UseVisualStyleBackColor = True
        '
        'RadioButtonUseFirefox
        '
        Me.RadioButtonUseFirefox.AutoSize = True
        Me.RadioButtonUseFirefox.Location = New System.Drawing.Point(24, 12)
        Me.RadioButtonUseFirefox.Name = "RadioButtonUseFirefox"
        Me.RadioButtonUseFirefox.Size = New System.Drawing.Size(77, 17)
        Me.RadioButtonUseFirefox.TabIndex = 345
        Me.RadioButtonUseFirefox.TabStop = True
        Me.RadioButtonUseFirefox.Text = "Firefox (FF)"
        Me.RadioButtonUseFirefox.UseVisualStyleBackColor = True
        '
        'RadioButtonUseInternal
        '
        Me.RadioButtonUseInternal.AutoSize = True
        Me.RadioButtonUseInternal.Location = New System.Drawing.Point(24, 64)
        Me.RadioButtonUseInternal.Name = "RadioButtonUseInternal"
        Me.RadioButtonUseInternal.Size = New System.Drawing.Size(95, 17)
        Me.RadioButtonUseInternal.TabIndex = 346
        Me.RadioButtonUseInternal.TabStop = True
        Me.RadioButtonUseInternal.Text = "Internal (MSIE/no script local blocking)"
        Me.RadioButtonUseInternal.UseVisualStyleBackColor = True
        '
        'GroupBoxOtherBrowser
        '
        Me.GroupBoxOtherBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxOtherBrowser.Controls.Add(Me.ButtonFindUserBrowser)
        Me.GroupBoxOtherBrowser.Controls.Add(Me.TextBoxExternalBrowserName)
        Me.GroupBoxOtherBrowser.Location = New System.Drawing.Point(12, 142)
        Me.GroupBoxOtherBrowser.Name = "GroupBoxOtherBrowser"
        Me.GroupBoxOtherBrowser.Size = New System.Drawing.Size(376, 60)
        Me.GroupBoxOtherBrowser.TabIndex = 347
        Me.GroupBoxOtherBrowser.TabStop = False
        '
        'ButtonFindUserBrowser
        '
        Me.ButtonFindUserBrowser.Location = New System.Drawing.Point(6, 13)
        Me.ButtonFindUserBrowser.Name = "ButtonFindUserBrowser"
        Me.ButtonFindUserBrowser.Size = New System.Drawing.Size(52, 22)
        Me.ButtonFindUserBrowser.TabIndex = 2
        Me.ButtonFindUserBrowser.Text = "Browse"
        Me.ButtonFindUserBrowser.UseVisualStyleBackColor = True
        '
        'TextBoxExternalBrowserName
        '
        Me.TextBoxExternalBrowserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxExternalBrowserName.Location = New System.Drawing.Point(64, 13)
        Me.TextBoxExternalBrowserName.Multiline = True
        Me.TextBoxExternalBrowserName.Name = "TextBoxExternalBrowserName"
        Me.TextBoxExternalBrowserName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxExternalBrowserName.Size = New System.Drawing.Size(306, 40)
        Me.TextBoxExternalBrowserName.TabIndex = 1
        Me.TextBoxExternalBrowserName.Text = "filename.htm"
        Me.TextBoxExternalBrowserName.WordWrap = False
        '
        'RadioButtonUseOtherBrowser
        '
        Me.RadioButtonUseOtherBrowser.AutoSize = True
        Me.RadioButtonUseOtherBrowser.Location = New System.Drawing.Point(24, 116)
        Me.RadioButtonUseOtherBrowser.Name = "RadioButtonUseOtherBrowser"
        Me.RadioButtonUseOtherBrowser.Size = New System.Drawing.Size(51, 17)
        Me.RadioButtonUseOtherBrowser.TabIndex = 348
        Me.RadioButtonUseOtherBrowser.TabStop = True
        Me.RadioButtonUseOtherBrowser.Text = "Other"
        Me.RadioButtonUseOtherBrowser.UseVisualStyleBackColor = True
        '
        'RadioButtonUseWindowsDefault
        '
        Me.RadioButtonUseWindowsDefault.AutoSize = True
        Me.RadioButtonUseWindowsDefault.Location = New System.Drawing.Point(24, 90)
        Me.RadioButtonUseWindowsDefault.Name = "RadioButtonUseWindowsDefault"
        Me.RadioButtonUseWindowsDefault.Size = New System.Drawing.Size(145, 17)
        Me.RadioButtonUseWindowsDefault.TabIndex = 349
        Me.RadioButtonUseWindowsDefault.TabStop = True
        Me.RadioButtonUseWindowsDefault.Text = "Windows default program"
        Me.RadioButtonUseWindowsDefault.UseVisualStyleBackColor = True
        '
        'SetupBrowserForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 230)
        Me.Controls.Add(Me.RadioButtonUseWindowsDefault)
        Me.Controls.Add(Me.RadioButtonUseOtherBrowser)
        Me.Controls.Add(Me.GroupBoxOtherBrowser)
        Me.Controls.Add(Me.RadioButtonUseInternal)
        Me.Controls.Add(Me.RadioButtonUseFirefox)
        Me.Controls.Add(Me.RadioButtonUseMSIE)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SetupBrowserForm"
        Me.ShowInTaskbar = False
        Me.Text = "Preferred Browser"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBoxOtherBrowser.ResumeLayout(False)
        Me.GroupBoxOtherBrowser.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents RadioButtonUseMSIE As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUseFirefox As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUseInternal As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxOtherBrowser As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonFindUserBrowser As System.Windows.Forms.Button
    Friend WithEvents TextBoxExternalBrowserName As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonUseOtherBrowser As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUseWindowsDefault As System.Windows.Forms.RadioButton

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivitySchedulerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivitySchedulerControl))
        Me.ButtonMonitor = New System.Windows.Forms.Button
        Me.ButtonEventProperties = New System.Windows.Forms.Button
        Me.ButtonClearAll = New System.Windows.Forms.Button
        Me.Timer1 = New System.Timers.Timer
        Me.LabelCurrentTime = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CheckBoxEnableEventTrigger = New System.Windows.Forms.CheckBox
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.PanelEventTrigger = New System.Windows.Forms.Panel
        Me.ButtonBrowseFolder = New System.Windows.Forms.Button
        Me.TextBoxFileFolder = New System.Windows.Forms.TextBox
        Me.TextBoxFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonApplyNow = New System.Windows.Forms.Button
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEventTrigger.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonMonitor
        '
        Me.ButtonMonitor.Image = CType(resources.GetObject("ButtonMonitor.Image"), System.Drawing.Image)
        Me.ButtonMonitor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonMonitor.Location = New System.Drawing.Point(7, 469)
        Me.ButtonMonitor.Name = "ButtonMonitor"
        Me.ButtonMonitor.Size = New System.Drawing.Size(65, 29)
        Me.ButtonMonitor.TabIndex = 6
        Me.ButtonMonitor.Text = "Monitor"
        Me.ButtonMonitor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonEventProperties
        '
        Me.ButtonEventProperties.Image = CType(resources.GetObject("ButtonEventProperties.Image"), System.Drawing.Image)
        Me.ButtonEventProperties.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEventProperties.Location = New System.Drawing.Point(73, 469)
        Me.ButtonEventProperties.Name = "ButtonEventProperties"
        Me.ButtonEventProperties.Size = New System.Drawing.Size(124, 29)
        Me.ButtonEventProperties.TabIndex = 0
        Me.ButtonEventProperties.Text = "Schedule Properties"
        Me.ButtonEventProperties.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonClearAll
        '
        Me.ButtonClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClearAll.Location = New System.Drawing.Point(651, 387)
        Me.ButtonClearAll.Name = "ButtonClearAll"
        Me.ButtonClearAll.Size = New System.Drawing.Size(95, 22)
        Me.ButtonClearAll.TabIndex = 3
        Me.ButtonClearAll.Text = "Clear All"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.SynchronizingObject = Me
        '
        'LabelCurrentTime
        '
        Me.LabelCurrentTime.AutoSize = True
        Me.LabelCurrentTime.BackColor = System.Drawing.Color.White
        Me.LabelCurrentTime.Location = New System.Drawing.Point(9, 363)
        Me.LabelCurrentTime.Name = "LabelCurrentTime"
        Me.LabelCurrentTime.Size = New System.Drawing.Size(39, 13)
        Me.LabelCurrentTime.TabIndex = 4
        Me.LabelCurrentTime.Text = "Label1"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Location = New System.Drawing.Point(9, 18)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RichTextBox1.Size = New System.Drawing.Size(732, 111)
        Me.RichTextBox1.TabIndex = 185
        Me.RichTextBox1.Text = ""
        Me.RichTextBox1.WordWrap = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(748, 378)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'CheckBoxEnableEventTrigger
        '
        Me.CheckBoxEnableEventTrigger.AutoSize = True
        Me.CheckBoxEnableEventTrigger.Location = New System.Drawing.Point(9, 389)
        Me.CheckBoxEnableEventTrigger.Name = "CheckBoxEnableEventTrigger"
        Me.CheckBoxEnableEventTrigger.Size = New System.Drawing.Size(121, 17)
        Me.CheckBoxEnableEventTrigger.TabIndex = 345
        Me.CheckBoxEnableEventTrigger.Text = "Enable event trigger"
        Me.CheckBoxEnableEventTrigger.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(671, 468)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 40)
        Me.ButtonClose.TabIndex = 343
        Me.ButtonClose.Text = "Close"
        '
        'PanelEventTrigger
        '
        Me.PanelEventTrigger.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEventTrigger.Controls.Add(Me.ButtonBrowseFolder)
        Me.PanelEventTrigger.Controls.Add(Me.TextBoxFileFolder)
        Me.PanelEventTrigger.Controls.Add(Me.TextBoxFileName)
        Me.PanelEventTrigger.Controls.Add(Me.Label1)
        Me.PanelEventTrigger.Location = New System.Drawing.Point(8, 415)
        Me.PanelEventTrigger.Name = "PanelEventTrigger"
        Me.PanelEventTrigger.Size = New System.Drawing.Size(743, 50)
        Me.PanelEventTrigger.TabIndex = 346
        '
        'ButtonBrowseFolder
        '
        Me.ButtonBrowseFolder.Location = New System.Drawing.Point(341, 23)
        Me.ButtonBrowseFolder.Name = "ButtonBrowseFolder"
        Me.ButtonBrowseFolder.Size = New System.Drawing.Size(50, 22)
        Me.ButtonBrowseFolder.TabIndex = 348
        Me.ButtonBrowseFolder.Text = "Browse"
        Me.ButtonBrowseFolder.UseVisualStyleBackColor = True
        '
        'TextBoxFileFolder
        '
        Me.TextBoxFileFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFileFolder.Location = New System.Drawing.Point(393, 6)
        Me.TextBoxFileFolder.Multiline = True
        Me.TextBoxFileFolder.Name = "TextBoxFileFolder"
        Me.TextBoxFileFolder.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxFileFolder.Size = New System.Drawing.Size(344, 39)
        Me.TextBoxFileFolder.TabIndex = 347
        Me.TextBoxFileFolder.WordWrap = False
        '
        'TextBoxFileName
        '
        Me.TextBoxFileName.Location = New System.Drawing.Point(124, 6)
        Me.TextBoxFileName.Multiline = True
        Me.TextBoxFileName.Name = "TextBoxFileName"
        Me.TextBoxFileName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxFileName.Size = New System.Drawing.Size(162, 39)
        Me.TextBoxFileName.TabIndex = 345
        Me.TextBoxFileName.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(392, 13)
        Me.Label1.TabIndex = 344
        Me.Label1.Text = "Fire event when this file:                                                         appears in this folder:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.RichTextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 507)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(747, 135)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Scheduled events"
        '
        'ButtonApplyNow
        '
        Me.ButtonApplyNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApplyNow.Location = New System.Drawing.Point(555, 469)
        Me.ButtonApplyNow.Name = "ButtonApplyNow"
        Me.ButtonApplyNow.Size = New System.Drawing.Size(115, 39)
        Me.ButtonApplyNow.TabIndex = 349
        Me.ButtonApplyNow.Text = "Apply Now"
        Me.ButtonApplyNow.UseVisualStyleBackColor = True
        '
        'ActivitySchedulerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonApplyNow)
        Me.Controls.Add(Me.LabelCurrentTime)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBoxEnableEventTrigger)
        Me.Controls.Add(Me.ButtonMonitor)
        Me.Controls.Add(Me.ButtonEventProperties)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonClearAll)
        Me.Controls.Add(Me.PanelEventTrigger)
        Me.Name = "ActivitySchedulerControl"
        Me.Size = New System.Drawing.Size(754, 645)
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEventTrigger.ResumeLayout(False)
        Me.PanelEventTrigger.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonMonitor As System.Windows.Forms.Button
    Friend WithEvents ButtonEventProperties As System.Windows.Forms.Button
    Friend WithEvents ButtonClearAll As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Timers.Timer
    Friend WithEvents LabelCurrentTime As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEnableEventTrigger As System.Windows.Forms.CheckBox
    Friend WithEvents PanelEventTrigger As System.Windows.Forms.Panel
    Friend WithEvents ButtonBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxFileFolder As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFileName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonApplyNow As System.Windows.Forms.Button

End Class

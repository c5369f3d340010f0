<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class ReportPageBackgroundForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportPageBackgroundForm))
        Me.CheckBoxUseBackColor = New System.Windows.Forms.CheckBox()
        Me.GroupBoxPageBackGroundColor = New System.Windows.Forms.GroupBox()
        Me.CheckBoxUsePageBackColor_Web = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUsePageBackColor_Print = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUsePageBackColor_Screen = New System.Windows.Forms.CheckBox()
        Me.DrawStyleColorEditorControlPageBackColor = New AppBasics.DrawStyleColorEditorControl()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBoxPageBackGroundColor.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxUseBackColor
        '
        Me.CheckBoxUseBackColor.AutoSize = True
        Me.CheckBoxUseBackColor.Location = New System.Drawing.Point(12, 13)
        Me.CheckBoxUseBackColor.Name = "CheckBoxUseBackColor"
        Me.CheckBoxUseBackColor.Size = New System.Drawing.Size(97, 17)
        Me.CheckBoxUseBackColor.TabIndex = 347
        Me.CheckBoxUseBackColor.Text = "Use BackColor"
        Me.CheckBoxUseBackColor.UseVisualStyleBackColor = True
        '
        'GroupBoxPageBackGroundColor
        '
        Me.GroupBoxPageBackGroundColor.Controls.Add(Me.CheckBoxUsePageBackColor_Web)
        Me.GroupBoxPageBackGroundColor.Controls.Add(Me.CheckBoxUsePageBackColor_Print)
        Me.GroupBoxPageBackGroundColor.Controls.Add(Me.CheckBoxUsePageBackColor_Screen)
        Me.GroupBoxPageBackGroundColor.Controls.Add(Me.DrawStyleColorEditorControlPageBackColor)
        Me.GroupBoxPageBackGroundColor.Location = New System.Drawing.Point(12, 27)
        Me.GroupBoxPageBackGroundColor.Name = "GroupBoxPageBackGroundColor"
        Me.GroupBoxPageBackGroundColor.Size = New System.Drawing.Size(71, 100)
        Me.GroupBoxPageBackGroundColor.TabIndex = 285
        Me.GroupBoxPageBackGroundColor.TabStop = False
        '
        'CheckBoxUsePageBackColor_Web
        '
        Me.CheckBoxUsePageBackColor_Web.AutoSize = True
        Me.CheckBoxUsePageBackColor_Web.Location = New System.Drawing.Point(6, 80)
        Me.CheckBoxUsePageBackColor_Web.Name = "CheckBoxUsePageBackColor_Web"
        Me.CheckBoxUsePageBackColor_Web.Size = New System.Drawing.Size(49, 17)
        Me.CheckBoxUsePageBackColor_Web.TabIndex = 348
        Me.CheckBoxUsePageBackColor_Web.Text = "Web"
        Me.CheckBoxUsePageBackColor_Web.UseVisualStyleBackColor = True
        '
        'CheckBoxUsePageBackColor_Print
        '
        Me.CheckBoxUsePageBackColor_Print.AutoSize = True
        Me.CheckBoxUsePageBackColor_Print.Location = New System.Drawing.Point(6, 63)
        Me.CheckBoxUsePageBackColor_Print.Name = "CheckBoxUsePageBackColor_Print"
        Me.CheckBoxUsePageBackColor_Print.Size = New System.Drawing.Size(47, 17)
        Me.CheckBoxUsePageBackColor_Print.TabIndex = 347
        Me.CheckBoxUsePageBackColor_Print.Text = "Print"
        Me.CheckBoxUsePageBackColor_Print.UseVisualStyleBackColor = True
        '
        'CheckBoxUsePageBackColor_Screen
        '
        Me.CheckBoxUsePageBackColor_Screen.AutoSize = True
        Me.CheckBoxUsePageBackColor_Screen.Location = New System.Drawing.Point(6, 47)
        Me.CheckBoxUsePageBackColor_Screen.Name = "CheckBoxUsePageBackColor_Screen"
        Me.CheckBoxUsePageBackColor_Screen.Size = New System.Drawing.Size(60, 17)
        Me.CheckBoxUsePageBackColor_Screen.TabIndex = 346
        Me.CheckBoxUsePageBackColor_Screen.Text = "Screen"
        Me.CheckBoxUsePageBackColor_Screen.UseVisualStyleBackColor = True
        '
        'DrawStyleColorEditorControlPageBackColor
        '
        Me.DrawStyleColorEditorControlPageBackColor.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.BackColor
        Me.DrawStyleColorEditorControlPageBackColor.Location = New System.Drawing.Point(6, 15)
        Me.DrawStyleColorEditorControlPageBackColor.Name = "DrawStyleColorEditorControlPageBackColor"
        Me.DrawStyleColorEditorControlPageBackColor.Size = New System.Drawing.Size(30, 30)
        Me.DrawStyleColorEditorControlPageBackColor.TabIndex = 284
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCancel.Location = New System.Drawing.Point(210, 20)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(48, 22)
        Me.ButtonCancel.TabIndex = 275
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOK.Image = CType(resources.GetObject("ButtonOK.Image"), System.Drawing.Image)
        Me.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOK.Location = New System.Drawing.Point(127, 13)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(79, 38)
        Me.ButtonOK.TabIndex = 274
        Me.ButtonOK.Text = "Ok"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 139)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(270, 22)
        Me.StatusStrip1.TabIndex = 339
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
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 13)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'ReportPageBackgroundForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(270, 161)
        Me.Controls.Add(Me.CheckBoxUseBackColor)
        Me.Controls.Add(Me.GroupBoxPageBackGroundColor)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReportPageBackgroundForm"
        Me.ShowInTaskbar = False
        Me.Text = "Page Backcolor"
        Me.GroupBoxPageBackGroundColor.ResumeLayout(False)
        Me.GroupBoxPageBackGroundColor.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DrawStyleColorEditorControlPageBackColor As AppBasics.DrawStyleColorEditorControl
    Friend WithEvents GroupBoxPageBackGroundColor As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxUsePageBackColor_Web As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUsePageBackColor_Print As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUsePageBackColor_Screen As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUseBackColor As System.Windows.Forms.CheckBox
End Class

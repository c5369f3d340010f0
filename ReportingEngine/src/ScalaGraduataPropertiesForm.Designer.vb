<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScalaGraduataPropertiesForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScalaGraduataPropertiesForm))
        Me.CheckBoxClockwise = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TextBoxMax = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBoxMin = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBoxNameLayer = New System.Windows.Forms.TextBox
        Me.CheckBoxScalaGraduataVisible = New System.Windows.Forms.CheckBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.ButtonPropagateColor = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.DrawStyleControlWithOpacityTrackHandFill = New AppBasics.DrawStyleControlWithOpacityTrack
        Me.MyNumeric_UpDownBaseWidth_Hand = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.ValueControlLength_Hand = New AppBasics.ValueControl
        Me.ValueControlCurrentValue = New AppBasics.ValueControl
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.ButtonLinkedCell = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageGeneralProperties = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ButtonSetupAutomaticTextLayer = New System.Windows.Forms.Button
        Me.ValueControlStart = New AppBasics.ValueControl
        Me.ValueControlSpan = New AppBasics.ValueControl
        Me.ValueControlShiftX = New AppBasics.ValueControl
        Me.ValueControlShiftY = New AppBasics.ValueControl
        Me.TabPagePrimaryRuler = New System.Windows.Forms.TabPage
        Me.ScaleRuler_Primary = New ScaleRulerControl
        Me.TabPageSecondaryRuler = New System.Windows.Forms.TabPage
        Me.ScaleRuler_Secondary = New ScaleRulerControl
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.MyNumeric_UpDownBaseWidth_Hand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageGeneralProperties.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPagePrimaryRuler.SuspendLayout()
        Me.TabPageSecondaryRuler.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxClockwise
        '
        Me.CheckBoxClockwise.Location = New System.Drawing.Point(268, 110)
        Me.CheckBoxClockwise.Name = "CheckBoxClockwise"
        Me.CheckBoxClockwise.Size = New System.Drawing.Size(79, 24)
        Me.CheckBoxClockwise.TabIndex = 42
        Me.CheckBoxClockwise.Text = "Clockwise"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBoxMax)
        Me.GroupBox3.Location = New System.Drawing.Point(128, 86)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(115, 40)
        Me.GroupBox3.TabIndex = 41
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Max"
        '
        'TextBoxMax
        '
        Me.TextBoxMax.Location = New System.Drawing.Point(6, 13)
        Me.TextBoxMax.Name = "TextBoxMax"
        Me.TextBoxMax.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxMax.TabIndex = 25
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBoxMin)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 85)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(115, 40)
        Me.GroupBox2.TabIndex = 40
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Min"
        '
        'TextBoxMin
        '
        Me.TextBoxMin.Location = New System.Drawing.Point(6, 13)
        Me.TextBoxMin.Name = "TextBoxMin"
        Me.TextBoxMin.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxMin.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBoxNameLayer)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(327, 61)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Name"
        '
        'TextBoxNameLayer
        '
        Me.TextBoxNameLayer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNameLayer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxNameLayer.Location = New System.Drawing.Point(10, 18)
        Me.TextBoxNameLayer.Multiline = True
        Me.TextBoxNameLayer.Name = "TextBoxNameLayer"
        Me.TextBoxNameLayer.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxNameLayer.Size = New System.Drawing.Size(307, 37)
        Me.TextBoxNameLayer.TabIndex = 15
        Me.TextBoxNameLayer.WordWrap = False
        '
        'CheckBoxScalaGraduataVisible
        '
        Me.CheckBoxScalaGraduataVisible.Location = New System.Drawing.Point(268, 86)
        Me.CheckBoxScalaGraduataVisible.Name = "CheckBoxScalaGraduataVisible"
        Me.CheckBoxScalaGraduataVisible.Size = New System.Drawing.Size(56, 24)
        Me.CheckBoxScalaGraduataVisible.TabIndex = 36
        Me.CheckBoxScalaGraduataVisible.Text = "Show"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ButtonPropagateColor)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.DrawStyleControlWithOpacityTrackHandFill)
        Me.GroupBox6.Controls.Add(Me.MyNumeric_UpDownBaseWidth_Hand)
        Me.GroupBox6.Controls.Add(Me.ValueControlLength_Hand)
        Me.GroupBox6.Controls.Add(Me.ValueControlCurrentValue)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 318)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(340, 158)
        Me.GroupBox6.TabIndex = 49
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Hand"
        '
        'ButtonPropagateColor
        '
        Me.ButtonPropagateColor.Location = New System.Drawing.Point(199, 20)
        Me.ButtonPropagateColor.Name = "ButtonPropagateColor"
        Me.ButtonPropagateColor.Size = New System.Drawing.Size(100, 23)
        Me.ButtonPropagateColor.TabIndex = 357
        Me.ButtonPropagateColor.Text = "Propagate color"
        Me.ButtonPropagateColor.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(195, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Base width"
        '
        'DrawStyleControlWithOpacityTrackHandFill
        '
        Me.DrawStyleControlWithOpacityTrackHandFill.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.BackColor
        Me.DrawStyleControlWithOpacityTrackHandFill.Location = New System.Drawing.Point(8, 11)
        Me.DrawStyleControlWithOpacityTrackHandFill.Name = "DrawStyleControlWithOpacityTrackHandFill"
        Me.DrawStyleControlWithOpacityTrackHandFill.Size = New System.Drawing.Size(207, 76)
        Me.DrawStyleControlWithOpacityTrackHandFill.TabIndex = 356
        '
        'MyNumeric_UpDownBaseWidth_Hand
        '
        Me.MyNumeric_UpDownBaseWidth_Hand.DecimalPlaces = 1
        Me.MyNumeric_UpDownBaseWidth_Hand.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MyNumeric_UpDownBaseWidth_Hand.Location = New System.Drawing.Point(259, 64)
        Me.MyNumeric_UpDownBaseWidth_Hand.Name = "MyNumeric_UpDownBaseWidth_Hand"
        Me.MyNumeric_UpDownBaseWidth_Hand.Size = New System.Drawing.Size(48, 20)
        Me.MyNumeric_UpDownBaseWidth_Hand.TabIndex = 36
        '
        'ValueControlLength_Hand
        '
        Me.ValueControlLength_Hand.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlLength_Hand.Location = New System.Drawing.Point(175, 91)
        Me.ValueControlLength_Hand.Name = "ValueControlLength_Hand"
        Me.ValueControlLength_Hand.NomeOggetto = "Length"
        Me.ValueControlLength_Hand.Size = New System.Drawing.Size(159, 60)
        Me.ValueControlLength_Hand.TabIndex = 21
        Me.ValueControlLength_Hand.Unit = "%"
        Me.ValueControlLength_Hand.ValoreCorrente = 0
        Me.ValueControlLength_Hand.ValoreMassimo = 100
        Me.ValueControlLength_Hand.ValoreMinimo = 0
        '
        'ValueControlCurrentValue
        '
        Me.ValueControlCurrentValue.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlCurrentValue.Location = New System.Drawing.Point(7, 91)
        Me.ValueControlCurrentValue.Name = "ValueControlCurrentValue"
        Me.ValueControlCurrentValue.NomeOggetto = "Current (%)"
        Me.ValueControlCurrentValue.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlCurrentValue.TabIndex = 46
        Me.ValueControlCurrentValue.Unit = "%"
        Me.ValueControlCurrentValue.ValoreCorrente = 50
        Me.ValueControlCurrentValue.ValoreMassimo = 100
        Me.ValueControlCurrentValue.ValoreMinimo = 0
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(333, 15)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(56, 22)
        Me.ButtonCancel.TabIndex = 326
        Me.ButtonCancel.Text = "Cancel"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 642)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(393, 22)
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
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 17)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'ButtonLinkedCell
        '
        Me.ButtonLinkedCell.Location = New System.Drawing.Point(7, 142)
        Me.ButtonLinkedCell.Name = "ButtonLinkedCell"
        Me.ButtonLinkedCell.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLinkedCell.TabIndex = 340
        Me.ButtonLinkedCell.Text = "Linked Cell"
        Me.ButtonLinkedCell.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageGeneralProperties)
        Me.TabControl1.Controls.Add(Me.TabPagePrimaryRuler)
        Me.TabControl1.Controls.Add(Me.TabPageSecondaryRuler)
        Me.TabControl1.Location = New System.Drawing.Point(2, 49)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(382, 585)
        Me.TabControl1.TabIndex = 341
        '
        'TabPageGeneralProperties
        '
        Me.TabPageGeneralProperties.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGeneralProperties.Controls.Add(Me.GroupBox4)
        Me.TabPageGeneralProperties.Controls.Add(Me.GroupBox6)
        Me.TabPageGeneralProperties.Controls.Add(Me.ButtonLinkedCell)
        Me.TabPageGeneralProperties.Controls.Add(Me.ValueControlStart)
        Me.TabPageGeneralProperties.Controls.Add(Me.ValueControlSpan)
        Me.TabPageGeneralProperties.Controls.Add(Me.GroupBox1)
        Me.TabPageGeneralProperties.Controls.Add(Me.ValueControlShiftX)
        Me.TabPageGeneralProperties.Controls.Add(Me.CheckBoxScalaGraduataVisible)
        Me.TabPageGeneralProperties.Controls.Add(Me.CheckBoxClockwise)
        Me.TabPageGeneralProperties.Controls.Add(Me.ValueControlShiftY)
        Me.TabPageGeneralProperties.Controls.Add(Me.GroupBox3)
        Me.TabPageGeneralProperties.Controls.Add(Me.GroupBox2)
        Me.TabPageGeneralProperties.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGeneralProperties.Name = "TabPageGeneralProperties"
        Me.TabPageGeneralProperties.Size = New System.Drawing.Size(374, 559)
        Me.TabPageGeneralProperties.TabIndex = 2
        Me.TabPageGeneralProperties.Text = "General Properties"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ButtonSetupAutomaticTextLayer)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 489)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(341, 48)
        Me.GroupBox4.TabIndex = 354
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Automatic text layer"
        '
        'ButtonSetupAutomaticTextLayer
        '
        Me.ButtonSetupAutomaticTextLayer.Location = New System.Drawing.Point(7, 19)
        Me.ButtonSetupAutomaticTextLayer.Name = "ButtonSetupAutomaticTextLayer"
        Me.ButtonSetupAutomaticTextLayer.Size = New System.Drawing.Size(49, 23)
        Me.ButtonSetupAutomaticTextLayer.TabIndex = 1
        Me.ButtonSetupAutomaticTextLayer.Text = "Set up"
        Me.ButtonSetupAutomaticTextLayer.UseVisualStyleBackColor = True
        '
        'ValueControlStart
        '
        Me.ValueControlStart.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlStart.Location = New System.Drawing.Point(6, 185)
        Me.ValueControlStart.Name = "ValueControlStart"
        Me.ValueControlStart.NomeOggetto = "Start"
        Me.ValueControlStart.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlStart.TabIndex = 38
        Me.ValueControlStart.Unit = "%"
        Me.ValueControlStart.ValoreCorrente = 54
        Me.ValueControlStart.ValoreMassimo = 360
        Me.ValueControlStart.ValoreMinimo = 0
        '
        'ValueControlSpan
        '
        Me.ValueControlSpan.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlSpan.Location = New System.Drawing.Point(176, 185)
        Me.ValueControlSpan.Name = "ValueControlSpan"
        Me.ValueControlSpan.NomeOggetto = "Span"
        Me.ValueControlSpan.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlSpan.TabIndex = 39
        Me.ValueControlSpan.Unit = "%"
        Me.ValueControlSpan.ValoreCorrente = 54
        Me.ValueControlSpan.ValoreMassimo = 360
        Me.ValueControlSpan.ValoreMinimo = 1
        '
        'ValueControlShiftX
        '
        Me.ValueControlShiftX.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlShiftX.Location = New System.Drawing.Point(6, 248)
        Me.ValueControlShiftX.Name = "ValueControlShiftX"
        Me.ValueControlShiftX.NomeOggetto = "ShiftX"
        Me.ValueControlShiftX.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlShiftX.TabIndex = 44
        Me.ValueControlShiftX.Unit = "%"
        Me.ValueControlShiftX.ValoreCorrente = 0
        Me.ValueControlShiftX.ValoreMassimo = 100
        Me.ValueControlShiftX.ValoreMinimo = -100
        '
        'ValueControlShiftY
        '
        Me.ValueControlShiftY.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlShiftY.Location = New System.Drawing.Point(176, 248)
        Me.ValueControlShiftY.Name = "ValueControlShiftY"
        Me.ValueControlShiftY.NomeOggetto = "ShiftY"
        Me.ValueControlShiftY.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlShiftY.TabIndex = 45
        Me.ValueControlShiftY.Unit = "%"
        Me.ValueControlShiftY.ValoreCorrente = 0
        Me.ValueControlShiftY.ValoreMassimo = 100
        Me.ValueControlShiftY.ValoreMinimo = -100
        '
        'TabPagePrimaryRuler
        '
        Me.TabPagePrimaryRuler.Controls.Add(Me.ScaleRuler_Primary)
        Me.TabPagePrimaryRuler.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePrimaryRuler.Name = "TabPagePrimaryRuler"
        Me.TabPagePrimaryRuler.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePrimaryRuler.Size = New System.Drawing.Size(374, 559)
        Me.TabPagePrimaryRuler.TabIndex = 0
        Me.TabPagePrimaryRuler.Text = "Primary Ruler"
        Me.TabPagePrimaryRuler.UseVisualStyleBackColor = True
        '
        'ScaleRuler_Primary
        '
        Me.ScaleRuler_Primary.BackColor = System.Drawing.SystemColors.Control
        Me.ScaleRuler_Primary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScaleRuler_Primary.Location = New System.Drawing.Point(3, 3)
        Me.ScaleRuler_Primary.Name = "ScaleRuler_Primary"
        Me.ScaleRuler_Primary.Size = New System.Drawing.Size(368, 553)
        Me.ScaleRuler_Primary.TabIndex = 0
        '
        'TabPageSecondaryRuler
        '
        Me.TabPageSecondaryRuler.Controls.Add(Me.ScaleRuler_Secondary)
        Me.TabPageSecondaryRuler.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSecondaryRuler.Name = "TabPageSecondaryRuler"
        Me.TabPageSecondaryRuler.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSecondaryRuler.Size = New System.Drawing.Size(374, 559)
        Me.TabPageSecondaryRuler.TabIndex = 1
        Me.TabPageSecondaryRuler.Text = "Secondary Ruler"
        Me.TabPageSecondaryRuler.UseVisualStyleBackColor = True
        '
        'ScaleRuler_Secondary
        '
        Me.ScaleRuler_Secondary.BackColor = System.Drawing.SystemColors.Control
        Me.ScaleRuler_Secondary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScaleRuler_Secondary.Location = New System.Drawing.Point(3, 3)
        Me.ScaleRuler_Secondary.Name = "ScaleRuler_Secondary"
        Me.ScaleRuler_Secondary.Size = New System.Drawing.Size(368, 553)
        Me.ScaleRuler_Secondary.TabIndex = 1
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Image = CType(resources.GetObject("ButtonOk.Image"), System.Drawing.Image)
        Me.ButtonOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOk.Location = New System.Drawing.Point(261, 7)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(70, 36)
        Me.ButtonOk.TabIndex = 325
        Me.ButtonOk.Text = "OK"
        '
        'ScalaGraduataPropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 664)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ScalaGraduataPropertiesForm"
        Me.ShowInTaskbar = False
        Me.Text = "Scale Properties"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.MyNumeric_UpDownBaseWidth_Hand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageGeneralProperties.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPagePrimaryRuler.ResumeLayout(False)
        Me.TabPageSecondaryRuler.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ValueControlCurrentValue As AppBasics.ValueControl
    Friend WithEvents ValueControlShiftY As AppBasics.ValueControl
    Friend WithEvents ValueControlShiftX As AppBasics.ValueControl
    Friend WithEvents CheckBoxClockwise As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxMax As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxMin As System.Windows.Forms.TextBox
    Friend WithEvents ValueControlSpan As AppBasics.ValueControl
    Friend WithEvents ValueControlStart As AppBasics.ValueControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNameLayer As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxScalaGraduataVisible As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ValueControlLength_Hand As AppBasics.ValueControl
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonLinkedCell As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPagePrimaryRuler As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSecondaryRuler As System.Windows.Forms.TabPage
    Friend WithEvents ScaleRuler_Primary As ScaleRulerControl
    Friend WithEvents ScaleRuler_Secondary As ScaleRulerControl
    Friend WithEvents TabPageGeneralProperties As System.Windows.Forms.TabPage
    Friend WithEvents MyNumeric_UpDownBaseWidth_Hand As AppBasics.MyNumeric_UpDown
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonSetupAutomaticTextLayer As System.Windows.Forms.Button
    Friend WithEvents DrawStyleControlWithOpacityTrackHandFill As AppBasics.DrawStyleControlWithOpacityTrack
    Friend WithEvents ButtonPropagateColor As System.Windows.Forms.Button
End Class

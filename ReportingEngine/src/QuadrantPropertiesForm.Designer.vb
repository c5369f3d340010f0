<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuadrantPropertiesForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuadrantPropertiesForm))
        Me.CheckBoxKeepHequalW = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBoxNameLayer = New System.Windows.Forms.TextBox
        Me.RadioButtonPie = New System.Windows.Forms.RadioButton
        Me.RadioButtonArc = New System.Windows.Forms.RadioButton
        Me.CheckBoxQuadrantVisible = New System.Windows.Forms.CheckBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.DrawStyleControlWithOpacityTrack1 = New AppBasics.DrawStyleControlWithOpacityTrack
        Me.ValueControlSpan = New AppBasics.ValueControl
        Me.ValueControlStart = New AppBasics.ValueControl
        Me.ValueControlArcSize = New AppBasics.ValueControl
        Me.ValueControlShiftY = New AppBasics.ValueControl
        Me.ValueControlShiftX = New AppBasics.ValueControl
        Me.ValueControlSizeH = New AppBasics.ValueControl
        Me.ValueControlSizeW = New AppBasics.ValueControl
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxKeepHequalW
        '
        Me.CheckBoxKeepHequalW.Location = New System.Drawing.Point(171, 266)
        Me.CheckBoxKeepHequalW.Name = "CheckBoxKeepHequalW"
        Me.CheckBoxKeepHequalW.Size = New System.Drawing.Size(80, 22)
        Me.CheckBoxKeepHequalW.TabIndex = 36
        Me.CheckBoxKeepHequalW.Text = "keep equal"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TextBoxNameLayer)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(316, 72)
        Me.GroupBox1.TabIndex = 30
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
        Me.TextBoxNameLayer.Size = New System.Drawing.Size(296, 48)
        Me.TextBoxNameLayer.TabIndex = 15
        Me.TextBoxNameLayer.WordWrap = False
        '
        'RadioButtonPie
        '
        Me.RadioButtonPie.Location = New System.Drawing.Point(12, 133)
        Me.RadioButtonPie.Name = "RadioButtonPie"
        Me.RadioButtonPie.Size = New System.Drawing.Size(42, 24)
        Me.RadioButtonPie.TabIndex = 29
        Me.RadioButtonPie.Text = "Pie"
        '
        'RadioButtonArc
        '
        Me.RadioButtonArc.Location = New System.Drawing.Point(12, 161)
        Me.RadioButtonArc.Name = "RadioButtonArc"
        Me.RadioButtonArc.Size = New System.Drawing.Size(42, 24)
        Me.RadioButtonArc.TabIndex = 28
        Me.RadioButtonArc.Text = "Arc"
        '
        'CheckBoxQuadrantVisible
        '
        Me.CheckBoxQuadrantVisible.Location = New System.Drawing.Point(14, 104)
        Me.CheckBoxQuadrantVisible.Name = "CheckBoxQuadrantVisible"
        Me.CheckBoxQuadrantVisible.Size = New System.Drawing.Size(56, 24)
        Me.CheckBoxQuadrantVisible.TabIndex = 26
        Me.CheckBoxQuadrantVisible.Text = "Show"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(273, 92)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(56, 22)
        Me.ButtonCancel.TabIndex = 326
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Image = CType(resources.GetObject("ButtonOk.Image"), System.Drawing.Image)
        Me.ButtonOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOk.Location = New System.Drawing.Point(188, 85)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(82, 36)
        Me.ButtonOk.TabIndex = 325
        Me.ButtonOk.Text = "OK"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 518)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(338, 22)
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
        'DrawStyleControlWithOpacityTrack1
        '
        Me.DrawStyleControlWithOpacityTrack1.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.BackColor
        Me.DrawStyleControlWithOpacityTrack1.Location = New System.Drawing.Point(7, 437)
        Me.DrawStyleControlWithOpacityTrack1.Name = "DrawStyleControlWithOpacityTrack1"
        Me.DrawStyleControlWithOpacityTrack1.Size = New System.Drawing.Size(255, 78)
        Me.DrawStyleControlWithOpacityTrack1.TabIndex = 340
        '
        'ValueControlSpan
        '
        Me.ValueControlSpan.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlSpan.Location = New System.Drawing.Point(168, 200)
        Me.ValueControlSpan.Name = "ValueControlSpan"
        Me.ValueControlSpan.NomeOggetto = "Span"
        Me.ValueControlSpan.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlSpan.TabIndex = 32
        Me.ValueControlSpan.Unit = "%"
        Me.ValueControlSpan.ValoreCorrente = 50
        Me.ValueControlSpan.ValoreMassimo = 360
        Me.ValueControlSpan.ValoreMinimo = 0
        '
        'ValueControlStart
        '
        Me.ValueControlStart.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlStart.Location = New System.Drawing.Point(7, 200)
        Me.ValueControlStart.Name = "ValueControlStart"
        Me.ValueControlStart.NomeOggetto = "Start"
        Me.ValueControlStart.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlStart.TabIndex = 31
        Me.ValueControlStart.Unit = "%"
        Me.ValueControlStart.ValoreCorrente = 50
        Me.ValueControlStart.ValoreMassimo = 360
        Me.ValueControlStart.ValoreMinimo = 0
        '
        'ValueControlArcSize
        '
        Me.ValueControlArcSize.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlArcSize.Location = New System.Drawing.Point(69, 130)
        Me.ValueControlArcSize.Name = "ValueControlArcSize"
        Me.ValueControlArcSize.NomeOggetto = "ArcSize"
        Me.ValueControlArcSize.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlArcSize.TabIndex = 35
        Me.ValueControlArcSize.Unit = "%"
        Me.ValueControlArcSize.ValoreCorrente = 50
        Me.ValueControlArcSize.ValoreMassimo = 100
        Me.ValueControlArcSize.ValoreMinimo = 0
        '
        'ValueControlShiftY
        '
        Me.ValueControlShiftY.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlShiftY.Location = New System.Drawing.Point(168, 365)
        Me.ValueControlShiftY.Name = "ValueControlShiftY"
        Me.ValueControlShiftY.NomeOggetto = "ShiftY"
        Me.ValueControlShiftY.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlShiftY.TabIndex = 328
        Me.ValueControlShiftY.Unit = "%"
        Me.ValueControlShiftY.ValoreCorrente = 0
        Me.ValueControlShiftY.ValoreMassimo = 100
        Me.ValueControlShiftY.ValoreMinimo = -100
        '
        'ValueControlShiftX
        '
        Me.ValueControlShiftX.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlShiftX.Location = New System.Drawing.Point(7, 365)
        Me.ValueControlShiftX.Name = "ValueControlShiftX"
        Me.ValueControlShiftX.NomeOggetto = "ShiftX"
        Me.ValueControlShiftX.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlShiftX.TabIndex = 327
        Me.ValueControlShiftX.Unit = "%"
        Me.ValueControlShiftX.ValoreCorrente = 0
        Me.ValueControlShiftX.ValoreMassimo = 100
        Me.ValueControlShiftX.ValoreMinimo = -100
        '
        'ValueControlSizeH
        '
        Me.ValueControlSizeH.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlSizeH.Location = New System.Drawing.Point(168, 289)
        Me.ValueControlSizeH.Name = "ValueControlSizeH"
        Me.ValueControlSizeH.NomeOggetto = "SizeH"
        Me.ValueControlSizeH.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlSizeH.TabIndex = 34
        Me.ValueControlSizeH.Unit = "%"
        Me.ValueControlSizeH.ValoreCorrente = 50
        Me.ValueControlSizeH.ValoreMassimo = 100
        Me.ValueControlSizeH.ValoreMinimo = 1
        '
        'ValueControlSizeW
        '
        Me.ValueControlSizeW.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlSizeW.Location = New System.Drawing.Point(7, 289)
        Me.ValueControlSizeW.Name = "ValueControlSizeW"
        Me.ValueControlSizeW.NomeOggetto = "SizeW"
        Me.ValueControlSizeW.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlSizeW.TabIndex = 33
        Me.ValueControlSizeW.Unit = "%"
        Me.ValueControlSizeW.ValoreCorrente = 50
        Me.ValueControlSizeW.ValoreMassimo = 100
        Me.ValueControlSizeW.ValoreMinimo = 1
        '
        'QuadrantPropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(338, 540)
        Me.Controls.Add(Me.DrawStyleControlWithOpacityTrack1)
        Me.Controls.Add(Me.ValueControlSpan)
        Me.Controls.Add(Me.ValueControlStart)
        Me.Controls.Add(Me.ValueControlArcSize)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ValueControlShiftY)
        Me.Controls.Add(Me.ValueControlShiftX)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.CheckBoxKeepHequalW)
        Me.Controls.Add(Me.ValueControlSizeH)
        Me.Controls.Add(Me.ValueControlSizeW)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.RadioButtonPie)
        Me.Controls.Add(Me.RadioButtonArc)
        Me.Controls.Add(Me.CheckBoxQuadrantVisible)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "QuadrantPropertiesForm"
        Me.ShowInTaskbar = False
        Me.Text = "Quadrant Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBoxKeepHequalW As System.Windows.Forms.CheckBox
    Friend WithEvents ValueControlArcSize As AppBasics.ValueControl
    Friend WithEvents ValueControlSizeH As AppBasics.ValueControl
    Friend WithEvents ValueControlSizeW As AppBasics.ValueControl
    Friend WithEvents ValueControlSpan As AppBasics.ValueControl
    Friend WithEvents ValueControlStart As AppBasics.ValueControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNameLayer As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonPie As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonArc As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxQuadrantVisible As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ValueControlShiftY As AppBasics.ValueControl
    Friend WithEvents ValueControlShiftX As AppBasics.ValueControl
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DrawStyleControlWithOpacityTrack1 As AppBasics.DrawStyleControlWithOpacityTrack
End Class

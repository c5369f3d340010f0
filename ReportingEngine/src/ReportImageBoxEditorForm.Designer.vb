<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportImageBoxEditorForm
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportImageBoxEditorForm))
        Me.PanelColorTransparent = New System.Windows.Forms.Panel
        Me.DrawStyleColorEditorControlTransparentColor = New AppBasics.DrawStyleColorEditorControl
        Me.RichTextBoxCodiciColore = New System.Windows.Forms.RichTextBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.ButtonNewImage = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.PanelAlphaTransparency = New System.Windows.Forms.Panel
        Me.ValueControl1 = New AppBasics.ValueControl
        Me.CheckBoxUseColorTransparency = New System.Windows.Forms.CheckBox
        Me.CheckBoxUseAlphaTransparency = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownQualityForWebOutput = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.PanelColorTransparent.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PanelAlphaTransparency.SuspendLayout()
        CType(Me.MyNumeric_UpDownQualityForWebOutput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelColorTransparent
        '
        Me.PanelColorTransparent.Controls.Add(Me.DrawStyleColorEditorControlTransparentColor)
        Me.PanelColorTransparent.Controls.Add(Me.RichTextBoxCodiciColore)
        Me.PanelColorTransparent.Location = New System.Drawing.Point(101, 66)
        Me.PanelColorTransparent.Name = "PanelColorTransparent"
        Me.PanelColorTransparent.Size = New System.Drawing.Size(190, 40)
        Me.PanelColorTransparent.TabIndex = 349
        '
        'DrawStyleColorEditorControlTransparentColor
        '
        Me.DrawStyleColorEditorControlTransparentColor.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.Color
        Me.DrawStyleColorEditorControlTransparentColor.Location = New System.Drawing.Point(5, 4)
        Me.DrawStyleColorEditorControlTransparentColor.Name = "DrawStyleColorEditorControlTransparentColor"
        Me.DrawStyleColorEditorControlTransparentColor.Size = New System.Drawing.Size(30, 30)
        Me.DrawStyleColorEditorControlTransparentColor.TabIndex = 340
        '
        'RichTextBoxCodiciColore
        '
        Me.RichTextBoxCodiciColore.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBoxCodiciColore.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxCodiciColore.Location = New System.Drawing.Point(41, 4)
        Me.RichTextBoxCodiciColore.Name = "RichTextBoxCodiciColore"
        Me.RichTextBoxCodiciColore.Size = New System.Drawing.Size(98, 26)
        Me.RichTextBoxCodiciColore.TabIndex = 317
        Me.RichTextBoxCodiciColore.Text = "RGB: 255;255;255  Hex: #FFFFFF"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 250)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(421, 22)
        Me.StatusStrip1.TabIndex = 348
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
        'ButtonNewImage
        '
        Me.ButtonNewImage.Image = CType(resources.GetObject("ButtonNewImage.Image"), System.Drawing.Image)
        Me.ButtonNewImage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonNewImage.Location = New System.Drawing.Point(12, 11)
        Me.ButtonNewImage.Name = "ButtonNewImage"
        Me.ButtonNewImage.Size = New System.Drawing.Size(115, 36)
        Me.ButtonNewImage.TabIndex = 347
        Me.ButtonNewImage.Text = "Change image"
        Me.ButtonNewImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonNewImage.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(360, 15)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(54, 22)
        Me.ButtonCancel.TabIndex = 346
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Image = CType(resources.GetObject("ButtonOK.Image"), System.Drawing.Image)
        Me.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOK.Location = New System.Drawing.Point(282, 7)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(76, 37)
        Me.ButtonOK.TabIndex = 345
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'PanelAlphaTransparency
        '
        Me.PanelAlphaTransparency.Controls.Add(Me.ValueControl1)
        Me.PanelAlphaTransparency.Location = New System.Drawing.Point(101, 122)
        Me.PanelAlphaTransparency.Name = "PanelAlphaTransparency"
        Me.PanelAlphaTransparency.Size = New System.Drawing.Size(190, 64)
        Me.PanelAlphaTransparency.TabIndex = 344
        '
        'ValueControl1
        '
        Me.ValueControl1.BackColor = System.Drawing.Color.Transparent
        Me.ValueControl1.Location = New System.Drawing.Point(11, 2)
        Me.ValueControl1.Name = "ValueControl1"
        Me.ValueControl1.NomeOggetto = "% Opacity"
        Me.ValueControl1.Size = New System.Drawing.Size(167, 56)
        Me.ValueControl1.TabIndex = 314
        Me.ValueControl1.Unit = "%"
        Me.ValueControl1.ValoreCorrente = 0
        Me.ValueControl1.ValoreMassimo = 100
        Me.ValueControl1.ValoreMinimo = 0
        '
        'CheckBoxUseColorTransparency
        '
        Me.CheckBoxUseColorTransparency.Location = New System.Drawing.Point(14, 72)
        Me.CheckBoxUseColorTransparency.Name = "CheckBoxUseColorTransparency"
        Me.CheckBoxUseColorTransparency.Size = New System.Drawing.Size(87, 34)
        Me.CheckBoxUseColorTransparency.TabIndex = 343
        Me.CheckBoxUseColorTransparency.Text = "Use color transparency"
        '
        'CheckBoxUseAlphaTransparency
        '
        Me.CheckBoxUseAlphaTransparency.Location = New System.Drawing.Point(14, 138)
        Me.CheckBoxUseAlphaTransparency.Name = "CheckBoxUseAlphaTransparency"
        Me.CheckBoxUseAlphaTransparency.Size = New System.Drawing.Size(88, 35)
        Me.CheckBoxUseAlphaTransparency.TabIndex = 342
        Me.CheckBoxUseAlphaTransparency.Text = "Use alpha transparency"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 217)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 13)
        Me.Label1.TabIndex = 350
        Me.Label1.Text = "Quality level for web output:                   %"
        '
        'MyNumeric_UpDownQualityForWebOutput
        '
        Me.MyNumeric_UpDownQualityForWebOutput.Location = New System.Drawing.Point(150, 214)
        Me.MyNumeric_UpDownQualityForWebOutput.Name = "MyNumeric_UpDownQualityForWebOutput"
        Me.MyNumeric_UpDownQualityForWebOutput.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownQualityForWebOutput.TabIndex = 351
        '
        'ReportImageBoxEditorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 272)
        Me.Controls.Add(Me.MyNumeric_UpDownQualityForWebOutput)
        Me.Controls.Add(Me.PanelColorTransparent)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonNewImage)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.PanelAlphaTransparency)
        Me.Controls.Add(Me.CheckBoxUseColorTransparency)
        Me.Controls.Add(Me.CheckBoxUseAlphaTransparency)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReportImageBoxEditorForm"
        Me.ShowInTaskbar = False
        Me.Text = "ImageBox Properties"
        Me.PanelColorTransparent.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelAlphaTransparency.ResumeLayout(False)
        CType(Me.MyNumeric_UpDownQualityForWebOutput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelColorTransparent As System.Windows.Forms.Panel
    Friend WithEvents DrawStyleColorEditorControlTransparentColor As AppBasics.DrawStyleColorEditorControl
    Friend WithEvents RichTextBoxCodiciColore As System.Windows.Forms.RichTextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonNewImage As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents PanelAlphaTransparency As System.Windows.Forms.Panel
    Friend WithEvents ValueControl1 As AppBasics.ValueControl
    Friend WithEvents CheckBoxUseColorTransparency As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUseAlphaTransparency As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownQualityForWebOutput As AppBasics.MyNumeric_UpDown
End Class

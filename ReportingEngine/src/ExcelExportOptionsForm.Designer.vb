<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelExportOptionsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExcelExportOptionsForm))
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.CheckBoxRandomSample = New System.Windows.Forms.CheckBox
        Me.PanelSamplingRate = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownSamplingRate = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.NumericTextBoxMaxNumRecords = New AppBasics.NumericTextBox
        Me.RadioButtonUploadMaxRecords = New System.Windows.Forms.RadioButton
        Me.RadioButtonUploadAllRecords = New System.Windows.Forms.RadioButton
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GroupBoxColumnSizes = New System.Windows.Forms.GroupBox
        Me.MyNumeric_UpDownMediumCharWidthExcel = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.ButtonScanFieldSizes = New System.Windows.Forms.Button
        Me.SliderControl1 = New AppBasics.SliderControl
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBoxWriteFieldNames = New System.Windows.Forms.CheckBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.GroupBoxColumn = New System.Windows.Forms.GroupBox
        Me.TextBoxNullFilling = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TextBoxBinaryFilling = New System.Windows.Forms.TextBox
        Me.CheckBoxShowExcelFileAfterExport = New System.Windows.Forms.CheckBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.RichTextBoxLog = New System.Windows.Forms.RichTextBox
        Me.GroupBox10.SuspendLayout()
        Me.PanelSamplingRate.SuspendLayout()
        CType(Me.MyNumeric_UpDownSamplingRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxColumnSizes.SuspendLayout()
        CType(Me.MyNumeric_UpDownMediumCharWidthExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxColumn.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.CheckBoxRandomSample)
        Me.GroupBox10.Controls.Add(Me.PanelSamplingRate)
        Me.GroupBox10.Controls.Add(Me.Label2)
        Me.GroupBox10.Controls.Add(Me.NumericTextBoxMaxNumRecords)
        Me.GroupBox10.Controls.Add(Me.RadioButtonUploadMaxRecords)
        Me.GroupBox10.Controls.Add(Me.RadioButtonUploadAllRecords)
        Me.GroupBox10.Location = New System.Drawing.Point(12, 377)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(252, 151)
        Me.GroupBox10.TabIndex = 280
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Record Subsetting for text export"
        '
        'CheckBoxRandomSample
        '
        Me.CheckBoxRandomSample.AutoSize = True
        Me.CheckBoxRandomSample.Location = New System.Drawing.Point(9, 93)
        Me.CheckBoxRandomSample.Name = "CheckBoxRandomSample"
        Me.CheckBoxRandomSample.Size = New System.Drawing.Size(134, 17)
        Me.CheckBoxRandomSample.TabIndex = 18
        Me.CheckBoxRandomSample.Text = "Take a random sample"
        Me.CheckBoxRandomSample.UseVisualStyleBackColor = True
        '
        'PanelSamplingRate
        '
        Me.PanelSamplingRate.Controls.Add(Me.Label1)
        Me.PanelSamplingRate.Controls.Add(Me.Label3)
        Me.PanelSamplingRate.Controls.Add(Me.MyNumeric_UpDownSamplingRate)
        Me.PanelSamplingRate.Location = New System.Drawing.Point(28, 116)
        Me.PanelSamplingRate.Name = "PanelSamplingRate"
        Me.PanelSamplingRate.Size = New System.Drawing.Size(162, 29)
        Me.PanelSamplingRate.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Sampling rate:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(140, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "%"
        '
        'MyNumeric_UpDownSamplingRate
        '
        Me.MyNumeric_UpDownSamplingRate.Location = New System.Drawing.Point(80, 5)
        Me.MyNumeric_UpDownSamplingRate.Name = "MyNumeric_UpDownSamplingRate"
        Me.MyNumeric_UpDownSamplingRate.Size = New System.Drawing.Size(58, 20)
        Me.MyNumeric_UpDownSamplingRate.TabIndex = 14
        Me.MyNumeric_UpDownSamplingRate.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(178, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "records"
        '
        'NumericTextBoxMaxNumRecords
        '
        Me.NumericTextBoxMaxNumRecords.Location = New System.Drawing.Point(104, 53)
        Me.NumericTextBoxMaxNumRecords.MassimoValore = 10000000000.0R
        Me.NumericTextBoxMaxNumRecords.MinimoValore = 0
        Me.NumericTextBoxMaxNumRecords.MsgBlankVietato = "A value must be specified"
        Me.NumericTextBoxMaxNumRecords.MsgSopraMassimoValore = "Maximum value exceeded"
        Me.NumericTextBoxMaxNumRecords.MsgSottoMinimoValore = "Minimum value exceeded"
        Me.NumericTextBoxMaxNumRecords.MsgValoreNonNumerico = "A numeric value must be specified"
        Me.NumericTextBoxMaxNumRecords.Name = "NumericTextBoxMaxNumRecords"
        Me.NumericTextBoxMaxNumRecords.RestringiAdInteri = True
        Me.NumericTextBoxMaxNumRecords.Size = New System.Drawing.Size(68, 20)
        Me.NumericTextBoxMaxNumRecords.TabIndex = 3
        Me.NumericTextBoxMaxNumRecords.VietaBlank = True
        '
        'RadioButtonUploadMaxRecords
        '
        Me.RadioButtonUploadMaxRecords.Location = New System.Drawing.Point(9, 50)
        Me.RadioButtonUploadMaxRecords.Name = "RadioButtonUploadMaxRecords"
        Me.RadioButtonUploadMaxRecords.Size = New System.Drawing.Size(100, 28)
        Me.RadioButtonUploadMaxRecords.TabIndex = 7
        Me.RadioButtonUploadMaxRecords.Text = "Export at most"
        '
        'RadioButtonUploadAllRecords
        '
        Me.RadioButtonUploadAllRecords.Location = New System.Drawing.Point(9, 17)
        Me.RadioButtonUploadAllRecords.Name = "RadioButtonUploadAllRecords"
        Me.RadioButtonUploadAllRecords.Size = New System.Drawing.Size(142, 22)
        Me.RadioButtonUploadAllRecords.TabIndex = 6
        Me.RadioButtonUploadAllRecords.Text = "Export All records"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Image = CType(resources.GetObject("ButtonOK.Image"), System.Drawing.Image)
        Me.ButtonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOK.Location = New System.Drawing.Point(515, 23)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(76, 40)
        Me.ButtonOK.TabIndex = 285
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(594, 32)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(51, 22)
        Me.ButtonCancel.TabIndex = 286
        Me.ButtonCancel.Text = "Cancel"
        '
        'GroupBoxColumnSizes
        '
        Me.GroupBoxColumnSizes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxColumnSizes.Controls.Add(Me.MyNumeric_UpDownMediumCharWidthExcel)
        Me.GroupBoxColumnSizes.Controls.Add(Me.ButtonScanFieldSizes)
        Me.GroupBoxColumnSizes.Controls.Add(Me.SliderControl1)
        Me.GroupBoxColumnSizes.Controls.Add(Me.Label4)
        Me.GroupBoxColumnSizes.Location = New System.Drawing.Point(12, 165)
        Me.GroupBoxColumnSizes.Name = "GroupBoxColumnSizes"
        Me.GroupBoxColumnSizes.Size = New System.Drawing.Size(632, 206)
        Me.GroupBoxColumnSizes.TabIndex = 289
        Me.GroupBoxColumnSizes.TabStop = False
        Me.GroupBoxColumnSizes.Text = "Columns Sizes / Spacings"
        '
        'MyNumeric_UpDownMediumCharWidthExcel
        '
        Me.MyNumeric_UpDownMediumCharWidthExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyNumeric_UpDownMediumCharWidthExcel.Location = New System.Drawing.Point(541, 180)
        Me.MyNumeric_UpDownMediumCharWidthExcel.Name = "MyNumeric_UpDownMediumCharWidthExcel"
        Me.MyNumeric_UpDownMediumCharWidthExcel.Size = New System.Drawing.Size(38, 20)
        Me.MyNumeric_UpDownMediumCharWidthExcel.TabIndex = 295
        Me.MyNumeric_UpDownMediumCharWidthExcel.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'ButtonScanFieldSizes
        '
        Me.ButtonScanFieldSizes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonScanFieldSizes.Location = New System.Drawing.Point(8, 177)
        Me.ButtonScanFieldSizes.Name = "ButtonScanFieldSizes"
        Me.ButtonScanFieldSizes.Size = New System.Drawing.Size(162, 23)
        Me.ButtonScanFieldSizes.TabIndex = 293
        Me.ButtonScanFieldSizes.Text = "Scan data to determine sizes"
        '
        'SliderControl1
        '
        Me.SliderControl1.AllowDrop = True
        Me.SliderControl1.AltezzaLiberaControllo = 0
        Me.SliderControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SliderControl1.ApriDialogoCancellazioneControlloCorrente = False
        Me.SliderControl1.AutoScroll = True
        Me.SliderControl1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SliderControl1.BackcolorPannello = System.Drawing.SystemColors.ControlDark
        Me.SliderControl1.DistanzaControlli = 10
        Me.SliderControl1.ImageSwitchModalitaVisibile = False
        Me.SliderControl1.LarghezzaLiberaControllo = 0
        Me.SliderControl1.Location = New System.Drawing.Point(9, 29)
        Me.SliderControl1.MessaggioConfermaRimozioneControllo = Nothing
        Me.SliderControl1.ModalitaSliding = AppBasics.PublicEnumerations.ModalitaDiSliding.SlidingRiquadroAutoScroll
        Me.SliderControl1.MyNumeric_UpDown = Nothing
        Me.SliderControl1.Name = "SliderControl1"
        Me.SliderControl1.PrimoTopLeft = New System.Drawing.Point(10, 10)
        Me.SliderControl1.Size = New System.Drawing.Size(615, 142)
        Me.SliderControl1.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(445, 183)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 13)
        Me.Label4.TabIndex = 296
        Me.Label4.Text = "Medium char width               px"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxWriteFieldNames)
        Me.GroupBox2.Location = New System.Drawing.Point(184, 11)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(252, 49)
        Me.GroupBox2.TabIndex = 292
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Field Names"
        '
        'CheckBoxWriteFieldNames
        '
        Me.CheckBoxWriteFieldNames.AutoSize = True
        Me.CheckBoxWriteFieldNames.Location = New System.Drawing.Point(8, 19)
        Me.CheckBoxWriteFieldNames.Name = "CheckBoxWriteFieldNames"
        Me.CheckBoxWriteFieldNames.Size = New System.Drawing.Size(129, 17)
        Me.CheckBoxWriteFieldNames.TabIndex = 0
        Me.CheckBoxWriteFieldNames.Text = "Write also field names"
        Me.CheckBoxWriteFieldNames.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(17, 11)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(150, 147)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 294
        Me.PictureBox2.TabStop = False
        '
        'GroupBoxColumn
        '
        Me.GroupBoxColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxColumn.Controls.Add(Me.TextBoxNullFilling)
        Me.GroupBoxColumn.Location = New System.Drawing.Point(270, 377)
        Me.GroupBoxColumn.Name = "GroupBoxColumn"
        Me.GroupBoxColumn.Size = New System.Drawing.Size(129, 59)
        Me.GroupBoxColumn.TabIndex = 295
        Me.GroupBoxColumn.TabStop = False
        Me.GroupBoxColumn.Text = "Null filling"
        '
        'TextBoxNullFilling
        '
        Me.TextBoxNullFilling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNullFilling.BackColor = System.Drawing.Color.White
        Me.TextBoxNullFilling.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxNullFilling.ForeColor = System.Drawing.Color.Black
        Me.TextBoxNullFilling.Location = New System.Drawing.Point(6, 16)
        Me.TextBoxNullFilling.Multiline = True
        Me.TextBoxNullFilling.Name = "TextBoxNullFilling"
        Me.TextBoxNullFilling.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxNullFilling.Size = New System.Drawing.Size(117, 40)
        Me.TextBoxNullFilling.TabIndex = 4
        Me.TextBoxNullFilling.WordWrap = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TextBoxBinaryFilling)
        Me.GroupBox3.Location = New System.Drawing.Point(270, 442)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(129, 59)
        Me.GroupBox3.TabIndex = 296
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Binary filling"
        '
        'TextBoxBinaryFilling
        '
        Me.TextBoxBinaryFilling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxBinaryFilling.BackColor = System.Drawing.Color.White
        Me.TextBoxBinaryFilling.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxBinaryFilling.ForeColor = System.Drawing.Color.Black
        Me.TextBoxBinaryFilling.Location = New System.Drawing.Point(6, 16)
        Me.TextBoxBinaryFilling.Multiline = True
        Me.TextBoxBinaryFilling.Name = "TextBoxBinaryFilling"
        Me.TextBoxBinaryFilling.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxBinaryFilling.Size = New System.Drawing.Size(117, 40)
        Me.TextBoxBinaryFilling.TabIndex = 4
        Me.TextBoxBinaryFilling.WordWrap = False
        '
        'CheckBoxShowExcelFileAfterExport
        '
        Me.CheckBoxShowExcelFileAfterExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxShowExcelFileAfterExport.AutoSize = True
        Me.CheckBoxShowExcelFileAfterExport.Location = New System.Drawing.Point(270, 511)
        Me.CheckBoxShowExcelFileAfterExport.Name = "CheckBoxShowExcelFileAfterExport"
        Me.CheckBoxShowExcelFileAfterExport.Size = New System.Drawing.Size(125, 17)
        Me.CheckBoxShowExcelFileAfterExport.TabIndex = 299
        Me.CheckBoxShowExcelFileAfterExport.Text = "Show file after export"
        Me.CheckBoxShowExcelFileAfterExport.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 586)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(653, 22)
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
        'RichTextBoxLog
        '
        Me.RichTextBoxLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxLog.BackColor = System.Drawing.SystemColors.Control
        Me.RichTextBoxLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxLog.Location = New System.Drawing.Point(12, 536)
        Me.RichTextBoxLog.Name = "RichTextBoxLog"
        Me.RichTextBoxLog.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RichTextBoxLog.Size = New System.Drawing.Size(621, 43)
        Me.RichTextBoxLog.TabIndex = 341
        Me.RichTextBoxLog.Text = ""
        '
        'ExcelExportOptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 608)
        Me.Controls.Add(Me.RichTextBoxLog)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.CheckBoxShowExcelFileAfterExport)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxColumn)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBoxColumnSizes)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ExcelExportOptionsForm"
        Me.Text = "EXCEL Xml Export Options"
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.PanelSamplingRate.ResumeLayout(False)
        Me.PanelSamplingRate.PerformLayout()
        CType(Me.MyNumeric_UpDownSamplingRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxColumnSizes.ResumeLayout(False)
        Me.GroupBoxColumnSizes.PerformLayout()
        CType(Me.MyNumeric_UpDownMediumCharWidthExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxColumn.ResumeLayout(False)
        Me.GroupBoxColumn.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericTextBoxMaxNumRecords As AppBasics.NumericTextBox
    Friend WithEvents RadioButtonUploadMaxRecords As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUploadAllRecords As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBoxColumnSizes As System.Windows.Forms.GroupBox
    Friend WithEvents SliderControl1 As AppBasics.SliderControl
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxWriteFieldNames As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonScanFieldSizes As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxColumn As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNullFilling As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxBinaryFilling As System.Windows.Forms.TextBox
    Friend WithEvents PanelSamplingRate As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownSamplingRate As AppBasics.MyNumeric_UpDown
    Friend WithEvents CheckBoxRandomSample As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownMediumCharWidthExcel As AppBasics.MyNumeric_UpDown
    Friend WithEvents CheckBoxShowExcelFileAfterExport As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RichTextBoxLog As System.Windows.Forms.RichTextBox
End Class

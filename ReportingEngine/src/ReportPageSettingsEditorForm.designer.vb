<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportPageSettingsEditorForm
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportPageSettingsEditorForm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ButtonSetTabloid = New System.Windows.Forms.Button()
        Me.ButtonSetA3 = New System.Windows.Forms.Button()
        Me.ButtonSetA4 = New System.Windows.Forms.Button()
        Me.LabelWidthPage = New System.Windows.Forms.Label()
        Me.LabelHeightPage = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ButtonEqualToHardMargins = New System.Windows.Forms.Button()
        Me.MyNumeric_UpDownMarginRight = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownMarginTop = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownMarginBottom = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownMarginLeft = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButtonPortrait = New System.Windows.Forms.RadioButton()
        Me.RadioButtonLandscape = New System.Windows.Forms.RadioButton()
        Me.PanelPortrait = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.MyNumeric_UpDownPageHeightPage = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownPageWidthPage = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.PanelLandscape = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBoxNumbers = New System.Windows.Forms.GroupBox()
        Me.CheckBoxRowVerticalNumbers = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHorizontalNumbers = New System.Windows.Forms.CheckBox()
        Me.CheckBoxShowPageNumbers = New System.Windows.Forms.CheckBox()
        Me.ValueControlPageNumberXPercentage = New AppBasics.ValueControl()
        Me.FontColorChooserControlPageNumbers = New AppBasics.FontColorChooserControl()
        Me.ValueControlPageNumberYPercentage = New AppBasics.ValueControl()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageSizeOrientation = New System.Windows.Forms.TabPage()
        Me.ButtonBackgroundMasterPages = New System.Windows.Forms.Button()
        Me.TabPagePageNumbers = New System.Windows.Forms.TabPage()
        Me.GroupBox3.SuspendLayout()
        CType(Me.MyNumeric_UpDownMarginRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownMarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownMarginBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownMarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPortrait.SuspendLayout()
        CType(Me.MyNumeric_UpDownPageHeightPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownPageWidthPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLandscape.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBoxNumbers.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageSizeOrientation.SuspendLayout()
        Me.TabPagePageNumbers.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Location = New System.Drawing.Point(14, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(106, 140)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel2.Location = New System.Drawing.Point(14, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(138, 86)
        Me.Panel2.TabIndex = 1
        '
        'ButtonSetTabloid
        '
        Me.ButtonSetTabloid.Location = New System.Drawing.Point(276, 242)
        Me.ButtonSetTabloid.Name = "ButtonSetTabloid"
        Me.ButtonSetTabloid.Size = New System.Drawing.Size(57, 23)
        Me.ButtonSetTabloid.TabIndex = 283
        Me.ButtonSetTabloid.Text = "Tabloid"
        Me.ButtonSetTabloid.UseVisualStyleBackColor = True
        '
        'ButtonSetA3
        '
        Me.ButtonSetA3.Location = New System.Drawing.Point(241, 242)
        Me.ButtonSetA3.Name = "ButtonSetA3"
        Me.ButtonSetA3.Size = New System.Drawing.Size(31, 23)
        Me.ButtonSetA3.TabIndex = 282
        Me.ButtonSetA3.Text = "A3"
        Me.ButtonSetA3.UseVisualStyleBackColor = True
        '
        'ButtonSetA4
        '
        Me.ButtonSetA4.Location = New System.Drawing.Point(206, 242)
        Me.ButtonSetA4.Name = "ButtonSetA4"
        Me.ButtonSetA4.Size = New System.Drawing.Size(31, 23)
        Me.ButtonSetA4.TabIndex = 281
        Me.ButtonSetA4.Text = "A4"
        Me.ButtonSetA4.UseVisualStyleBackColor = True
        '
        'LabelWidthPage
        '
        Me.LabelWidthPage.AutoSize = True
        Me.LabelWidthPage.Location = New System.Drawing.Point(265, 220)
        Me.LabelWidthPage.Name = "LabelWidthPage"
        Me.LabelWidthPage.Size = New System.Drawing.Size(35, 13)
        Me.LabelWidthPage.TabIndex = 280
        Me.LabelWidthPage.Text = "Width"
        '
        'LabelHeightPage
        '
        Me.LabelHeightPage.AutoSize = True
        Me.LabelHeightPage.Location = New System.Drawing.Point(170, 157)
        Me.LabelHeightPage.Name = "LabelHeightPage"
        Me.LabelHeightPage.Size = New System.Drawing.Size(38, 13)
        Me.LabelHeightPage.TabIndex = 279
        Me.LabelHeightPage.Text = "Height"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(132, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 16)
        Me.Label2.TabIndex = 278
        Me.Label2.Text = "x"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ButtonEqualToHardMargins)
        Me.GroupBox3.Controls.Add(Me.MyNumeric_UpDownMarginRight)
        Me.GroupBox3.Controls.Add(Me.MyNumeric_UpDownMarginTop)
        Me.GroupBox3.Controls.Add(Me.MyNumeric_UpDownMarginBottom)
        Me.GroupBox3.Controls.Add(Me.MyNumeric_UpDownMarginLeft)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 71)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(151, 99)
        Me.GroupBox3.TabIndex = 273
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Margins"
        '
        'ButtonEqualToHardMargins
        '
        Me.ButtonEqualToHardMargins.Location = New System.Drawing.Point(4, 72)
        Me.ButtonEqualToHardMargins.Name = "ButtonEqualToHardMargins"
        Me.ButtonEqualToHardMargins.Size = New System.Drawing.Size(40, 23)
        Me.ButtonEqualToHardMargins.TabIndex = 273
        Me.ButtonEqualToHardMargins.Text = "set"
        Me.ButtonEqualToHardMargins.UseVisualStyleBackColor = True
        '
        'MyNumeric_UpDownMarginRight
        '
        Me.MyNumeric_UpDownMarginRight.Location = New System.Drawing.Point(100, 32)
        Me.MyNumeric_UpDownMarginRight.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.MyNumeric_UpDownMarginRight.Name = "MyNumeric_UpDownMarginRight"
        Me.MyNumeric_UpDownMarginRight.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownMarginRight.TabIndex = 271
        '
        'MyNumeric_UpDownMarginTop
        '
        Me.MyNumeric_UpDownMarginTop.Location = New System.Drawing.Point(51, 13)
        Me.MyNumeric_UpDownMarginTop.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.MyNumeric_UpDownMarginTop.Name = "MyNumeric_UpDownMarginTop"
        Me.MyNumeric_UpDownMarginTop.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownMarginTop.TabIndex = 269
        '
        'MyNumeric_UpDownMarginBottom
        '
        Me.MyNumeric_UpDownMarginBottom.Location = New System.Drawing.Point(53, 49)
        Me.MyNumeric_UpDownMarginBottom.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.MyNumeric_UpDownMarginBottom.Name = "MyNumeric_UpDownMarginBottom"
        Me.MyNumeric_UpDownMarginBottom.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownMarginBottom.TabIndex = 270
        '
        'MyNumeric_UpDownMarginLeft
        '
        Me.MyNumeric_UpDownMarginLeft.Location = New System.Drawing.Point(3, 34)
        Me.MyNumeric_UpDownMarginLeft.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.MyNumeric_UpDownMarginLeft.Name = "MyNumeric_UpDownMarginLeft"
        Me.MyNumeric_UpDownMarginLeft.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownMarginLeft.TabIndex = 272
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(42, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 274
        Me.Label3.Text = "equal to hard margins"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 277
        Me.Label1.Text = "Printer Page:"
        '
        'RadioButtonPortrait
        '
        Me.RadioButtonPortrait.Location = New System.Drawing.Point(212, 20)
        Me.RadioButtonPortrait.Name = "RadioButtonPortrait"
        Me.RadioButtonPortrait.Size = New System.Drawing.Size(66, 16)
        Me.RadioButtonPortrait.TabIndex = 2
        Me.RadioButtonPortrait.Text = "Portrait"
        '
        'RadioButtonLandscape
        '
        Me.RadioButtonLandscape.Location = New System.Drawing.Point(278, 21)
        Me.RadioButtonLandscape.Name = "RadioButtonLandscape"
        Me.RadioButtonLandscape.Size = New System.Drawing.Size(80, 16)
        Me.RadioButtonLandscape.TabIndex = 3
        Me.RadioButtonLandscape.Text = "Landscape"
        '
        'PanelPortrait
        '
        Me.PanelPortrait.Controls.Add(Me.Panel3)
        Me.PanelPortrait.Controls.Add(Me.Panel1)
        Me.PanelPortrait.Location = New System.Drawing.Point(208, 60)
        Me.PanelPortrait.Name = "PanelPortrait"
        Me.PanelPortrait.Size = New System.Drawing.Size(126, 156)
        Me.PanelPortrait.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Location = New System.Drawing.Point(8, 6)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(106, 140)
        Me.Panel3.TabIndex = 4
        '
        'MyNumeric_UpDownPageHeightPage
        '
        Me.MyNumeric_UpDownPageHeightPage.Location = New System.Drawing.Point(148, 21)
        Me.MyNumeric_UpDownPageHeightPage.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.MyNumeric_UpDownPageHeightPage.Minimum = New Decimal(New Integer() {1169, 0, 0, 0})
        Me.MyNumeric_UpDownPageHeightPage.Name = "MyNumeric_UpDownPageHeightPage"
        Me.MyNumeric_UpDownPageHeightPage.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownPageHeightPage.TabIndex = 4
        Me.MyNumeric_UpDownPageHeightPage.Value = New Decimal(New Integer() {1169, 0, 0, 0})
        '
        'MyNumeric_UpDownPageWidthPage
        '
        Me.MyNumeric_UpDownPageWidthPage.Location = New System.Drawing.Point(78, 21)
        Me.MyNumeric_UpDownPageWidthPage.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.MyNumeric_UpDownPageWidthPage.Minimum = New Decimal(New Integer() {827, 0, 0, 0})
        Me.MyNumeric_UpDownPageWidthPage.Name = "MyNumeric_UpDownPageWidthPage"
        Me.MyNumeric_UpDownPageWidthPage.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownPageWidthPage.TabIndex = 3
        Me.MyNumeric_UpDownPageWidthPage.Value = New Decimal(New Integer() {827, 0, 0, 0})
        '
        'PanelLandscape
        '
        Me.PanelLandscape.Controls.Add(Me.Panel4)
        Me.PanelLandscape.Controls.Add(Me.Panel2)
        Me.PanelLandscape.Location = New System.Drawing.Point(208, 114)
        Me.PanelLandscape.Name = "PanelLandscape"
        Me.PanelLandscape.Size = New System.Drawing.Size(162, 102)
        Me.PanelLandscape.TabIndex = 9
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Location = New System.Drawing.Point(8, 6)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(138, 86)
        Me.Panel4.TabIndex = 5
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(10, 15)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(108, 22)
        Me.ButtonApply.TabIndex = 276
        Me.ButtonApply.Text = "Apply changes now"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCancel.Location = New System.Drawing.Point(364, 18)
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
        Me.ButtonOK.Location = New System.Drawing.Point(281, 11)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(79, 38)
        Me.ButtonOK.TabIndex = 274
        Me.ButtonOK.Text = "Ok"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 362)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(424, 22)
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
        'GroupBoxNumbers
        '
        Me.GroupBoxNumbers.Controls.Add(Me.CheckBoxRowVerticalNumbers)
        Me.GroupBoxNumbers.Controls.Add(Me.CheckBoxHorizontalNumbers)
        Me.GroupBoxNumbers.Location = New System.Drawing.Point(33, 46)
        Me.GroupBoxNumbers.Name = "GroupBoxNumbers"
        Me.GroupBoxNumbers.Size = New System.Drawing.Size(132, 53)
        Me.GroupBoxNumbers.TabIndex = 346
        Me.GroupBoxNumbers.TabStop = False
        '
        'CheckBoxRowVerticalNumbers
        '
        Me.CheckBoxRowVerticalNumbers.AutoSize = True
        Me.CheckBoxRowVerticalNumbers.Location = New System.Drawing.Point(6, 12)
        Me.CheckBoxRowVerticalNumbers.Name = "CheckBoxRowVerticalNumbers"
        Me.CheckBoxRowVerticalNumbers.Size = New System.Drawing.Size(104, 17)
        Me.CheckBoxRowVerticalNumbers.TabIndex = 343
        Me.CheckBoxRowVerticalNumbers.Text = "Vertical numbers"
        Me.CheckBoxRowVerticalNumbers.UseVisualStyleBackColor = True
        '
        'CheckBoxHorizontalNumbers
        '
        Me.CheckBoxHorizontalNumbers.AutoSize = True
        Me.CheckBoxHorizontalNumbers.Location = New System.Drawing.Point(6, 31)
        Me.CheckBoxHorizontalNumbers.Name = "CheckBoxHorizontalNumbers"
        Me.CheckBoxHorizontalNumbers.Size = New System.Drawing.Size(116, 17)
        Me.CheckBoxHorizontalNumbers.TabIndex = 344
        Me.CheckBoxHorizontalNumbers.Text = "Horizontal numbers"
        Me.CheckBoxHorizontalNumbers.UseVisualStyleBackColor = True
        '
        'CheckBoxShowPageNumbers
        '
        Me.CheckBoxShowPageNumbers.AutoSize = True
        Me.CheckBoxShowPageNumbers.Location = New System.Drawing.Point(19, 29)
        Me.CheckBoxShowPageNumbers.Name = "CheckBoxShowPageNumbers"
        Me.CheckBoxShowPageNumbers.Size = New System.Drawing.Size(123, 17)
        Me.CheckBoxShowPageNumbers.TabIndex = 345
        Me.CheckBoxShowPageNumbers.Text = "Show page numbers"
        Me.CheckBoxShowPageNumbers.UseVisualStyleBackColor = True
        '
        'ValueControlPageNumberXPercentage
        '
        Me.ValueControlPageNumberXPercentage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValueControlPageNumberXPercentage.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlPageNumberXPercentage.Location = New System.Drawing.Point(235, 18)
        Me.ValueControlPageNumberXPercentage.Name = "ValueControlPageNumberXPercentage"
        Me.ValueControlPageNumberXPercentage.NomeOggetto = "X"
        Me.ValueControlPageNumberXPercentage.Size = New System.Drawing.Size(160, 61)
        Me.ValueControlPageNumberXPercentage.TabIndex = 342
        Me.ValueControlPageNumberXPercentage.Unit = "%"
        Me.ValueControlPageNumberXPercentage.ValoreCorrente = 0.0R
        Me.ValueControlPageNumberXPercentage.ValoreMassimo = 100.0R
        Me.ValueControlPageNumberXPercentage.ValoreMinimo = 0.0R
        '
        'FontColorChooserControlPageNumbers
        '
        Me.FontColorChooserControlPageNumbers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FontColorChooserControlPageNumbers.Location = New System.Drawing.Point(6, 150)
        Me.FontColorChooserControlPageNumbers.Name = "FontColorChooserControlPageNumbers"
        Me.FontColorChooserControlPageNumbers.Size = New System.Drawing.Size(385, 82)
        Me.FontColorChooserControlPageNumbers.TabIndex = 340
        '
        'ValueControlPageNumberYPercentage
        '
        Me.ValueControlPageNumberYPercentage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValueControlPageNumberYPercentage.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlPageNumberYPercentage.Location = New System.Drawing.Point(235, 79)
        Me.ValueControlPageNumberYPercentage.Name = "ValueControlPageNumberYPercentage"
        Me.ValueControlPageNumberYPercentage.NomeOggetto = "Y"
        Me.ValueControlPageNumberYPercentage.Size = New System.Drawing.Size(160, 60)
        Me.ValueControlPageNumberYPercentage.TabIndex = 341
        Me.ValueControlPageNumberYPercentage.Unit = "%"
        Me.ValueControlPageNumberYPercentage.ValoreCorrente = 0.0R
        Me.ValueControlPageNumberYPercentage.ValoreMassimo = 100.0R
        Me.ValueControlPageNumberYPercentage.ValoreMinimo = 0.0R
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageSizeOrientation)
        Me.TabControl1.Controls.Add(Me.TabPagePageNumbers)
        Me.TabControl1.Location = New System.Drawing.Point(10, 51)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(408, 308)
        Me.TabControl1.TabIndex = 344
        '
        'TabPageSizeOrientation
        '
        Me.TabPageSizeOrientation.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageSizeOrientation.Controls.Add(Me.ButtonBackgroundMasterPages)
        Me.TabPageSizeOrientation.Controls.Add(Me.Label1)
        Me.TabPageSizeOrientation.Controls.Add(Me.PanelLandscape)
        Me.TabPageSizeOrientation.Controls.Add(Me.ButtonSetTabloid)
        Me.TabPageSizeOrientation.Controls.Add(Me.MyNumeric_UpDownPageWidthPage)
        Me.TabPageSizeOrientation.Controls.Add(Me.ButtonSetA3)
        Me.TabPageSizeOrientation.Controls.Add(Me.MyNumeric_UpDownPageHeightPage)
        Me.TabPageSizeOrientation.Controls.Add(Me.ButtonSetA4)
        Me.TabPageSizeOrientation.Controls.Add(Me.PanelPortrait)
        Me.TabPageSizeOrientation.Controls.Add(Me.LabelWidthPage)
        Me.TabPageSizeOrientation.Controls.Add(Me.RadioButtonLandscape)
        Me.TabPageSizeOrientation.Controls.Add(Me.LabelHeightPage)
        Me.TabPageSizeOrientation.Controls.Add(Me.RadioButtonPortrait)
        Me.TabPageSizeOrientation.Controls.Add(Me.Label2)
        Me.TabPageSizeOrientation.Controls.Add(Me.GroupBox3)
        Me.TabPageSizeOrientation.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSizeOrientation.Name = "TabPageSizeOrientation"
        Me.TabPageSizeOrientation.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSizeOrientation.Size = New System.Drawing.Size(400, 282)
        Me.TabPageSizeOrientation.TabIndex = 0
        Me.TabPageSizeOrientation.Text = "Size / Orientation"
        '
        'ButtonBackgroundMasterPages
        '
        Me.ButtonBackgroundMasterPages.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonBackgroundMasterPages.Location = New System.Drawing.Point(6, 252)
        Me.ButtonBackgroundMasterPages.Name = "ButtonBackgroundMasterPages"
        Me.ButtonBackgroundMasterPages.Size = New System.Drawing.Size(147, 24)
        Me.ButtonBackgroundMasterPages.TabIndex = 284
        Me.ButtonBackgroundMasterPages.Text = "Background master pages"
        Me.ButtonBackgroundMasterPages.UseVisualStyleBackColor = True
        '
        'TabPagePageNumbers
        '
        Me.TabPagePageNumbers.BackColor = System.Drawing.SystemColors.Control
        Me.TabPagePageNumbers.Controls.Add(Me.GroupBoxNumbers)
        Me.TabPagePageNumbers.Controls.Add(Me.CheckBoxShowPageNumbers)
        Me.TabPagePageNumbers.Controls.Add(Me.ValueControlPageNumberYPercentage)
        Me.TabPagePageNumbers.Controls.Add(Me.ValueControlPageNumberXPercentage)
        Me.TabPagePageNumbers.Controls.Add(Me.FontColorChooserControlPageNumbers)
        Me.TabPagePageNumbers.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePageNumbers.Name = "TabPagePageNumbers"
        Me.TabPagePageNumbers.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePageNumbers.Size = New System.Drawing.Size(400, 286)
        Me.TabPagePageNumbers.TabIndex = 1
        Me.TabPagePageNumbers.Text = "Page Numbers"
        '
        'ReportPageSettingsEditorForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 384)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonApply)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReportPageSettingsEditorForm"
        Me.ShowInTaskbar = False
        Me.Text = "Page Settings"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.MyNumeric_UpDownMarginRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownMarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownMarginBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownMarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPortrait.ResumeLayout(False)
        CType(Me.MyNumeric_UpDownPageHeightPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownPageWidthPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLandscape.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBoxNumbers.ResumeLayout(False)
        Me.GroupBoxNumbers.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageSizeOrientation.ResumeLayout(False)
        Me.TabPageSizeOrientation.PerformLayout()
        Me.TabPagePageNumbers.ResumeLayout(False)
        Me.TabPagePageNumbers.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents MyNumeric_UpDownMarginTop As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownMarginBottom As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownMarginRight As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownMarginLeft As AppBasics.MyNumeric_UpDown
    Friend WithEvents RadioButtonLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents PanelLandscape As System.Windows.Forms.Panel
    Friend WithEvents PanelPortrait As System.Windows.Forms.Panel
    Friend WithEvents MyNumeric_UpDownPageWidthPage As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownPageHeightPage As AppBasics.MyNumeric_UpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelHeightPage As System.Windows.Forms.Label
    Friend WithEvents ButtonSetA4 As System.Windows.Forms.Button
    Friend WithEvents ButtonSetTabloid As System.Windows.Forms.Button
    Friend WithEvents ButtonSetA3 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FontColorChooserControlPageNumbers As AppBasics.FontColorChooserControl
    Friend WithEvents ValueControlPageNumberYPercentage As AppBasics.ValueControl
    Friend WithEvents ValueControlPageNumberXPercentage As AppBasics.ValueControl
    Friend WithEvents CheckBoxHorizontalNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxRowVerticalNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShowPageNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxNumbers As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonEqualToHardMargins As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageSizeOrientation As System.Windows.Forms.TabPage
    Friend WithEvents TabPagePageNumbers As System.Windows.Forms.TabPage
    Friend WithEvents ButtonBackgroundMasterPages As System.Windows.Forms.Button
    Friend WithEvents LabelWidthPage As System.Windows.Forms.Label
End Class

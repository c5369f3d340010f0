Partial Class ReportFieldPropertyForm
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportFieldPropertyForm))
        Me.ButtonNullValueSymbolApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.TextBoxNullValueSymbol = New System.Windows.Forms.TextBox
        Me.GroupBoxNullValueSymbol = New System.Windows.Forms.GroupBox
        Me.ButtonNullValueSymbolApplyAllDimensions = New System.Windows.Forms.Button
        Me.ButtonDecimalPlacesApplyAllMeasures = New System.Windows.Forms.Button
        Me.MyNumeric_UpDownDecimalPlaces = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.ButtonNoRecordsSymbolApplyAllMeasures = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBoxInsertTime = New System.Windows.Forms.CheckBox
        Me.ButtonDateFormatApplyAllDimensions = New System.Windows.Forms.Button
        Me.RadioButtonTargetDateGeneral = New System.Windows.Forms.RadioButton
        Me.ButtonDateFormatApplyAllMeasures = New System.Windows.Forms.Button
        Me.RadioButtonTargetDateAsia = New System.Windows.Forms.RadioButton
        Me.ButtonDateFormatApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.RadioButtonTargetDateEurope = New System.Windows.Forms.RadioButton
        Me.RadioButtonTargetDateUSA = New System.Windows.Forms.RadioButton
        Me.TextBoxNoRecordsSymbol = New System.Windows.Forms.TextBox
        Me.GroupBoxNoRecordSymbol = New System.Windows.Forms.GroupBox
        Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.ButtonDecimalPlacesApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.RichTextBoxScratchBoard = New System.Windows.Forms.RichTextBox
        Me.CheckBoxEnableAdditionalSymbols = New System.Windows.Forms.CheckBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.PictureBoxIconGridFunction = New System.Windows.Forms.PictureBox
        Me.PictureBoxIconDimension = New System.Windows.Forms.PictureBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckBoxUseDigitSeparator = New System.Windows.Forms.CheckBox
        Me.ButtonDigitSeparatorApplyAllDimensions = New System.Windows.Forms.Button
        Me.ButtonDigitSeparatorApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.ButtonDigitSeparatorApplyAllMeasures = New System.Windows.Forms.Button
        Me.PictureBoxIconMeasure = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RadioButtonTargetNumberAS400Date = New System.Windows.Forms.RadioButton
        Me.ButtonNumberStyleApplyAllMeasures = New System.Windows.Forms.Button
        Me.RadioButtonTargetNumberEU = New System.Windows.Forms.RadioButton
        Me.RadioButtonTargetNumberEN = New System.Windows.Forms.RadioButton
        Me.ButtonNumberStyleApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.ButtonNumberStyleApplyAllDimensions = New System.Windows.Forms.Button
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.ButtonApplyHeader = New System.Windows.Forms.Button
        Me.TextBoxHeaderName = New System.Windows.Forms.TextBox
        Me.GroupBoxDecimalPlaces = New System.Windows.Forms.GroupBox
        Me.ButtonDecimalPlacesApplyAllDimensions = New System.Windows.Forms.Button
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues = New System.Windows.Forms.GroupBox
        Me.ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions = New System.Windows.Forms.Button
        Me.CheckBoxUnifyAdjacentCellsWithEqualValues = New System.Windows.Forms.CheckBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.ButtonApplyPrefixSuffix = New System.Windows.Forms.Button
        Me.PanelAdditionalSymbols = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxTextBeforeValue = New System.Windows.Forms.TextBox
        Me.TextBoxTextAfterValue = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBoxShowLabelsOfTotals = New System.Windows.Forms.GroupBox
        Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.ButtonShowLabelsOfTotalsApplyAllMeasures = New System.Windows.Forms.Button
        Me.CheckBoxShowLabelsOfTotals = New System.Windows.Forms.CheckBox
        Me.ButtonHowTo = New System.Windows.Forms.Button
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ButtonApplySpecialSymbols = New System.Windows.Forms.Button
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.CheckBoxUseObjectSpecificStyle = New System.Windows.Forms.CheckBox
        Me.PanelObjectStyle = New System.Windows.Forms.Panel
        Me.GroupBoxStyleValues = New System.Windows.Forms.GroupBox
        Me.ButtonDefineStyleValues = New System.Windows.Forms.Button
        Me.TextBoxStyleValues = New System.Windows.Forms.TextBox
        Me.GroupBoxStyleTotalLabels = New System.Windows.Forms.GroupBox
        Me.ButtonDefineStyleTotalLabels = New System.Windows.Forms.Button
        Me.TextBoxStyleTotalLabels = New System.Windows.Forms.TextBox
        Me.CheckBoxUseTotalStyle = New System.Windows.Forms.CheckBox
        Me.GroupBoxStyleTotals = New System.Windows.Forms.GroupBox
        Me.ButtonDefineStyleTotals = New System.Windows.Forms.Button
        Me.TextBoxStyleTotals = New System.Windows.Forms.TextBox
        Me.CheckBoxUseSectionStyle = New System.Windows.Forms.CheckBox
        Me.CheckBoxUseTotalLabelStyle = New System.Windows.Forms.CheckBox
        Me.GroupBoxStyleSections = New System.Windows.Forms.GroupBox
        Me.ButtonDefineStyleSections = New System.Windows.Forms.Button
        Me.TextBoxStyleSections = New System.Windows.Forms.TextBox
        Me.CheckBoxUseHeaderStyle = New System.Windows.Forms.CheckBox
        Me.GroupBoxStyleHeaders = New System.Windows.Forms.GroupBox
        Me.ButtonDefineStyleHeaders = New System.Windows.Forms.Button
        Me.TextBoxStyleHeaders = New System.Windows.Forms.TextBox
        Me.CheckBoxUseValueStyle = New System.Windows.Forms.CheckBox
        Me.GroupBoxNotSetSymbol = New System.Windows.Forms.GroupBox
        Me.ButtonNotSetSymbolApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.TextBoxNotSetSymbol = New System.Windows.Forms.TextBox
        Me.GroupBoxNothingSymbol = New System.Windows.Forms.GroupBox
        Me.ButtonNothingSymbolApplyAllFunctionForGrids = New System.Windows.Forms.Button
        Me.TextBoxNothingSymbol = New System.Windows.Forms.TextBox
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.GroupBoxNullValueSymbol.SuspendLayout()
        CType(Me.MyNumeric_UpDownDecimalPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxNoRecordSymbol.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBoxIconGridFunction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxIconDimension, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBoxIconMeasure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBoxDecimalPlaces.SuspendLayout()
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.PanelAdditionalSymbols.SuspendLayout()
        Me.GroupBoxShowLabelsOfTotals.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.PanelObjectStyle.SuspendLayout()
        Me.GroupBoxStyleValues.SuspendLayout()
        Me.GroupBoxStyleTotalLabels.SuspendLayout()
        Me.GroupBoxStyleTotals.SuspendLayout()
        Me.GroupBoxStyleSections.SuspendLayout()
        Me.GroupBoxStyleHeaders.SuspendLayout()
        Me.GroupBoxNotSetSymbol.SuspendLayout()
        Me.GroupBoxNothingSymbol.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonNullValueSymbolApplyAllFunctionForGrids
        '
        Me.ButtonNullValueSymbolApplyAllFunctionForGrids.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNullValueSymbolApplyAllFunctionForGrids.Location = New System.Drawing.Point(287, 35)
        Me.ButtonNullValueSymbolApplyAllFunctionForGrids.Name = "ButtonNullValueSymbolApplyAllFunctionForGrids"
        Me.ButtonNullValueSymbolApplyAllFunctionForGrids.Size = New System.Drawing.Size(101, 22)
        Me.ButtonNullValueSymbolApplyAllFunctionForGrids.TabIndex = 297
        Me.ButtonNullValueSymbolApplyAllFunctionForGrids.Text = "All Grid Functions"
        '
        'TextBoxNullValueSymbol
        '
        Me.TextBoxNullValueSymbol.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNullValueSymbol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxNullValueSymbol.Location = New System.Drawing.Point(8, 18)
        Me.TextBoxNullValueSymbol.Multiline = True
        Me.TextBoxNullValueSymbol.Name = "TextBoxNullValueSymbol"
        Me.TextBoxNullValueSymbol.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxNullValueSymbol.Size = New System.Drawing.Size(269, 38)
        Me.TextBoxNullValueSymbol.TabIndex = 281
        Me.TextBoxNullValueSymbol.WordWrap = False
        '
        'GroupBoxNullValueSymbol
        '
        Me.GroupBoxNullValueSymbol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNullValueSymbol.Controls.Add(Me.ButtonNullValueSymbolApplyAllFunctionForGrids)
        Me.GroupBoxNullValueSymbol.Controls.Add(Me.TextBoxNullValueSymbol)
        Me.GroupBoxNullValueSymbol.Controls.Add(Me.ButtonNullValueSymbolApplyAllDimensions)
        Me.GroupBoxNullValueSymbol.Location = New System.Drawing.Point(55, 444)
        Me.GroupBoxNullValueSymbol.Name = "GroupBoxNullValueSymbol"
        Me.GroupBoxNullValueSymbol.Size = New System.Drawing.Size(394, 64)
        Me.GroupBoxNullValueSymbol.TabIndex = 327
        Me.GroupBoxNullValueSymbol.TabStop = False
        Me.GroupBoxNullValueSymbol.Text = "NULL value symbol on ReportGrid"
        '
        'ButtonNullValueSymbolApplyAllDimensions
        '
        Me.ButtonNullValueSymbolApplyAllDimensions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNullValueSymbolApplyAllDimensions.Location = New System.Drawing.Point(287, 11)
        Me.ButtonNullValueSymbolApplyAllDimensions.Name = "ButtonNullValueSymbolApplyAllDimensions"
        Me.ButtonNullValueSymbolApplyAllDimensions.Size = New System.Drawing.Size(101, 22)
        Me.ButtonNullValueSymbolApplyAllDimensions.TabIndex = 288
        Me.ButtonNullValueSymbolApplyAllDimensions.Text = "All Dimensions"
        '
        'ButtonDecimalPlacesApplyAllMeasures
        '
        Me.ButtonDecimalPlacesApplyAllMeasures.Location = New System.Drawing.Point(247, 24)
        Me.ButtonDecimalPlacesApplyAllMeasures.Name = "ButtonDecimalPlacesApplyAllMeasures"
        Me.ButtonDecimalPlacesApplyAllMeasures.Size = New System.Drawing.Size(76, 22)
        Me.ButtonDecimalPlacesApplyAllMeasures.TabIndex = 313
        Me.ButtonDecimalPlacesApplyAllMeasures.Text = "All measures"
        '
        'MyNumeric_UpDownDecimalPlaces
        '
        Me.MyNumeric_UpDownDecimalPlaces.Location = New System.Drawing.Point(11, 25)
        Me.MyNumeric_UpDownDecimalPlaces.Name = "MyNumeric_UpDownDecimalPlaces"
        Me.MyNumeric_UpDownDecimalPlaces.Size = New System.Drawing.Size(38, 20)
        Me.MyNumeric_UpDownDecimalPlaces.TabIndex = 312
        '
        'ButtonNoRecordsSymbolApplyAllMeasures
        '
        Me.ButtonNoRecordsSymbolApplyAllMeasures.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNoRecordsSymbolApplyAllMeasures.Location = New System.Drawing.Point(287, 10)
        Me.ButtonNoRecordsSymbolApplyAllMeasures.Name = "ButtonNoRecordsSymbolApplyAllMeasures"
        Me.ButtonNoRecordsSymbolApplyAllMeasures.Size = New System.Drawing.Size(101, 22)
        Me.ButtonNoRecordsSymbolApplyAllMeasures.TabIndex = 287
        Me.ButtonNoRecordsSymbolApplyAllMeasures.Text = "All measures"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxInsertTime)
        Me.GroupBox1.Controls.Add(Me.ButtonDateFormatApplyAllDimensions)
        Me.GroupBox1.Controls.Add(Me.RadioButtonTargetDateGeneral)
        Me.GroupBox1.Controls.Add(Me.ButtonDateFormatApplyAllMeasures)
        Me.GroupBox1.Controls.Add(Me.RadioButtonTargetDateAsia)
        Me.GroupBox1.Controls.Add(Me.ButtonDateFormatApplyAllFunctionForGrids)
        Me.GroupBox1.Controls.Add(Me.RadioButtonTargetDateEurope)
        Me.GroupBox1.Controls.Add(Me.RadioButtonTargetDateUSA)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 276)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(429, 61)
        Me.GroupBox1.TabIndex = 335
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date format"
        '
        'CheckBoxInsertTime
        '
        Me.CheckBoxInsertTime.AutoSize = True
        Me.CheckBoxInsertTime.Location = New System.Drawing.Point(9, 38)
        Me.CheckBoxInsertTime.Name = "CheckBoxInsertTime"
        Me.CheckBoxInsertTime.Size = New System.Drawing.Size(100, 17)
        Me.CheckBoxInsertTime.TabIndex = 339
        Me.CheckBoxInsertTime.Text = "Insert Time also"
        Me.CheckBoxInsertTime.UseVisualStyleBackColor = True
        '
        'ButtonDateFormatApplyAllDimensions
        '
        Me.ButtonDateFormatApplyAllDimensions.Location = New System.Drawing.Point(242, 33)
        Me.ButtonDateFormatApplyAllDimensions.Name = "ButtonDateFormatApplyAllDimensions"
        Me.ButtonDateFormatApplyAllDimensions.Size = New System.Drawing.Size(84, 22)
        Me.ButtonDateFormatApplyAllDimensions.TabIndex = 315
        Me.ButtonDateFormatApplyAllDimensions.Text = "All Dimensions"
        '
        'RadioButtonTargetDateGeneral
        '
        Me.RadioButtonTargetDateGeneral.Location = New System.Drawing.Point(185, 15)
        Me.RadioButtonTargetDateGeneral.Name = "RadioButtonTargetDateGeneral"
        Me.RadioButtonTargetDateGeneral.Size = New System.Drawing.Size(73, 22)
        Me.RadioButtonTargetDateGeneral.TabIndex = 338
        Me.RadioButtonTargetDateGeneral.Text = "ISO8601"
        '
        'ButtonDateFormatApplyAllMeasures
        '
        Me.ButtonDateFormatApplyAllMeasures.Location = New System.Drawing.Point(326, 11)
        Me.ButtonDateFormatApplyAllMeasures.Name = "ButtonDateFormatApplyAllMeasures"
        Me.ButtonDateFormatApplyAllMeasures.Size = New System.Drawing.Size(94, 22)
        Me.ButtonDateFormatApplyAllMeasures.TabIndex = 337
        Me.ButtonDateFormatApplyAllMeasures.Text = "All measures"
        '
        'RadioButtonTargetDateAsia
        '
        Me.RadioButtonTargetDateAsia.Location = New System.Drawing.Point(132, 15)
        Me.RadioButtonTargetDateAsia.Name = "RadioButtonTargetDateAsia"
        Me.RadioButtonTargetDateAsia.Size = New System.Drawing.Size(45, 22)
        Me.RadioButtonTargetDateAsia.TabIndex = 8
        Me.RadioButtonTargetDateAsia.Text = "Asia"
        '
        'ButtonDateFormatApplyAllFunctionForGrids
        '
        Me.ButtonDateFormatApplyAllFunctionForGrids.Location = New System.Drawing.Point(326, 33)
        Me.ButtonDateFormatApplyAllFunctionForGrids.Name = "ButtonDateFormatApplyAllFunctionForGrids"
        Me.ButtonDateFormatApplyAllFunctionForGrids.Size = New System.Drawing.Size(94, 22)
        Me.ButtonDateFormatApplyAllFunctionForGrids.TabIndex = 314
        Me.ButtonDateFormatApplyAllFunctionForGrids.Text = "All Grid functions"
        '
        'RadioButtonTargetDateEurope
        '
        Me.RadioButtonTargetDateEurope.Location = New System.Drawing.Point(64, 15)
        Me.RadioButtonTargetDateEurope.Name = "RadioButtonTargetDateEurope"
        Me.RadioButtonTargetDateEurope.Size = New System.Drawing.Size(60, 22)
        Me.RadioButtonTargetDateEurope.TabIndex = 7
        Me.RadioButtonTargetDateEurope.Text = "Europe"
        '
        'RadioButtonTargetDateUSA
        '
        Me.RadioButtonTargetDateUSA.Location = New System.Drawing.Point(9, 15)
        Me.RadioButtonTargetDateUSA.Name = "RadioButtonTargetDateUSA"
        Me.RadioButtonTargetDateUSA.Size = New System.Drawing.Size(47, 22)
        Me.RadioButtonTargetDateUSA.TabIndex = 6
        Me.RadioButtonTargetDateUSA.Text = "USA"
        '
        'TextBoxNoRecordsSymbol
        '
        Me.TextBoxNoRecordsSymbol.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoRecordsSymbol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxNoRecordsSymbol.Location = New System.Drawing.Point(8, 19)
        Me.TextBoxNoRecordsSymbol.Multiline = True
        Me.TextBoxNoRecordsSymbol.Name = "TextBoxNoRecordsSymbol"
        Me.TextBoxNoRecordsSymbol.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxNoRecordsSymbol.Size = New System.Drawing.Size(269, 38)
        Me.TextBoxNoRecordsSymbol.TabIndex = 283
        Me.TextBoxNoRecordsSymbol.WordWrap = False
        '
        'GroupBoxNoRecordSymbol
        '
        Me.GroupBoxNoRecordSymbol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNoRecordSymbol.Controls.Add(Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids)
        Me.GroupBoxNoRecordSymbol.Controls.Add(Me.TextBoxNoRecordsSymbol)
        Me.GroupBoxNoRecordSymbol.Controls.Add(Me.ButtonNoRecordsSymbolApplyAllMeasures)
        Me.GroupBoxNoRecordSymbol.Location = New System.Drawing.Point(55, 378)
        Me.GroupBoxNoRecordSymbol.Name = "GroupBoxNoRecordSymbol"
        Me.GroupBoxNoRecordSymbol.Size = New System.Drawing.Size(394, 64)
        Me.GroupBoxNoRecordSymbol.TabIndex = 326
        Me.GroupBoxNoRecordSymbol.TabStop = False
        Me.GroupBoxNoRecordSymbol.Text = "NO RECORD symbol on ReportGrid"
        '
        'ButtonNoRecordsSymbolApplyAllFunctionForGrids
        '
        Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids.Location = New System.Drawing.Point(287, 35)
        Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids.Name = "ButtonNoRecordsSymbolApplyAllFunctionForGrids"
        Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids.Size = New System.Drawing.Size(101, 22)
        Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids.TabIndex = 297
        Me.ButtonNoRecordsSymbolApplyAllFunctionForGrids.Text = "All Grid Functions"
        '
        'ButtonDecimalPlacesApplyAllFunctionForGrids
        '
        Me.ButtonDecimalPlacesApplyAllFunctionForGrids.Location = New System.Drawing.Point(326, 24)
        Me.ButtonDecimalPlacesApplyAllFunctionForGrids.Name = "ButtonDecimalPlacesApplyAllFunctionForGrids"
        Me.ButtonDecimalPlacesApplyAllFunctionForGrids.Size = New System.Drawing.Size(94, 22)
        Me.ButtonDecimalPlacesApplyAllFunctionForGrids.TabIndex = 314
        Me.ButtonDecimalPlacesApplyAllFunctionForGrids.Text = "All Grid functions"
        '
        'GroupBox12
        '
        Me.GroupBox12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox12.Controls.Add(Me.RichTextBoxScratchBoard)
        Me.GroupBox12.Location = New System.Drawing.Point(212, 0)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(202, 87)
        Me.GroupBox12.TabIndex = 321
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Scratch board (copy && paste)"
        '
        'RichTextBoxScratchBoard
        '
        Me.RichTextBoxScratchBoard.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxScratchBoard.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxScratchBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBoxScratchBoard.Location = New System.Drawing.Point(8, 21)
        Me.RichTextBoxScratchBoard.Name = "RichTextBoxScratchBoard"
        Me.RichTextBoxScratchBoard.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RichTextBoxScratchBoard.Size = New System.Drawing.Size(188, 58)
        Me.RichTextBoxScratchBoard.TabIndex = 320
        Me.RichTextBoxScratchBoard.Text = ""
        '
        'CheckBoxEnableAdditionalSymbols
        '
        Me.CheckBoxEnableAdditionalSymbols.Location = New System.Drawing.Point(12, 18)
        Me.CheckBoxEnableAdditionalSymbols.Name = "CheckBoxEnableAdditionalSymbols"
        Me.CheckBoxEnableAdditionalSymbols.Size = New System.Drawing.Size(171, 32)
        Me.CheckBoxEnableAdditionalSymbols.TabIndex = 329
        Me.CheckBoxEnableAdditionalSymbols.Text = "Enable additional text insertion (excluded from evaluation)"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.PictureBoxIconGridFunction)
        Me.TabPage1.Controls.Add(Me.PictureBoxIconDimension)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.PictureBoxIconMeasure)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBoxDecimalPlaces)
        Me.TabPage1.Controls.Add(Me.GroupBoxUnifyAdjacentCellsWithEqualValues)
        Me.TabPage1.Controls.Add(Me.GroupBox10)
        Me.TabPage1.Controls.Add(Me.GroupBoxShowLabelsOfTotals)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(458, 650)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Main properties"
        '
        'PictureBoxIconGridFunction
        '
        Me.PictureBoxIconGridFunction.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBoxIconGridFunction.Image = CType(resources.GetObject("PictureBoxIconGridFunction.Image"), System.Drawing.Image)
        Me.PictureBoxIconGridFunction.Location = New System.Drawing.Point(13, 7)
        Me.PictureBoxIconGridFunction.Name = "PictureBoxIconGridFunction"
        Me.PictureBoxIconGridFunction.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconGridFunction.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconGridFunction.TabIndex = 323
        Me.PictureBoxIconGridFunction.TabStop = False
        '
        'PictureBoxIconDimension
        '
        Me.PictureBoxIconDimension.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBoxIconDimension.Image = CType(resources.GetObject("PictureBoxIconDimension.Image"), System.Drawing.Image)
        Me.PictureBoxIconDimension.Location = New System.Drawing.Point(13, 3)
        Me.PictureBoxIconDimension.Name = "PictureBoxIconDimension"
        Me.PictureBoxIconDimension.Size = New System.Drawing.Size(20, 20)
        Me.PictureBoxIconDimension.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconDimension.TabIndex = 312
        Me.PictureBoxIconDimension.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBoxUseDigitSeparator)
        Me.GroupBox3.Controls.Add(Me.ButtonDigitSeparatorApplyAllDimensions)
        Me.GroupBox3.Controls.Add(Me.ButtonDigitSeparatorApplyAllFunctionForGrids)
        Me.GroupBox3.Controls.Add(Me.ButtonDigitSeparatorApplyAllMeasures)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 462)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(429, 61)
        Me.GroupBox3.TabIndex = 337
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Digit separator"
        '
        'CheckBoxUseDigitSeparator
        '
        Me.CheckBoxUseDigitSeparator.AutoSize = True
        Me.CheckBoxUseDigitSeparator.Location = New System.Drawing.Point(13, 25)
        Me.CheckBoxUseDigitSeparator.Name = "CheckBoxUseDigitSeparator"
        Me.CheckBoxUseDigitSeparator.Size = New System.Drawing.Size(45, 17)
        Me.CheckBoxUseDigitSeparator.TabIndex = 317
        Me.CheckBoxUseDigitSeparator.Text = "Use"
        Me.CheckBoxUseDigitSeparator.UseVisualStyleBackColor = True
        '
        'ButtonDigitSeparatorApplyAllDimensions
        '
        Me.ButtonDigitSeparatorApplyAllDimensions.Location = New System.Drawing.Point(161, 22)
        Me.ButtonDigitSeparatorApplyAllDimensions.Name = "ButtonDigitSeparatorApplyAllDimensions"
        Me.ButtonDigitSeparatorApplyAllDimensions.Size = New System.Drawing.Size(84, 22)
        Me.ButtonDigitSeparatorApplyAllDimensions.TabIndex = 316
        Me.ButtonDigitSeparatorApplyAllDimensions.Text = "All Dimensions"
        '
        'ButtonDigitSeparatorApplyAllFunctionForGrids
        '
        Me.ButtonDigitSeparatorApplyAllFunctionForGrids.Location = New System.Drawing.Point(326, 22)
        Me.ButtonDigitSeparatorApplyAllFunctionForGrids.Name = "ButtonDigitSeparatorApplyAllFunctionForGrids"
        Me.ButtonDigitSeparatorApplyAllFunctionForGrids.Size = New System.Drawing.Size(94, 22)
        Me.ButtonDigitSeparatorApplyAllFunctionForGrids.TabIndex = 314
        Me.ButtonDigitSeparatorApplyAllFunctionForGrids.Text = "All Grid functions"
        '
        'ButtonDigitSeparatorApplyAllMeasures
        '
        Me.ButtonDigitSeparatorApplyAllMeasures.Location = New System.Drawing.Point(247, 22)
        Me.ButtonDigitSeparatorApplyAllMeasures.Name = "ButtonDigitSeparatorApplyAllMeasures"
        Me.ButtonDigitSeparatorApplyAllMeasures.Size = New System.Drawing.Size(76, 22)
        Me.ButtonDigitSeparatorApplyAllMeasures.TabIndex = 313
        Me.ButtonDigitSeparatorApplyAllMeasures.Text = "All measures"
        '
        'PictureBoxIconMeasure
        '
        Me.PictureBoxIconMeasure.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBoxIconMeasure.Image = CType(resources.GetObject("PictureBoxIconMeasure.Image"), System.Drawing.Image)
        Me.PictureBoxIconMeasure.Location = New System.Drawing.Point(13, 7)
        Me.PictureBoxIconMeasure.Name = "PictureBoxIconMeasure"
        Me.PictureBoxIconMeasure.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxIconMeasure.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxIconMeasure.TabIndex = 313
        Me.PictureBoxIconMeasure.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButtonTargetNumberAS400Date)
        Me.GroupBox2.Controls.Add(Me.ButtonNumberStyleApplyAllMeasures)
        Me.GroupBox2.Controls.Add(Me.RadioButtonTargetNumberEU)
        Me.GroupBox2.Controls.Add(Me.RadioButtonTargetNumberEN)
        Me.GroupBox2.Controls.Add(Me.ButtonNumberStyleApplyAllFunctionForGrids)
        Me.GroupBox2.Controls.Add(Me.ButtonNumberStyleApplyAllDimensions)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 338)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(429, 61)
        Me.GroupBox2.TabIndex = 336
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Number style"
        '
        'RadioButtonTargetNumberAS400Date
        '
        Me.RadioButtonTargetNumberAS400Date.Location = New System.Drawing.Point(135, 23)
        Me.RadioButtonTargetNumberAS400Date.Name = "RadioButtonTargetNumberAS400Date"
        Me.RadioButtonTargetNumberAS400Date.Size = New System.Drawing.Size(90, 22)
        Me.RadioButtonTargetNumberAS400Date.TabIndex = 339
        Me.RadioButtonTargetNumberAS400Date.Text = "AS/400 date"
        '
        'ButtonNumberStyleApplyAllMeasures
        '
        Me.ButtonNumberStyleApplyAllMeasures.Location = New System.Drawing.Point(326, 9)
        Me.ButtonNumberStyleApplyAllMeasures.Name = "ButtonNumberStyleApplyAllMeasures"
        Me.ButtonNumberStyleApplyAllMeasures.Size = New System.Drawing.Size(94, 22)
        Me.ButtonNumberStyleApplyAllMeasures.TabIndex = 338
        Me.ButtonNumberStyleApplyAllMeasures.Text = "All measures"
        '
        'RadioButtonTargetNumberEU
        '
        Me.RadioButtonTargetNumberEU.Location = New System.Drawing.Point(62, 23)
        Me.RadioButtonTargetNumberEU.Name = "RadioButtonTargetNumberEU"
        Me.RadioButtonTargetNumberEU.Size = New System.Drawing.Size(40, 22)
        Me.RadioButtonTargetNumberEU.TabIndex = 300
        Me.RadioButtonTargetNumberEU.Text = "EU"
        '
        'RadioButtonTargetNumberEN
        '
        Me.RadioButtonTargetNumberEN.Location = New System.Drawing.Point(9, 23)
        Me.RadioButtonTargetNumberEN.Name = "RadioButtonTargetNumberEN"
        Me.RadioButtonTargetNumberEN.Size = New System.Drawing.Size(47, 22)
        Me.RadioButtonTargetNumberEN.TabIndex = 299
        Me.RadioButtonTargetNumberEN.Text = "EN"
        '
        'ButtonNumberStyleApplyAllFunctionForGrids
        '
        Me.ButtonNumberStyleApplyAllFunctionForGrids.Location = New System.Drawing.Point(326, 33)
        Me.ButtonNumberStyleApplyAllFunctionForGrids.Name = "ButtonNumberStyleApplyAllFunctionForGrids"
        Me.ButtonNumberStyleApplyAllFunctionForGrids.Size = New System.Drawing.Size(94, 22)
        Me.ButtonNumberStyleApplyAllFunctionForGrids.TabIndex = 298
        Me.ButtonNumberStyleApplyAllFunctionForGrids.Text = "All Grid functions"
        '
        'ButtonNumberStyleApplyAllDimensions
        '
        Me.ButtonNumberStyleApplyAllDimensions.Location = New System.Drawing.Point(242, 33)
        Me.ButtonNumberStyleApplyAllDimensions.Name = "ButtonNumberStyleApplyAllDimensions"
        Me.ButtonNumberStyleApplyAllDimensions.Size = New System.Drawing.Size(84, 22)
        Me.ButtonNumberStyleApplyAllDimensions.TabIndex = 289
        Me.ButtonNumberStyleApplyAllDimensions.Text = "All Dimensions"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.ButtonApplyHeader)
        Me.GroupBox11.Controls.Add(Me.TextBoxHeaderName)
        Me.GroupBox11.Location = New System.Drawing.Point(12, 29)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(429, 104)
        Me.GroupBox11.TabIndex = 324
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Field header in Report"
        '
        'ButtonApplyHeader
        '
        Me.ButtonApplyHeader.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApplyHeader.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonApplyHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonApplyHeader.Location = New System.Drawing.Point(372, 14)
        Me.ButtonApplyHeader.Name = "ButtonApplyHeader"
        Me.ButtonApplyHeader.Size = New System.Drawing.Size(48, 22)
        Me.ButtonApplyHeader.TabIndex = 301
        Me.ButtonApplyHeader.Text = "Apply"
        Me.ButtonApplyHeader.UseVisualStyleBackColor = True
        '
        'TextBoxHeaderName
        '
        Me.TextBoxHeaderName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxHeaderName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxHeaderName.Location = New System.Drawing.Point(10, 19)
        Me.TextBoxHeaderName.Multiline = True
        Me.TextBoxHeaderName.Name = "TextBoxHeaderName"
        Me.TextBoxHeaderName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxHeaderName.Size = New System.Drawing.Size(359, 73)
        Me.TextBoxHeaderName.TabIndex = 290
        Me.TextBoxHeaderName.WordWrap = False
        '
        'GroupBoxDecimalPlaces
        '
        Me.GroupBoxDecimalPlaces.Controls.Add(Me.ButtonDecimalPlacesApplyAllDimensions)
        Me.GroupBoxDecimalPlaces.Controls.Add(Me.ButtonDecimalPlacesApplyAllFunctionForGrids)
        Me.GroupBoxDecimalPlaces.Controls.Add(Me.ButtonDecimalPlacesApplyAllMeasures)
        Me.GroupBoxDecimalPlaces.Controls.Add(Me.MyNumeric_UpDownDecimalPlaces)
        Me.GroupBoxDecimalPlaces.Location = New System.Drawing.Point(12, 400)
        Me.GroupBoxDecimalPlaces.Name = "GroupBoxDecimalPlaces"
        Me.GroupBoxDecimalPlaces.Size = New System.Drawing.Size(429, 61)
        Me.GroupBoxDecimalPlaces.TabIndex = 330
        Me.GroupBoxDecimalPlaces.TabStop = False
        Me.GroupBoxDecimalPlaces.Text = "Decimal places"
        '
        'ButtonDecimalPlacesApplyAllDimensions
        '
        Me.ButtonDecimalPlacesApplyAllDimensions.Location = New System.Drawing.Point(161, 24)
        Me.ButtonDecimalPlacesApplyAllDimensions.Name = "ButtonDecimalPlacesApplyAllDimensions"
        Me.ButtonDecimalPlacesApplyAllDimensions.Size = New System.Drawing.Size(84, 22)
        Me.ButtonDecimalPlacesApplyAllDimensions.TabIndex = 316
        Me.ButtonDecimalPlacesApplyAllDimensions.Text = "All Dimensions"
        '
        'GroupBoxUnifyAdjacentCellsWithEqualValues
        '
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.Controls.Add(Me.ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions)
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.Controls.Add(Me.CheckBoxUnifyAdjacentCellsWithEqualValues)
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.Location = New System.Drawing.Point(12, 524)
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.Name = "GroupBoxUnifyAdjacentCellsWithEqualValues"
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.Size = New System.Drawing.Size(429, 55)
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.TabIndex = 334
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.TabStop = False
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.Text = "Cell fusion"
        '
        'ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions
        '
        Me.ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions.Location = New System.Drawing.Point(329, 22)
        Me.ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions.Name = "ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions"
        Me.ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions.Size = New System.Drawing.Size(85, 22)
        Me.ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions.TabIndex = 289
        Me.ButtonUnifyAdjacentCellsWithEqualValuesApplyAllDimensions.Text = "All Dimensions"
        '
        'CheckBoxUnifyAdjacentCellsWithEqualValues
        '
        Me.CheckBoxUnifyAdjacentCellsWithEqualValues.Location = New System.Drawing.Point(12, 23)
        Me.CheckBoxUnifyAdjacentCellsWithEqualValues.Name = "CheckBoxUnifyAdjacentCellsWithEqualValues"
        Me.CheckBoxUnifyAdjacentCellsWithEqualValues.Size = New System.Drawing.Size(233, 23)
        Me.CheckBoxUnifyAdjacentCellsWithEqualValues.TabIndex = 242
        Me.CheckBoxUnifyAdjacentCellsWithEqualValues.Text = "Unify adjacent cells having equal values"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.ButtonApplyPrefixSuffix)
        Me.GroupBox10.Controls.Add(Me.CheckBoxEnableAdditionalSymbols)
        Me.GroupBox10.Controls.Add(Me.PanelAdditionalSymbols)
        Me.GroupBox10.Location = New System.Drawing.Point(12, 142)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(429, 131)
        Me.GroupBox10.TabIndex = 328
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Additional Symbols"
        '
        'ButtonApplyPrefixSuffix
        '
        Me.ButtonApplyPrefixSuffix.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApplyPrefixSuffix.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonApplyPrefixSuffix.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonApplyPrefixSuffix.Location = New System.Drawing.Point(372, 10)
        Me.ButtonApplyPrefixSuffix.Name = "ButtonApplyPrefixSuffix"
        Me.ButtonApplyPrefixSuffix.Size = New System.Drawing.Size(48, 22)
        Me.ButtonApplyPrefixSuffix.TabIndex = 302
        Me.ButtonApplyPrefixSuffix.Text = "Apply"
        Me.ButtonApplyPrefixSuffix.UseVisualStyleBackColor = True
        '
        'PanelAdditionalSymbols
        '
        Me.PanelAdditionalSymbols.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAdditionalSymbols.Controls.Add(Me.GroupBox12)
        Me.PanelAdditionalSymbols.Controls.Add(Me.Label2)
        Me.PanelAdditionalSymbols.Controls.Add(Me.TextBoxTextBeforeValue)
        Me.PanelAdditionalSymbols.Controls.Add(Me.TextBoxTextAfterValue)
        Me.PanelAdditionalSymbols.Controls.Add(Me.Label1)
        Me.PanelAdditionalSymbols.Location = New System.Drawing.Point(6, 30)
        Me.PanelAdditionalSymbols.Name = "PanelAdditionalSymbols"
        Me.PanelAdditionalSymbols.Size = New System.Drawing.Size(417, 92)
        Me.PanelAdditionalSymbols.TabIndex = 330
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(108, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 305
        Me.Label2.Text = "Text after value"
        '
        'TextBoxTextBeforeValue
        '
        Me.TextBoxTextBeforeValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxTextBeforeValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxTextBeforeValue.ForeColor = System.Drawing.Color.Black
        Me.TextBoxTextBeforeValue.Location = New System.Drawing.Point(7, 41)
        Me.TextBoxTextBeforeValue.Multiline = True
        Me.TextBoxTextBeforeValue.Name = "TextBoxTextBeforeValue"
        Me.TextBoxTextBeforeValue.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxTextBeforeValue.Size = New System.Drawing.Size(86, 38)
        Me.TextBoxTextBeforeValue.TabIndex = 302
        Me.TextBoxTextBeforeValue.WordWrap = False
        '
        'TextBoxTextAfterValue
        '
        Me.TextBoxTextAfterValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxTextAfterValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxTextAfterValue.ForeColor = System.Drawing.Color.Black
        Me.TextBoxTextAfterValue.Location = New System.Drawing.Point(111, 41)
        Me.TextBoxTextAfterValue.Multiline = True
        Me.TextBoxTextAfterValue.Name = "TextBoxTextAfterValue"
        Me.TextBoxTextAfterValue.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxTextAfterValue.Size = New System.Drawing.Size(86, 38)
        Me.TextBoxTextAfterValue.TabIndex = 304
        Me.TextBoxTextAfterValue.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 303
        Me.Label1.Text = "Text before value"
        '
        'GroupBoxShowLabelsOfTotals
        '
        Me.GroupBoxShowLabelsOfTotals.Controls.Add(Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids)
        Me.GroupBoxShowLabelsOfTotals.Controls.Add(Me.ButtonShowLabelsOfTotalsApplyAllMeasures)
        Me.GroupBoxShowLabelsOfTotals.Controls.Add(Me.CheckBoxShowLabelsOfTotals)
        Me.GroupBoxShowLabelsOfTotals.Location = New System.Drawing.Point(12, 580)
        Me.GroupBoxShowLabelsOfTotals.Name = "GroupBoxShowLabelsOfTotals"
        Me.GroupBoxShowLabelsOfTotals.Size = New System.Drawing.Size(429, 61)
        Me.GroupBoxShowLabelsOfTotals.TabIndex = 333
        Me.GroupBoxShowLabelsOfTotals.TabStop = False
        Me.GroupBoxShowLabelsOfTotals.Text = "Total Labels"
        '
        'ButtonShowLabelsOfTotalsApplyAllFunctionForGrids
        '
        Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids.Location = New System.Drawing.Point(326, 25)
        Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids.Name = "ButtonShowLabelsOfTotalsApplyAllFunctionForGrids"
        Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids.Size = New System.Drawing.Size(94, 22)
        Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids.TabIndex = 298
        Me.ButtonShowLabelsOfTotalsApplyAllFunctionForGrids.Text = "All Grid functions"
        '
        'ButtonShowLabelsOfTotalsApplyAllMeasures
        '
        Me.ButtonShowLabelsOfTotalsApplyAllMeasures.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonShowLabelsOfTotalsApplyAllMeasures.Location = New System.Drawing.Point(247, 25)
        Me.ButtonShowLabelsOfTotalsApplyAllMeasures.Name = "ButtonShowLabelsOfTotalsApplyAllMeasures"
        Me.ButtonShowLabelsOfTotalsApplyAllMeasures.Size = New System.Drawing.Size(76, 22)
        Me.ButtonShowLabelsOfTotalsApplyAllMeasures.TabIndex = 293
        Me.ButtonShowLabelsOfTotalsApplyAllMeasures.Text = "All measures"
        '
        'CheckBoxShowLabelsOfTotals
        '
        Me.CheckBoxShowLabelsOfTotals.Location = New System.Drawing.Point(12, 19)
        Me.CheckBoxShowLabelsOfTotals.Name = "CheckBoxShowLabelsOfTotals"
        Me.CheckBoxShowLabelsOfTotals.Size = New System.Drawing.Size(202, 34)
        Me.CheckBoxShowLabelsOfTotals.TabIndex = 291
        Me.CheckBoxShowLabelsOfTotals.Text = "Show user labels of totals if possible"
        '
        'ButtonHowTo
        '
        Me.ButtonHowTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHowTo.Image = CType(resources.GetObject("ButtonHowTo.Image"), System.Drawing.Image)
        Me.ButtonHowTo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonHowTo.Location = New System.Drawing.Point(270, 11)
        Me.ButtonHowTo.Name = "ButtonHowTo"
        Me.ButtonHowTo.Size = New System.Drawing.Size(66, 24)
        Me.ButtonHowTo.TabIndex = 343
        Me.ButtonHowTo.Text = "How to"
        Me.ButtonHowTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripStatusLabel_Error
        '
        Me.ToolStripStatusLabel_Error.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Error.Name = "ToolStripStatusLabel_Error"
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 17)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.ButtonApplySpecialSymbols)
        Me.TabPage2.Controls.Add(Me.GroupBox15)
        Me.TabPage2.Controls.Add(Me.GroupBoxNoRecordSymbol)
        Me.TabPage2.Controls.Add(Me.GroupBoxNotSetSymbol)
        Me.TabPage2.Controls.Add(Me.GroupBoxNullValueSymbol)
        Me.TabPage2.Controls.Add(Me.GroupBoxNothingSymbol)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(458, 650)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "More properties and styles"
        '
        'ButtonApplySpecialSymbols
        '
        Me.ButtonApplySpecialSymbols.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonApplySpecialSymbols.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonApplySpecialSymbols.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonApplySpecialSymbols.Location = New System.Drawing.Point(0, 384)
        Me.ButtonApplySpecialSymbols.Name = "ButtonApplySpecialSymbols"
        Me.ButtonApplySpecialSymbols.Size = New System.Drawing.Size(48, 22)
        Me.ButtonApplySpecialSymbols.TabIndex = 346
        Me.ButtonApplySpecialSymbols.Text = "Apply"
        Me.ButtonApplySpecialSymbols.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox15.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox15.Controls.Add(Me.CheckBoxUseObjectSpecificStyle)
        Me.GroupBox15.Controls.Add(Me.PanelObjectStyle)
        Me.GroupBox15.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(443, 366)
        Me.GroupBox15.TabIndex = 322
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Field specific style"
        '
        'CheckBoxUseObjectSpecificStyle
        '
        Me.CheckBoxUseObjectSpecificStyle.Location = New System.Drawing.Point(21, 19)
        Me.CheckBoxUseObjectSpecificStyle.Name = "CheckBoxUseObjectSpecificStyle"
        Me.CheckBoxUseObjectSpecificStyle.Size = New System.Drawing.Size(154, 20)
        Me.CheckBoxUseObjectSpecificStyle.TabIndex = 335
        Me.CheckBoxUseObjectSpecificStyle.Text = "Use Field Specific Style"
        '
        'PanelObjectStyle
        '
        Me.PanelObjectStyle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelObjectStyle.Controls.Add(Me.GroupBoxStyleValues)
        Me.PanelObjectStyle.Controls.Add(Me.GroupBoxStyleTotalLabels)
        Me.PanelObjectStyle.Controls.Add(Me.CheckBoxUseTotalStyle)
        Me.PanelObjectStyle.Controls.Add(Me.GroupBoxStyleTotals)
        Me.PanelObjectStyle.Controls.Add(Me.CheckBoxUseSectionStyle)
        Me.PanelObjectStyle.Controls.Add(Me.CheckBoxUseTotalLabelStyle)
        Me.PanelObjectStyle.Controls.Add(Me.GroupBoxStyleSections)
        Me.PanelObjectStyle.Controls.Add(Me.CheckBoxUseHeaderStyle)
        Me.PanelObjectStyle.Controls.Add(Me.GroupBoxStyleHeaders)
        Me.PanelObjectStyle.Controls.Add(Me.CheckBoxUseValueStyle)
        Me.PanelObjectStyle.Location = New System.Drawing.Point(6, 36)
        Me.PanelObjectStyle.Name = "PanelObjectStyle"
        Me.PanelObjectStyle.Size = New System.Drawing.Size(427, 325)
        Me.PanelObjectStyle.TabIndex = 336
        '
        'GroupBoxStyleValues
        '
        Me.GroupBoxStyleValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxStyleValues.Controls.Add(Me.ButtonDefineStyleValues)
        Me.GroupBoxStyleValues.Controls.Add(Me.TextBoxStyleValues)
        Me.GroupBoxStyleValues.Location = New System.Drawing.Point(74, 3)
        Me.GroupBoxStyleValues.Name = "GroupBoxStyleValues"
        Me.GroupBoxStyleValues.Size = New System.Drawing.Size(350, 62)
        Me.GroupBoxStyleValues.TabIndex = 303
        Me.GroupBoxStyleValues.TabStop = False
        Me.GroupBoxStyleValues.Text = "Values"
        '
        'ButtonDefineStyleValues
        '
        Me.ButtonDefineStyleValues.Location = New System.Drawing.Point(8, 18)
        Me.ButtonDefineStyleValues.Name = "ButtonDefineStyleValues"
        Me.ButtonDefineStyleValues.Size = New System.Drawing.Size(75, 24)
        Me.ButtonDefineStyleValues.TabIndex = 286
        Me.ButtonDefineStyleValues.Text = "Define Style"
        '
        'TextBoxStyleValues
        '
        Me.TextBoxStyleValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxStyleValues.BackColor = System.Drawing.Color.White
        Me.TextBoxStyleValues.Location = New System.Drawing.Point(88, 18)
        Me.TextBoxStyleValues.Multiline = True
        Me.TextBoxStyleValues.Name = "TextBoxStyleValues"
        Me.TextBoxStyleValues.ReadOnly = True
        Me.TextBoxStyleValues.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxStyleValues.Size = New System.Drawing.Size(254, 36)
        Me.TextBoxStyleValues.TabIndex = 285
        Me.TextBoxStyleValues.WordWrap = False
        '
        'GroupBoxStyleTotalLabels
        '
        Me.GroupBoxStyleTotalLabels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxStyleTotalLabels.Controls.Add(Me.ButtonDefineStyleTotalLabels)
        Me.GroupBoxStyleTotalLabels.Controls.Add(Me.TextBoxStyleTotalLabels)
        Me.GroupBoxStyleTotalLabels.Location = New System.Drawing.Point(74, 259)
        Me.GroupBoxStyleTotalLabels.Name = "GroupBoxStyleTotalLabels"
        Me.GroupBoxStyleTotalLabels.Size = New System.Drawing.Size(350, 62)
        Me.GroupBoxStyleTotalLabels.TabIndex = 305
        Me.GroupBoxStyleTotalLabels.TabStop = False
        Me.GroupBoxStyleTotalLabels.Text = "Total Labels"
        '
        'ButtonDefineStyleTotalLabels
        '
        Me.ButtonDefineStyleTotalLabels.Location = New System.Drawing.Point(8, 18)
        Me.ButtonDefineStyleTotalLabels.Name = "ButtonDefineStyleTotalLabels"
        Me.ButtonDefineStyleTotalLabels.Size = New System.Drawing.Size(75, 24)
        Me.ButtonDefineStyleTotalLabels.TabIndex = 286
        Me.ButtonDefineStyleTotalLabels.Text = "Define Style"
        '
        'TextBoxStyleTotalLabels
        '
        Me.TextBoxStyleTotalLabels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxStyleTotalLabels.BackColor = System.Drawing.Color.White
        Me.TextBoxStyleTotalLabels.Location = New System.Drawing.Point(88, 18)
        Me.TextBoxStyleTotalLabels.Multiline = True
        Me.TextBoxStyleTotalLabels.Name = "TextBoxStyleTotalLabels"
        Me.TextBoxStyleTotalLabels.ReadOnly = True
        Me.TextBoxStyleTotalLabels.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxStyleTotalLabels.Size = New System.Drawing.Size(254, 36)
        Me.TextBoxStyleTotalLabels.TabIndex = 285
        Me.TextBoxStyleTotalLabels.WordWrap = False
        '
        'CheckBoxUseTotalStyle
        '
        Me.CheckBoxUseTotalStyle.Location = New System.Drawing.Point(8, 219)
        Me.CheckBoxUseTotalStyle.Name = "CheckBoxUseTotalStyle"
        Me.CheckBoxUseTotalStyle.Size = New System.Drawing.Size(60, 15)
        Me.CheckBoxUseTotalStyle.TabIndex = 306
        Me.CheckBoxUseTotalStyle.Text = "Enable"
        '
        'GroupBoxStyleTotals
        '
        Me.GroupBoxStyleTotals.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxStyleTotals.Controls.Add(Me.ButtonDefineStyleTotals)
        Me.GroupBoxStyleTotals.Controls.Add(Me.TextBoxStyleTotals)
        Me.GroupBoxStyleTotals.Location = New System.Drawing.Point(74, 195)
        Me.GroupBoxStyleTotals.Name = "GroupBoxStyleTotals"
        Me.GroupBoxStyleTotals.Size = New System.Drawing.Size(350, 62)
        Me.GroupBoxStyleTotals.TabIndex = 304
        Me.GroupBoxStyleTotals.TabStop = False
        Me.GroupBoxStyleTotals.Text = "Totals"
        '
        'ButtonDefineStyleTotals
        '
        Me.ButtonDefineStyleTotals.Location = New System.Drawing.Point(8, 18)
        Me.ButtonDefineStyleTotals.Name = "ButtonDefineStyleTotals"
        Me.ButtonDefineStyleTotals.Size = New System.Drawing.Size(75, 24)
        Me.ButtonDefineStyleTotals.TabIndex = 286
        Me.ButtonDefineStyleTotals.Text = "Define Style"
        '
        'TextBoxStyleTotals
        '
        Me.TextBoxStyleTotals.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxStyleTotals.BackColor = System.Drawing.Color.White
        Me.TextBoxStyleTotals.Location = New System.Drawing.Point(88, 18)
        Me.TextBoxStyleTotals.Multiline = True
        Me.TextBoxStyleTotals.Name = "TextBoxStyleTotals"
        Me.TextBoxStyleTotals.ReadOnly = True
        Me.TextBoxStyleTotals.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxStyleTotals.Size = New System.Drawing.Size(254, 36)
        Me.TextBoxStyleTotals.TabIndex = 285
        Me.TextBoxStyleTotals.WordWrap = False
        '
        'CheckBoxUseSectionStyle
        '
        Me.CheckBoxUseSectionStyle.Location = New System.Drawing.Point(8, 155)
        Me.CheckBoxUseSectionStyle.Name = "CheckBoxUseSectionStyle"
        Me.CheckBoxUseSectionStyle.Size = New System.Drawing.Size(60, 15)
        Me.CheckBoxUseSectionStyle.TabIndex = 306
        Me.CheckBoxUseSectionStyle.Text = "Enable"
        '
        'CheckBoxUseTotalLabelStyle
        '
        Me.CheckBoxUseTotalLabelStyle.Location = New System.Drawing.Point(8, 283)
        Me.CheckBoxUseTotalLabelStyle.Name = "CheckBoxUseTotalLabelStyle"
        Me.CheckBoxUseTotalLabelStyle.Size = New System.Drawing.Size(60, 15)
        Me.CheckBoxUseTotalLabelStyle.TabIndex = 306
        Me.CheckBoxUseTotalLabelStyle.Text = "Enable"
        '
        'GroupBoxStyleSections
        '
        Me.GroupBoxStyleSections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxStyleSections.Controls.Add(Me.ButtonDefineStyleSections)
        Me.GroupBoxStyleSections.Controls.Add(Me.TextBoxStyleSections)
        Me.GroupBoxStyleSections.Location = New System.Drawing.Point(74, 131)
        Me.GroupBoxStyleSections.Name = "GroupBoxStyleSections"
        Me.GroupBoxStyleSections.Size = New System.Drawing.Size(350, 62)
        Me.GroupBoxStyleSections.TabIndex = 302
        Me.GroupBoxStyleSections.TabStop = False
        Me.GroupBoxStyleSections.Text = "Sections"
        '
        'ButtonDefineStyleSections
        '
        Me.ButtonDefineStyleSections.Location = New System.Drawing.Point(8, 18)
        Me.ButtonDefineStyleSections.Name = "ButtonDefineStyleSections"
        Me.ButtonDefineStyleSections.Size = New System.Drawing.Size(75, 24)
        Me.ButtonDefineStyleSections.TabIndex = 286
        Me.ButtonDefineStyleSections.Text = "Define Style"
        '
        'TextBoxStyleSections
        '
        Me.TextBoxStyleSections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxStyleSections.BackColor = System.Drawing.Color.White
        Me.TextBoxStyleSections.Location = New System.Drawing.Point(88, 18)
        Me.TextBoxStyleSections.Multiline = True
        Me.TextBoxStyleSections.Name = "TextBoxStyleSections"
        Me.TextBoxStyleSections.ReadOnly = True
        Me.TextBoxStyleSections.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxStyleSections.Size = New System.Drawing.Size(254, 36)
        Me.TextBoxStyleSections.TabIndex = 285
        Me.TextBoxStyleSections.WordWrap = False
        '
        'CheckBoxUseHeaderStyle
        '
        Me.CheckBoxUseHeaderStyle.Location = New System.Drawing.Point(8, 91)
        Me.CheckBoxUseHeaderStyle.Name = "CheckBoxUseHeaderStyle"
        Me.CheckBoxUseHeaderStyle.Size = New System.Drawing.Size(60, 15)
        Me.CheckBoxUseHeaderStyle.TabIndex = 306
        Me.CheckBoxUseHeaderStyle.Text = "Enable"
        '
        'GroupBoxStyleHeaders
        '
        Me.GroupBoxStyleHeaders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxStyleHeaders.Controls.Add(Me.ButtonDefineStyleHeaders)
        Me.GroupBoxStyleHeaders.Controls.Add(Me.TextBoxStyleHeaders)
        Me.GroupBoxStyleHeaders.Location = New System.Drawing.Point(74, 67)
        Me.GroupBoxStyleHeaders.Name = "GroupBoxStyleHeaders"
        Me.GroupBoxStyleHeaders.Size = New System.Drawing.Size(350, 62)
        Me.GroupBoxStyleHeaders.TabIndex = 301
        Me.GroupBoxStyleHeaders.TabStop = False
        Me.GroupBoxStyleHeaders.Text = "Headers"
        '
        'ButtonDefineStyleHeaders
        '
        Me.ButtonDefineStyleHeaders.Location = New System.Drawing.Point(8, 18)
        Me.ButtonDefineStyleHeaders.Name = "ButtonDefineStyleHeaders"
        Me.ButtonDefineStyleHeaders.Size = New System.Drawing.Size(75, 24)
        Me.ButtonDefineStyleHeaders.TabIndex = 286
        Me.ButtonDefineStyleHeaders.Text = "Define Style"
        '
        'TextBoxStyleHeaders
        '
        Me.TextBoxStyleHeaders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxStyleHeaders.BackColor = System.Drawing.Color.White
        Me.TextBoxStyleHeaders.Location = New System.Drawing.Point(88, 18)
        Me.TextBoxStyleHeaders.Multiline = True
        Me.TextBoxStyleHeaders.Name = "TextBoxStyleHeaders"
        Me.TextBoxStyleHeaders.ReadOnly = True
        Me.TextBoxStyleHeaders.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxStyleHeaders.Size = New System.Drawing.Size(254, 36)
        Me.TextBoxStyleHeaders.TabIndex = 285
        Me.TextBoxStyleHeaders.WordWrap = False
        '
        'CheckBoxUseValueStyle
        '
        Me.CheckBoxUseValueStyle.Location = New System.Drawing.Point(8, 27)
        Me.CheckBoxUseValueStyle.Name = "CheckBoxUseValueStyle"
        Me.CheckBoxUseValueStyle.Size = New System.Drawing.Size(60, 15)
        Me.CheckBoxUseValueStyle.TabIndex = 306
        Me.CheckBoxUseValueStyle.Text = "Enable"
        '
        'GroupBoxNotSetSymbol
        '
        Me.GroupBoxNotSetSymbol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNotSetSymbol.Controls.Add(Me.ButtonNotSetSymbolApplyAllFunctionForGrids)
        Me.GroupBoxNotSetSymbol.Controls.Add(Me.TextBoxNotSetSymbol)
        Me.GroupBoxNotSetSymbol.Location = New System.Drawing.Point(55, 510)
        Me.GroupBoxNotSetSymbol.Name = "GroupBoxNotSetSymbol"
        Me.GroupBoxNotSetSymbol.Size = New System.Drawing.Size(394, 64)
        Me.GroupBoxNotSetSymbol.TabIndex = 332
        Me.GroupBoxNotSetSymbol.TabStop = False
        Me.GroupBoxNotSetSymbol.Text = "NOT SET symbol on ReportGrid"
        '
        'ButtonNotSetSymbolApplyAllFunctionForGrids
        '
        Me.ButtonNotSetSymbolApplyAllFunctionForGrids.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNotSetSymbolApplyAllFunctionForGrids.Location = New System.Drawing.Point(287, 35)
        Me.ButtonNotSetSymbolApplyAllFunctionForGrids.Name = "ButtonNotSetSymbolApplyAllFunctionForGrids"
        Me.ButtonNotSetSymbolApplyAllFunctionForGrids.Size = New System.Drawing.Size(101, 22)
        Me.ButtonNotSetSymbolApplyAllFunctionForGrids.TabIndex = 304
        Me.ButtonNotSetSymbolApplyAllFunctionForGrids.Text = "All Grid Functions"
        '
        'TextBoxNotSetSymbol
        '
        Me.TextBoxNotSetSymbol.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNotSetSymbol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxNotSetSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxNotSetSymbol.ForeColor = System.Drawing.Color.Black
        Me.TextBoxNotSetSymbol.Location = New System.Drawing.Point(8, 18)
        Me.TextBoxNotSetSymbol.Multiline = True
        Me.TextBoxNotSetSymbol.Name = "TextBoxNotSetSymbol"
        Me.TextBoxNotSetSymbol.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxNotSetSymbol.Size = New System.Drawing.Size(269, 38)
        Me.TextBoxNotSetSymbol.TabIndex = 303
        Me.TextBoxNotSetSymbol.WordWrap = False
        '
        'GroupBoxNothingSymbol
        '
        Me.GroupBoxNothingSymbol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNothingSymbol.Controls.Add(Me.ButtonNothingSymbolApplyAllFunctionForGrids)
        Me.GroupBoxNothingSymbol.Controls.Add(Me.TextBoxNothingSymbol)
        Me.GroupBoxNothingSymbol.Location = New System.Drawing.Point(55, 576)
        Me.GroupBoxNothingSymbol.Name = "GroupBoxNothingSymbol"
        Me.GroupBoxNothingSymbol.Size = New System.Drawing.Size(394, 64)
        Me.GroupBoxNothingSymbol.TabIndex = 331
        Me.GroupBoxNothingSymbol.TabStop = False
        Me.GroupBoxNothingSymbol.Text = "NOTHING symbol on ReportGrid"
        '
        'ButtonNothingSymbolApplyAllFunctionForGrids
        '
        Me.ButtonNothingSymbolApplyAllFunctionForGrids.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNothingSymbolApplyAllFunctionForGrids.Location = New System.Drawing.Point(287, 35)
        Me.ButtonNothingSymbolApplyAllFunctionForGrids.Name = "ButtonNothingSymbolApplyAllFunctionForGrids"
        Me.ButtonNothingSymbolApplyAllFunctionForGrids.Size = New System.Drawing.Size(101, 22)
        Me.ButtonNothingSymbolApplyAllFunctionForGrids.TabIndex = 304
        Me.ButtonNothingSymbolApplyAllFunctionForGrids.Text = "All Grid Functions"
        '
        'TextBoxNothingSymbol
        '
        Me.TextBoxNothingSymbol.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNothingSymbol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxNothingSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxNothingSymbol.ForeColor = System.Drawing.Color.Black
        Me.TextBoxNothingSymbol.Location = New System.Drawing.Point(8, 18)
        Me.TextBoxNothingSymbol.Multiline = True
        Me.TextBoxNothingSymbol.Name = "TextBoxNothingSymbol"
        Me.TextBoxNothingSymbol.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxNothingSymbol.Size = New System.Drawing.Size(269, 38)
        Me.TextBoxNothingSymbol.TabIndex = 303
        Me.TextBoxNothingSymbol.WordWrap = False
        '
        'ToolStripStatusLabel_Status
        '
        Me.ToolStripStatusLabel_Status.Name = "ToolStripStatusLabel_Status"
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(142, 17)
        Me.ToolStripStatusLabel_Status.Text = "ToolStripStatusLabel_Status"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 29)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(466, 676)
        Me.TabControl1.TabIndex = 345
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 709)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(472, 22)
        Me.StatusStrip1.TabIndex = 344
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCancel.Location = New System.Drawing.Point(417, 12)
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
        Me.ButtonOK.Location = New System.Drawing.Point(338, 4)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(77, 39)
        Me.ButtonOK.TabIndex = 341
        Me.ButtonOK.Text = "Ok"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ReportFieldPropertyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 731)
        Me.Controls.Add(Me.ButtonHowTo)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReportFieldPropertyForm"
        Me.ShowInTaskbar = False
        Me.Text = "Field Properties"
        Me.GroupBoxNullValueSymbol.ResumeLayout(False)
        Me.GroupBoxNullValueSymbol.PerformLayout()
        CType(Me.MyNumeric_UpDownDecimalPlaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxNoRecordSymbol.ResumeLayout(False)
        Me.GroupBoxNoRecordSymbol.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBoxIconGridFunction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxIconDimension, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBoxIconMeasure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBoxDecimalPlaces.ResumeLayout(False)
        Me.GroupBoxUnifyAdjacentCellsWithEqualValues.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.PanelAdditionalSymbols.ResumeLayout(False)
        Me.PanelAdditionalSymbols.PerformLayout()
        Me.GroupBoxShowLabelsOfTotals.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.PanelObjectStyle.ResumeLayout(False)
        Me.GroupBoxStyleValues.ResumeLayout(False)
        Me.GroupBoxStyleValues.PerformLayout()
        Me.GroupBoxStyleTotalLabels.ResumeLayout(False)
        Me.GroupBoxStyleTotalLabels.PerformLayout()
        Me.GroupBoxStyleTotals.ResumeLayout(False)
        Me.GroupBoxStyleTotals.PerformLayout()
        Me.GroupBoxStyleSections.ResumeLayout(False)
        Me.GroupBoxStyleSections.PerformLayout()
        Me.GroupBoxStyleHeaders.ResumeLayout(False)
        Me.GroupBoxStyleHeaders.PerformLayout()
        Me.GroupBoxNotSetSymbol.ResumeLayout(False)
        Me.GroupBoxNotSetSymbol.PerformLayout()
        Me.GroupBoxNothingSymbol.ResumeLayout(False)
        Me.GroupBoxNothingSymbol.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScaleRulerControl
    Inherits System.Windows.Forms.UserControl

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
        Me.components = New System.ComponentModel.Container()
        Me.GroupBoxLines = New System.Windows.Forms.GroupBox()
        Me.DrawStyleControlWithOpacityTrackLines = New AppBasics.DrawStyleControlWithOpacityTrack()
        Me.CheckBoxKeepHequalW_Lines = New System.Windows.Forms.CheckBox()
        Me.ValueControlOffsetW_Lines = New AppBasics.ValueControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MyNumeric_UpDownLinesLength = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.LabelThickness = New System.Windows.Forms.Label()
        Me.MyNumeric_UpDownLinesThickness = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.ValueControlOffsetH_Lines = New AppBasics.ValueControl()
        Me.CheckBoxShowLines = New System.Windows.Forms.CheckBox()
        Me.GroupBoxNumbers = New System.Windows.Forms.GroupBox()
        Me.CheckBoxKeepHequalW_Numbers = New System.Windows.Forms.CheckBox()
        Me.ValueControlOffsetH_Numbers = New AppBasics.ValueControl()
        Me.DrawStyleControlWithOpacityTrackNumbers = New AppBasics.DrawStyleControlWithOpacityTrack()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBoxSuffix = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBoxPrefix = New System.Windows.Forms.TextBox()
        Me.RadioButtonUseComma = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUseDot = New System.Windows.Forms.RadioButton()
        Me.CheckBoxUseDigitSeparator = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MyNumeric_UpDownDecimalPlaces = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.FontChooserValues = New AppBasics.FontChooserControl()
        Me.ValueControlOffsetW_Numbers = New AppBasics.ValueControl()
        Me.CheckBoxShowNumbers = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelNumberOfSubdivisions = New System.Windows.Forms.Panel()
        Me.PanelSubdivisionMultiple = New System.Windows.Forms.Panel()
        Me.MyNumeric_UpDownSubdivisionMultiple = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.ValueControlSubdivisions = New AppBasics.ValueControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelDivideBy = New System.Windows.Forms.Panel()
        Me.NumericTextBoxDivideBy = New AppBasics.NumericTextBox()
        Me.GroupBoxLines.SuspendLayout()
        CType(Me.MyNumeric_UpDownLinesLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLinesThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxNumbers.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.MyNumeric_UpDownDecimalPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelNumberOfSubdivisions.SuspendLayout()
        Me.PanelSubdivisionMultiple.SuspendLayout()
        CType(Me.MyNumeric_UpDownSubdivisionMultiple, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDivideBy.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxLines
        '
        Me.GroupBoxLines.Controls.Add(Me.DrawStyleControlWithOpacityTrackLines)
        Me.GroupBoxLines.Controls.Add(Me.CheckBoxKeepHequalW_Lines)
        Me.GroupBoxLines.Controls.Add(Me.ValueControlOffsetW_Lines)
        Me.GroupBoxLines.Controls.Add(Me.Label3)
        Me.GroupBoxLines.Controls.Add(Me.MyNumeric_UpDownLinesLength)
        Me.GroupBoxLines.Controls.Add(Me.LabelThickness)
        Me.GroupBoxLines.Controls.Add(Me.MyNumeric_UpDownLinesThickness)
        Me.GroupBoxLines.Controls.Add(Me.ValueControlOffsetH_Lines)
        Me.GroupBoxLines.Location = New System.Drawing.Point(6, 88)
        Me.GroupBoxLines.Name = "GroupBoxLines"
        Me.GroupBoxLines.Size = New System.Drawing.Size(358, 174)
        Me.GroupBoxLines.TabIndex = 51
        Me.GroupBoxLines.TabStop = False
        Me.GroupBoxLines.Text = "Lines"
        '
        'DrawStyleControlWithOpacityTrackLines
        '
        Me.DrawStyleControlWithOpacityTrackLines.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.Standard
        Me.DrawStyleControlWithOpacityTrackLines.Location = New System.Drawing.Point(2, 11)
        Me.DrawStyleControlWithOpacityTrackLines.Name = "DrawStyleControlWithOpacityTrackLines"
        Me.DrawStyleControlWithOpacityTrackLines.Size = New System.Drawing.Size(201, 74)
        Me.DrawStyleControlWithOpacityTrackLines.TabIndex = 67
        '
        'CheckBoxKeepHequalW_Lines
        '
        Me.CheckBoxKeepHequalW_Lines.Location = New System.Drawing.Point(145, 91)
        Me.CheckBoxKeepHequalW_Lines.Name = "CheckBoxKeepHequalW_Lines"
        Me.CheckBoxKeepHequalW_Lines.Size = New System.Drawing.Size(80, 22)
        Me.CheckBoxKeepHequalW_Lines.TabIndex = 24
        Me.CheckBoxKeepHequalW_Lines.Text = "keep equal"
        '
        'ValueControlOffsetW_Lines
        '
        Me.ValueControlOffsetW_Lines.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlOffsetW_Lines.Location = New System.Drawing.Point(6, 114)
        Me.ValueControlOffsetW_Lines.Name = "ValueControlOffsetW_Lines"
        Me.ValueControlOffsetW_Lines.NomeOggetto = "shift X %"
        Me.ValueControlOffsetW_Lines.Size = New System.Drawing.Size(165, 54)
        Me.ValueControlOffsetW_Lines.TabIndex = 21
        Me.ValueControlOffsetW_Lines.Unit = "%"
        Me.ValueControlOffsetW_Lines.ValoreCorrente = 0.0R
        Me.ValueControlOffsetW_Lines.ValoreMassimo = 100.0R
        Me.ValueControlOffsetW_Lines.ValoreMinimo = -100.0R
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(221, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Length"
        '
        'MyNumeric_UpDownLinesLength
        '
        Me.MyNumeric_UpDownLinesLength.DecimalPlaces = 1
        Me.MyNumeric_UpDownLinesLength.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MyNumeric_UpDownLinesLength.Location = New System.Drawing.Point(222, 48)
        Me.MyNumeric_UpDownLinesLength.Name = "MyNumeric_UpDownLinesLength"
        Me.MyNumeric_UpDownLinesLength.Size = New System.Drawing.Size(46, 20)
        Me.MyNumeric_UpDownLinesLength.TabIndex = 34
        '
        'LabelThickness
        '
        Me.LabelThickness.AutoSize = True
        Me.LabelThickness.Location = New System.Drawing.Point(273, 29)
        Me.LabelThickness.Name = "LabelThickness"
        Me.LabelThickness.Size = New System.Drawing.Size(56, 13)
        Me.LabelThickness.TabIndex = 26
        Me.LabelThickness.Text = "Thickness"
        '
        'MyNumeric_UpDownLinesThickness
        '
        Me.MyNumeric_UpDownLinesThickness.DecimalPlaces = 1
        Me.MyNumeric_UpDownLinesThickness.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MyNumeric_UpDownLinesThickness.Location = New System.Drawing.Point(278, 48)
        Me.MyNumeric_UpDownLinesThickness.Name = "MyNumeric_UpDownLinesThickness"
        Me.MyNumeric_UpDownLinesThickness.Size = New System.Drawing.Size(43, 20)
        Me.MyNumeric_UpDownLinesThickness.TabIndex = 25
        '
        'ValueControlOffsetH_Lines
        '
        Me.ValueControlOffsetH_Lines.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlOffsetH_Lines.Location = New System.Drawing.Point(169, 114)
        Me.ValueControlOffsetH_Lines.Name = "ValueControlOffsetH_Lines"
        Me.ValueControlOffsetH_Lines.NomeOggetto = "shift Y %"
        Me.ValueControlOffsetH_Lines.Size = New System.Drawing.Size(170, 54)
        Me.ValueControlOffsetH_Lines.TabIndex = 22
        Me.ValueControlOffsetH_Lines.Unit = "%"
        Me.ValueControlOffsetH_Lines.ValoreCorrente = 50.0R
        Me.ValueControlOffsetH_Lines.ValoreMassimo = 100.0R
        Me.ValueControlOffsetH_Lines.ValoreMinimo = 1.0R
        '
        'CheckBoxShowLines
        '
        Me.CheckBoxShowLines.AutoSize = True
        Me.CheckBoxShowLines.Location = New System.Drawing.Point(12, 69)
        Me.CheckBoxShowLines.Name = "CheckBoxShowLines"
        Me.CheckBoxShowLines.Size = New System.Drawing.Size(81, 17)
        Me.CheckBoxShowLines.TabIndex = 44
        Me.CheckBoxShowLines.Text = "Show Lines"
        Me.CheckBoxShowLines.UseVisualStyleBackColor = True
        '
        'GroupBoxNumbers
        '
        Me.GroupBoxNumbers.Controls.Add(Me.CheckBoxKeepHequalW_Numbers)
        Me.GroupBoxNumbers.Controls.Add(Me.ValueControlOffsetH_Numbers)
        Me.GroupBoxNumbers.Controls.Add(Me.DrawStyleControlWithOpacityTrackNumbers)
        Me.GroupBoxNumbers.Controls.Add(Me.GroupBox2)
        Me.GroupBoxNumbers.Controls.Add(Me.GroupBox1)
        Me.GroupBoxNumbers.Controls.Add(Me.RadioButtonUseComma)
        Me.GroupBoxNumbers.Controls.Add(Me.RadioButtonUseDot)
        Me.GroupBoxNumbers.Controls.Add(Me.CheckBoxUseDigitSeparator)
        Me.GroupBoxNumbers.Controls.Add(Me.Label2)
        Me.GroupBoxNumbers.Controls.Add(Me.MyNumeric_UpDownDecimalPlaces)
        Me.GroupBoxNumbers.Controls.Add(Me.FontChooserValues)
        Me.GroupBoxNumbers.Controls.Add(Me.ValueControlOffsetW_Numbers)
        Me.GroupBoxNumbers.Location = New System.Drawing.Point(6, 287)
        Me.GroupBoxNumbers.Name = "GroupBoxNumbers"
        Me.GroupBoxNumbers.Size = New System.Drawing.Size(358, 259)
        Me.GroupBoxNumbers.TabIndex = 50
        Me.GroupBoxNumbers.TabStop = False
        Me.GroupBoxNumbers.Text = "Numbers"
        '
        'CheckBoxKeepHequalW_Numbers
        '
        Me.CheckBoxKeepHequalW_Numbers.Location = New System.Drawing.Point(145, 89)
        Me.CheckBoxKeepHequalW_Numbers.Name = "CheckBoxKeepHequalW_Numbers"
        Me.CheckBoxKeepHequalW_Numbers.Size = New System.Drawing.Size(80, 22)
        Me.CheckBoxKeepHequalW_Numbers.TabIndex = 36
        Me.CheckBoxKeepHequalW_Numbers.Text = "keep equal"
        '
        'ValueControlOffsetH_Numbers
        '
        Me.ValueControlOffsetH_Numbers.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlOffsetH_Numbers.Location = New System.Drawing.Point(169, 113)
        Me.ValueControlOffsetH_Numbers.Name = "ValueControlOffsetH_Numbers"
        Me.ValueControlOffsetH_Numbers.NomeOggetto = "shift Y %"
        Me.ValueControlOffsetH_Numbers.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlOffsetH_Numbers.TabIndex = 33
        Me.ValueControlOffsetH_Numbers.Unit = "%"
        Me.ValueControlOffsetH_Numbers.ValoreCorrente = 0.0R
        Me.ValueControlOffsetH_Numbers.ValoreMassimo = 100.0R
        Me.ValueControlOffsetH_Numbers.ValoreMinimo = -100.0R
        '
        'DrawStyleControlWithOpacityTrackNumbers
        '
        Me.DrawStyleControlWithOpacityTrackNumbers.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.Standard
        Me.DrawStyleControlWithOpacityTrackNumbers.Location = New System.Drawing.Point(9, 11)
        Me.DrawStyleControlWithOpacityTrackNumbers.Name = "DrawStyleControlWithOpacityTrackNumbers"
        Me.DrawStyleControlWithOpacityTrackNumbers.Size = New System.Drawing.Size(239, 65)
        Me.DrawStyleControlWithOpacityTrackNumbers.TabIndex = 66
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBoxSuffix)
        Me.GroupBox2.Location = New System.Drawing.Point(285, 213)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(65, 39)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Suffix"
        '
        'TextBoxSuffix
        '
        Me.TextBoxSuffix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSuffix.Location = New System.Drawing.Point(6, 15)
        Me.TextBoxSuffix.Name = "TextBoxSuffix"
        Me.TextBoxSuffix.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxSuffix.TabIndex = 62
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBoxPrefix)
        Me.GroupBox1.Location = New System.Drawing.Point(285, 171)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(65, 39)
        Me.GroupBox1.TabIndex = 64
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Prefix"
        '
        'TextBoxPrefix
        '
        Me.TextBoxPrefix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxPrefix.Location = New System.Drawing.Point(6, 15)
        Me.TextBoxPrefix.Name = "TextBoxPrefix"
        Me.TextBoxPrefix.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxPrefix.TabIndex = 62
        '
        'RadioButtonUseComma
        '
        Me.RadioButtonUseComma.AutoSize = True
        Me.RadioButtonUseComma.Location = New System.Drawing.Point(305, 78)
        Me.RadioButtonUseComma.Name = "RadioButtonUseComma"
        Me.RadioButtonUseComma.Size = New System.Drawing.Size(38, 17)
        Me.RadioButtonUseComma.TabIndex = 59
        Me.RadioButtonUseComma.TabStop = True
        Me.RadioButtonUseComma.Text = ""","""
        Me.RadioButtonUseComma.UseVisualStyleBackColor = True
        '
        'RadioButtonUseDot
        '
        Me.RadioButtonUseDot.AutoSize = True
        Me.RadioButtonUseDot.Location = New System.Drawing.Point(258, 78)
        Me.RadioButtonUseDot.Name = "RadioButtonUseDot"
        Me.RadioButtonUseDot.Size = New System.Drawing.Size(38, 17)
        Me.RadioButtonUseDot.TabIndex = 60
        Me.RadioButtonUseDot.TabStop = True
        Me.RadioButtonUseDot.Text = """."""
        Me.RadioButtonUseDot.UseVisualStyleBackColor = True
        '
        'CheckBoxUseDigitSeparator
        '
        Me.CheckBoxUseDigitSeparator.AutoSize = True
        Me.CheckBoxUseDigitSeparator.Location = New System.Drawing.Point(258, 59)
        Me.CheckBoxUseDigitSeparator.Name = "CheckBoxUseDigitSeparator"
        Me.CheckBoxUseDigitSeparator.Size = New System.Drawing.Size(87, 17)
        Me.CheckBoxUseDigitSeparator.TabIndex = 58
        Me.CheckBoxUseDigitSeparator.Text = "Separe digits"
        Me.CheckBoxUseDigitSeparator.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(255, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "Decimal places"
        '
        'MyNumeric_UpDownDecimalPlaces
        '
        Me.MyNumeric_UpDownDecimalPlaces.Location = New System.Drawing.Point(258, 26)
        Me.MyNumeric_UpDownDecimalPlaces.Name = "MyNumeric_UpDownDecimalPlaces"
        Me.MyNumeric_UpDownDecimalPlaces.Size = New System.Drawing.Size(61, 20)
        Me.MyNumeric_UpDownDecimalPlaces.TabIndex = 56
        '
        'FontChooserValues
        '
        Me.FontChooserValues.BackColor = System.Drawing.SystemColors.Control
        Me.FontChooserValues.Location = New System.Drawing.Point(2, 171)
        Me.FontChooserValues.Name = "FontChooserValues"
        Me.FontChooserValues.Size = New System.Drawing.Size(276, 81)
        Me.FontChooserValues.TabIndex = 35
        '
        'ValueControlOffsetW_Numbers
        '
        Me.ValueControlOffsetW_Numbers.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlOffsetW_Numbers.Location = New System.Drawing.Point(6, 113)
        Me.ValueControlOffsetW_Numbers.Name = "ValueControlOffsetW_Numbers"
        Me.ValueControlOffsetW_Numbers.NomeOggetto = "shift X %"
        Me.ValueControlOffsetW_Numbers.Size = New System.Drawing.Size(170, 60)
        Me.ValueControlOffsetW_Numbers.TabIndex = 32
        Me.ValueControlOffsetW_Numbers.Unit = "%"
        Me.ValueControlOffsetW_Numbers.ValoreCorrente = 88.0R
        Me.ValueControlOffsetW_Numbers.ValoreMassimo = 100.0R
        Me.ValueControlOffsetW_Numbers.ValoreMinimo = -100.0R
        '
        'CheckBoxShowNumbers
        '
        Me.CheckBoxShowNumbers.AutoSize = True
        Me.CheckBoxShowNumbers.Location = New System.Drawing.Point(12, 267)
        Me.CheckBoxShowNumbers.Name = "CheckBoxShowNumbers"
        Me.CheckBoxShowNumbers.Size = New System.Drawing.Size(98, 17)
        Me.CheckBoxShowNumbers.TabIndex = 45
        Me.CheckBoxShowNumbers.Text = "Show Numbers"
        Me.CheckBoxShowNumbers.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Subdivision multiple"
        '
        'PanelNumberOfSubdivisions
        '
        Me.PanelNumberOfSubdivisions.Controls.Add(Me.ValueControlSubdivisions)
        Me.PanelNumberOfSubdivisions.Location = New System.Drawing.Point(3, 3)
        Me.PanelNumberOfSubdivisions.Name = "PanelNumberOfSubdivisions"
        Me.PanelNumberOfSubdivisions.Size = New System.Drawing.Size(166, 63)
        Me.PanelNumberOfSubdivisions.TabIndex = 54
        '
        'PanelSubdivisionMultiple
        '
        Me.PanelSubdivisionMultiple.Controls.Add(Me.MyNumeric_UpDownSubdivisionMultiple)
        Me.PanelSubdivisionMultiple.Controls.Add(Me.Label1)
        Me.PanelSubdivisionMultiple.Location = New System.Drawing.Point(15, 9)
        Me.PanelSubdivisionMultiple.Name = "PanelSubdivisionMultiple"
        Me.PanelSubdivisionMultiple.Size = New System.Drawing.Size(140, 51)
        Me.PanelSubdivisionMultiple.TabIndex = 55
        '
        'MyNumeric_UpDownSubdivisionMultiple
        '
        Me.MyNumeric_UpDownSubdivisionMultiple.Location = New System.Drawing.Point(3, 26)
        Me.MyNumeric_UpDownSubdivisionMultiple.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.MyNumeric_UpDownSubdivisionMultiple.Name = "MyNumeric_UpDownSubdivisionMultiple"
        Me.MyNumeric_UpDownSubdivisionMultiple.Size = New System.Drawing.Size(61, 20)
        Me.MyNumeric_UpDownSubdivisionMultiple.TabIndex = 52
        Me.MyNumeric_UpDownSubdivisionMultiple.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'ValueControlSubdivisions
        '
        Me.ValueControlSubdivisions.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlSubdivisions.Location = New System.Drawing.Point(0, 0)
        Me.ValueControlSubdivisions.Name = "ValueControlSubdivisions"
        Me.ValueControlSubdivisions.NomeOggetto = "Subdivisions"
        Me.ValueControlSubdivisions.Size = New System.Drawing.Size(163, 56)
        Me.ValueControlSubdivisions.TabIndex = 49
        Me.ValueControlSubdivisions.Unit = "."
        Me.ValueControlSubdivisions.ValoreCorrente = 10.0R
        Me.ValueControlSubdivisions.ValoreMassimo = 100.0R
        Me.ValueControlSubdivisions.ValoreMinimo = 1.0R
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "Divide by:"
        '
        'PanelDivideBy
        '
        Me.PanelDivideBy.Controls.Add(Me.Label4)
        Me.PanelDivideBy.Controls.Add(Me.NumericTextBoxDivideBy)
        Me.PanelDivideBy.Location = New System.Drawing.Point(185, 9)
        Me.PanelDivideBy.Name = "PanelDivideBy"
        Me.PanelDivideBy.Size = New System.Drawing.Size(117, 51)
        Me.PanelDivideBy.TabIndex = 59
        '
        'NumericTextBoxDivideBy
        '
        Me.NumericTextBoxDivideBy.BackColor = System.Drawing.Color.White
        Me.NumericTextBoxDivideBy.Location = New System.Drawing.Point(6, 24)
        Me.NumericTextBoxDivideBy.MassimoValore = 1.0E+10R
        Me.NumericTextBoxDivideBy.MinimoValore = 0.0R
        Me.NumericTextBoxDivideBy.MsgBlankVietato = "A value must be specified"
        Me.NumericTextBoxDivideBy.MsgSopraMassimoValore = "Maximum value exceeded"
        Me.NumericTextBoxDivideBy.MsgSottoMinimoValore = "Minimum value exceeded"
        Me.NumericTextBoxDivideBy.MsgValoreNonNumerico = "A numeric value must be specified"
        Me.NumericTextBoxDivideBy.Name = "NumericTextBoxDivideBy"
        Me.NumericTextBoxDivideBy.RestringiAdInteri = False
        Me.NumericTextBoxDivideBy.Size = New System.Drawing.Size(51, 20)
        Me.NumericTextBoxDivideBy.TabIndex = 58
        Me.NumericTextBoxDivideBy.Text = "1"
        Me.NumericTextBoxDivideBy.VietaBlank = True
        '
        'ScaleRulerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelSubdivisionMultiple)
        Me.Controls.Add(Me.PanelNumberOfSubdivisions)
        Me.Controls.Add(Me.PanelDivideBy)
        Me.Controls.Add(Me.CheckBoxShowNumbers)
        Me.Controls.Add(Me.GroupBoxLines)
        Me.Controls.Add(Me.CheckBoxShowLines)
        Me.Controls.Add(Me.GroupBoxNumbers)
        Me.Name = "ScaleRulerControl"
        Me.Size = New System.Drawing.Size(368, 549)
        Me.GroupBoxLines.ResumeLayout(False)
        Me.GroupBoxLines.PerformLayout()
        CType(Me.MyNumeric_UpDownLinesLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLinesThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxNumbers.ResumeLayout(False)
        Me.GroupBoxNumbers.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.MyNumeric_UpDownDecimalPlaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelNumberOfSubdivisions.ResumeLayout(False)
        Me.PanelSubdivisionMultiple.ResumeLayout(False)
        Me.PanelSubdivisionMultiple.PerformLayout()
        CType(Me.MyNumeric_UpDownSubdivisionMultiple, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDivideBy.ResumeLayout(False)
        Me.PanelDivideBy.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxLines As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxKeepHequalW_Lines As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShowLines As System.Windows.Forms.CheckBox
    Friend WithEvents ValueControlOffsetW_Lines As AppBasics.ValueControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelThickness As System.Windows.Forms.Label
    Friend WithEvents ValueControlOffsetH_Lines As AppBasics.ValueControl
    Friend WithEvents GroupBoxNumbers As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxShowNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents FontChooserValues As AppBasics.FontChooserControl
    Friend WithEvents ValueControlOffsetH_Numbers As AppBasics.ValueControl
    Friend WithEvents ValueControlOffsetW_Numbers As AppBasics.ValueControl
    Friend WithEvents ValueControlSubdivisions As AppBasics.ValueControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelNumberOfSubdivisions As System.Windows.Forms.Panel
    Friend WithEvents PanelSubdivisionMultiple As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxKeepHequalW_Numbers As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxUseDigitSeparator As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonUseComma As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUseDot As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericTextBoxDivideBy As AppBasics.NumericTextBox
    Friend WithEvents PanelDivideBy As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxSuffix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxPrefix As System.Windows.Forms.TextBox
    Friend WithEvents MyNumeric_UpDownLinesLength As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLinesThickness As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownSubdivisionMultiple As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownDecimalPlaces As AppBasics.MyNumeric_UpDown
    Friend WithEvents DrawStyleControlWithOpacityTrackLines As AppBasics.DrawStyleControlWithOpacityTrack
    Friend WithEvents DrawStyleControlWithOpacityTrackNumbers As AppBasics.DrawStyleControlWithOpacityTrack

End Class

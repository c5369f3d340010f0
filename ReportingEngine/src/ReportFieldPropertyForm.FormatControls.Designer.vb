Partial Class ReportFieldPropertyForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ButtonNullValueSymbolApplyAllFunctionForGrids As System.Windows.Forms.Button
    Friend WithEvents TextBoxNullValueSymbol As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxNullValueSymbol As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonNullValueSymbolApplyAllDimensions As System.Windows.Forms.Button
    Friend WithEvents ButtonDecimalPlacesApplyAllMeasures As System.Windows.Forms.Button
    Friend WithEvents MyNumeric_UpDownDecimalPlaces As AppBasics.MyNumeric_UpDown
    Friend WithEvents ButtonNoRecordsSymbolApplyAllMeasures As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDateFormatApplyAllDimensions As System.Windows.Forms.Button
    Friend WithEvents RadioButtonTargetDateGeneral As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonDateFormatApplyAllMeasures As System.Windows.Forms.Button
    Friend WithEvents RadioButtonTargetDateAsia As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonDateFormatApplyAllFunctionForGrids As System.Windows.Forms.Button
    Friend WithEvents RadioButtonTargetDateEurope As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTargetDateUSA As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxNoRecordsSymbol As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxNoRecordSymbol As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonNoRecordsSymbolApplyAllFunctionForGrids As System.Windows.Forms.Button
    Friend WithEvents ButtonDecimalPlacesApplyAllFunctionForGrids As System.Windows.Forms.Button
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents RichTextBoxScratchBoard As System.Windows.Forms.RichTextBox
    Friend WithEvents CheckBoxEnableAdditionalSymbols As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBoxIconGridFunction As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxIconDimension As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxUseDigitSeparator As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonDigitSeparatorApplyAllDimensions As System.Windows.Forms.Button
    Friend WithEvents ButtonDigitSeparatorApplyAllFunctionForGrids As System.Windows.Forms.Button
    Friend WithEvents ButtonDigitSeparatorApplyAllMeasures As System.Windows.Forms.Button
    Friend WithEvents PictureBoxIconMeasure As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonNumberStyleApplyAllMeasures As System.Windows.Forms.Button
    Friend WithEvents RadioButtonTargetNumberEU As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTargetNumberEN As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonNumberStyleApplyAllFunctionForGrids As System.Windows.Forms.Button
    Friend WithEvents ButtonNumberStyleApplyAllDimensions As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonApplyHeader As System.Windows.Forms.Button
    Friend WithEvents TextBoxHeaderName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxDecimalPlaces As System.Windows.Forms.GroupBox

End Class

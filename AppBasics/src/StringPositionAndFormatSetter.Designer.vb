<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StringPositionAndFormatSetter
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ColorControlConTrackBarStringa As AppBasics.ColorControlConTrackBar
    Friend WithEvents LabelNomeStringa As System.Windows.Forms.Label
    Friend WithEvents FontChooserDigits As AppBasics.FontChooserControl
    Friend WithEvents ValueControlOffsetVerticaleStringa As AppBasics.ValueControl
    Friend WithEvents ValueControlOffsetOrizzontaleStringa As AppBasics.ValueControl
    Friend WithEvents TextBoxContenutoStringa As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxVerticalAutocenter As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxHorizontalAutocenter As System.Windows.Forms.CheckBox

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ColorControlConTrackBarStringa = New AppBasics.ColorControlConTrackBar()
        Me.LabelNomeStringa = New System.Windows.Forms.Label()
        Me.TextBoxContenutoStringa = New System.Windows.Forms.TextBox()
        Me.FontChooserDigits = New AppBasics.FontChooserControl()
        Me.ValueControlOffsetVerticaleStringa = New AppBasics.ValueControl()
        Me.ValueControlOffsetOrizzontaleStringa = New AppBasics.ValueControl()
        Me.CheckBoxHorizontalAutocenter = New System.Windows.Forms.CheckBox()
        Me.CheckBoxVerticalAutocenter = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ColorControlConTrackBarStringa
        '
        Me.ColorControlConTrackBarStringa.Location = New System.Drawing.Point(23, 62)
        Me.ColorControlConTrackBarStringa.Name = "ColorControlConTrackBarStringa"
        Me.ColorControlConTrackBarStringa.NomeOggetto = "text string"
        Me.ColorControlConTrackBarStringa.Size = New System.Drawing.Size(316, 82)
        Me.ColorControlConTrackBarStringa.TabIndex = 96
        '
        'LabelNomeStringa
        '
        Me.LabelNomeStringa.AutoSize = True
        Me.LabelNomeStringa.Location = New System.Drawing.Point(2, 2)
        Me.LabelNomeStringa.Name = "LabelNomeStringa"
        Me.LabelNomeStringa.Size = New System.Drawing.Size(68, 13)
        Me.LabelNomeStringa.TabIndex = 97
        Me.LabelNomeStringa.Text = "NomeStringa"
        '
        'TextBoxContenutoStringa
        '
        Me.TextBoxContenutoStringa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxContenutoStringa.BackColor = System.Drawing.Color.White
        Me.TextBoxContenutoStringa.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxContenutoStringa.Location = New System.Drawing.Point(2, 18)
        Me.TextBoxContenutoStringa.Multiline = True
        Me.TextBoxContenutoStringa.Name = "TextBoxContenutoStringa"
        Me.TextBoxContenutoStringa.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxContenutoStringa.Size = New System.Drawing.Size(424, 42)
        Me.TextBoxContenutoStringa.TabIndex = 98
        Me.TextBoxContenutoStringa.WordWrap = False
        '
        'FontChooserDigits
        '
        Me.FontChooserDigits.BackColor = System.Drawing.SystemColors.Control
        Me.FontChooserDigits.Location = New System.Drawing.Point(274, 93)
        Me.FontChooserDigits.Name = "FontChooserDigits"
        Me.FontChooserDigits.Size = New System.Drawing.Size(264, 80)
        Me.FontChooserDigits.TabIndex = 99
        '
        'ValueControlOffsetVerticaleStringa
        '
        Me.ValueControlOffsetVerticaleStringa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValueControlOffsetVerticaleStringa.Location = New System.Drawing.Point(424, 8)
        Me.ValueControlOffsetVerticaleStringa.Name = "ValueControlOffsetVerticaleStringa"
        Me.ValueControlOffsetVerticaleStringa.NomeOggetto = "Y Offset"
        Me.ValueControlOffsetVerticaleStringa.Size = New System.Drawing.Size(164, 72)
        Me.ValueControlOffsetVerticaleStringa.TabIndex = 121
        Me.ValueControlOffsetVerticaleStringa.Unit = "px"
        Me.ValueControlOffsetVerticaleStringa.ValoreCorrente = 100.0R
        Me.ValueControlOffsetVerticaleStringa.ValoreMassimo = 1000.0R
        Me.ValueControlOffsetVerticaleStringa.ValoreMinimo = 0.0R
        '
        'ValueControlOffsetOrizzontaleStringa
        '
        Me.ValueControlOffsetOrizzontaleStringa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValueControlOffsetOrizzontaleStringa.Location = New System.Drawing.Point(424, 72)
        Me.ValueControlOffsetOrizzontaleStringa.Name = "ValueControlOffsetOrizzontaleStringa"
        Me.ValueControlOffsetOrizzontaleStringa.NomeOggetto = "X Offset"
        Me.ValueControlOffsetOrizzontaleStringa.Size = New System.Drawing.Size(164, 72)
        Me.ValueControlOffsetOrizzontaleStringa.TabIndex = 120
        Me.ValueControlOffsetOrizzontaleStringa.Unit = "px"
        Me.ValueControlOffsetOrizzontaleStringa.ValoreCorrente = 100.0R
        Me.ValueControlOffsetOrizzontaleStringa.ValoreMassimo = 1000.0R
        Me.ValueControlOffsetOrizzontaleStringa.ValoreMinimo = 0.0R
        '
        'CheckBoxHorizontalAutocenter
        '
        Me.CheckBoxHorizontalAutocenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxHorizontalAutocenter.Location = New System.Drawing.Point(594, 96)
        Me.CheckBoxHorizontalAutocenter.Name = "CheckBoxHorizontalAutocenter"
        Me.CheckBoxHorizontalAutocenter.Size = New System.Drawing.Size(92, 26)
        Me.CheckBoxHorizontalAutocenter.TabIndex = 122
        Me.CheckBoxHorizontalAutocenter.Text = "Horizontal Autocenter"
        '
        'CheckBoxVerticalAutocenter
        '
        Me.CheckBoxVerticalAutocenter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxVerticalAutocenter.Location = New System.Drawing.Point(594, 30)
        Me.CheckBoxVerticalAutocenter.Name = "CheckBoxVerticalAutocenter"
        Me.CheckBoxVerticalAutocenter.Size = New System.Drawing.Size(92, 26)
        Me.CheckBoxVerticalAutocenter.TabIndex = 123
        Me.CheckBoxVerticalAutocenter.Text = "Vertical Autocenter"
        '
        'StringPositionAndFormatSetter
        '
        Me.Controls.Add(Me.ValueControlOffsetOrizzontaleStringa)
        Me.Controls.Add(Me.TextBoxContenutoStringa)
        Me.Controls.Add(Me.CheckBoxVerticalAutocenter)
        Me.Controls.Add(Me.CheckBoxHorizontalAutocenter)
        Me.Controls.Add(Me.ValueControlOffsetVerticaleStringa)
        Me.Controls.Add(Me.ColorControlConTrackBarStringa)
        Me.Controls.Add(Me.FontChooserDigits)
        Me.Controls.Add(Me.LabelNomeStringa)
        Me.Name = "StringPositionAndFormatSetter"
        Me.Size = New System.Drawing.Size(672, 176)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontChooserControl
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata mediante Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FontChooserControl))
        Me.MyNumeric_UpDownFontSize = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonBrowseFonts = New System.Windows.Forms.Button
        Me.TextBoxDimensionFont = New System.Windows.Forms.TextBox
        Me.ButtonFont = New System.Windows.Forms.Button
        CType(Me.MyNumeric_UpDownFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyNumeric_UpDownFontSize
        '
        Me.MyNumeric_UpDownFontSize.Location = New System.Drawing.Point(32, 56)
        Me.MyNumeric_UpDownFontSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownFontSize.Name = "MyNumeric_UpDownFontSize"
        Me.MyNumeric_UpDownFontSize.Size = New System.Drawing.Size(43, 20)
        Me.MyNumeric_UpDownFontSize.TabIndex = 4
        Me.MyNumeric_UpDownFontSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Size                 px"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.MyNumeric_UpDownFontSize)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ButtonBrowseFonts)
        Me.GroupBox1.Controls.Add(Me.TextBoxDimensionFont)
        Me.GroupBox1.Controls.Add(Me.ButtonFont)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(233, 80)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Font"
        '
        'ButtonBrowseFonts
        '
        Me.ButtonBrowseFonts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseFonts.Image = CType(resources.GetObject("ButtonBrowseFonts.Image"), System.Drawing.Image)
        Me.ButtonBrowseFonts.Location = New System.Drawing.Point(111, 54)
        Me.ButtonBrowseFonts.Name = "ButtonBrowseFonts"
        Me.ButtonBrowseFonts.Size = New System.Drawing.Size(25, 22)
        Me.ButtonBrowseFonts.TabIndex = 320
        Me.ButtonBrowseFonts.UseVisualStyleBackColor = True
        '
        'TextBoxDimensionFont
        '
        Me.TextBoxDimensionFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDimensionFont.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBoxDimensionFont.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDimensionFont.ForeColor = System.Drawing.Color.RoyalBlue
        Me.TextBoxDimensionFont.Location = New System.Drawing.Point(6, 14)
        Me.TextBoxDimensionFont.Multiline = True
        Me.TextBoxDimensionFont.Name = "TextBoxDimensionFont"
        Me.TextBoxDimensionFont.ReadOnly = True
        Me.TextBoxDimensionFont.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxDimensionFont.Size = New System.Drawing.Size(221, 36)
        Me.TextBoxDimensionFont.TabIndex = 3
        Me.TextBoxDimensionFont.Text = "Dimension Font"
        Me.TextBoxDimensionFont.WordWrap = False
        '
        'ButtonFont
        '
        Me.ButtonFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonFont.Image = CType(resources.GetObject("ButtonFont.Image"), System.Drawing.Image)
        Me.ButtonFont.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonFont.Location = New System.Drawing.Point(165, 52)
        Me.ButtonFont.Name = "ButtonFont"
        Me.ButtonFont.Size = New System.Drawing.Size(64, 26)
        Me.ButtonFont.TabIndex = 2
        Me.ButtonFont.Text = "Change"
        Me.ButtonFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FontChooserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FontChooserControl"
        Me.Size = New System.Drawing.Size(240, 81)
        CType(Me.MyNumeric_UpDownFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MyNumeric_UpDownFontSize As AppBasics.MyNumeric_UpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxDimensionFont As System.Windows.Forms.TextBox
    Friend WithEvents ButtonFont As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowseFonts As System.Windows.Forms.Button

End Class

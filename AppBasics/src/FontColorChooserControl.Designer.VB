<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontColorChooserControl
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DrawStyleColorEditorControlBackcolor = New DrawStyleColorEditorControl()
        Me.DrawStyleColorEditorControlForecolor = New DrawStyleColorEditorControl()
        Me.CheckBoxShowBackcolor = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FontChooser1 = New FontChooserControl()
        Me.SuspendLayout
        '
        'DrawStyleColorEditorControlBackcolor
        '
        Me.DrawStyleColorEditorControlBackcolor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.DrawStyleColorEditorControlBackcolor.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.BackColor
        Me.DrawStyleColorEditorControlBackcolor.Location = New System.Drawing.Point(268, 22)
        Me.DrawStyleColorEditorControlBackcolor.Name = "DrawStyleColorEditorControlBackcolor"
        Me.DrawStyleColorEditorControlBackcolor.Size = New System.Drawing.Size(30, 30)
        Me.DrawStyleColorEditorControlBackcolor.TabIndex = 251
        '
        'DrawStyleColorEditorControlForecolor
        '
        Me.DrawStyleColorEditorControlForecolor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.DrawStyleColorEditorControlForecolor.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.Forecolor
        Me.DrawStyleColorEditorControlForecolor.Location = New System.Drawing.Point(219, 22)
        Me.DrawStyleColorEditorControlForecolor.Name = "DrawStyleColorEditorControlForecolor"
        Me.DrawStyleColorEditorControlForecolor.Size = New System.Drawing.Size(30, 30)
        Me.DrawStyleColorEditorControlForecolor.TabIndex = 250
        '
        'CheckBoxShowBackcolor
        '
        Me.CheckBoxShowBackcolor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.CheckBoxShowBackcolor.Location = New System.Drawing.Point(268, 55)
        Me.CheckBoxShowBackcolor.Name = "CheckBoxShowBackcolor"
        Me.CheckBoxShowBackcolor.Size = New System.Drawing.Size(61, 21)
        Me.CheckBoxShowBackcolor.TabIndex = 249
        Me.CheckBoxShowBackcolor.Text = "show"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(215, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 247
        Me.Label1.Text = "Forecolor"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(267, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 248
        Me.Label2.Text = "Backcolor"
        '
        'FontChooser1
        '
        Me.FontChooser1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.FontChooser1.BackColor = System.Drawing.SystemColors.Control
        Me.FontChooser1.Location = New System.Drawing.Point(3, 0)
        Me.FontChooser1.Name = "FontChooser1"
        Me.FontChooser1.Size = New System.Drawing.Size(210, 82)
        Me.FontChooser1.TabIndex = 246
        '
        'FontColorChooserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DrawStyleColorEditorControlBackcolor)
        Me.Controls.Add(Me.DrawStyleColorEditorControlForecolor)
        Me.Controls.Add(Me.CheckBoxShowBackcolor)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FontChooser1)
        Me.Name = "FontColorChooserControl"
        Me.Size = New System.Drawing.Size(324, 82)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents DrawStyleColorEditorControlBackcolor As DrawStyleColorEditorControl
    Friend WithEvents DrawStyleColorEditorControlForecolor As DrawStyleColorEditorControl
    Friend WithEvents CheckBoxShowBackcolor As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FontChooser1 As FontChooserControl
End Class

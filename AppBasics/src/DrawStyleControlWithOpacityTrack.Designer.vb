<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrawStyleControlWithOpacityTrack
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.DrawStyleColorEditorControl1 = New AppBasics.DrawStyleColorEditorControl
        Me.ValueControlOpacity = New AppBasics.ValueControl
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        '
        'DrawStyleColorEditorControl1
        '
        Me.DrawStyleColorEditorControl1.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.NonImpostato
        Me.DrawStyleColorEditorControl1.Location = New System.Drawing.Point(12, 10)
        Me.DrawStyleColorEditorControl1.Name = "DrawStyleColorEditorControl1"
        Me.DrawStyleColorEditorControl1.Size = New System.Drawing.Size(30, 30)
        Me.DrawStyleColorEditorControl1.TabIndex = 2
        '
        'ValueControlOpacity
        '
        Me.ValueControlOpacity.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlOpacity.Location = New System.Drawing.Point(59, 8)
        Me.ValueControlOpacity.Name = "ValueControlOpacity"
        Me.ValueControlOpacity.NomeOggetto = "opacity"
        Me.ValueControlOpacity.Size = New System.Drawing.Size(145, 57)
        Me.ValueControlOpacity.TabIndex = 4
        Me.ValueControlOpacity.Unit = ""
        Me.ValueControlOpacity.ValoreCorrente = 100
        Me.ValueControlOpacity.ValoreMassimo = 100
        Me.ValueControlOpacity.ValoreMinimo = 0
        '
        'DrawStyleControlWithOpacityTrack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ValueControlOpacity)
        Me.Controls.Add(Me.DrawStyleColorEditorControl1)
        Me.Name = "DrawStyleControlWithOpacityTrack"
        Me.Size = New System.Drawing.Size(207, 75)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DrawStyleColorEditorControl1 As AppBasics.DrawStyleColorEditorControl
    Friend WithEvents ValueControlOpacity As AppBasics.ValueControl

End Class

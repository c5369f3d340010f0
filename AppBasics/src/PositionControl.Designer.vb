<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PositionControl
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

    Friend WithEvents MyNumeric_UpDownTop As MyNumeric_UpDown
    Friend WithEvents LabelTop As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownLeft As MyNumeric_UpDown
    Friend WithEvents LabelLeft As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MyNumeric_UpDownTop = New AppBasics.MyNumeric_UpDown
        Me.LabelTop = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownLeft = New AppBasics.MyNumeric_UpDown
        Me.LabelLeft = New System.Windows.Forms.Label
        CType(Me.MyNumeric_UpDownTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MyNumeric_UpDownTop
        '
        Me.MyNumeric_UpDownTop.Location = New System.Drawing.Point(44, 12)
        Me.MyNumeric_UpDownTop.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.MyNumeric_UpDownTop.Name = "MyNumeric_UpDownTop"
        Me.MyNumeric_UpDownTop.Size = New System.Drawing.Size(46, 20)
        Me.MyNumeric_UpDownTop.TabIndex = 206
        '
        'LabelTop
        '
        Me.LabelTop.AutoSize = True
        Me.LabelTop.Location = New System.Drawing.Point(44, -2)
        Me.LabelTop.Name = "LabelTop"
        Me.LabelTop.Size = New System.Drawing.Size(27, 16)
        Me.LabelTop.TabIndex = 205
        Me.LabelTop.Text = "Top:"
        '
        'MyNumeric_UpDownLeft
        '
        Me.MyNumeric_UpDownLeft.Location = New System.Drawing.Point(0, 32)
        Me.MyNumeric_UpDownLeft.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.MyNumeric_UpDownLeft.Name = "MyNumeric_UpDownLeft"
        Me.MyNumeric_UpDownLeft.Size = New System.Drawing.Size(46, 20)
        Me.MyNumeric_UpDownLeft.TabIndex = 208
        '
        'LabelLeft
        '
        Me.LabelLeft.AutoSize = True
        Me.LabelLeft.Location = New System.Drawing.Point(0, 18)
        Me.LabelLeft.Name = "LabelLeft"
        Me.LabelLeft.Size = New System.Drawing.Size(26, 16)
        Me.LabelLeft.TabIndex = 207
        Me.LabelLeft.Text = "Left:"
        '
        'PositionControl
        '
        Me.Controls.Add(Me.MyNumeric_UpDownLeft)
        Me.Controls.Add(Me.MyNumeric_UpDownTop)
        Me.Controls.Add(Me.LabelTop)
        Me.Controls.Add(Me.LabelLeft)
        Me.Name = "PositionControl"
        Me.Size = New System.Drawing.Size(92, 54)
        CType(Me.MyNumeric_UpDownTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

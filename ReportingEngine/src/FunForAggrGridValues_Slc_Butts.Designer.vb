<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FunForAggrGridValues_Slc_Butts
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonCloneEffect = New System.Windows.Forms.Button
        Me.ButtonRemoveEffect = New System.Windows.Forms.Button
        Me.ButtonViewEditEffect = New System.Windows.Forms.Button
        Me.ButtonAddNewEffect = New System.Windows.Forms.Button
        Me.FunctionForAggregationOfGridValues_SelectorControl1 = New ReportingEngine.FunForAggrGridValues_Slc
        Me.SuspendLayout()
        '
        'ButtonCloneEffect
        '
        Me.ButtonCloneEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneEffect.Location = New System.Drawing.Point(77, 123)
        Me.ButtonCloneEffect.Name = "ButtonCloneEffect"
        Me.ButtonCloneEffect.Size = New System.Drawing.Size(46, 22)
        Me.ButtonCloneEffect.TabIndex = 21
        Me.ButtonCloneEffect.Text = "Clone"
        '
        'ButtonRemoveEffect
        '
        Me.ButtonRemoveEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveEffect.Location = New System.Drawing.Point(123, 123)
        Me.ButtonRemoveEffect.Name = "ButtonRemoveEffect"
        Me.ButtonRemoveEffect.Size = New System.Drawing.Size(60, 22)
        Me.ButtonRemoveEffect.TabIndex = 19
        Me.ButtonRemoveEffect.Text = "Remove"
        '
        'ButtonViewEditEffect
        '
        Me.ButtonViewEditEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonViewEditEffect.Location = New System.Drawing.Point(42, 123)
        Me.ButtonViewEditEffect.Name = "ButtonViewEditEffect"
        Me.ButtonViewEditEffect.Size = New System.Drawing.Size(35, 22)
        Me.ButtonViewEditEffect.TabIndex = 18
        Me.ButtonViewEditEffect.Text = "Edit"
        '
        'ButtonAddNewEffect
        '
        Me.ButtonAddNewEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddNewEffect.Location = New System.Drawing.Point(4, 123)
        Me.ButtonAddNewEffect.Name = "ButtonAddNewEffect"
        Me.ButtonAddNewEffect.Size = New System.Drawing.Size(38, 22)
        Me.ButtonAddNewEffect.TabIndex = 20
        Me.ButtonAddNewEffect.Text = "New"
        '
        'FunctionForAggregationOfGridValues_SelectorControl1
        '
        Me.FunctionForAggregationOfGridValues_SelectorControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FunctionForAggregationOfGridValues_SelectorControl1.Location = New System.Drawing.Point(3, 3)
        Me.FunctionForAggregationOfGridValues_SelectorControl1.Name = "FunctionForAggregationOfGridValues_SelectorControl1"
        Me.FunctionForAggregationOfGridValues_SelectorControl1.Size = New System.Drawing.Size(433, 117)
        Me.FunctionForAggregationOfGridValues_SelectorControl1.TabIndex = 22
        '
        'FunForAggrGridValues_Slc_Butts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FunctionForAggregationOfGridValues_SelectorControl1)
        Me.Controls.Add(Me.ButtonCloneEffect)
        Me.Controls.Add(Me.ButtonRemoveEffect)
        Me.Controls.Add(Me.ButtonViewEditEffect)
        Me.Controls.Add(Me.ButtonAddNewEffect)
        Me.Name = "FunForAggrGridValues_Slc_Butts"
        Me.Size = New System.Drawing.Size(439, 150)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonCloneEffect As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveEffect As System.Windows.Forms.Button
    Friend WithEvents ButtonViewEditEffect As System.Windows.Forms.Button
    Friend WithEvents ButtonAddNewEffect As System.Windows.Forms.Button
    Friend WithEvents FunctionForAggregationOfGridValues_SelectorControl1 As ReportingEngine.FunForAggrGridValues_Slc

End Class

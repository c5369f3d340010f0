<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FunForAggrGridValues_Slc
    Inherits System.Windows.Forms.UserControl

    'Control esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'E' possibile modificarla in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TreeViewFunctionForAggregations = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'TreeViewFunctionForAggregations
        '
        Me.TreeViewFunctionForAggregations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeViewFunctionForAggregations.BackColor = System.Drawing.Color.White
        Me.TreeViewFunctionForAggregations.CheckBoxes = True
        Me.TreeViewFunctionForAggregations.HideSelection = False
        Me.TreeViewFunctionForAggregations.Location = New System.Drawing.Point(3, 3)
        Me.TreeViewFunctionForAggregations.Name = "TreeViewFunctionForAggregations"
        Me.TreeViewFunctionForAggregations.Size = New System.Drawing.Size(478, 120)
        Me.TreeViewFunctionForAggregations.Sorted = True
        Me.TreeViewFunctionForAggregations.TabIndex = 12
        '
        'FunctionForAggregation_SelectorControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeViewFunctionForAggregations)
        Me.Name = "FunctionForAggregation_SelectorControl"
        Me.Size = New System.Drawing.Size(484, 126)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeViewFunctionForAggregations As System.Windows.Forms.TreeView

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBField_SelectorControl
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
        Me.TreeViewDBFieldsQuery = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'TreeViewDBFieldsQuery
        '
        Me.TreeViewDBFieldsQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeViewDBFieldsQuery.BackColor = System.Drawing.Color.White
        Me.TreeViewDBFieldsQuery.CheckBoxes = True
        Me.TreeViewDBFieldsQuery.HideSelection = False
        Me.TreeViewDBFieldsQuery.Location = New System.Drawing.Point(3, 3)
        Me.TreeViewDBFieldsQuery.Name = "TreeViewDBFieldsQuery"
        Me.TreeViewDBFieldsQuery.Size = New System.Drawing.Size(400, 143)
        Me.TreeViewDBFieldsQuery.Sorted = True
        Me.TreeViewDBFieldsQuery.TabIndex = 13
        '
        'DBField_SelectorControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeViewDBFieldsQuery)
        Me.Name = "DBField_SelectorControl"
        Me.Size = New System.Drawing.Size(403, 149)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeViewDBFieldsQuery As System.Windows.Forms.TreeView

End Class

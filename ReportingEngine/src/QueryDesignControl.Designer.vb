<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryDesignControl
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
        Me.PannelloRelationshipsControl1 = New ReportingEngine.PannelloRelationshipsControl
        Me.SuspendLayout()
        '
        'PannelloRelationshipsControl1
        '
        Me.PannelloRelationshipsControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PannelloRelationshipsControl1.AutoScroll = True
        Me.PannelloRelationshipsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.PannelloRelationshipsControl1.ColorePannello = System.Drawing.Color.Ivory
        Me.PannelloRelationshipsControl1.Location = New System.Drawing.Point(3, 3)
        Me.PannelloRelationshipsControl1.Name = "PannelloRelationshipsControl1"
        Me.PannelloRelationshipsControl1.Size = New System.Drawing.Size(799, 580)
        Me.PannelloRelationshipsControl1.TabIndex = 0
        '
        'QueryDesignControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.PannelloRelationshipsControl1)
        Me.Name = "QueryDesignControl"
        Me.Size = New System.Drawing.Size(805, 586)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PannelloRelationshipsControl1 As ReportingEngine.PannelloRelationshipsControl

End Class

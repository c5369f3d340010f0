<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RelationshipMapForm
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CheckBoxShowOnlyTablesWithRelationships As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonShowMap As System.Windows.Forms.Button
    Friend WithEvents TreeViewRelationshipCrossmap As System.Windows.Forms.TreeView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ControlloNodiAlbero1 As AppBasics.ControlloNodiAlbero

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RelationshipMapForm))
        Me.CheckBoxShowOnlyTablesWithRelationships = New System.Windows.Forms.CheckBox
        Me.ButtonShowMap = New System.Windows.Forms.Button
        Me.TreeViewRelationshipCrossmap = New System.Windows.Forms.TreeView
        Me.ControlloNodiAlbero1 = New AppBasics.ControlloNodiAlbero
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxShowOnlyTablesWithRelationships
        '
        Me.CheckBoxShowOnlyTablesWithRelationships.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxShowOnlyTablesWithRelationships.Checked = True
        Me.CheckBoxShowOnlyTablesWithRelationships.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxShowOnlyTablesWithRelationships.Location = New System.Drawing.Point(7, 443)
        Me.CheckBoxShowOnlyTablesWithRelationships.Name = "CheckBoxShowOnlyTablesWithRelationships"
        Me.CheckBoxShowOnlyTablesWithRelationships.Size = New System.Drawing.Size(121, 34)
        Me.CheckBoxShowOnlyTablesWithRelationships.TabIndex = 106
        Me.CheckBoxShowOnlyTablesWithRelationships.Text = "Show only objects with relationships"
        '
        'ButtonShowMap
        '
        Me.ButtonShowMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonShowMap.Image = CType(resources.GetObject("ButtonShowMap.Image"), System.Drawing.Image)
        Me.ButtonShowMap.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonShowMap.Location = New System.Drawing.Point(124, 445)
        Me.ButtonShowMap.Name = "ButtonShowMap"
        Me.ButtonShowMap.Size = New System.Drawing.Size(75, 32)
        Me.ButtonShowMap.TabIndex = 105
        Me.ButtonShowMap.Text = "Refresh"
        Me.ButtonShowMap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TreeViewRelationshipCrossmap
        '
        Me.TreeViewRelationshipCrossmap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeViewRelationshipCrossmap.BackColor = System.Drawing.Color.MintCream
        Me.TreeViewRelationshipCrossmap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewRelationshipCrossmap.HideSelection = False
        Me.TreeViewRelationshipCrossmap.Location = New System.Drawing.Point(7, 6)
        Me.TreeViewRelationshipCrossmap.Name = "TreeViewRelationshipCrossmap"
        Me.TreeViewRelationshipCrossmap.Size = New System.Drawing.Size(691, 431)
        Me.TreeViewRelationshipCrossmap.TabIndex = 103
        '
        'ControlloNodiAlbero1
        '
        Me.ControlloNodiAlbero1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlbero1.Location = New System.Drawing.Point(654, 434)
        Me.ControlloNodiAlbero1.MaxLivelloRaggiunto = 2
        Me.ControlloNodiAlbero1.Name = "ControlloNodiAlbero1"
        Me.ControlloNodiAlbero1.NumeroLivelli = 3
        Me.ControlloNodiAlbero1.Size = New System.Drawing.Size(48, 28)
        Me.ControlloNodiAlbero1.TabIndex = 104
        Me.ControlloNodiAlbero1.TreeView = Me.TreeViewRelationshipCrossmap
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 484)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(705, 22)
        Me.StatusStrip1.TabIndex = 339
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripStatusLabel_Status
        '
        Me.ToolStripStatusLabel_Status.Name = "ToolStripStatusLabel_Status"
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(142, 17)
        Me.ToolStripStatusLabel_Status.Text = "ToolStripStatusLabel_Status"
        '
        'ToolStripStatusLabel_Error
        '
        Me.ToolStripStatusLabel_Error.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Error.Name = "ToolStripStatusLabel_Error"
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 17)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'RelationshipMapForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(705, 506)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonShowMap)
        Me.Controls.Add(Me.CheckBoxShowOnlyTablesWithRelationships)
        Me.Controls.Add(Me.TreeViewRelationshipCrossmap)
        Me.Controls.Add(Me.ControlloNodiAlbero1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RelationshipMapForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relationship Map"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

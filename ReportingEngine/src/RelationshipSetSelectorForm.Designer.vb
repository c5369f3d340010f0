<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RelationshipSetSelectorForm
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RelationshipSetSelectorForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TreeViewJoinPathCluster = New System.Windows.Forms.TreeView()
        Me.PictureBoxRollUp = New System.Windows.Forms.PictureBox()
        Me.PictureBoxRollDown = New System.Windows.Forms.PictureBox()
        Me.GroupBoxRelationshipSet = New System.Windows.Forms.GroupBox()
        Me.GroupBoxContainer = New System.Windows.Forms.GroupBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SendToBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BringToFrontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RollUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RollDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBoxRollUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxRollDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRelationshipSet.SuspendLayout()
        Me.GroupBoxContainer.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewJoinPathCluster
        '
        Me.TreeViewJoinPathCluster.AllowDrop = True
        Me.TreeViewJoinPathCluster.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewJoinPathCluster.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TreeViewJoinPathCluster.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewJoinPathCluster.ForeColor = System.Drawing.Color.Black
        Me.TreeViewJoinPathCluster.HideSelection = False
        Me.TreeViewJoinPathCluster.Location = New System.Drawing.Point(10, 20)
        Me.TreeViewJoinPathCluster.Name = "TreeViewJoinPathCluster"
        Me.TreeViewJoinPathCluster.Size = New System.Drawing.Size(394, 72)
        Me.TreeViewJoinPathCluster.Sorted = True
        Me.TreeViewJoinPathCluster.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TreeViewJoinPathCluster, "Drag on the objects  involved in the query on the Designer panel and check the fi" & _
        "eld to be queried")
        '
        'PictureBoxRollUp
        '
        Me.PictureBoxRollUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxRollUp.BackColor = System.Drawing.Color.White
        Me.PictureBoxRollUp.Image = CType(resources.GetObject("PictureBoxRollUp.Image"), System.Drawing.Image)
        Me.PictureBoxRollUp.Location = New System.Drawing.Point(413, 10)
        Me.PictureBoxRollUp.Name = "PictureBoxRollUp"
        Me.PictureBoxRollUp.Size = New System.Drawing.Size(11, 11)
        Me.PictureBoxRollUp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxRollUp.TabIndex = 194
        Me.PictureBoxRollUp.TabStop = False
        '
        'PictureBoxRollDown
        '
        Me.PictureBoxRollDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxRollDown.BackColor = System.Drawing.Color.White
        Me.PictureBoxRollDown.Image = CType(resources.GetObject("PictureBoxRollDown.Image"), System.Drawing.Image)
        Me.PictureBoxRollDown.Location = New System.Drawing.Point(413, 10)
        Me.PictureBoxRollDown.Name = "PictureBoxRollDown"
        Me.PictureBoxRollDown.Size = New System.Drawing.Size(11, 11)
        Me.PictureBoxRollDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxRollDown.TabIndex = 195
        Me.PictureBoxRollDown.TabStop = False
        '
        'GroupBoxRelationshipSet
        '
        Me.GroupBoxRelationshipSet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxRelationshipSet.BackColor = System.Drawing.Color.White
        Me.GroupBoxRelationshipSet.Controls.Add(Me.TreeViewJoinPathCluster)
        Me.GroupBoxRelationshipSet.Location = New System.Drawing.Point(11, 19)
        Me.GroupBoxRelationshipSet.Name = "GroupBoxRelationshipSet"
        Me.GroupBoxRelationshipSet.Size = New System.Drawing.Size(415, 102)
        Me.GroupBoxRelationshipSet.TabIndex = 186
        Me.GroupBoxRelationshipSet.TabStop = False
        Me.GroupBoxRelationshipSet.Text = "RelationshipSet"
        '
        'GroupBoxContainer
        '
        Me.GroupBoxContainer.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GroupBoxContainer.Controls.Add(Me.PictureBoxRollUp)
        Me.GroupBoxContainer.Controls.Add(Me.PictureBoxRollDown)
        Me.GroupBoxContainer.Controls.Add(Me.GroupBoxRelationshipSet)
        Me.GroupBoxContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxContainer.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxContainer.Name = "GroupBoxContainer"
        Me.GroupBoxContainer.Size = New System.Drawing.Size(439, 133)
        Me.GroupBoxContainer.TabIndex = 196
        Me.GroupBoxContainer.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendToBackToolStripMenuItem, Me.BringToFrontToolStripMenuItem, Me.ToolStripSeparator1, Me.RollUpToolStripMenuItem, Me.RollDownToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(152, 98)
        '
        'SendToBackToolStripMenuItem
        '
        Me.SendToBackToolStripMenuItem.Name = "SendToBackToolStripMenuItem"
        Me.SendToBackToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.SendToBackToolStripMenuItem.Text = "Send to back"
        '
        'BringToFrontToolStripMenuItem
        '
        Me.BringToFrontToolStripMenuItem.Name = "BringToFrontToolStripMenuItem"
        Me.BringToFrontToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.BringToFrontToolStripMenuItem.Text = "Bring to Front"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(148, 6)
        '
        'RollUpToolStripMenuItem
        '
        Me.RollUpToolStripMenuItem.Name = "RollUpToolStripMenuItem"
        Me.RollUpToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.RollUpToolStripMenuItem.Text = "Roll Up"
        '
        'RollDownToolStripMenuItem
        '
        Me.RollDownToolStripMenuItem.Name = "RollDownToolStripMenuItem"
        Me.RollDownToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.RollDownToolStripMenuItem.Text = "Roll Down"
        '
        'RelationshipSetSelectorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(439, 133)
        Me.Controls.Add(Me.GroupBoxContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "RelationshipSetSelectorForm"
        Me.Text = "RelationshipSetSelectorForm"
        CType(Me.PictureBoxRollUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxRollDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRelationshipSet.ResumeLayout(False)
        Me.GroupBoxContainer.ResumeLayout(False)
        Me.GroupBoxContainer.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBoxRollUp As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRollDown As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxRelationshipSet As System.Windows.Forms.GroupBox
    Friend WithEvents TreeViewJoinPathCluster As System.Windows.Forms.TreeView
    Friend WithEvents GroupBoxContainer As System.Windows.Forms.GroupBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SendToBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BringToFrontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RollUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RollDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

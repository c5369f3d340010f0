<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnionQueryMaker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnionQueryMaker))
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.TreeViewCommonFields = New System.Windows.Forms.TreeView
        Me.ButtonMoveDownQueryField = New System.Windows.Forms.Button
        Me.ButtonMoveUpQueryField = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBoxConvertAllToText = New System.Windows.Forms.CheckBox
        Me.CheckBoxUNIONALL = New System.Windows.Forms.CheckBox
        Me.ButtonAllFnOnBottom = New System.Windows.Forms.Button
        Me.ButtonAllCheckedOnTop = New System.Windows.Forms.Button
        Me.ButtonUncheckAll = New System.Windows.Forms.Button
        Me.ButtonSelectCheckAll = New System.Windows.Forms.Button
        Me.QueryEditorControl1 = New ReportingEngine.QueryEditorControl
        Me.StatusStrip2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 505)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(814, 22)
        Me.StatusStrip2.TabIndex = 340
        Me.StatusStrip2.Text = "StatusStrip2"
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
        'TreeViewCommonFields
        '
        Me.TreeViewCommonFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewCommonFields.CheckBoxes = True
        Me.TreeViewCommonFields.Location = New System.Drawing.Point(6, 19)
        Me.TreeViewCommonFields.Name = "TreeViewCommonFields"
        Me.TreeViewCommonFields.Size = New System.Drawing.Size(231, 382)
        Me.TreeViewCommonFields.TabIndex = 341
        '
        'ButtonMoveDownQueryField
        '
        Me.ButtonMoveDownQueryField.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveDownQueryField.Image = CType(resources.GetObject("ButtonMoveDownQueryField.Image"), System.Drawing.Image)
        Me.ButtonMoveDownQueryField.Location = New System.Drawing.Point(242, 253)
        Me.ButtonMoveDownQueryField.Name = "ButtonMoveDownQueryField"
        Me.ButtonMoveDownQueryField.Size = New System.Drawing.Size(19, 18)
        Me.ButtonMoveDownQueryField.TabIndex = 343
        Me.ButtonMoveDownQueryField.TabStop = False
        '
        'ButtonMoveUpQueryField
        '
        Me.ButtonMoveUpQueryField.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveUpQueryField.Image = CType(resources.GetObject("ButtonMoveUpQueryField.Image"), System.Drawing.Image)
        Me.ButtonMoveUpQueryField.Location = New System.Drawing.Point(242, 235)
        Me.ButtonMoveUpQueryField.Name = "ButtonMoveUpQueryField"
        Me.ButtonMoveUpQueryField.Size = New System.Drawing.Size(19, 18)
        Me.ButtonMoveUpQueryField.TabIndex = 344
        Me.ButtonMoveUpQueryField.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CheckBoxConvertAllToText)
        Me.GroupBox1.Controls.Add(Me.CheckBoxUNIONALL)
        Me.GroupBox1.Controls.Add(Me.ButtonAllFnOnBottom)
        Me.GroupBox1.Controls.Add(Me.ButtonAllCheckedOnTop)
        Me.GroupBox1.Controls.Add(Me.ButtonUncheckAll)
        Me.GroupBox1.Controls.Add(Me.ButtonSelectCheckAll)
        Me.GroupBox1.Controls.Add(Me.TreeViewCommonFields)
        Me.GroupBox1.Controls.Add(Me.ButtonMoveDownQueryField)
        Me.GroupBox1.Controls.Add(Me.ButtonMoveUpQueryField)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 495)
        Me.GroupBox1.TabIndex = 345
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Common Fields"
        '
        'CheckBoxConvertAllToText
        '
        Me.CheckBoxConvertAllToText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxConvertAllToText.AutoSize = True
        Me.CheckBoxConvertAllToText.Location = New System.Drawing.Point(116, 468)
        Me.CheckBoxConvertAllToText.Name = "CheckBoxConvertAllToText"
        Me.CheckBoxConvertAllToText.Size = New System.Drawing.Size(107, 17)
        Me.CheckBoxConvertAllToText.TabIndex = 350
        Me.CheckBoxConvertAllToText.Text = "convert all to text"
        Me.CheckBoxConvertAllToText.UseVisualStyleBackColor = True
        '
        'CheckBoxUNIONALL
        '
        Me.CheckBoxUNIONALL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxUNIONALL.AutoSize = True
        Me.CheckBoxUNIONALL.Location = New System.Drawing.Point(117, 442)
        Me.CheckBoxUNIONALL.Name = "CheckBoxUNIONALL"
        Me.CheckBoxUNIONALL.Size = New System.Drawing.Size(150, 17)
        Me.CheckBoxUNIONALL.TabIndex = 349
        Me.CheckBoxUNIONALL.Text = "use ALL option for UNION"
        Me.CheckBoxUNIONALL.UseVisualStyleBackColor = True
        '
        'ButtonAllFnOnBottom
        '
        Me.ButtonAllFnOnBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAllFnOnBottom.Location = New System.Drawing.Point(6, 407)
        Me.ButtonAllFnOnBottom.Name = "ButtonAllFnOnBottom"
        Me.ButtonAllFnOnBottom.Size = New System.Drawing.Size(115, 23)
        Me.ButtonAllFnOnBottom.TabIndex = 348
        Me.ButtonAllFnOnBottom.Text = "All Fn on bottom"
        Me.ButtonAllFnOnBottom.UseVisualStyleBackColor = True
        '
        'ButtonAllCheckedOnTop
        '
        Me.ButtonAllCheckedOnTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAllCheckedOnTop.Location = New System.Drawing.Point(127, 407)
        Me.ButtonAllCheckedOnTop.Name = "ButtonAllCheckedOnTop"
        Me.ButtonAllCheckedOnTop.Size = New System.Drawing.Size(115, 23)
        Me.ButtonAllCheckedOnTop.TabIndex = 347
        Me.ButtonAllCheckedOnTop.Text = "All Checked On Top"
        Me.ButtonAllCheckedOnTop.UseVisualStyleBackColor = True
        '
        'ButtonUncheckAll
        '
        Me.ButtonUncheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonUncheckAll.Location = New System.Drawing.Point(6, 436)
        Me.ButtonUncheckAll.Name = "ButtonUncheckAll"
        Me.ButtonUncheckAll.Size = New System.Drawing.Size(75, 23)
        Me.ButtonUncheckAll.TabIndex = 346
        Me.ButtonUncheckAll.Text = "Uncheck All"
        Me.ButtonUncheckAll.UseVisualStyleBackColor = True
        '
        'ButtonSelectCheckAll
        '
        Me.ButtonSelectCheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelectCheckAll.Location = New System.Drawing.Point(6, 465)
        Me.ButtonSelectCheckAll.Name = "ButtonSelectCheckAll"
        Me.ButtonSelectCheckAll.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSelectCheckAll.TabIndex = 345
        Me.ButtonSelectCheckAll.Text = "Check All"
        Me.ButtonSelectCheckAll.UseVisualStyleBackColor = True
        '
        'QueryEditorControl1
        '
        Me.QueryEditorControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QueryEditorControl1.ButtonNamedParamsVisibile = False
        Me.QueryEditorControl1.ColorePannello = System.Drawing.SystemColors.Window
        Me.QueryEditorControl1.Location = New System.Drawing.Point(294, 3)
        Me.QueryEditorControl1.Name = "QueryEditorControl1"
        Me.QueryEditorControl1.ReadOnlyText = False
        Me.QueryEditorControl1.ShowClearButton = True
        Me.QueryEditorControl1.ShowLoadPasteButtons = True
        Me.QueryEditorControl1.ShowSaveCopyButtons = True
        Me.QueryEditorControl1.Size = New System.Drawing.Size(508, 495)
        Me.QueryEditorControl1.TabIndex = 342
        '
        'UnionQueryMaker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(814, 527)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.QueryEditorControl1)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "UnionQueryMaker"
        Me.ShowInTaskbar = False
        Me.Text = "Union Query Maker"
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TreeViewCommonFields As System.Windows.Forms.TreeView
    Friend WithEvents QueryEditorControl1 As ReportingEngine.QueryEditorControl
    Friend WithEvents ButtonMoveDownQueryField As System.Windows.Forms.Button
    Friend WithEvents ButtonMoveUpQueryField As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonUncheckAll As System.Windows.Forms.Button
    Friend WithEvents ButtonSelectCheckAll As System.Windows.Forms.Button
    Friend WithEvents ButtonAllCheckedOnTop As System.Windows.Forms.Button
    Friend WithEvents ButtonAllFnOnBottom As System.Windows.Forms.Button
    Friend WithEvents CheckBoxUNIONALL As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxConvertAllToText As System.Windows.Forms.CheckBox
End Class

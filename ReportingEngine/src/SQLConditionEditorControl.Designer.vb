Partial Public Class SQLConditionEditorControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents RichTextBoxWhereHaving As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBoxEspressioneLogica As System.Windows.Forms.RichTextBox
    Friend WithEvents PanelContenitoreControlliSQLConditionEditorControl As System.Windows.Forms.Panel
    Friend WithEvents PanelPrimaGuidaVerticale As System.Windows.Forms.Panel
    Friend WithEvents PanelPrimaGuidaOrizzontale As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ButtonClear As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonAppendCondition As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxNewCondition As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripMenuItemClearAllConditions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripPannelloCondizioni As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripTextBoxNewCondition As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemAppendNewCondition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemClearCondition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBoxDisableConditions As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageLogicExpression As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSQLClauses As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonClearAllConditions As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SQLConditionEditorControl))
        Me.RichTextBoxWhereHaving = New System.Windows.Forms.RichTextBox
        Me.RichTextBoxEspressioneLogica = New System.Windows.Forms.RichTextBox
        Me.PanelContenitoreControlliSQLConditionEditorControl = New System.Windows.Forms.Panel
        Me.ContextMenuStripPannelloCondizioni = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemClearAllConditions = New System.Windows.Forms.ToolStripMenuItem
        Me.PanelPrimaGuidaVerticale = New System.Windows.Forms.Panel
        Me.PanelPrimaGuidaOrizzontale = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageLogicExpression = New System.Windows.Forms.TabPage
        Me.TabPageSQLClauses = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBoxDisableConditions = New System.Windows.Forms.CheckBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TextBoxNewCondition = New System.Windows.Forms.TextBox
        Me.ContextMenuStripTextBoxNewCondition = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemAppendNewCondition = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemClearCondition = New System.Windows.Forms.ToolStripMenuItem
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.ButtonClearAllConditions = New System.Windows.Forms.Button
        Me.ButtonAppendCondition = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonClear = New System.Windows.Forms.Button
        Me.PanelContenitoreControlliSQLConditionEditorControl.SuspendLayout()
        Me.ContextMenuStripPannelloCondizioni.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageLogicExpression.SuspendLayout()
        Me.TabPageSQLClauses.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.ContextMenuStripTextBoxNewCondition.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBoxWhereHaving
        '
        Me.RichTextBoxWhereHaving.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxWhereHaving.BackColor = System.Drawing.Color.White
        Me.RichTextBoxWhereHaving.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBoxWhereHaving.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBoxWhereHaving.Name = "RichTextBoxWhereHaving"
        Me.RichTextBoxWhereHaving.ReadOnly = True
        Me.RichTextBoxWhereHaving.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RichTextBoxWhereHaving.Size = New System.Drawing.Size(518, 100)
        Me.RichTextBoxWhereHaving.TabIndex = 26
        Me.RichTextBoxWhereHaving.Text = ""
        Me.RichTextBoxWhereHaving.WordWrap = False
        '
        'RichTextBoxEspressioneLogica
        '
        Me.RichTextBoxEspressioneLogica.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxEspressioneLogica.BackColor = System.Drawing.Color.MintCream
        Me.RichTextBoxEspressioneLogica.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBoxEspressioneLogica.ForeColor = System.Drawing.Color.Green
        Me.RichTextBoxEspressioneLogica.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBoxEspressioneLogica.Name = "RichTextBoxEspressioneLogica"
        Me.RichTextBoxEspressioneLogica.ReadOnly = True
        Me.RichTextBoxEspressioneLogica.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RichTextBoxEspressioneLogica.Size = New System.Drawing.Size(566, 128)
        Me.RichTextBoxEspressioneLogica.TabIndex = 23
        Me.RichTextBoxEspressioneLogica.Text = ""
        Me.RichTextBoxEspressioneLogica.WordWrap = False
        '
        'PanelContenitoreControlliSQLConditionEditorControl
        '
        Me.PanelContenitoreControlliSQLConditionEditorControl.BackColor = System.Drawing.Color.LightGray
        Me.PanelContenitoreControlliSQLConditionEditorControl.ContextMenuStrip = Me.ContextMenuStripPannelloCondizioni
        Me.PanelContenitoreControlliSQLConditionEditorControl.Controls.Add(Me.PanelPrimaGuidaVerticale)
        Me.PanelContenitoreControlliSQLConditionEditorControl.Controls.Add(Me.PanelPrimaGuidaOrizzontale)
        Me.PanelContenitoreControlliSQLConditionEditorControl.Location = New System.Drawing.Point(6, 6)
        Me.PanelContenitoreControlliSQLConditionEditorControl.Name = "PanelContenitoreControlliSQLConditionEditorControl"
        Me.PanelContenitoreControlliSQLConditionEditorControl.Size = New System.Drawing.Size(2000, 2000)
        Me.PanelContenitoreControlliSQLConditionEditorControl.TabIndex = 15
        '
        'ContextMenuStripPannelloCondizioni
        '
        Me.ContextMenuStripPannelloCondizioni.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemClearAllConditions})
        Me.ContextMenuStripPannelloCondizioni.Name = "ContextMenuStripPannelloCondizioni"
        Me.ContextMenuStripPannelloCondizioni.Size = New System.Drawing.Size(178, 26)
        '
        'ToolStripMenuItemClearAllConditions
        '
        Me.ToolStripMenuItemClearAllConditions.Name = "ToolStripMenuItemClearAllConditions"
        Me.ToolStripMenuItemClearAllConditions.Size = New System.Drawing.Size(177, 22)
        Me.ToolStripMenuItemClearAllConditions.Text = "Clear All Conditions"
        '
        'PanelPrimaGuidaVerticale
        '
        Me.PanelPrimaGuidaVerticale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelPrimaGuidaVerticale.BackColor = System.Drawing.Color.Gray
        Me.PanelPrimaGuidaVerticale.Location = New System.Drawing.Point(2, 2)
        Me.PanelPrimaGuidaVerticale.Name = "PanelPrimaGuidaVerticale"
        Me.PanelPrimaGuidaVerticale.Size = New System.Drawing.Size(8, 1978)
        Me.PanelPrimaGuidaVerticale.TabIndex = 12
        '
        'PanelPrimaGuidaOrizzontale
        '
        Me.PanelPrimaGuidaOrizzontale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelPrimaGuidaOrizzontale.BackColor = System.Drawing.Color.Gray
        Me.PanelPrimaGuidaOrizzontale.Location = New System.Drawing.Point(6, 2)
        Me.PanelPrimaGuidaOrizzontale.Name = "PanelPrimaGuidaOrizzontale"
        Me.PanelPrimaGuidaOrizzontale.Size = New System.Drawing.Size(1982, 8)
        Me.PanelPrimaGuidaOrizzontale.TabIndex = 13
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageLogicExpression)
        Me.TabControl1.Controls.Add(Me.TabPageSQLClauses)
        Me.TabControl1.Location = New System.Drawing.Point(8, 20)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(526, 126)
        Me.TabControl1.TabIndex = 29
        '
        'TabPageLogicExpression
        '
        Me.TabPageLogicExpression.BackColor = System.Drawing.Color.Transparent
        Me.TabPageLogicExpression.Controls.Add(Me.RichTextBoxEspressioneLogica)
        Me.TabPageLogicExpression.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLogicExpression.Name = "TabPageLogicExpression"
        Me.TabPageLogicExpression.Size = New System.Drawing.Size(518, 100)
        Me.TabPageLogicExpression.TabIndex = 0
        Me.TabPageLogicExpression.Text = "Logic expression"
        Me.TabPageLogicExpression.UseVisualStyleBackColor = True
        '
        'TabPageSQLClauses
        '
        Me.TabPageSQLClauses.BackColor = System.Drawing.Color.Transparent
        Me.TabPageSQLClauses.Controls.Add(Me.RichTextBoxWhereHaving)
        Me.TabPageSQLClauses.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSQLClauses.Name = "TabPageSQLClauses"
        Me.TabPageSQLClauses.Size = New System.Drawing.Size(518, 100)
        Me.TabPageSQLClauses.TabIndex = 1
        Me.TabPageSQLClauses.Text = "SQL clause"
        Me.TabPageSQLClauses.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 387)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(554, 168)
        Me.Panel1.TabIndex = 30
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TabControl1)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(544, 154)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Information"
        '
        'CheckBoxDisableConditions
        '
        Me.CheckBoxDisableConditions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxDisableConditions.Location = New System.Drawing.Point(310, 360)
        Me.CheckBoxDisableConditions.Name = "CheckBoxDisableConditions"
        Me.CheckBoxDisableConditions.Size = New System.Drawing.Size(118, 16)
        Me.CheckBoxDisableConditions.TabIndex = 31
        Me.CheckBoxDisableConditions.Text = "Disable Conditions"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 555)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(554, 3)
        Me.Splitter1.TabIndex = 31
        Me.Splitter1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.AutoScroll = True
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.PanelContenitoreControlliSQLConditionEditorControl)
        Me.Panel3.Location = New System.Drawing.Point(4, 88)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(542, 260)
        Me.Panel3.TabIndex = 32
        '
        'TextBoxNewCondition
        '
        Me.TextBoxNewCondition.AllowDrop = True
        Me.TextBoxNewCondition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNewCondition.BackColor = System.Drawing.Color.White
        Me.TextBoxNewCondition.ContextMenuStrip = Me.ContextMenuStripTextBoxNewCondition
        Me.TextBoxNewCondition.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxNewCondition.Location = New System.Drawing.Point(8, 14)
        Me.TextBoxNewCondition.Multiline = True
        Me.TextBoxNewCondition.Name = "TextBoxNewCondition"
        Me.TextBoxNewCondition.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxNewCondition.Size = New System.Drawing.Size(526, 40)
        Me.TextBoxNewCondition.TabIndex = 197
        Me.TextBoxNewCondition.WordWrap = False
        '
        'ContextMenuStripTextBoxNewCondition
        '
        Me.ContextMenuStripTextBoxNewCondition.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemAppendNewCondition, Me.ToolStripSeparator1, Me.ToolStripMenuItemClearCondition})
        Me.ContextMenuStripTextBoxNewCondition.Name = "ContextMenuStripTextBoxNewCondition"
        Me.ContextMenuStripTextBoxNewCondition.Size = New System.Drawing.Size(192, 54)
        '
        'ToolStripMenuItemAppendNewCondition
        '
        Me.ToolStripMenuItemAppendNewCondition.Name = "ToolStripMenuItemAppendNewCondition"
        Me.ToolStripMenuItemAppendNewCondition.Size = New System.Drawing.Size(191, 22)
        Me.ToolStripMenuItemAppendNewCondition.Text = "Append new condition"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(188, 6)
        '
        'ToolStripMenuItemClearCondition
        '
        Me.ToolStripMenuItemClearCondition.Name = "ToolStripMenuItemClearCondition"
        Me.ToolStripMenuItemClearCondition.Size = New System.Drawing.Size(191, 22)
        Me.ToolStripMenuItemClearCondition.Text = "Clear"
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.Control
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 384)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(554, 3)
        Me.Splitter2.TabIndex = 33
        Me.Splitter2.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.ButtonClearAllConditions)
        Me.Panel4.Controls.Add(Me.ButtonAppendCondition)
        Me.Panel4.Controls.Add(Me.GroupBox1)
        Me.Panel4.Controls.Add(Me.Panel3)
        Me.Panel4.Controls.Add(Me.CheckBoxDisableConditions)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(554, 384)
        Me.Panel4.TabIndex = 34
        '
        'ButtonClearAllConditions
        '
        Me.ButtonClearAllConditions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClearAllConditions.Location = New System.Drawing.Point(434, 354)
        Me.ButtonClearAllConditions.Name = "ButtonClearAllConditions"
        Me.ButtonClearAllConditions.Size = New System.Drawing.Size(112, 26)
        Me.ButtonClearAllConditions.TabIndex = 201
        Me.ButtonClearAllConditions.Text = "Clear All Conditions"
        '
        'ButtonAppendCondition
        '
        Me.ButtonAppendCondition.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonAppendCondition.Image = CType(resources.GetObject("ButtonAppendCondition.Image"), System.Drawing.Image)
        Me.ButtonAppendCondition.Location = New System.Drawing.Point(262, 54)
        Me.ButtonAppendCondition.Name = "ButtonAppendCondition"
        Me.ButtonAppendCondition.Size = New System.Drawing.Size(26, 26)
        Me.ButtonAppendCondition.TabIndex = 200
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ButtonClear)
        Me.GroupBox1.Controls.Add(Me.TextBoxNewCondition)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(542, 78)
        Me.GroupBox1.TabIndex = 200
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "New Condition"
        '
        'ButtonClear
        '
        Me.ButtonClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonClear.Location = New System.Drawing.Point(478, 56)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(56, 20)
        Me.ButtonClear.TabIndex = 199
        Me.ButtonClear.Text = "Clear"
        '
        'SQLConditionEditorControl
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Splitter2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Name = "SQLConditionEditorControl"
        Me.Size = New System.Drawing.Size(554, 558)
        Me.PanelContenitoreControlliSQLConditionEditorControl.ResumeLayout(False)
        Me.ContextMenuStripPannelloCondizioni.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageLogicExpression.ResumeLayout(False)
        Me.TabPageSQLClauses.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ContextMenuStripTextBoxNewCondition.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

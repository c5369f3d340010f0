<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportToolBarForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportToolBarForm))
        Me.PanelOggettiRollati = New System.Windows.Forms.Panel()
        Me.GroupBoxNewObjects = New System.Windows.Forms.GroupBox()
        Me.PictureBoxGraphicText = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGauge = New System.Windows.Forms.PictureBox()
        Me.PictureBoxMultichartLinkedToGrid = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTextBox = New System.Windows.Forms.PictureBox()
        Me.PictureBoxImageBox = New System.Windows.Forms.PictureBox()
        Me.PictureBoxReportGrid = New System.Windows.Forms.PictureBox()
        Me.ButtonManageObjects = New System.Windows.Forms.Button()
        Me.PictureBoxRollUp = New System.Windows.Forms.PictureBox()
        Me.PictureBoxRollDown = New System.Windows.Forms.PictureBox()
        Me.GroupBoxContainer = New System.Windows.Forms.GroupBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RollUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RollDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelOggettiRollati.SuspendLayout()
        Me.GroupBoxNewObjects.SuspendLayout()
        CType(Me.PictureBoxGraphicText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGauge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxMultichartLinkedToGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxReportGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxRollUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxRollDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxContainer.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOggettiRollati
        '
        Me.PanelOggettiRollati.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PanelOggettiRollati.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelOggettiRollati.Controls.Add(Me.GroupBoxNewObjects)
        Me.PanelOggettiRollati.Controls.Add(Me.ButtonManageObjects)
        Me.PanelOggettiRollati.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelOggettiRollati.Location = New System.Drawing.Point(6, 32)
        Me.PanelOggettiRollati.Name = "PanelOggettiRollati"
        Me.PanelOggettiRollati.Size = New System.Drawing.Size(131, 406)
        Me.PanelOggettiRollati.TabIndex = 192
        '
        'GroupBoxNewObjects
        '
        Me.GroupBoxNewObjects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBoxNewObjects.BackColor = System.Drawing.Color.White
        Me.GroupBoxNewObjects.Controls.Add(Me.PictureBoxGraphicText)
        Me.GroupBoxNewObjects.Controls.Add(Me.PictureBoxGauge)
        Me.GroupBoxNewObjects.Controls.Add(Me.PictureBoxMultichartLinkedToGrid)
        Me.GroupBoxNewObjects.Controls.Add(Me.PictureBoxTextBox)
        Me.GroupBoxNewObjects.Controls.Add(Me.PictureBoxImageBox)
        Me.GroupBoxNewObjects.Controls.Add(Me.PictureBoxReportGrid)
        Me.GroupBoxNewObjects.Location = New System.Drawing.Point(7, 0)
        Me.GroupBoxNewObjects.Name = "GroupBoxNewObjects"
        Me.GroupBoxNewObjects.Size = New System.Drawing.Size(115, 369)
        Me.GroupBoxNewObjects.TabIndex = 186
        Me.GroupBoxNewObjects.TabStop = False
        Me.GroupBoxNewObjects.Text = "New Object"
        '
        'PictureBoxGraphicText
        '
        Me.PictureBoxGraphicText.Image = CType(resources.GetObject("PictureBoxGraphicText.Image"), System.Drawing.Image)
        Me.PictureBoxGraphicText.InitialImage = Nothing
        Me.PictureBoxGraphicText.Location = New System.Drawing.Point(6, 88)
        Me.PictureBoxGraphicText.Name = "PictureBoxGraphicText"
        Me.PictureBoxGraphicText.Size = New System.Drawing.Size(100, 24)
        Me.PictureBoxGraphicText.TabIndex = 5
        Me.PictureBoxGraphicText.TabStop = False
        '
        'PictureBoxGauge
        '
        Me.PictureBoxGauge.BackColor = System.Drawing.Color.White
        Me.PictureBoxGauge.Image = CType(resources.GetObject("PictureBoxGauge.Image"), System.Drawing.Image)
        Me.PictureBoxGauge.Location = New System.Drawing.Point(6, 300)
        Me.PictureBoxGauge.Name = "PictureBoxGauge"
        Me.PictureBoxGauge.Size = New System.Drawing.Size(100, 66)
        Me.PictureBoxGauge.TabIndex = 4
        Me.PictureBoxGauge.TabStop = False
        '
        'PictureBoxMultichartLinkedToGrid
        '
        Me.PictureBoxMultichartLinkedToGrid.BackColor = System.Drawing.Color.White
        Me.PictureBoxMultichartLinkedToGrid.Image = CType(resources.GetObject("PictureBoxMultichartLinkedToGrid.Image"), System.Drawing.Image)
        Me.PictureBoxMultichartLinkedToGrid.Location = New System.Drawing.Point(6, 208)
        Me.PictureBoxMultichartLinkedToGrid.Name = "PictureBoxMultichartLinkedToGrid"
        Me.PictureBoxMultichartLinkedToGrid.Size = New System.Drawing.Size(100, 92)
        Me.PictureBoxMultichartLinkedToGrid.TabIndex = 3
        Me.PictureBoxMultichartLinkedToGrid.TabStop = False
        '
        'PictureBoxTextBox
        '
        Me.PictureBoxTextBox.BackColor = System.Drawing.Color.White
        Me.PictureBoxTextBox.Image = CType(resources.GetObject("PictureBoxTextBox.Image"), System.Drawing.Image)
        Me.PictureBoxTextBox.InitialImage = Nothing
        Me.PictureBoxTextBox.Location = New System.Drawing.Point(6, 67)
        Me.PictureBoxTextBox.Name = "PictureBoxTextBox"
        Me.PictureBoxTextBox.Size = New System.Drawing.Size(100, 21)
        Me.PictureBoxTextBox.TabIndex = 2
        Me.PictureBoxTextBox.TabStop = False
        '
        'PictureBoxImageBox
        '
        Me.PictureBoxImageBox.BackColor = System.Drawing.Color.White
        Me.PictureBoxImageBox.Image = CType(resources.GetObject("PictureBoxImageBox.Image"), System.Drawing.Image)
        Me.PictureBoxImageBox.Location = New System.Drawing.Point(6, 19)
        Me.PictureBoxImageBox.Name = "PictureBoxImageBox"
        Me.PictureBoxImageBox.Size = New System.Drawing.Size(100, 48)
        Me.PictureBoxImageBox.TabIndex = 1
        Me.PictureBoxImageBox.TabStop = False
        '
        'PictureBoxReportGrid
        '
        Me.PictureBoxReportGrid.BackColor = System.Drawing.Color.White
        Me.PictureBoxReportGrid.Image = CType(resources.GetObject("PictureBoxReportGrid.Image"), System.Drawing.Image)
        Me.PictureBoxReportGrid.Location = New System.Drawing.Point(6, 112)
        Me.PictureBoxReportGrid.Name = "PictureBoxReportGrid"
        Me.PictureBoxReportGrid.Size = New System.Drawing.Size(100, 96)
        Me.PictureBoxReportGrid.TabIndex = 0
        Me.PictureBoxReportGrid.TabStop = False
        '
        'ButtonManageObjects
        '
        Me.ButtonManageObjects.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonManageObjects.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonManageObjects.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonManageObjects.Location = New System.Drawing.Point(6, 377)
        Me.ButtonManageObjects.Name = "ButtonManageObjects"
        Me.ButtonManageObjects.Size = New System.Drawing.Size(64, 24)
        Me.ButtonManageObjects.TabIndex = 267
        Me.ButtonManageObjects.Text = "Manage"
        Me.ButtonManageObjects.UseVisualStyleBackColor = True
        '
        'PictureBoxRollUp
        '
        Me.PictureBoxRollUp.BackColor = System.Drawing.Color.White
        Me.PictureBoxRollUp.Image = CType(resources.GetObject("PictureBoxRollUp.Image"), System.Drawing.Image)
        Me.PictureBoxRollUp.Location = New System.Drawing.Point(123, 12)
        Me.PictureBoxRollUp.Name = "PictureBoxRollUp"
        Me.PictureBoxRollUp.Size = New System.Drawing.Size(11, 11)
        Me.PictureBoxRollUp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxRollUp.TabIndex = 191
        Me.PictureBoxRollUp.TabStop = False
        '
        'PictureBoxRollDown
        '
        Me.PictureBoxRollDown.BackColor = System.Drawing.Color.White
        Me.PictureBoxRollDown.Image = CType(resources.GetObject("PictureBoxRollDown.Image"), System.Drawing.Image)
        Me.PictureBoxRollDown.Location = New System.Drawing.Point(123, 12)
        Me.PictureBoxRollDown.Name = "PictureBoxRollDown"
        Me.PictureBoxRollDown.Size = New System.Drawing.Size(11, 11)
        Me.PictureBoxRollDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxRollDown.TabIndex = 193
        Me.PictureBoxRollDown.TabStop = False
        '
        'GroupBoxContainer
        '
        Me.GroupBoxContainer.BackColor = System.Drawing.Color.White
        Me.GroupBoxContainer.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GroupBoxContainer.Controls.Add(Me.PictureBoxRollUp)
        Me.GroupBoxContainer.Controls.Add(Me.PictureBoxRollDown)
        Me.GroupBoxContainer.Controls.Add(Me.PanelOggettiRollati)
        Me.GroupBoxContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxContainer.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxContainer.Name = "GroupBoxContainer"
        Me.GroupBoxContainer.Size = New System.Drawing.Size(143, 444)
        Me.GroupBoxContainer.TabIndex = 194
        Me.GroupBoxContainer.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RollUpToolStripMenuItem, Me.RollDownToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(133, 48)
        '
        'RollUpToolStripMenuItem
        '
        Me.RollUpToolStripMenuItem.Name = "RollUpToolStripMenuItem"
        Me.RollUpToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.RollUpToolStripMenuItem.Text = "Roll Up"
        '
        'RollDownToolStripMenuItem
        '
        Me.RollDownToolStripMenuItem.Name = "RollDownToolStripMenuItem"
        Me.RollDownToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.RollDownToolStripMenuItem.Text = "Roll Down"
        '
        'ReportToolBarForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGreen
        Me.ClientSize = New System.Drawing.Size(143, 444)
        Me.Controls.Add(Me.GroupBoxContainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ReportToolBarForm"
        Me.Opacity = 0.9R
        Me.ShowInTaskbar = False
        Me.Text = "ReportToolBarForm"
        Me.PanelOggettiRollati.ResumeLayout(False)
        Me.GroupBoxNewObjects.ResumeLayout(False)
        CType(Me.PictureBoxGraphicText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGauge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxMultichartLinkedToGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxReportGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxRollUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxRollDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxContainer.ResumeLayout(False)
        Me.GroupBoxContainer.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOggettiRollati As System.Windows.Forms.Panel
    Friend WithEvents GroupBoxNewObjects As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBoxMultichartLinkedToGrid As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTextBox As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxImageBox As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxReportGrid As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonManageObjects As System.Windows.Forms.Button
    Friend WithEvents PictureBoxRollUp As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRollDown As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxContainer As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RollUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RollDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBoxGauge As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGraphicText As System.Windows.Forms.PictureBox
End Class

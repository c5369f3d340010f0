Partial Class ReportGridDesignerControl
  Inherits System.Windows.Forms.UserControl

  'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
  'Può essere modificata in Progettazione Windows Form.  
  'Non modificarla mediante l'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportGridDesignerControl))
        Me.PanelHorizontalSection = New System.Windows.Forms.Panel
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection = New System.Windows.Forms.Button
        Me.ButtonEditHorizontalSections = New System.Windows.Forms.Button
        Me.TreeViewOggettiFieldReportHorizontalSection = New System.Windows.Forms.TreeView
        Me.ContextMenuStripObjectWindow = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemInsertSpacer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemSortAlphabeticallyInComponents = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSortAccordingFieldOrdinalsInComponents = New System.Windows.Forms.ToolStripMenuItem
        Me.ButtonAddTreeViewHorizontalSection = New System.Windows.Forms.Button
        Me.ButtonMoveDownVariabiliHorizontalSection = New System.Windows.Forms.Button
        Me.ButtonMoveUpVariabiliHorizontalSection = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection = New System.Windows.Forms.Button
        Me.ControlloNodiAlbero2 = New AppBasics.ControlloNodiAlbero
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelVerticalSection = New System.Windows.Forms.Panel
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection = New System.Windows.Forms.Button
        Me.ButtonEditVerticalSections = New System.Windows.Forms.Button
        Me.TreeViewOggettiFieldReportVerticalSection = New System.Windows.Forms.TreeView
        Me.ButtonAddTreeViewVerticalSection = New System.Windows.Forms.Button
        Me.ButtonMoveDownVariabiliVerticalSection = New System.Windows.Forms.Button
        Me.ButtonMoveUpVariabiliVerticalSection = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection = New System.Windows.Forms.Button
        Me.ControlloNodiAlbero6 = New AppBasics.ControlloNodiAlbero
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay = New System.Windows.Forms.Button
        Me.ButtonBuildDisconnected = New System.Windows.Forms.Button
        Me.NumericTextBoxMaxNumberRecordsProcessed = New AppBasics.NumericTextBox
        Me.NumericTextBoxMaxNumberOfRecords_Repository = New AppBasics.NumericTextBox
        Me.TreeViewVariabiliCross = New System.Windows.Forms.TreeView
        Me.PanelOggetti = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.PanelColumnDimensions = New System.Windows.Forms.Panel
        Me.TreeViewVariabiliColonne = New System.Windows.Forms.TreeView
        Me.ButtonCloneTreeViewVariabiliColonne = New System.Windows.Forms.Button
        Me.CheckBoxVerticalSections = New System.Windows.Forms.CheckBox
        Me.ButtonEditVerticalComponent = New System.Windows.Forms.Button
        Me.ButtonRemoveTreeViewVariabiliColonne = New System.Windows.Forms.Button
        Me.ButtonAddTreeViewVariabiliColonne = New System.Windows.Forms.Button
        Me.ButtonMoveDownTreeViewVariabiliColonne = New System.Windows.Forms.Button
        Me.ButtonMoveUpTreeViewVariabiliColonne = New System.Windows.Forms.Button
        Me.ControlloNodiAlbero5 = New AppBasics.ControlloNodiAlbero
        Me.PanelRowDimensions = New System.Windows.Forms.Panel
        Me.TreeViewVariabiliRighe = New System.Windows.Forms.TreeView
        Me.ButtonCloneTreeViewVariabiliRighe = New System.Windows.Forms.Button
        Me.CheckBoxHorizontalSections = New System.Windows.Forms.CheckBox
        Me.ButtonEditHorizontalComponent = New System.Windows.Forms.Button
        Me.ButtonAddTreeViewVariabiliRighe = New System.Windows.Forms.Button
        Me.ButtonMoveUpTreeViewVariabiliRighe = New System.Windows.Forms.Button
        Me.ButtonMoveDownTreeViewVariabiliRighe = New System.Windows.Forms.Button
        Me.ButtonRemoveTreeViewVariabiliRighe = New System.Windows.Forms.Button
        Me.ControlloNodiAlbero3 = New AppBasics.ControlloNodiAlbero
        Me.PanelCrossReportFunctions = New System.Windows.Forms.Panel
        Me.ButtonCloneTreeViewVariabiliCross = New System.Windows.Forms.Button
        Me.ButtonEditCrossComponent = New System.Windows.Forms.Button
        Me.ButtonMoveUpTreeViewVariabiliCross = New System.Windows.Forms.Button
        Me.ButtonAddTreeViewVariabiliCross = New System.Windows.Forms.Button
        Me.ButtonRemoveTreeViewVariabiliCross = New System.Windows.Forms.Button
        Me.ButtonMoveDownTreeViewVariabiliCross = New System.Windows.Forms.Button
        Me.ControlloNodiAlbero4 = New AppBasics.ControlloNodiAlbero
        Me.TreeViewMeasures = New System.Windows.Forms.TreeView
        Me.ContextMenuStripObjects = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemSortAlphabetically = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSortAccordingFieldOrdinals = New System.Windows.Forms.ToolStripMenuItem
        Me.TreeViewValueStacks = New System.Windows.Forms.TreeView
        Me.TreeViewGridFunctions = New System.Windows.Forms.TreeView
        Me.ButtonDeleteRepositoryRecords = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.TabControlOggettiReport = New System.Windows.Forms.TabControl
        Me.TabPageDimensions = New System.Windows.Forms.TabPage
        Me.TreeViewDimensions = New System.Windows.Forms.TreeView
        Me.TabPageMeasures = New System.Windows.Forms.TabPage
        Me.TabPageValueStacks = New System.Windows.Forms.TabPage
        Me.TabPageGridFunctions = New System.Windows.Forms.TabPage
        Me.ButtonStop = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButtonEditViewDataSource = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TabPageDisconnectedDesign = New System.Windows.Forms.TabPage
        Me.LabelNumberOfRecordsInRepository = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabControlPannelloComando = New System.Windows.Forms.TabControl
        Me.TabPageConnectedDesign = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanelSamplingRate = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownSamplingRate = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.CheckBoxRandomSample = New System.Windows.Forms.CheckBox
        Me.RadioButtonFullReport = New System.Windows.Forms.RadioButton
        Me.RadioButtonPreviewReport = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LabelNumberOfRecordsRepository_Plugged = New System.Windows.Forms.Label
        Me.PanelSamplingRate_Repository = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownSamplingRate_Repository = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.CheckBoxRandomSample_Repository = New System.Windows.Forms.CheckBox
        Me.ButtonStoreRecordsForUnpluggedDesign = New System.Windows.Forms.Button
        Me.ButtonReportOptions = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.GroupBoxObjects = New System.Windows.Forms.GroupBox
        Me.ButtonHowTo = New System.Windows.Forms.Button
        Me.ControlloNodiAlbero1 = New AppBasics.ControlloNodiAlbero
        Me.ButtonCloneObject = New System.Windows.Forms.Button
        Me.ButtonNewObject = New System.Windows.Forms.Button
        Me.ButtonEditObject = New System.Windows.Forms.Button
        Me.ButtonRemoveObject = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.CheckBoxKeepOpen = New System.Windows.Forms.CheckBox
        Me.PanelHorizontalSection.SuspendLayout()
        Me.ContextMenuStripObjectWindow.SuspendLayout()
        Me.PanelVerticalSection.SuspendLayout()
        Me.PanelOggetti.SuspendLayout()
        Me.PanelColumnDimensions.SuspendLayout()
        Me.PanelRowDimensions.SuspendLayout()
        Me.PanelCrossReportFunctions.SuspendLayout()
        Me.ContextMenuStripObjects.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabControlOggettiReport.SuspendLayout()
        Me.TabPageDimensions.SuspendLayout()
        Me.TabPageMeasures.SuspendLayout()
        Me.TabPageValueStacks.SuspendLayout()
        Me.TabPageGridFunctions.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPageDisconnectedDesign.SuspendLayout()
        Me.TabControlPannelloComando.SuspendLayout()
        Me.TabPageConnectedDesign.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSamplingRate.SuspendLayout()
        CType(Me.MyNumeric_UpDownSamplingRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.PanelSamplingRate_Repository.SuspendLayout()
        CType(Me.MyNumeric_UpDownSamplingRate_Repository, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBoxObjects.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelHorizontalSection
        '
        Me.PanelHorizontalSection.BackColor = System.Drawing.SystemColors.Control
        Me.PanelHorizontalSection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelHorizontalSection.Controls.Add(Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection)
        Me.PanelHorizontalSection.Controls.Add(Me.ButtonEditHorizontalSections)
        Me.PanelHorizontalSection.Controls.Add(Me.TreeViewOggettiFieldReportHorizontalSection)
        Me.PanelHorizontalSection.Controls.Add(Me.ButtonAddTreeViewHorizontalSection)
        Me.PanelHorizontalSection.Controls.Add(Me.ButtonMoveDownVariabiliHorizontalSection)
        Me.PanelHorizontalSection.Controls.Add(Me.ButtonMoveUpVariabiliHorizontalSection)
        Me.PanelHorizontalSection.Controls.Add(Me.Label3)
        Me.PanelHorizontalSection.Controls.Add(Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection)
        Me.PanelHorizontalSection.Controls.Add(Me.ControlloNodiAlbero2)
        Me.PanelHorizontalSection.Location = New System.Drawing.Point(258, 3)
        Me.PanelHorizontalSection.Name = "PanelHorizontalSection"
        Me.PanelHorizontalSection.Size = New System.Drawing.Size(230, 96)
        Me.PanelHorizontalSection.TabIndex = 236
        '
        'ButtonCloneTreeViewOggettiFieldReportHorizontalSection
        '
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.Location = New System.Drawing.Point(56, 73)
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.Name = "ButtonCloneTreeViewOggettiFieldReportHorizontalSection"
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.Size = New System.Drawing.Size(42, 20)
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.TabIndex = 252
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.Text = "Clone"
        Me.ButtonCloneTreeViewOggettiFieldReportHorizontalSection.UseVisualStyleBackColor = True
        '
        'ButtonEditHorizontalSections
        '
        Me.ButtonEditHorizontalSections.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEditHorizontalSections.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEditHorizontalSections.Location = New System.Drawing.Point(21, 73)
        Me.ButtonEditHorizontalSections.Name = "ButtonEditHorizontalSections"
        Me.ButtonEditHorizontalSections.Size = New System.Drawing.Size(35, 20)
        Me.ButtonEditHorizontalSections.TabIndex = 242
        Me.ButtonEditHorizontalSections.Text = "Edit"
        '
        'TreeViewOggettiFieldReportHorizontalSection
        '
        Me.TreeViewOggettiFieldReportHorizontalSection.AllowDrop = True
        Me.TreeViewOggettiFieldReportHorizontalSection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewOggettiFieldReportHorizontalSection.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TreeViewOggettiFieldReportHorizontalSection.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewOggettiFieldReportHorizontalSection.ContextMenuStrip = Me.ContextMenuStripObjectWindow
        Me.TreeViewOggettiFieldReportHorizontalSection.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewOggettiFieldReportHorizontalSection.HideSelection = False
        Me.TreeViewOggettiFieldReportHorizontalSection.Location = New System.Drawing.Point(22, 20)
        Me.TreeViewOggettiFieldReportHorizontalSection.Name = "TreeViewOggettiFieldReportHorizontalSection"
        Me.TreeViewOggettiFieldReportHorizontalSection.Size = New System.Drawing.Size(182, 50)
        Me.TreeViewOggettiFieldReportHorizontalSection.TabIndex = 188
        '
        'ContextMenuStripObjectWindow
        '
        Me.ContextMenuStripObjectWindow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemInsertSpacer, Me.ToolStripSeparator1, Me.ToolStripMenuItemSortAlphabeticallyInComponents, Me.ToolStripMenuItemSortAccordingFieldOrdinalsInComponents})
        Me.ContextMenuStripObjectWindow.Name = "ContextMenuStripObjectWindow"
        Me.ContextMenuStripObjectWindow.Size = New System.Drawing.Size(218, 76)
        '
        'ToolStripMenuItemInsertSpacer
        '
        Me.ToolStripMenuItemInsertSpacer.Name = "ToolStripMenuItemInsertSpacer"
        Me.ToolStripMenuItemInsertSpacer.Size = New System.Drawing.Size(217, 22)
        Me.ToolStripMenuItemInsertSpacer.Text = "Insert Spacer"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(214, 6)
        '
        'ToolStripMenuItemSortAlphabeticallyInComponents
        '
        Me.ToolStripMenuItemSortAlphabeticallyInComponents.Name = "ToolStripMenuItemSortAlphabeticallyInComponents"
        Me.ToolStripMenuItemSortAlphabeticallyInComponents.Size = New System.Drawing.Size(217, 22)
        Me.ToolStripMenuItemSortAlphabeticallyInComponents.Text = "Sort Alphabetically"
        '
        'ToolStripMenuItemSortAccordingFieldOrdinalsInComponents
        '
        Me.ToolStripMenuItemSortAccordingFieldOrdinalsInComponents.Name = "ToolStripMenuItemSortAccordingFieldOrdinalsInComponents"
        Me.ToolStripMenuItemSortAccordingFieldOrdinalsInComponents.Size = New System.Drawing.Size(217, 22)
        Me.ToolStripMenuItemSortAccordingFieldOrdinalsInComponents.Text = "Sort according field ordinals"
        '
        'ButtonAddTreeViewHorizontalSection
        '
        Me.ButtonAddTreeViewHorizontalSection.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ButtonAddTreeViewHorizontalSection.Image = CType(resources.GetObject("ButtonAddTreeViewHorizontalSection.Image"), System.Drawing.Image)
        Me.ButtonAddTreeViewHorizontalSection.Location = New System.Drawing.Point(0, 34)
        Me.ButtonAddTreeViewHorizontalSection.Name = "ButtonAddTreeViewHorizontalSection"
        Me.ButtonAddTreeViewHorizontalSection.Size = New System.Drawing.Size(22, 24)
        Me.ButtonAddTreeViewHorizontalSection.TabIndex = 223
        Me.ButtonAddTreeViewHorizontalSection.TabStop = False
        '
        'ButtonMoveDownVariabiliHorizontalSection
        '
        Me.ButtonMoveDownVariabiliHorizontalSection.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveDownVariabiliHorizontalSection.Image = CType(resources.GetObject("ButtonMoveDownVariabiliHorizontalSection.Image"), System.Drawing.Image)
        Me.ButtonMoveDownVariabiliHorizontalSection.Location = New System.Drawing.Point(206, 46)
        Me.ButtonMoveDownVariabiliHorizontalSection.Name = "ButtonMoveDownVariabiliHorizontalSection"
        Me.ButtonMoveDownVariabiliHorizontalSection.Size = New System.Drawing.Size(19, 18)
        Me.ButtonMoveDownVariabiliHorizontalSection.TabIndex = 221
        Me.ButtonMoveDownVariabiliHorizontalSection.TabStop = False
        '
        'ButtonMoveUpVariabiliHorizontalSection
        '
        Me.ButtonMoveUpVariabiliHorizontalSection.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveUpVariabiliHorizontalSection.Image = CType(resources.GetObject("ButtonMoveUpVariabiliHorizontalSection.Image"), System.Drawing.Image)
        Me.ButtonMoveUpVariabiliHorizontalSection.Location = New System.Drawing.Point(206, 28)
        Me.ButtonMoveUpVariabiliHorizontalSection.Name = "ButtonMoveUpVariabiliHorizontalSection"
        Me.ButtonMoveUpVariabiliHorizontalSection.Size = New System.Drawing.Size(19, 18)
        Me.ButtonMoveUpVariabiliHorizontalSection.TabIndex = 222
        Me.ButtonMoveUpVariabiliHorizontalSection.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(22, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 189
        Me.Label3.Text = "Horizontal sections"
        Me.ToolTip1.SetToolTip(Me.Label3, "Section Dimensions (non merge only) to split the reports into sections")
        '
        'ButtonRemoveTreeViewOggettiFieldReportHorizontalSection
        '
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.Location = New System.Drawing.Point(98, 73)
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.Name = "ButtonRemoveTreeViewOggettiFieldReportHorizontalSection"
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.Size = New System.Drawing.Size(56, 20)
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.TabIndex = 225
        Me.ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.Text = "Remove"
        '
        'ControlloNodiAlbero2
        '
        Me.ControlloNodiAlbero2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlbero2.Location = New System.Drawing.Point(160, 68)
        Me.ControlloNodiAlbero2.MaxLivelloRaggiunto = 0
        Me.ControlloNodiAlbero2.Name = "ControlloNodiAlbero2"
        Me.ControlloNodiAlbero2.NumeroLivelli = 1
        Me.ControlloNodiAlbero2.Size = New System.Drawing.Size(48, 28)
        Me.ControlloNodiAlbero2.TabIndex = 243
        Me.ControlloNodiAlbero2.TreeView = Me.TreeViewOggettiFieldReportHorizontalSection
        '
        'PanelVerticalSection
        '
        Me.PanelVerticalSection.BackColor = System.Drawing.SystemColors.Control
        Me.PanelVerticalSection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelVerticalSection.Controls.Add(Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection)
        Me.PanelVerticalSection.Controls.Add(Me.ButtonEditVerticalSections)
        Me.PanelVerticalSection.Controls.Add(Me.TreeViewOggettiFieldReportVerticalSection)
        Me.PanelVerticalSection.Controls.Add(Me.ButtonAddTreeViewVerticalSection)
        Me.PanelVerticalSection.Controls.Add(Me.ButtonMoveDownVariabiliVerticalSection)
        Me.PanelVerticalSection.Controls.Add(Me.ButtonMoveUpVariabiliVerticalSection)
        Me.PanelVerticalSection.Controls.Add(Me.Label4)
        Me.PanelVerticalSection.Controls.Add(Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection)
        Me.PanelVerticalSection.Controls.Add(Me.ControlloNodiAlbero6)
        Me.PanelVerticalSection.Location = New System.Drawing.Point(4, 99)
        Me.PanelVerticalSection.Name = "PanelVerticalSection"
        Me.PanelVerticalSection.Size = New System.Drawing.Size(254, 96)
        Me.PanelVerticalSection.TabIndex = 204
        Me.ToolTip1.SetToolTip(Me.PanelVerticalSection, "Non-merge Variables ")
        '
        'ButtonCloneTreeViewOggettiFieldReportVerticalSection
        '
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.Location = New System.Drawing.Point(56, 72)
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.Name = "ButtonCloneTreeViewOggettiFieldReportVerticalSection"
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.Size = New System.Drawing.Size(42, 20)
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.TabIndex = 250
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.Text = "Clone"
        Me.ButtonCloneTreeViewOggettiFieldReportVerticalSection.UseVisualStyleBackColor = True
        '
        'ButtonEditVerticalSections
        '
        Me.ButtonEditVerticalSections.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEditVerticalSections.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEditVerticalSections.Location = New System.Drawing.Point(21, 72)
        Me.ButtonEditVerticalSections.Name = "ButtonEditVerticalSections"
        Me.ButtonEditVerticalSections.Size = New System.Drawing.Size(35, 20)
        Me.ButtonEditVerticalSections.TabIndex = 246
        Me.ButtonEditVerticalSections.Text = "Edit"
        '
        'TreeViewOggettiFieldReportVerticalSection
        '
        Me.TreeViewOggettiFieldReportVerticalSection.AllowDrop = True
        Me.TreeViewOggettiFieldReportVerticalSection.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewOggettiFieldReportVerticalSection.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TreeViewOggettiFieldReportVerticalSection.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewOggettiFieldReportVerticalSection.ContextMenuStrip = Me.ContextMenuStripObjectWindow
        Me.TreeViewOggettiFieldReportVerticalSection.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewOggettiFieldReportVerticalSection.HideSelection = False
        Me.TreeViewOggettiFieldReportVerticalSection.Location = New System.Drawing.Point(22, 20)
        Me.TreeViewOggettiFieldReportVerticalSection.Name = "TreeViewOggettiFieldReportVerticalSection"
        Me.TreeViewOggettiFieldReportVerticalSection.Size = New System.Drawing.Size(206, 50)
        Me.TreeViewOggettiFieldReportVerticalSection.TabIndex = 188
        '
        'ButtonAddTreeViewVerticalSection
        '
        Me.ButtonAddTreeViewVerticalSection.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ButtonAddTreeViewVerticalSection.Image = CType(resources.GetObject("ButtonAddTreeViewVerticalSection.Image"), System.Drawing.Image)
        Me.ButtonAddTreeViewVerticalSection.Location = New System.Drawing.Point(0, 33)
        Me.ButtonAddTreeViewVerticalSection.Name = "ButtonAddTreeViewVerticalSection"
        Me.ButtonAddTreeViewVerticalSection.Size = New System.Drawing.Size(22, 24)
        Me.ButtonAddTreeViewVerticalSection.TabIndex = 223
        Me.ButtonAddTreeViewVerticalSection.TabStop = False
        '
        'ButtonMoveDownVariabiliVerticalSection
        '
        Me.ButtonMoveDownVariabiliVerticalSection.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveDownVariabiliVerticalSection.Image = CType(resources.GetObject("ButtonMoveDownVariabiliVerticalSection.Image"), System.Drawing.Image)
        Me.ButtonMoveDownVariabiliVerticalSection.Location = New System.Drawing.Point(230, 46)
        Me.ButtonMoveDownVariabiliVerticalSection.Name = "ButtonMoveDownVariabiliVerticalSection"
        Me.ButtonMoveDownVariabiliVerticalSection.Size = New System.Drawing.Size(19, 18)
        Me.ButtonMoveDownVariabiliVerticalSection.TabIndex = 221
        Me.ButtonMoveDownVariabiliVerticalSection.TabStop = False
        '
        'ButtonMoveUpVariabiliVerticalSection
        '
        Me.ButtonMoveUpVariabiliVerticalSection.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveUpVariabiliVerticalSection.Image = CType(resources.GetObject("ButtonMoveUpVariabiliVerticalSection.Image"), System.Drawing.Image)
        Me.ButtonMoveUpVariabiliVerticalSection.Location = New System.Drawing.Point(230, 28)
        Me.ButtonMoveUpVariabiliVerticalSection.Name = "ButtonMoveUpVariabiliVerticalSection"
        Me.ButtonMoveUpVariabiliVerticalSection.Size = New System.Drawing.Size(19, 18)
        Me.ButtonMoveUpVariabiliVerticalSection.TabIndex = 222
        Me.ButtonMoveUpVariabiliVerticalSection.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(22, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 189
        Me.Label4.Text = "Vertical sections"
        Me.ToolTip1.SetToolTip(Me.Label4, "Section Dimensions (non merge only) to split the reports into sections")
        '
        'ButtonRemoveTreeViewOggettiFieldReportVerticalSection
        '
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection.Location = New System.Drawing.Point(98, 72)
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection.Name = "ButtonRemoveTreeViewOggettiFieldReportVerticalSection"
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection.Size = New System.Drawing.Size(56, 20)
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection.TabIndex = 225
        Me.ButtonRemoveTreeViewOggettiFieldReportVerticalSection.Text = "Remove"
        '
        'ControlloNodiAlbero6
        '
        Me.ControlloNodiAlbero6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlbero6.Location = New System.Drawing.Point(184, 68)
        Me.ControlloNodiAlbero6.MaxLivelloRaggiunto = 0
        Me.ControlloNodiAlbero6.Name = "ControlloNodiAlbero6"
        Me.ControlloNodiAlbero6.NumeroLivelli = 1
        Me.ControlloNodiAlbero6.Size = New System.Drawing.Size(48, 28)
        Me.ControlloNodiAlbero6.TabIndex = 247
        Me.ControlloNodiAlbero6.TreeView = Me.TreeViewOggettiFieldReportVerticalSection
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(22, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 218
        Me.Label9.Text = "Vertical"
        Me.ToolTip1.SetToolTip(Me.Label9, "Column Dimensions (for making make VERTICAL or CROSS Report)")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(22, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 231
        Me.Label5.Text = "Horizontal"
        Me.ToolTip1.SetToolTip(Me.Label5, "Column Dimensions (for making make VERTICAL or CROSS Report)")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(22, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 232
        Me.Label1.Text = "Cross"
        Me.ToolTip1.SetToolTip(Me.Label1, "Column Dimensions (for making make VERTICAL or CROSS Report)")
        '
        'ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay
        '
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.Image = CType(resources.GetObject("ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.Image"), System.Drawing.Image)
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.Location = New System.Drawing.Point(7, 15)
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.Name = "ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay"
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.Size = New System.Drawing.Size(121, 65)
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.TabIndex = 181
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.Text = "Generate"
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay, "Click to start report generation")
        Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.UseVisualStyleBackColor = True
        '
        'ButtonBuildDisconnected
        '
        Me.ButtonBuildDisconnected.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonBuildDisconnected.Image = CType(resources.GetObject("ButtonBuildDisconnected.Image"), System.Drawing.Image)
        Me.ButtonBuildDisconnected.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonBuildDisconnected.Location = New System.Drawing.Point(6, 32)
        Me.ButtonBuildDisconnected.Name = "ButtonBuildDisconnected"
        Me.ButtonBuildDisconnected.Size = New System.Drawing.Size(122, 63)
        Me.ButtonBuildDisconnected.TabIndex = 181
        Me.ButtonBuildDisconnected.Text = "Generate"
        Me.ButtonBuildDisconnected.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonBuildDisconnected, "Click to start report generation")
        Me.ButtonBuildDisconnected.UseVisualStyleBackColor = True
        '
        'NumericTextBoxMaxNumberRecordsProcessed
        '
        Me.NumericTextBoxMaxNumberRecordsProcessed.Location = New System.Drawing.Point(84, 42)
        Me.NumericTextBoxMaxNumberRecordsProcessed.MassimoValore = 10000000000.0R
        Me.NumericTextBoxMaxNumberRecordsProcessed.MinimoValore = 0R
        Me.NumericTextBoxMaxNumberRecordsProcessed.MsgBlankVietato = "A value must be specified"
        Me.NumericTextBoxMaxNumberRecordsProcessed.MsgSopraMassimoValore = "Maximum value exceeded"
        Me.NumericTextBoxMaxNumberRecordsProcessed.MsgSottoMinimoValore = "Minimum value exceeded"
        Me.NumericTextBoxMaxNumberRecordsProcessed.MsgValoreNonNumerico = "A numeric value must be specified"
        Me.NumericTextBoxMaxNumberRecordsProcessed.Name = "NumericTextBoxMaxNumberRecordsProcessed"
        Me.NumericTextBoxMaxNumberRecordsProcessed.RestringiAdInteri = True
        Me.NumericTextBoxMaxNumberRecordsProcessed.Size = New System.Drawing.Size(52, 20)
        Me.NumericTextBoxMaxNumberRecordsProcessed.TabIndex = 236
        Me.ToolTip1.SetToolTip(Me.NumericTextBoxMaxNumberRecordsProcessed, "Max number of record to process to build a preview")
        Me.NumericTextBoxMaxNumberRecordsProcessed.VietaBlank = False
        '
        'NumericTextBoxMaxNumberOfRecords_Repository
        '
        Me.NumericTextBoxMaxNumberOfRecords_Repository.Location = New System.Drawing.Point(78, 59)
        Me.NumericTextBoxMaxNumberOfRecords_Repository.MassimoValore = 10000000000.0R
        Me.NumericTextBoxMaxNumberOfRecords_Repository.MinimoValore = 0R
        Me.NumericTextBoxMaxNumberOfRecords_Repository.MsgBlankVietato = "A value must be specified"
        Me.NumericTextBoxMaxNumberOfRecords_Repository.MsgSopraMassimoValore = "Maximum value exceeded"
        Me.NumericTextBoxMaxNumberOfRecords_Repository.MsgSottoMinimoValore = "Minimum value exceeded"
        Me.NumericTextBoxMaxNumberOfRecords_Repository.MsgValoreNonNumerico = "A numeric value must be specified"
        Me.NumericTextBoxMaxNumberOfRecords_Repository.Name = "NumericTextBoxMaxNumberOfRecords_Repository"
        Me.NumericTextBoxMaxNumberOfRecords_Repository.RestringiAdInteri = True
        Me.NumericTextBoxMaxNumberOfRecords_Repository.Size = New System.Drawing.Size(52, 20)
        Me.NumericTextBoxMaxNumberOfRecords_Repository.TabIndex = 304
        Me.ToolTip1.SetToolTip(Me.NumericTextBoxMaxNumberOfRecords_Repository, "Max number of record to process to build a preview")
        Me.NumericTextBoxMaxNumberOfRecords_Repository.VietaBlank = False
        '
        'TreeViewVariabiliCross
        '
        Me.TreeViewVariabiliCross.AllowDrop = True
        Me.TreeViewVariabiliCross.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewVariabiliCross.BackColor = System.Drawing.Color.White
        Me.TreeViewVariabiliCross.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewVariabiliCross.ContextMenuStrip = Me.ContextMenuStripObjectWindow
        Me.TreeViewVariabiliCross.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewVariabiliCross.HideSelection = False
        Me.TreeViewVariabiliCross.Location = New System.Drawing.Point(22, 20)
        Me.TreeViewVariabiliCross.Name = "TreeViewVariabiliCross"
        Me.TreeViewVariabiliCross.Size = New System.Drawing.Size(182, 72)
        Me.TreeViewVariabiliCross.TabIndex = 184
        '
        'PanelOggetti
        '
        Me.PanelOggetti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOggetti.AutoScroll = True
        Me.PanelOggetti.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelOggetti.Controls.Add(Me.Label2)
        Me.PanelOggetti.Controls.Add(Me.PanelHorizontalSection)
        Me.PanelOggetti.Controls.Add(Me.PanelVerticalSection)
        Me.PanelOggetti.Controls.Add(Me.PanelColumnDimensions)
        Me.PanelOggetti.Controls.Add(Me.PanelRowDimensions)
        Me.PanelOggetti.Controls.Add(Me.PanelCrossReportFunctions)
        Me.PanelOggetti.Location = New System.Drawing.Point(7, 19)
        Me.PanelOggetti.Name = "PanelOggetti"
        Me.PanelOggetti.Size = New System.Drawing.Size(518, 422)
        Me.PanelOggetti.TabIndex = 235
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(14, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 237
        Me.Label2.Text = "Report Components"
        '
        'PanelColumnDimensions
        '
        Me.PanelColumnDimensions.BackColor = System.Drawing.SystemColors.Control
        Me.PanelColumnDimensions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelColumnDimensions.Controls.Add(Me.TreeViewVariabiliColonne)
        Me.PanelColumnDimensions.Controls.Add(Me.ButtonCloneTreeViewVariabiliColonne)
        Me.PanelColumnDimensions.Controls.Add(Me.CheckBoxVerticalSections)
        Me.PanelColumnDimensions.Controls.Add(Me.ButtonEditVerticalComponent)
        Me.PanelColumnDimensions.Controls.Add(Me.Label9)
        Me.PanelColumnDimensions.Controls.Add(Me.ButtonRemoveTreeViewVariabiliColonne)
        Me.PanelColumnDimensions.Controls.Add(Me.ButtonAddTreeViewVariabiliColonne)
        Me.PanelColumnDimensions.Controls.Add(Me.ButtonMoveDownTreeViewVariabiliColonne)
        Me.PanelColumnDimensions.Controls.Add(Me.ButtonMoveUpTreeViewVariabiliColonne)
        Me.PanelColumnDimensions.Controls.Add(Me.ControlloNodiAlbero5)
        Me.PanelColumnDimensions.Location = New System.Drawing.Point(4, 229)
        Me.PanelColumnDimensions.Name = "PanelColumnDimensions"
        Me.PanelColumnDimensions.Size = New System.Drawing.Size(265, 190)
        Me.PanelColumnDimensions.TabIndex = 233
        '
        'TreeViewVariabiliColonne
        '
        Me.TreeViewVariabiliColonne.AllowDrop = True
        Me.TreeViewVariabiliColonne.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewVariabiliColonne.BackColor = System.Drawing.Color.White
        Me.TreeViewVariabiliColonne.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewVariabiliColonne.ContextMenuStrip = Me.ContextMenuStripObjectWindow
        Me.TreeViewVariabiliColonne.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewVariabiliColonne.HideSelection = False
        Me.TreeViewVariabiliColonne.Location = New System.Drawing.Point(22, 20)
        Me.TreeViewVariabiliColonne.Name = "TreeViewVariabiliColonne"
        Me.TreeViewVariabiliColonne.Size = New System.Drawing.Size(217, 144)
        Me.TreeViewVariabiliColonne.TabIndex = 203
        '
        'ButtonCloneTreeViewVariabiliColonne
        '
        Me.ButtonCloneTreeViewVariabiliColonne.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneTreeViewVariabiliColonne.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCloneTreeViewVariabiliColonne.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCloneTreeViewVariabiliColonne.Location = New System.Drawing.Point(55, 167)
        Me.ButtonCloneTreeViewVariabiliColonne.Name = "ButtonCloneTreeViewVariabiliColonne"
        Me.ButtonCloneTreeViewVariabiliColonne.Size = New System.Drawing.Size(42, 20)
        Me.ButtonCloneTreeViewVariabiliColonne.TabIndex = 248
        Me.ButtonCloneTreeViewVariabiliColonne.Text = "Clone"
        Me.ButtonCloneTreeViewVariabiliColonne.UseVisualStyleBackColor = True
        '
        'CheckBoxVerticalSections
        '
        Me.CheckBoxVerticalSections.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxVerticalSections.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxVerticalSections.Location = New System.Drawing.Point(173, 2)
        Me.CheckBoxVerticalSections.Name = "CheckBoxVerticalSections"
        Me.CheckBoxVerticalSections.Size = New System.Drawing.Size(68, 19)
        Me.CheckBoxVerticalSections.TabIndex = 247
        Me.CheckBoxVerticalSections.Text = "Sections"
        '
        'ButtonEditVerticalComponent
        '
        Me.ButtonEditVerticalComponent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEditVerticalComponent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEditVerticalComponent.Location = New System.Drawing.Point(20, 167)
        Me.ButtonEditVerticalComponent.Name = "ButtonEditVerticalComponent"
        Me.ButtonEditVerticalComponent.Size = New System.Drawing.Size(35, 20)
        Me.ButtonEditVerticalComponent.TabIndex = 245
        Me.ButtonEditVerticalComponent.Text = "Edit"
        '
        'ButtonRemoveTreeViewVariabiliColonne
        '
        Me.ButtonRemoveTreeViewVariabiliColonne.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveTreeViewVariabiliColonne.Location = New System.Drawing.Point(97, 167)
        Me.ButtonRemoveTreeViewVariabiliColonne.Name = "ButtonRemoveTreeViewVariabiliColonne"
        Me.ButtonRemoveTreeViewVariabiliColonne.Size = New System.Drawing.Size(56, 20)
        Me.ButtonRemoveTreeViewVariabiliColonne.TabIndex = 206
        Me.ButtonRemoveTreeViewVariabiliColonne.Text = "Remove"
        '
        'ButtonAddTreeViewVariabiliColonne
        '
        Me.ButtonAddTreeViewVariabiliColonne.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ButtonAddTreeViewVariabiliColonne.Image = CType(resources.GetObject("ButtonAddTreeViewVariabiliColonne.Image"), System.Drawing.Image)
        Me.ButtonAddTreeViewVariabiliColonne.Location = New System.Drawing.Point(0, 79)
        Me.ButtonAddTreeViewVariabiliColonne.Name = "ButtonAddTreeViewVariabiliColonne"
        Me.ButtonAddTreeViewVariabiliColonne.Size = New System.Drawing.Size(22, 24)
        Me.ButtonAddTreeViewVariabiliColonne.TabIndex = 205
        Me.ButtonAddTreeViewVariabiliColonne.TabStop = False
        '
        'ButtonMoveDownTreeViewVariabiliColonne
        '
        Me.ButtonMoveDownTreeViewVariabiliColonne.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveDownTreeViewVariabiliColonne.Image = CType(resources.GetObject("ButtonMoveDownTreeViewVariabiliColonne.Image"), System.Drawing.Image)
        Me.ButtonMoveDownTreeViewVariabiliColonne.Location = New System.Drawing.Point(241, 92)
        Me.ButtonMoveDownTreeViewVariabiliColonne.Name = "ButtonMoveDownTreeViewVariabiliColonne"
        Me.ButtonMoveDownTreeViewVariabiliColonne.Size = New System.Drawing.Size(20, 18)
        Me.ButtonMoveDownTreeViewVariabiliColonne.TabIndex = 211
        Me.ButtonMoveDownTreeViewVariabiliColonne.TabStop = False
        '
        'ButtonMoveUpTreeViewVariabiliColonne
        '
        Me.ButtonMoveUpTreeViewVariabiliColonne.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveUpTreeViewVariabiliColonne.Image = CType(resources.GetObject("ButtonMoveUpTreeViewVariabiliColonne.Image"), System.Drawing.Image)
        Me.ButtonMoveUpTreeViewVariabiliColonne.Location = New System.Drawing.Point(241, 74)
        Me.ButtonMoveUpTreeViewVariabiliColonne.Name = "ButtonMoveUpTreeViewVariabiliColonne"
        Me.ButtonMoveUpTreeViewVariabiliColonne.Size = New System.Drawing.Size(20, 18)
        Me.ButtonMoveUpTreeViewVariabiliColonne.TabIndex = 212
        Me.ButtonMoveUpTreeViewVariabiliColonne.TabStop = False
        '
        'ControlloNodiAlbero5
        '
        Me.ControlloNodiAlbero5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlbero5.Location = New System.Drawing.Point(195, 162)
        Me.ControlloNodiAlbero5.MaxLivelloRaggiunto = 0
        Me.ControlloNodiAlbero5.Name = "ControlloNodiAlbero5"
        Me.ControlloNodiAlbero5.NumeroLivelli = 1
        Me.ControlloNodiAlbero5.Size = New System.Drawing.Size(48, 28)
        Me.ControlloNodiAlbero5.TabIndex = 246
        Me.ControlloNodiAlbero5.TreeView = Me.TreeViewVariabiliColonne
        '
        'PanelRowDimensions
        '
        Me.PanelRowDimensions.BackColor = System.Drawing.SystemColors.Control
        Me.PanelRowDimensions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelRowDimensions.Controls.Add(Me.TreeViewVariabiliRighe)
        Me.PanelRowDimensions.Controls.Add(Me.ButtonCloneTreeViewVariabiliRighe)
        Me.PanelRowDimensions.Controls.Add(Me.CheckBoxHorizontalSections)
        Me.PanelRowDimensions.Controls.Add(Me.ButtonEditHorizontalComponent)
        Me.PanelRowDimensions.Controls.Add(Me.Label5)
        Me.PanelRowDimensions.Controls.Add(Me.ButtonAddTreeViewVariabiliRighe)
        Me.PanelRowDimensions.Controls.Add(Me.ButtonMoveUpTreeViewVariabiliRighe)
        Me.PanelRowDimensions.Controls.Add(Me.ButtonMoveDownTreeViewVariabiliRighe)
        Me.PanelRowDimensions.Controls.Add(Me.ButtonRemoveTreeViewVariabiliRighe)
        Me.PanelRowDimensions.Controls.Add(Me.ControlloNodiAlbero3)
        Me.PanelRowDimensions.Location = New System.Drawing.Point(270, 111)
        Me.PanelRowDimensions.Name = "PanelRowDimensions"
        Me.PanelRowDimensions.Size = New System.Drawing.Size(230, 118)
        Me.PanelRowDimensions.TabIndex = 234
        '
        'TreeViewVariabiliRighe
        '
        Me.TreeViewVariabiliRighe.AllowDrop = True
        Me.TreeViewVariabiliRighe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewVariabiliRighe.BackColor = System.Drawing.Color.White
        Me.TreeViewVariabiliRighe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewVariabiliRighe.ContextMenuStrip = Me.ContextMenuStripObjectWindow
        Me.TreeViewVariabiliRighe.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewVariabiliRighe.HideSelection = False
        Me.TreeViewVariabiliRighe.Location = New System.Drawing.Point(22, 20)
        Me.TreeViewVariabiliRighe.Name = "TreeViewVariabiliRighe"
        Me.TreeViewVariabiliRighe.Size = New System.Drawing.Size(182, 72)
        Me.TreeViewVariabiliRighe.TabIndex = 207
        '
        'ButtonCloneTreeViewVariabiliRighe
        '
        Me.ButtonCloneTreeViewVariabiliRighe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneTreeViewVariabiliRighe.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCloneTreeViewVariabiliRighe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCloneTreeViewVariabiliRighe.Location = New System.Drawing.Point(57, 95)
        Me.ButtonCloneTreeViewVariabiliRighe.Name = "ButtonCloneTreeViewVariabiliRighe"
        Me.ButtonCloneTreeViewVariabiliRighe.Size = New System.Drawing.Size(42, 20)
        Me.ButtonCloneTreeViewVariabiliRighe.TabIndex = 251
        Me.ButtonCloneTreeViewVariabiliRighe.Text = "Clone"
        Me.ButtonCloneTreeViewVariabiliRighe.UseVisualStyleBackColor = True
        '
        'CheckBoxHorizontalSections
        '
        Me.CheckBoxHorizontalSections.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxHorizontalSections.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxHorizontalSections.Location = New System.Drawing.Point(137, 1)
        Me.CheckBoxHorizontalSections.Name = "CheckBoxHorizontalSections"
        Me.CheckBoxHorizontalSections.Size = New System.Drawing.Size(68, 22)
        Me.CheckBoxHorizontalSections.TabIndex = 248
        Me.CheckBoxHorizontalSections.Text = "Sections"
        '
        'ButtonEditHorizontalComponent
        '
        Me.ButtonEditHorizontalComponent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEditHorizontalComponent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEditHorizontalComponent.Location = New System.Drawing.Point(22, 95)
        Me.ButtonEditHorizontalComponent.Name = "ButtonEditHorizontalComponent"
        Me.ButtonEditHorizontalComponent.Size = New System.Drawing.Size(35, 20)
        Me.ButtonEditHorizontalComponent.TabIndex = 243
        Me.ButtonEditHorizontalComponent.Text = "Edit"
        '
        'ButtonAddTreeViewVariabiliRighe
        '
        Me.ButtonAddTreeViewVariabiliRighe.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ButtonAddTreeViewVariabiliRighe.Image = CType(resources.GetObject("ButtonAddTreeViewVariabiliRighe.Image"), System.Drawing.Image)
        Me.ButtonAddTreeViewVariabiliRighe.Location = New System.Drawing.Point(0, 45)
        Me.ButtonAddTreeViewVariabiliRighe.Name = "ButtonAddTreeViewVariabiliRighe"
        Me.ButtonAddTreeViewVariabiliRighe.Size = New System.Drawing.Size(22, 24)
        Me.ButtonAddTreeViewVariabiliRighe.TabIndex = 209
        Me.ButtonAddTreeViewVariabiliRighe.TabStop = False
        '
        'ButtonMoveUpTreeViewVariabiliRighe
        '
        Me.ButtonMoveUpTreeViewVariabiliRighe.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveUpTreeViewVariabiliRighe.Image = CType(resources.GetObject("ButtonMoveUpTreeViewVariabiliRighe.Image"), System.Drawing.Image)
        Me.ButtonMoveUpTreeViewVariabiliRighe.Location = New System.Drawing.Point(206, 37)
        Me.ButtonMoveUpTreeViewVariabiliRighe.Name = "ButtonMoveUpTreeViewVariabiliRighe"
        Me.ButtonMoveUpTreeViewVariabiliRighe.Size = New System.Drawing.Size(20, 18)
        Me.ButtonMoveUpTreeViewVariabiliRighe.TabIndex = 216
        Me.ButtonMoveUpTreeViewVariabiliRighe.TabStop = False
        '
        'ButtonMoveDownTreeViewVariabiliRighe
        '
        Me.ButtonMoveDownTreeViewVariabiliRighe.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveDownTreeViewVariabiliRighe.Image = CType(resources.GetObject("ButtonMoveDownTreeViewVariabiliRighe.Image"), System.Drawing.Image)
        Me.ButtonMoveDownTreeViewVariabiliRighe.Location = New System.Drawing.Point(206, 55)
        Me.ButtonMoveDownTreeViewVariabiliRighe.Name = "ButtonMoveDownTreeViewVariabiliRighe"
        Me.ButtonMoveDownTreeViewVariabiliRighe.Size = New System.Drawing.Size(20, 18)
        Me.ButtonMoveDownTreeViewVariabiliRighe.TabIndex = 215
        Me.ButtonMoveDownTreeViewVariabiliRighe.TabStop = False
        '
        'ButtonRemoveTreeViewVariabiliRighe
        '
        Me.ButtonRemoveTreeViewVariabiliRighe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveTreeViewVariabiliRighe.Location = New System.Drawing.Point(99, 95)
        Me.ButtonRemoveTreeViewVariabiliRighe.Name = "ButtonRemoveTreeViewVariabiliRighe"
        Me.ButtonRemoveTreeViewVariabiliRighe.Size = New System.Drawing.Size(56, 20)
        Me.ButtonRemoveTreeViewVariabiliRighe.TabIndex = 210
        Me.ButtonRemoveTreeViewVariabiliRighe.Text = "Remove"
        '
        'ControlloNodiAlbero3
        '
        Me.ControlloNodiAlbero3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlbero3.Location = New System.Drawing.Point(160, 90)
        Me.ControlloNodiAlbero3.MaxLivelloRaggiunto = 0
        Me.ControlloNodiAlbero3.Name = "ControlloNodiAlbero3"
        Me.ControlloNodiAlbero3.NumeroLivelli = 1
        Me.ControlloNodiAlbero3.Size = New System.Drawing.Size(48, 28)
        Me.ControlloNodiAlbero3.TabIndex = 244
        Me.ControlloNodiAlbero3.TreeView = Me.TreeViewVariabiliRighe
        '
        'PanelCrossReportFunctions
        '
        Me.PanelCrossReportFunctions.BackColor = System.Drawing.SystemColors.Control
        Me.PanelCrossReportFunctions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelCrossReportFunctions.Controls.Add(Me.ButtonCloneTreeViewVariabiliCross)
        Me.PanelCrossReportFunctions.Controls.Add(Me.ButtonEditCrossComponent)
        Me.PanelCrossReportFunctions.Controls.Add(Me.TreeViewVariabiliCross)
        Me.PanelCrossReportFunctions.Controls.Add(Me.Label1)
        Me.PanelCrossReportFunctions.Controls.Add(Me.ButtonMoveUpTreeViewVariabiliCross)
        Me.PanelCrossReportFunctions.Controls.Add(Me.ButtonAddTreeViewVariabiliCross)
        Me.PanelCrossReportFunctions.Controls.Add(Me.ButtonRemoveTreeViewVariabiliCross)
        Me.PanelCrossReportFunctions.Controls.Add(Me.ButtonMoveDownTreeViewVariabiliCross)
        Me.PanelCrossReportFunctions.Controls.Add(Me.ControlloNodiAlbero4)
        Me.PanelCrossReportFunctions.Location = New System.Drawing.Point(284, 245)
        Me.PanelCrossReportFunctions.Name = "PanelCrossReportFunctions"
        Me.PanelCrossReportFunctions.Size = New System.Drawing.Size(230, 118)
        Me.PanelCrossReportFunctions.TabIndex = 231
        '
        'ButtonCloneTreeViewVariabiliCross
        '
        Me.ButtonCloneTreeViewVariabiliCross.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneTreeViewVariabiliCross.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCloneTreeViewVariabiliCross.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCloneTreeViewVariabiliCross.Location = New System.Drawing.Point(113, 94)
        Me.ButtonCloneTreeViewVariabiliCross.Name = "ButtonCloneTreeViewVariabiliCross"
        Me.ButtonCloneTreeViewVariabiliCross.Size = New System.Drawing.Size(42, 20)
        Me.ButtonCloneTreeViewVariabiliCross.TabIndex = 249
        Me.ButtonCloneTreeViewVariabiliCross.Text = "Clone"
        Me.ButtonCloneTreeViewVariabiliCross.UseVisualStyleBackColor = True
        '
        'ButtonEditCrossComponent
        '
        Me.ButtonEditCrossComponent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEditCrossComponent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEditCrossComponent.Location = New System.Drawing.Point(22, 94)
        Me.ButtonEditCrossComponent.Name = "ButtonEditCrossComponent"
        Me.ButtonEditCrossComponent.Size = New System.Drawing.Size(35, 20)
        Me.ButtonEditCrossComponent.TabIndex = 244
        Me.ButtonEditCrossComponent.Text = "Edit"
        '
        'ButtonMoveUpTreeViewVariabiliCross
        '
        Me.ButtonMoveUpTreeViewVariabiliCross.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveUpTreeViewVariabiliCross.Image = CType(resources.GetObject("ButtonMoveUpTreeViewVariabiliCross.Image"), System.Drawing.Image)
        Me.ButtonMoveUpTreeViewVariabiliCross.Location = New System.Drawing.Point(206, 37)
        Me.ButtonMoveUpTreeViewVariabiliCross.Name = "ButtonMoveUpTreeViewVariabiliCross"
        Me.ButtonMoveUpTreeViewVariabiliCross.Size = New System.Drawing.Size(20, 18)
        Me.ButtonMoveUpTreeViewVariabiliCross.TabIndex = 214
        Me.ButtonMoveUpTreeViewVariabiliCross.TabStop = False
        '
        'ButtonAddTreeViewVariabiliCross
        '
        Me.ButtonAddTreeViewVariabiliCross.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.ButtonAddTreeViewVariabiliCross.Image = CType(resources.GetObject("ButtonAddTreeViewVariabiliCross.Image"), System.Drawing.Image)
        Me.ButtonAddTreeViewVariabiliCross.Location = New System.Drawing.Point(0, 44)
        Me.ButtonAddTreeViewVariabiliCross.Name = "ButtonAddTreeViewVariabiliCross"
        Me.ButtonAddTreeViewVariabiliCross.Size = New System.Drawing.Size(22, 24)
        Me.ButtonAddTreeViewVariabiliCross.TabIndex = 228
        Me.ButtonAddTreeViewVariabiliCross.TabStop = False
        '
        'ButtonRemoveTreeViewVariabiliCross
        '
        Me.ButtonRemoveTreeViewVariabiliCross.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveTreeViewVariabiliCross.Location = New System.Drawing.Point(57, 94)
        Me.ButtonRemoveTreeViewVariabiliCross.Name = "ButtonRemoveTreeViewVariabiliCross"
        Me.ButtonRemoveTreeViewVariabiliCross.Size = New System.Drawing.Size(56, 20)
        Me.ButtonRemoveTreeViewVariabiliCross.TabIndex = 202
        Me.ButtonRemoveTreeViewVariabiliCross.Text = "Remove"
        '
        'ButtonMoveDownTreeViewVariabiliCross
        '
        Me.ButtonMoveDownTreeViewVariabiliCross.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonMoveDownTreeViewVariabiliCross.Image = CType(resources.GetObject("ButtonMoveDownTreeViewVariabiliCross.Image"), System.Drawing.Image)
        Me.ButtonMoveDownTreeViewVariabiliCross.Location = New System.Drawing.Point(206, 55)
        Me.ButtonMoveDownTreeViewVariabiliCross.Name = "ButtonMoveDownTreeViewVariabiliCross"
        Me.ButtonMoveDownTreeViewVariabiliCross.Size = New System.Drawing.Size(20, 18)
        Me.ButtonMoveDownTreeViewVariabiliCross.TabIndex = 213
        Me.ButtonMoveDownTreeViewVariabiliCross.TabStop = False
        '
        'ControlloNodiAlbero4
        '
        Me.ControlloNodiAlbero4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlbero4.Location = New System.Drawing.Point(160, 90)
        Me.ControlloNodiAlbero4.MaxLivelloRaggiunto = 0
        Me.ControlloNodiAlbero4.Name = "ControlloNodiAlbero4"
        Me.ControlloNodiAlbero4.NumeroLivelli = 1
        Me.ControlloNodiAlbero4.Size = New System.Drawing.Size(48, 28)
        Me.ControlloNodiAlbero4.TabIndex = 245
        Me.ControlloNodiAlbero4.TreeView = Me.TreeViewVariabiliCross
        '
        'TreeViewMeasures
        '
        Me.TreeViewMeasures.AllowDrop = True
        Me.TreeViewMeasures.BackColor = System.Drawing.Color.White
        Me.TreeViewMeasures.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewMeasures.ContextMenuStrip = Me.ContextMenuStripObjects
        Me.TreeViewMeasures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewMeasures.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewMeasures.HideSelection = False
        Me.TreeViewMeasures.ItemHeight = 18
        Me.TreeViewMeasures.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewMeasures.Name = "TreeViewMeasures"
        Me.TreeViewMeasures.Size = New System.Drawing.Size(344, 95)
        Me.TreeViewMeasures.TabIndex = 238
        '
        'ContextMenuStripObjects
        '
        Me.ContextMenuStripObjects.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSortAlphabetically, Me.ToolStripMenuItemSortAccordingFieldOrdinals})
        Me.ContextMenuStripObjects.Name = "ContextMenuStripObjectWindow"
        Me.ContextMenuStripObjects.Size = New System.Drawing.Size(218, 48)
        '
        'ToolStripMenuItemSortAlphabetically
        '
        Me.ToolStripMenuItemSortAlphabetically.Name = "ToolStripMenuItemSortAlphabetically"
        Me.ToolStripMenuItemSortAlphabetically.Size = New System.Drawing.Size(217, 22)
        Me.ToolStripMenuItemSortAlphabetically.Text = "Sort Alphabetically"
        '
        'ToolStripMenuItemSortAccordingFieldOrdinals
        '
        Me.ToolStripMenuItemSortAccordingFieldOrdinals.Name = "ToolStripMenuItemSortAccordingFieldOrdinals"
        Me.ToolStripMenuItemSortAccordingFieldOrdinals.Size = New System.Drawing.Size(217, 22)
        Me.ToolStripMenuItemSortAccordingFieldOrdinals.Text = "Sort according field ordinals"
        '
        'TreeViewValueStacks
        '
        Me.TreeViewValueStacks.AllowDrop = True
        Me.TreeViewValueStacks.BackColor = System.Drawing.Color.White
        Me.TreeViewValueStacks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewValueStacks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewValueStacks.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewValueStacks.HideSelection = False
        Me.TreeViewValueStacks.ItemHeight = 18
        Me.TreeViewValueStacks.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewValueStacks.Name = "TreeViewValueStacks"
        Me.TreeViewValueStacks.Size = New System.Drawing.Size(344, 95)
        Me.TreeViewValueStacks.TabIndex = 242
        '
        'TreeViewGridFunctions
        '
        Me.TreeViewGridFunctions.AllowDrop = True
        Me.TreeViewGridFunctions.BackColor = System.Drawing.Color.White
        Me.TreeViewGridFunctions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewGridFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewGridFunctions.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewGridFunctions.HideSelection = False
        Me.TreeViewGridFunctions.ItemHeight = 18
        Me.TreeViewGridFunctions.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewGridFunctions.Name = "TreeViewGridFunctions"
        Me.TreeViewGridFunctions.Size = New System.Drawing.Size(344, 95)
        Me.TreeViewGridFunctions.TabIndex = 243
        '
        'ButtonDeleteRepositoryRecords
        '
        Me.ButtonDeleteRepositoryRecords.Location = New System.Drawing.Point(80, 138)
        Me.ButtonDeleteRepositoryRecords.Name = "ButtonDeleteRepositoryRecords"
        Me.ButtonDeleteRepositoryRecords.Size = New System.Drawing.Size(43, 22)
        Me.ButtonDeleteRepositoryRecords.TabIndex = 2
        Me.ButtonDeleteRepositoryRecords.Text = "Erase"
        Me.ButtonDeleteRepositoryRecords.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ButtonBuildDisconnected)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 65)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(151, 104)
        Me.GroupBox5.TabIndex = 303
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "(Re)Generation using stored records"
        '
        'TabControlOggettiReport
        '
        Me.TabControlOggettiReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlOggettiReport.Controls.Add(Me.TabPageDimensions)
        Me.TabControlOggettiReport.Controls.Add(Me.TabPageMeasures)
        Me.TabControlOggettiReport.Controls.Add(Me.TabPageValueStacks)
        Me.TabControlOggettiReport.Controls.Add(Me.TabPageGridFunctions)
        Me.TabControlOggettiReport.Location = New System.Drawing.Point(69, 19)
        Me.TabControlOggettiReport.Name = "TabControlOggettiReport"
        Me.TabControlOggettiReport.SelectedIndex = 0
        Me.TabControlOggettiReport.Size = New System.Drawing.Size(352, 121)
        Me.TabControlOggettiReport.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControlOggettiReport.TabIndex = 238
        '
        'TabPageDimensions
        '
        Me.TabPageDimensions.BackColor = System.Drawing.Color.Transparent
        Me.TabPageDimensions.Controls.Add(Me.TreeViewDimensions)
        Me.TabPageDimensions.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDimensions.Name = "TabPageDimensions"
        Me.TabPageDimensions.Size = New System.Drawing.Size(344, 95)
        Me.TabPageDimensions.TabIndex = 0
        Me.TabPageDimensions.Text = "Dimensions"
        Me.TabPageDimensions.UseVisualStyleBackColor = True
        '
        'TreeViewDimensions
        '
        Me.TreeViewDimensions.AllowDrop = True
        Me.TreeViewDimensions.BackColor = System.Drawing.Color.White
        Me.TreeViewDimensions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeViewDimensions.ContextMenuStrip = Me.ContextMenuStripObjects
        Me.TreeViewDimensions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewDimensions.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeViewDimensions.HideSelection = False
        Me.TreeViewDimensions.ItemHeight = 18
        Me.TreeViewDimensions.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewDimensions.Name = "TreeViewDimensions"
        Me.TreeViewDimensions.Size = New System.Drawing.Size(344, 95)
        Me.TreeViewDimensions.TabIndex = 194
        '
        'TabPageMeasures
        '
        Me.TabPageMeasures.BackColor = System.Drawing.Color.Transparent
        Me.TabPageMeasures.Controls.Add(Me.TreeViewMeasures)
        Me.TabPageMeasures.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMeasures.Name = "TabPageMeasures"
        Me.TabPageMeasures.Size = New System.Drawing.Size(344, 95)
        Me.TabPageMeasures.TabIndex = 1
        Me.TabPageMeasures.Text = "Measures"
        Me.TabPageMeasures.UseVisualStyleBackColor = True
        '
        'TabPageValueStacks
        '
        Me.TabPageValueStacks.BackColor = System.Drawing.Color.Transparent
        Me.TabPageValueStacks.Controls.Add(Me.TreeViewValueStacks)
        Me.TabPageValueStacks.Location = New System.Drawing.Point(4, 22)
        Me.TabPageValueStacks.Name = "TabPageValueStacks"
        Me.TabPageValueStacks.Size = New System.Drawing.Size(344, 95)
        Me.TabPageValueStacks.TabIndex = 2
        Me.TabPageValueStacks.Text = "Stacks"
        Me.TabPageValueStacks.UseVisualStyleBackColor = True
        '
        'TabPageGridFunctions
        '
        Me.TabPageGridFunctions.Controls.Add(Me.TreeViewGridFunctions)
        Me.TabPageGridFunctions.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGridFunctions.Name = "TabPageGridFunctions"
        Me.TabPageGridFunctions.Size = New System.Drawing.Size(344, 95)
        Me.TabPageGridFunctions.TabIndex = 3
        Me.TabPageGridFunctions.Text = "Grid Functions"
        Me.TabPageGridFunctions.UseVisualStyleBackColor = True
        '
        'ButtonStop
        '
        Me.ButtonStop.Location = New System.Drawing.Point(64, 214)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(52, 22)
        Me.ButtonStop.TabIndex = 308
        Me.ButtonStop.Text = "Stop"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ButtonEditViewDataSource)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 261)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(136, 59)
        Me.GroupBox3.TabIndex = 288
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Embedded Data Source"
        '
        'ButtonEditViewDataSource
        '
        Me.ButtonEditViewDataSource.Image = CType(resources.GetObject("ButtonEditViewDataSource.Image"), System.Drawing.Image)
        Me.ButtonEditViewDataSource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEditViewDataSource.Location = New System.Drawing.Point(8, 20)
        Me.ButtonEditViewDataSource.Name = "ButtonEditViewDataSource"
        Me.ButtonEditViewDataSource.Size = New System.Drawing.Size(87, 28)
        Me.ButtonEditViewDataSource.TabIndex = 289
        Me.ButtonEditViewDataSource.Text = "Edit / View"
        Me.ButtonEditViewDataSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonEditViewDataSource.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay)
        Me.GroupBox4.Location = New System.Drawing.Point(7, 166)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(135, 86)
        Me.GroupBox4.TabIndex = 302
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Generation"
        '
        'TabPageDisconnectedDesign
        '
        Me.TabPageDisconnectedDesign.Controls.Add(Me.LabelNumberOfRecordsInRepository)
        Me.TabPageDisconnectedDesign.Controls.Add(Me.Label13)
        Me.TabPageDisconnectedDesign.Controls.Add(Me.GroupBox5)
        Me.TabPageDisconnectedDesign.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDisconnectedDesign.Name = "TabPageDisconnectedDesign"
        Me.TabPageDisconnectedDesign.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDisconnectedDesign.Size = New System.Drawing.Size(161, 509)
        Me.TabPageDisconnectedDesign.TabIndex = 1
        Me.TabPageDisconnectedDesign.Text = "Unplugged"
        Me.TabPageDisconnectedDesign.UseVisualStyleBackColor = True
        '
        'LabelNumberOfRecordsInRepository
        '
        Me.LabelNumberOfRecordsInRepository.AutoSize = True
        Me.LabelNumberOfRecordsInRepository.Location = New System.Drawing.Point(13, 30)
        Me.LabelNumberOfRecordsInRepository.Name = "LabelNumberOfRecordsInRepository"
        Me.LabelNumberOfRecordsInRepository.Size = New System.Drawing.Size(13, 13)
        Me.LabelNumberOfRecordsInRepository.TabIndex = 305
        Me.LabelNumberOfRecordsInRepository.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(109, 13)
        Me.Label13.TabIndex = 304
        Me.Label13.Text = "Records in repository:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(2, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 13)
        Me.Label6.TabIndex = 305
        Me.Label6.Text = "Max # records:"
        '
        'TabControlPannelloComando
        '
        Me.TabControlPannelloComando.Controls.Add(Me.TabPageConnectedDesign)
        Me.TabControlPannelloComando.Controls.Add(Me.TabPageDisconnectedDesign)
        Me.TabControlPannelloComando.Location = New System.Drawing.Point(0, 3)
        Me.TabControlPannelloComando.Name = "TabControlPannelloComando"
        Me.TabControlPannelloComando.SelectedIndex = 0
        Me.TabControlPannelloComando.Size = New System.Drawing.Size(169, 535)
        Me.TabControlPannelloComando.TabIndex = 309
        '
        'TabPageConnectedDesign
        '
        Me.TabPageConnectedDesign.Controls.Add(Me.GroupBox1)
        Me.TabPageConnectedDesign.Location = New System.Drawing.Point(4, 22)
        Me.TabPageConnectedDesign.Name = "TabPageConnectedDesign"
        Me.TabPageConnectedDesign.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageConnectedDesign.Size = New System.Drawing.Size(161, 509)
        Me.TabPageConnectedDesign.TabIndex = 0
        Me.TabPageConnectedDesign.Text = "Plugged"
        Me.TabPageConnectedDesign.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.PanelSamplingRate)
        Me.GroupBox1.Controls.Add(Me.ButtonStop)
        Me.GroupBox1.Controls.Add(Me.CheckBoxRandomSample)
        Me.GroupBox1.Controls.Add(Me.RadioButtonFullReport)
        Me.GroupBox1.Controls.Add(Me.NumericTextBoxMaxNumberRecordsProcessed)
        Me.GroupBox1.Controls.Add(Me.RadioButtonPreviewReport)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(152, 497)
        Me.GroupBox1.TabIndex = 218
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Working mode"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 307
        Me.Label10.Text = "Max # records:"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(7, 71)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 306
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(7, 21)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 305
        Me.PictureBox1.TabStop = False
        '
        'PanelSamplingRate
        '
        Me.PanelSamplingRate.Controls.Add(Me.Label7)
        Me.PanelSamplingRate.Controls.Add(Me.Label8)
        Me.PanelSamplingRate.Controls.Add(Me.MyNumeric_UpDownSamplingRate)
        Me.PanelSamplingRate.Location = New System.Drawing.Point(6, 113)
        Me.PanelSamplingRate.Name = "PanelSamplingRate"
        Me.PanelSamplingRate.Size = New System.Drawing.Size(140, 28)
        Me.PanelSamplingRate.TabIndex = 303
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(2, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Sampling rate:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(124, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "%"
        '
        'MyNumeric_UpDownSamplingRate
        '
        Me.MyNumeric_UpDownSamplingRate.Location = New System.Drawing.Point(79, 5)
        Me.MyNumeric_UpDownSamplingRate.Name = "MyNumeric_UpDownSamplingRate"
        Me.MyNumeric_UpDownSamplingRate.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownSamplingRate.TabIndex = 14
        Me.MyNumeric_UpDownSamplingRate.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'CheckBoxRandomSample
        '
        Me.CheckBoxRandomSample.AutoSize = True
        Me.CheckBoxRandomSample.Location = New System.Drawing.Point(7, 96)
        Me.CheckBoxRandomSample.Name = "CheckBoxRandomSample"
        Me.CheckBoxRandomSample.Size = New System.Drawing.Size(134, 17)
        Me.CheckBoxRandomSample.TabIndex = 304
        Me.CheckBoxRandomSample.Text = "Take a random sample"
        Me.CheckBoxRandomSample.UseVisualStyleBackColor = True
        '
        'RadioButtonFullReport
        '
        Me.RadioButtonFullReport.Location = New System.Drawing.Point(34, 70)
        Me.RadioButtonFullReport.Name = "RadioButtonFullReport"
        Me.RadioButtonFullReport.Size = New System.Drawing.Size(119, 20)
        Me.RadioButtonFullReport.TabIndex = 0
        Me.RadioButtonFullReport.Text = "Use ALL records"
        '
        'RadioButtonPreviewReport
        '
        Me.RadioButtonPreviewReport.Location = New System.Drawing.Point(33, 20)
        Me.RadioButtonPreviewReport.Name = "RadioButtonPreviewReport"
        Me.RadioButtonPreviewReport.Size = New System.Drawing.Size(112, 20)
        Me.RadioButtonPreviewReport.TabIndex = 1
        Me.RadioButtonPreviewReport.Text = "Use a few records"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LabelNumberOfRecordsRepository_Plugged)
        Me.GroupBox2.Controls.Add(Me.PanelSamplingRate_Repository)
        Me.GroupBox2.Controls.Add(Me.CheckBoxRandomSample_Repository)
        Me.GroupBox2.Controls.Add(Me.ButtonStoreRecordsForUnpluggedDesign)
        Me.GroupBox2.Controls.Add(Me.ButtonDeleteRepositoryRecords)
        Me.GroupBox2.Controls.Add(Me.NumericTextBoxMaxNumberOfRecords_Repository)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 324)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(140, 169)
        Me.GroupBox2.TabIndex = 309
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Record Repository for Unplugged Design"
        '
        'LabelNumberOfRecordsRepository_Plugged
        '
        Me.LabelNumberOfRecordsRepository_Plugged.AutoSize = True
        Me.LabelNumberOfRecordsRepository_Plugged.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LabelNumberOfRecordsRepository_Plugged.Location = New System.Drawing.Point(5, 143)
        Me.LabelNumberOfRecordsRepository_Plugged.Name = "LabelNumberOfRecordsRepository_Plugged"
        Me.LabelNumberOfRecordsRepository_Plugged.Size = New System.Drawing.Size(13, 13)
        Me.LabelNumberOfRecordsRepository_Plugged.TabIndex = 309
        Me.LabelNumberOfRecordsRepository_Plugged.Text = "0"
        '
        'PanelSamplingRate_Repository
        '
        Me.PanelSamplingRate_Repository.Controls.Add(Me.Label11)
        Me.PanelSamplingRate_Repository.Controls.Add(Me.Label12)
        Me.PanelSamplingRate_Repository.Controls.Add(Me.MyNumeric_UpDownSamplingRate_Repository)
        Me.PanelSamplingRate_Repository.Location = New System.Drawing.Point(0, 101)
        Me.PanelSamplingRate_Repository.Name = "PanelSamplingRate_Repository"
        Me.PanelSamplingRate_Repository.Size = New System.Drawing.Size(140, 28)
        Me.PanelSamplingRate_Repository.TabIndex = 307
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(2, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Sampling rate:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(124, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "%"
        '
        'MyNumeric_UpDownSamplingRate_Repository
        '
        Me.MyNumeric_UpDownSamplingRate_Repository.Location = New System.Drawing.Point(79, 5)
        Me.MyNumeric_UpDownSamplingRate_Repository.Name = "MyNumeric_UpDownSamplingRate_Repository"
        Me.MyNumeric_UpDownSamplingRate_Repository.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownSamplingRate_Repository.TabIndex = 14
        Me.MyNumeric_UpDownSamplingRate_Repository.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'CheckBoxRandomSample_Repository
        '
        Me.CheckBoxRandomSample_Repository.AutoSize = True
        Me.CheckBoxRandomSample_Repository.Location = New System.Drawing.Point(5, 84)
        Me.CheckBoxRandomSample_Repository.Name = "CheckBoxRandomSample_Repository"
        Me.CheckBoxRandomSample_Repository.Size = New System.Drawing.Size(134, 17)
        Me.CheckBoxRandomSample_Repository.TabIndex = 308
        Me.CheckBoxRandomSample_Repository.Text = "Take a random sample"
        Me.CheckBoxRandomSample_Repository.UseVisualStyleBackColor = True
        '
        'ButtonStoreRecordsForUnpluggedDesign
        '
        Me.ButtonStoreRecordsForUnpluggedDesign.Location = New System.Drawing.Point(4, 33)
        Me.ButtonStoreRecordsForUnpluggedDesign.Name = "ButtonStoreRecordsForUnpluggedDesign"
        Me.ButtonStoreRecordsForUnpluggedDesign.Size = New System.Drawing.Size(43, 22)
        Me.ButtonStoreRecordsForUnpluggedDesign.TabIndex = 306
        Me.ButtonStoreRecordsForUnpluggedDesign.Text = "Store"
        Me.ButtonStoreRecordsForUnpluggedDesign.UseVisualStyleBackColor = True
        '
        'ButtonReportOptions
        '
        Me.ButtonReportOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonReportOptions.Location = New System.Drawing.Point(104, 547)
        Me.ButtonReportOptions.Name = "ButtonReportOptions"
        Me.ButtonReportOptions.Size = New System.Drawing.Size(52, 22)
        Me.ButtonReportOptions.TabIndex = 305
        Me.ButtonReportOptions.Text = "Options"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(172, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBoxObjects)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox6)
        Me.SplitContainer1.Size = New System.Drawing.Size(533, 602)
        Me.SplitContainer1.SplitterDistance = 148
        Me.SplitContainer1.TabIndex = 307
        '
        'GroupBoxObjects
        '
        Me.GroupBoxObjects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxObjects.Controls.Add(Me.ButtonHowTo)
        Me.GroupBoxObjects.Controls.Add(Me.ControlloNodiAlbero1)
        Me.GroupBoxObjects.Controls.Add(Me.ButtonCloneObject)
        Me.GroupBoxObjects.Controls.Add(Me.ButtonNewObject)
        Me.GroupBoxObjects.Controls.Add(Me.ButtonEditObject)
        Me.GroupBoxObjects.Controls.Add(Me.ButtonRemoveObject)
        Me.GroupBoxObjects.Controls.Add(Me.TabControlOggettiReport)
        Me.GroupBoxObjects.Location = New System.Drawing.Point(3, 5)
        Me.GroupBoxObjects.Name = "GroupBoxObjects"
        Me.GroupBoxObjects.Size = New System.Drawing.Size(530, 145)
        Me.GroupBoxObjects.TabIndex = 286
        Me.GroupBoxObjects.TabStop = False
        Me.GroupBoxObjects.Text = "Available Universe Objects (open context menu to order)"
        '
        'ButtonHowTo
        '
        Me.ButtonHowTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHowTo.Image = CType(resources.GetObject("ButtonHowTo.Image"), System.Drawing.Image)
        Me.ButtonHowTo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonHowTo.Location = New System.Drawing.Point(455, 11)
        Me.ButtonHowTo.Name = "ButtonHowTo"
        Me.ButtonHowTo.Size = New System.Drawing.Size(64, 24)
        Me.ButtonHowTo.TabIndex = 285
        Me.ButtonHowTo.Text = "How to"
        Me.ButtonHowTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ControlloNodiAlbero1
        '
        Me.ControlloNodiAlbero1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlbero1.BackColor = System.Drawing.SystemColors.Control
        Me.ControlloNodiAlbero1.Location = New System.Drawing.Point(376, 11)
        Me.ControlloNodiAlbero1.MaxLivelloRaggiunto = 0
        Me.ControlloNodiAlbero1.Name = "ControlloNodiAlbero1"
        Me.ControlloNodiAlbero1.NumeroLivelli = 1
        Me.ControlloNodiAlbero1.Size = New System.Drawing.Size(50, 28)
        Me.ControlloNodiAlbero1.TabIndex = 239
        Me.ControlloNodiAlbero1.TreeView = Me.TreeViewDimensions
        '
        'ButtonCloneObject
        '
        Me.ButtonCloneObject.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCloneObject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCloneObject.Location = New System.Drawing.Point(9, 83)
        Me.ButtonCloneObject.Name = "ButtonCloneObject"
        Me.ButtonCloneObject.Size = New System.Drawing.Size(54, 22)
        Me.ButtonCloneObject.TabIndex = 243
        Me.ButtonCloneObject.Text = "Clone"
        Me.ButtonCloneObject.UseVisualStyleBackColor = True
        '
        'ButtonNewObject
        '
        Me.ButtonNewObject.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonNewObject.Location = New System.Drawing.Point(9, 37)
        Me.ButtonNewObject.Name = "ButtonNewObject"
        Me.ButtonNewObject.Size = New System.Drawing.Size(54, 22)
        Me.ButtonNewObject.TabIndex = 240
        Me.ButtonNewObject.Text = "New"
        Me.ButtonNewObject.UseVisualStyleBackColor = True
        '
        'ButtonEditObject
        '
        Me.ButtonEditObject.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonEditObject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonEditObject.Location = New System.Drawing.Point(9, 60)
        Me.ButtonEditObject.Name = "ButtonEditObject"
        Me.ButtonEditObject.Size = New System.Drawing.Size(54, 22)
        Me.ButtonEditObject.TabIndex = 241
        Me.ButtonEditObject.Text = "Edit"
        Me.ButtonEditObject.UseVisualStyleBackColor = True
        '
        'ButtonRemoveObject
        '
        Me.ButtonRemoveObject.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonRemoveObject.Location = New System.Drawing.Point(9, 106)
        Me.ButtonRemoveObject.Name = "ButtonRemoveObject"
        Me.ButtonRemoveObject.Size = New System.Drawing.Size(54, 22)
        Me.ButtonRemoveObject.TabIndex = 242
        Me.ButtonRemoveObject.Text = "Dispose"
        Me.ButtonRemoveObject.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.PanelOggetti)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(527, 443)
        Me.GroupBox6.TabIndex = 287
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Report Objects (open context menu to order)"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.ButtonReportOptions)
        Me.Panel2.Controls.Add(Me.CheckBoxKeepOpen)
        Me.Panel2.Controls.Add(Me.TabControlPannelloComando)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(169, 602)
        Me.Panel2.TabIndex = 308
        '
        'CheckBoxKeepOpen
        '
        Me.CheckBoxKeepOpen.AutoSize = True
        Me.CheckBoxKeepOpen.Location = New System.Drawing.Point(13, 550)
        Me.CheckBoxKeepOpen.Name = "CheckBoxKeepOpen"
        Me.CheckBoxKeepOpen.Size = New System.Drawing.Size(78, 17)
        Me.CheckBoxKeepOpen.TabIndex = 310
        Me.CheckBoxKeepOpen.Text = "Keep open"
        Me.CheckBoxKeepOpen.UseVisualStyleBackColor = True
        '
        'ReportGridDesignerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "ReportGridDesignerControl"
        Me.Size = New System.Drawing.Size(705, 602)
        Me.PanelHorizontalSection.ResumeLayout(False)
        Me.PanelHorizontalSection.PerformLayout()
        Me.ContextMenuStripObjectWindow.ResumeLayout(False)
        Me.PanelVerticalSection.ResumeLayout(False)
        Me.PanelVerticalSection.PerformLayout()
        Me.PanelOggetti.ResumeLayout(False)
        Me.PanelOggetti.PerformLayout()
        Me.PanelColumnDimensions.ResumeLayout(False)
        Me.PanelColumnDimensions.PerformLayout()
        Me.PanelRowDimensions.ResumeLayout(False)
        Me.PanelRowDimensions.PerformLayout()
        Me.PanelCrossReportFunctions.ResumeLayout(False)
        Me.PanelCrossReportFunctions.PerformLayout()
        Me.ContextMenuStripObjects.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.TabControlOggettiReport.ResumeLayout(False)
        Me.TabPageDimensions.ResumeLayout(False)
        Me.TabPageMeasures.ResumeLayout(False)
        Me.TabPageValueStacks.ResumeLayout(False)
        Me.TabPageGridFunctions.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPageDisconnectedDesign.ResumeLayout(False)
        Me.TabPageDisconnectedDesign.PerformLayout()
        Me.TabControlPannelloComando.ResumeLayout(False)
        Me.TabPageConnectedDesign.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSamplingRate.ResumeLayout(False)
        Me.PanelSamplingRate.PerformLayout()
        CType(Me.MyNumeric_UpDownSamplingRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PanelSamplingRate_Repository.ResumeLayout(False)
        Me.PanelSamplingRate_Repository.PerformLayout()
        CType(Me.MyNumeric_UpDownSamplingRate_Repository, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBoxObjects.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class

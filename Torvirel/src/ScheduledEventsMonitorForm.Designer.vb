<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduledEventsMonitorForm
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata solo in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScheduledEventsMonitorForm))
        Me.CheckBoxSuspend = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ExecuteCurrent = New System.Windows.Forms.Button()
        Me.ExecuteAll = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ButtonDontExecuteCurrent = New System.Windows.Forms.Button()
        Me.ButtonDontExecuteAll = New System.Windows.Forms.Button()
        Me.ControlloNodiAlberoDailySkipped = New AppBasics.ControlloNodiAlbero()
        Me.TreeViewSkippedEvents = New System.Windows.Forms.TreeView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ControlloNodiAlberoDaily = New AppBasics.ControlloNodiAlbero()
        Me.TreeViewScheduledEvents = New System.Windows.Forms.TreeView()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ButtonLoseMemoryCurrent = New System.Windows.Forms.Button()
        Me.ButtonLoseMemoryAll = New System.Windows.Forms.Button()
        Me.PictureBoxActivated = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNotActivated = New System.Windows.Forms.PictureBox()
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageDailyEvents = New System.Windows.Forms.TabPage()
        Me.TabPageTriggerEvents = New System.Windows.Forms.TabPage()
        Me.ControlloNodiAlberoTriggered = New AppBasics.ControlloNodiAlbero()
        Me.TreeViewTriggeredEvents = New System.Windows.Forms.TreeView()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.ButtonExecuteCurrentTriggered = New System.Windows.Forms.Button()
        Me.ButtonExecuteAllTriggered = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxEnableLogFile = New System.Windows.Forms.CheckBox()
        Me.ButtonBrowseLogFile = New System.Windows.Forms.Button()
        Me.TextBoxFileLogFile = New System.Windows.Forms.TextBox()
        Me.PanelLog = New System.Windows.Forms.Panel()
        Me.ButtonViewLogFile = New System.Windows.Forms.Button()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.PictureBoxActivated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNotActivated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageDailyEvents.SuspendLayout()
        Me.TabPageTriggerEvents.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PanelLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxSuspend
        '
        Me.CheckBoxSuspend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxSuspend.Location = New System.Drawing.Point(45, 183)
        Me.CheckBoxSuspend.Name = "CheckBoxSuspend"
        Me.CheckBoxSuspend.Size = New System.Drawing.Size(80, 19)
        Me.CheckBoxSuspend.TabIndex = 197
        Me.CheckBoxSuspend.Text = "Suspend"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.ExecuteCurrent)
        Me.GroupBox4.Controls.Add(Me.ExecuteAll)
        Me.GroupBox4.Location = New System.Drawing.Point(303, 104)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(142, 50)
        Me.GroupBox4.TabIndex = 194
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Execute now"
        '
        'ExecuteCurrent
        '
        Me.ExecuteCurrent.Location = New System.Drawing.Point(10, 18)
        Me.ExecuteCurrent.Name = "ExecuteCurrent"
        Me.ExecuteCurrent.Size = New System.Drawing.Size(58, 23)
        Me.ExecuteCurrent.TabIndex = 190
        Me.ExecuteCurrent.Text = "Current"
        '
        'ExecuteAll
        '
        Me.ExecuteAll.Location = New System.Drawing.Point(74, 18)
        Me.ExecuteAll.Name = "ExecuteAll"
        Me.ExecuteAll.Size = New System.Drawing.Size(58, 23)
        Me.ExecuteAll.TabIndex = 191
        Me.ExecuteAll.Text = "All"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.ButtonDontExecuteCurrent)
        Me.GroupBox5.Controls.Add(Me.ButtonDontExecuteAll)
        Me.GroupBox5.Location = New System.Drawing.Point(453, 104)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(142, 50)
        Me.GroupBox5.TabIndex = 195
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Mark as executed"
        '
        'ButtonDontExecuteCurrent
        '
        Me.ButtonDontExecuteCurrent.Location = New System.Drawing.Point(10, 18)
        Me.ButtonDontExecuteCurrent.Name = "ButtonDontExecuteCurrent"
        Me.ButtonDontExecuteCurrent.Size = New System.Drawing.Size(58, 23)
        Me.ButtonDontExecuteCurrent.TabIndex = 190
        Me.ButtonDontExecuteCurrent.Text = "Current"
        '
        'ButtonDontExecuteAll
        '
        Me.ButtonDontExecuteAll.Location = New System.Drawing.Point(74, 18)
        Me.ButtonDontExecuteAll.Name = "ButtonDontExecuteAll"
        Me.ButtonDontExecuteAll.Size = New System.Drawing.Size(58, 23)
        Me.ButtonDontExecuteAll.TabIndex = 191
        Me.ButtonDontExecuteAll.Text = "All"
        '
        'ControlloNodiAlberoDailySkipped
        '
        Me.ControlloNodiAlberoDailySkipped.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlberoDailySkipped.Location = New System.Drawing.Point(601, 117)
        Me.ControlloNodiAlberoDailySkipped.MaxLivelloRaggiunto = 1
        Me.ControlloNodiAlberoDailySkipped.Name = "ControlloNodiAlberoDailySkipped"
        Me.ControlloNodiAlberoDailySkipped.NumeroLivelli = 2
        Me.ControlloNodiAlberoDailySkipped.Size = New System.Drawing.Size(44, 28)
        Me.ControlloNodiAlberoDailySkipped.TabIndex = 247
        Me.ControlloNodiAlberoDailySkipped.TreeView = Me.TreeViewSkippedEvents
        '
        'TreeViewSkippedEvents
        '
        Me.TreeViewSkippedEvents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewSkippedEvents.BackColor = System.Drawing.Color.Ivory
        Me.TreeViewSkippedEvents.HideSelection = False
        Me.TreeViewSkippedEvents.Location = New System.Drawing.Point(12, 18)
        Me.TreeViewSkippedEvents.Name = "TreeViewSkippedEvents"
        Me.TreeViewSkippedEvents.Size = New System.Drawing.Size(620, 83)
        Me.TreeViewSkippedEvents.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TreeViewSkippedEvents)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(642, 113)
        Me.GroupBox3.TabIndex = 189
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Today Skipped"
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 498)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(684, 3)
        Me.Splitter1.TabIndex = 342
        Me.Splitter1.TabStop = False
        '
        'ControlloNodiAlberoDaily
        '
        Me.ControlloNodiAlberoDaily.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlberoDaily.Location = New System.Drawing.Point(601, 173)
        Me.ControlloNodiAlberoDaily.MaxLivelloRaggiunto = 1
        Me.ControlloNodiAlberoDaily.Name = "ControlloNodiAlberoDaily"
        Me.ControlloNodiAlberoDaily.NumeroLivelli = 2
        Me.ControlloNodiAlberoDaily.Size = New System.Drawing.Size(44, 28)
        Me.ControlloNodiAlberoDaily.TabIndex = 246
        Me.ControlloNodiAlberoDaily.TreeView = Me.TreeViewScheduledEvents
        '
        'TreeViewScheduledEvents
        '
        Me.TreeViewScheduledEvents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewScheduledEvents.BackColor = System.Drawing.Color.Ivory
        Me.TreeViewScheduledEvents.Location = New System.Drawing.Point(12, 20)
        Me.TreeViewScheduledEvents.Name = "TreeViewScheduledEvents"
        Me.TreeViewScheduledEvents.Size = New System.Drawing.Size(620, 129)
        Me.TreeViewScheduledEvents.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.ButtonLoseMemoryCurrent)
        Me.GroupBox6.Controls.Add(Me.ButtonLoseMemoryAll)
        Me.GroupBox6.Location = New System.Drawing.Point(381, 160)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(216, 50)
        Me.GroupBox6.TabIndex = 196
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Lose Memory of Events Executed Today"
        '
        'ButtonLoseMemoryCurrent
        '
        Me.ButtonLoseMemoryCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLoseMemoryCurrent.Location = New System.Drawing.Point(77, 18)
        Me.ButtonLoseMemoryCurrent.Name = "ButtonLoseMemoryCurrent"
        Me.ButtonLoseMemoryCurrent.Size = New System.Drawing.Size(58, 23)
        Me.ButtonLoseMemoryCurrent.TabIndex = 191
        Me.ButtonLoseMemoryCurrent.Text = "Current"
        '
        'ButtonLoseMemoryAll
        '
        Me.ButtonLoseMemoryAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLoseMemoryAll.Location = New System.Drawing.Point(141, 18)
        Me.ButtonLoseMemoryAll.Name = "ButtonLoseMemoryAll"
        Me.ButtonLoseMemoryAll.Size = New System.Drawing.Size(58, 23)
        Me.ButtonLoseMemoryAll.TabIndex = 190
        Me.ButtonLoseMemoryAll.Text = "All"
        '
        'PictureBoxActivated
        '
        Me.PictureBoxActivated.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxActivated.Image = CType(resources.GetObject("PictureBoxActivated.Image"), System.Drawing.Image)
        Me.PictureBoxActivated.Location = New System.Drawing.Point(15, 179)
        Me.PictureBoxActivated.Name = "PictureBoxActivated"
        Me.PictureBoxActivated.Size = New System.Drawing.Size(22, 23)
        Me.PictureBoxActivated.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxActivated.TabIndex = 200
        Me.PictureBoxActivated.TabStop = False
        '
        'PictureBoxNotActivated
        '
        Me.PictureBoxNotActivated.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxNotActivated.Image = CType(resources.GetObject("PictureBoxNotActivated.Image"), System.Drawing.Image)
        Me.PictureBoxNotActivated.Location = New System.Drawing.Point(15, 179)
        Me.PictureBoxNotActivated.Name = "PictureBoxNotActivated"
        Me.PictureBoxNotActivated.Size = New System.Drawing.Size(22, 23)
        Me.PictureBoxNotActivated.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxNotActivated.TabIndex = 199
        Me.PictureBoxNotActivated.TabStop = False
        '
        'ToolStripStatusLabel_Error
        '
        Me.ToolStripStatusLabel_Error.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Error.Name = "ToolStripStatusLabel_Error"
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 17)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'ToolStripStatusLabel_Status
        '
        Me.ToolStripStatusLabel_Status.Name = "ToolStripStatusLabel_Status"
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(142, 17)
        Me.ToolStripStatusLabel_Status.Text = "ToolStripStatusLabel_Status"
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.Location = New System.Drawing.Point(591, 454)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(87, 38)
        Me.ButtonClose.TabIndex = 198
        Me.ButtonClose.Text = "Close"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 501)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(684, 22)
        Me.StatusStrip2.TabIndex = 343
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBoxNotActivated)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ControlloNodiAlberoDaily)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBoxActivated)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckBoxSuspend)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ControlloNodiAlberoDailySkipped)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Size = New System.Drawing.Size(651, 382)
        Me.SplitContainer1.SplitterDistance = 218
        Me.SplitContainer1.TabIndex = 344
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TreeViewScheduledEvents)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 11)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(642, 161)
        Me.GroupBox2.TabIndex = 188
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "All Daily Events"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageDailyEvents)
        Me.TabControl1.Controls.Add(Me.TabPageTriggerEvents)
        Me.TabControl1.Location = New System.Drawing.Point(7, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(671, 417)
        Me.TabControl1.TabIndex = 345
        '
        'TabPageDailyEvents
        '
        Me.TabPageDailyEvents.Controls.Add(Me.SplitContainer1)
        Me.TabPageDailyEvents.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDailyEvents.Name = "TabPageDailyEvents"
        Me.TabPageDailyEvents.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDailyEvents.Size = New System.Drawing.Size(663, 391)
        Me.TabPageDailyEvents.TabIndex = 0
        Me.TabPageDailyEvents.Text = "Daily Events"
        Me.TabPageDailyEvents.UseVisualStyleBackColor = True
        '
        'TabPageTriggerEvents
        '
        Me.TabPageTriggerEvents.Controls.Add(Me.ControlloNodiAlberoTriggered)
        Me.TabPageTriggerEvents.Controls.Add(Me.GroupBox7)
        Me.TabPageTriggerEvents.Controls.Add(Me.GroupBox1)
        Me.TabPageTriggerEvents.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTriggerEvents.Name = "TabPageTriggerEvents"
        Me.TabPageTriggerEvents.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTriggerEvents.Size = New System.Drawing.Size(663, 391)
        Me.TabPageTriggerEvents.TabIndex = 1
        Me.TabPageTriggerEvents.Text = "Trigger Events"
        Me.TabPageTriggerEvents.UseVisualStyleBackColor = True
        '
        'ControlloNodiAlberoTriggered
        '
        Me.ControlloNodiAlberoTriggered.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlloNodiAlberoTriggered.Location = New System.Drawing.Point(615, 263)
        Me.ControlloNodiAlberoTriggered.MaxLivelloRaggiunto = 1
        Me.ControlloNodiAlberoTriggered.Name = "ControlloNodiAlberoTriggered"
        Me.ControlloNodiAlberoTriggered.NumeroLivelli = 2
        Me.ControlloNodiAlberoTriggered.Size = New System.Drawing.Size(44, 28)
        Me.ControlloNodiAlberoTriggered.TabIndex = 248
        Me.ControlloNodiAlberoTriggered.TreeView = Me.TreeViewTriggeredEvents
        '
        'TreeViewTriggeredEvents
        '
        Me.TreeViewTriggeredEvents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewTriggeredEvents.BackColor = System.Drawing.Color.Ivory
        Me.TreeViewTriggeredEvents.Location = New System.Drawing.Point(12, 20)
        Me.TreeViewTriggeredEvents.Name = "TreeViewTriggeredEvents"
        Me.TreeViewTriggeredEvents.Size = New System.Drawing.Size(631, 225)
        Me.TreeViewTriggeredEvents.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.ButtonExecuteCurrentTriggered)
        Me.GroupBox7.Controls.Add(Me.ButtonExecuteAllTriggered)
        Me.GroupBox7.Location = New System.Drawing.Point(461, 251)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(142, 50)
        Me.GroupBox7.TabIndex = 195
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Execute now"
        '
        'ButtonExecuteCurrentTriggered
        '
        Me.ButtonExecuteCurrentTriggered.Location = New System.Drawing.Point(10, 18)
        Me.ButtonExecuteCurrentTriggered.Name = "ButtonExecuteCurrentTriggered"
        Me.ButtonExecuteCurrentTriggered.Size = New System.Drawing.Size(58, 23)
        Me.ButtonExecuteCurrentTriggered.TabIndex = 190
        Me.ButtonExecuteCurrentTriggered.Text = "Current"
        '
        'ButtonExecuteAllTriggered
        '
        Me.ButtonExecuteAllTriggered.Location = New System.Drawing.Point(74, 18)
        Me.ButtonExecuteAllTriggered.Name = "ButtonExecuteAllTriggered"
        Me.ButtonExecuteAllTriggered.Size = New System.Drawing.Size(58, 23)
        Me.ButtonExecuteAllTriggered.TabIndex = 191
        Me.ButtonExecuteAllTriggered.Text = "All"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TreeViewTriggeredEvents)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(653, 257)
        Me.GroupBox1.TabIndex = 189
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "All events fired by trigger"
        '
        'CheckBoxEnableLogFile
        '
        Me.CheckBoxEnableLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxEnableLogFile.AutoSize = True
        Me.CheckBoxEnableLogFile.Location = New System.Drawing.Point(7, 431)
        Me.CheckBoxEnableLogFile.Name = "CheckBoxEnableLogFile"
        Me.CheckBoxEnableLogFile.Size = New System.Drawing.Size(92, 17)
        Me.CheckBoxEnableLogFile.TabIndex = 349
        Me.CheckBoxEnableLogFile.Text = "Enable log file"
        Me.CheckBoxEnableLogFile.UseVisualStyleBackColor = True
        '
        'ButtonBrowseLogFile
        '
        Me.ButtonBrowseLogFile.Location = New System.Drawing.Point(3, 19)
        Me.ButtonBrowseLogFile.Name = "ButtonBrowseLogFile"
        Me.ButtonBrowseLogFile.Size = New System.Drawing.Size(50, 22)
        Me.ButtonBrowseLogFile.TabIndex = 351
        Me.ButtonBrowseLogFile.Text = "Browse"
        Me.ButtonBrowseLogFile.UseVisualStyleBackColor = True
        '
        'TextBoxFileLogFile
        '
        Me.TextBoxFileLogFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFileLogFile.Location = New System.Drawing.Point(59, 3)
        Me.TextBoxFileLogFile.Multiline = True
        Me.TextBoxFileLogFile.Name = "TextBoxFileLogFile"
        Me.TextBoxFileLogFile.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxFileLogFile.Size = New System.Drawing.Size(454, 39)
        Me.TextBoxFileLogFile.TabIndex = 350
        Me.TextBoxFileLogFile.WordWrap = False
        '
        'PanelLog
        '
        Me.PanelLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelLog.Controls.Add(Me.ButtonViewLogFile)
        Me.PanelLog.Controls.Add(Me.ButtonBrowseLogFile)
        Me.PanelLog.Controls.Add(Me.TextBoxFileLogFile)
        Me.PanelLog.Location = New System.Drawing.Point(20, 449)
        Me.PanelLog.Name = "PanelLog"
        Me.PanelLog.Size = New System.Drawing.Size(565, 45)
        Me.PanelLog.TabIndex = 352
        '
        'ButtonViewLogFile
        '
        Me.ButtonViewLogFile.Location = New System.Drawing.Point(519, 3)
        Me.ButtonViewLogFile.Name = "ButtonViewLogFile"
        Me.ButtonViewLogFile.Size = New System.Drawing.Size(43, 22)
        Me.ButtonViewLogFile.TabIndex = 352
        Me.ButtonViewLogFile.Text = "View"
        Me.ButtonViewLogFile.UseVisualStyleBackColor = True
        '
        'ScheduledEventsMonitorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 523)
        Me.Controls.Add(Me.PanelLog)
        Me.Controls.Add(Me.CheckBoxEnableLogFile)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ScheduledEventsMonitorForm"
        Me.ShowInTaskbar = False
        Me.Text = "Scheduled events"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.PictureBoxActivated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNotActivated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageDailyEvents.ResumeLayout(False)
        Me.TabPageTriggerEvents.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.PanelLog.ResumeLayout(False)
        Me.PanelLog.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ControlloNodiAlberoDaily As AppBasics.ControlloNodiAlbero
    Friend WithEvents CheckBoxSuspend As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ExecuteCurrent As System.Windows.Forms.Button
    Friend WithEvents ExecuteAll As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDontExecuteCurrent As System.Windows.Forms.Button
    Friend WithEvents ButtonDontExecuteAll As System.Windows.Forms.Button
    Friend WithEvents ControlloNodiAlberoDailySkipped As AppBasics.ControlloNodiAlbero
    Friend WithEvents TreeViewSkippedEvents As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents PictureBoxActivated As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxNotActivated As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonLoseMemoryAll As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents ButtonLoseMemoryCurrent As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeViewScheduledEvents As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDailyEvents As System.Windows.Forms.TabPage
    Friend WithEvents TabPageTriggerEvents As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TreeViewTriggeredEvents As System.Windows.Forms.TreeView
    Friend WithEvents CheckBoxEnableLogFile As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonBrowseLogFile As System.Windows.Forms.Button
    Friend WithEvents TextBoxFileLogFile As System.Windows.Forms.TextBox
    Friend WithEvents PanelLog As System.Windows.Forms.Panel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonExecuteCurrentTriggered As System.Windows.Forms.Button
    Friend WithEvents ButtonExecuteAllTriggered As System.Windows.Forms.Button
    Friend WithEvents ControlloNodiAlberoTriggered As AppBasics.ControlloNodiAlbero
    Friend WithEvents ButtonViewLogFile As System.Windows.Forms.Button
End Class

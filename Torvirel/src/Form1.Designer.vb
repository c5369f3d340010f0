<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ScheduledEventsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowScheduledEventsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TimerProssimoEvento = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFlaggatoreNonEseguiti = New System.Timers.Timer
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStripNotifyIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemCloseProgram = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripshowWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemHideWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip1.SuspendLayout()
        CType(Me.TimerFlaggatoreNonEseguiti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripNotifyIcon.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjectsToolStripMenuItem, Me.ScheduledEventsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(842, 24)
        Me.MenuStrip1.TabIndex = 342
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ProjectsToolStripMenuItem
        '
        Me.ProjectsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowProjectsToolStripMenuItem})
        Me.ProjectsToolStripMenuItem.Name = "ProjectsToolStripMenuItem"
        Me.ProjectsToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.ProjectsToolStripMenuItem.Text = "Projects"
        '
        'ShowProjectsToolStripMenuItem
        '
        Me.ShowProjectsToolStripMenuItem.Image = CType(resources.GetObject("ShowProjectsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ShowProjectsToolStripMenuItem.Name = "ShowProjectsToolStripMenuItem"
        Me.ShowProjectsToolStripMenuItem.Size = New System.Drawing.Size(111, 22)
        Me.ShowProjectsToolStripMenuItem.Text = "Show"
        '
        'ScheduledEventsToolStripMenuItem
        '
        Me.ScheduledEventsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowScheduledEventsToolStripMenuItem1})
        Me.ScheduledEventsToolStripMenuItem.Name = "ScheduledEventsToolStripMenuItem"
        Me.ScheduledEventsToolStripMenuItem.Size = New System.Drawing.Size(104, 20)
        Me.ScheduledEventsToolStripMenuItem.Text = "Scheduled Events"
        '
        'ShowScheduledEventsToolStripMenuItem1
        '
        Me.ShowScheduledEventsToolStripMenuItem1.Image = CType(resources.GetObject("ShowScheduledEventsToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ShowScheduledEventsToolStripMenuItem1.Name = "ShowScheduledEventsToolStripMenuItem1"
        Me.ShowScheduledEventsToolStripMenuItem1.Size = New System.Drawing.Size(111, 22)
        Me.ShowScheduledEventsToolStripMenuItem1.Text = "Show"
        '
        'TimerFlaggatoreNonEseguiti
        '
        Me.TimerFlaggatoreNonEseguiti.Enabled = True
        Me.TimerFlaggatoreNonEseguiti.SynchronizingObject = Me
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStripNotifyIcon
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Torvirel"
        '
        'ContextMenuStripNotifyIcon
        '
        Me.ContextMenuStripNotifyIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCloseProgram, Me.ToolStripshowWindow, Me.ToolStripMenuItemHideWindow})
        Me.ContextMenuStripNotifyIcon.Name = "ContextMenuStripNotifyIcon"
        Me.ContextMenuStripNotifyIcon.Size = New System.Drawing.Size(155, 70)
        '
        'ToolStripMenuItemCloseProgram
        '
        Me.ToolStripMenuItemCloseProgram.Name = "ToolStripMenuItemCloseProgram"
        Me.ToolStripMenuItemCloseProgram.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemCloseProgram.Text = "Close program"
        '
        'ToolStripshowWindow
        '
        Me.ToolStripshowWindow.Name = "ToolStripshowWindow"
        Me.ToolStripshowWindow.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripshowWindow.Text = "Show window"
        '
        'ToolStripMenuItemHideWindow
        '
        Me.ToolStripMenuItemHideWindow.Name = "ToolStripMenuItemHideWindow"
        Me.ToolStripMenuItemHideWindow.Size = New System.Drawing.Size(154, 22)
        Me.ToolStripMenuItemHideWindow.Text = "Hide window"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 570)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(842, 22)
        Me.StatusStrip1.TabIndex = 343
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripStatusLabel_Status
        '
        Me.ToolStripStatusLabel_Status.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel_Status.Name = "ToolStripStatusLabel_Status"
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(142, 17)
        Me.ToolStripStatusLabel_Status.Text = "ToolStripStatusLabel_Status"
        '
        'ToolStripStatusLabel_Error
        '
        Me.ToolStripStatusLabel_Error.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel_Error.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Error.Name = "ToolStripStatusLabel_Error"
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(135, 17)
        Me.ToolStripStatusLabel_Error.Text = "ToolStripStatusLabel_Error"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(842, 592)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "Form1"
        Me.Text = "TorviRel Reporting Solution"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.TimerFlaggatoreNonEseguiti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripNotifyIcon.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ProjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowProjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScheduledEventsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowScheduledEventsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerProssimoEvento As System.Windows.Forms.Timer
    Friend WithEvents TimerFlaggatoreNonEseguiti As System.Timers.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenuStripNotifyIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemCloseProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripshowWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideWindow As System.Windows.Forms.ToolStripMenuItem

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectManagerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DBDataSourceManagerControlSingleDataSource As ReportingEngine.DBDataSourceManagerControl
    Friend WithEvents DBDataSourceManagerControl1 As ReportingEngine.DBDataSourceManagerControl
    Friend WithEvents DBConnectionsControl1 As ReportingEngine.DBConnectionsControl
    Friend WithEvents DBLoadTaskManagerControl1 As ReportingEngine.DBLoadTaskManagerControl
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ReportDocumentManagerControl1 As ReportingEngine.ReportDocumentManagerControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectManagerForm))
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DBConnectionsControl1 = New ReportingEngine.DBConnectionsControl()
        Me.DBDataSourceManagerControl1 = New ReportingEngine.DBDataSourceManagerControl()
        Me.ReportDocumentManagerControl1 = New ReportingEngine.ReportDocumentManagerControl()
        Me.DBLoadTaskManagerControl1 = New ReportingEngine.DBLoadTaskManagerControl()
        Me.StatusStrip2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 659)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(955, 22)
        Me.StatusStrip2.TabIndex = 339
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
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.Button4)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.Button3)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Controls.Add(Me.Button2)
        Me.Panel5.Controls.Add(Me.Button1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(955, 70)
        Me.Panel5.TabIndex = 340
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(581, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(192, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Load Tasks"
        '
        'Button4
        '
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Location = New System.Drawing.Point(584, 22)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(192, 43)
        Me.Button4.TabIndex = 16
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(389, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Reports"
        '
        'Button3
        '
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(392, 22)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(192, 43)
        Me.Button3.TabIndex = 14
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(197, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Data Sources"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Connections and New objects"
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(200, 22)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(192, 43)
        Me.Button2.TabIndex = 11
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(8, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(192, 43)
        Me.Button1.TabIndex = 10
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel5)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DBConnectionsControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DBDataSourceManagerControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ReportDocumentManagerControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DBLoadTaskManagerControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(955, 659)
        Me.SplitContainer1.SplitterDistance = 70
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 341
        '
        'DBConnectionsControl1
        '
        Me.DBConnectionsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.DBConnectionsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBConnectionsControl1.Location = New System.Drawing.Point(0, 0)
        Me.DBConnectionsControl1.Name = "DBConnectionsControl1"
        Me.DBConnectionsControl1.Size = New System.Drawing.Size(955, 588)
        Me.DBConnectionsControl1.TabIndex = 0
        '
        'DBDataSourceManagerControl1
        '
        Me.DBDataSourceManagerControl1.BackColor = System.Drawing.SystemColors.Control
        Me.DBDataSourceManagerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBDataSourceManagerControl1.Location = New System.Drawing.Point(0, 0)
        Me.DBDataSourceManagerControl1.Name = "DBDataSourceManagerControl1"
        Me.DBDataSourceManagerControl1.Size = New System.Drawing.Size(955, 588)
        Me.DBDataSourceManagerControl1.TabIndex = 0
        '
        'ReportDocumentManagerControl1
        '
        Me.ReportDocumentManagerControl1.BackColor = System.Drawing.SystemColors.Control
        Me.ReportDocumentManagerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportDocumentManagerControl1.Location = New System.Drawing.Point(0, 0)
        Me.ReportDocumentManagerControl1.Name = "ReportDocumentManagerControl1"
        Me.ReportDocumentManagerControl1.Size = New System.Drawing.Size(955, 588)
        Me.ReportDocumentManagerControl1.TabIndex = 0
        '
        'DBLoadTaskManagerControl1
        '
        Me.DBLoadTaskManagerControl1.BackColor = System.Drawing.SystemColors.Control
        Me.DBLoadTaskManagerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBLoadTaskManagerControl1.Location = New System.Drawing.Point(0, 0)
        Me.DBLoadTaskManagerControl1.Name = "DBLoadTaskManagerControl1"
        Me.DBLoadTaskManagerControl1.Size = New System.Drawing.Size(955, 588)
        Me.DBLoadTaskManagerControl1.TabIndex = 0
        '
        'ProjectManagerForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(955, 681)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ProjectManagerForm"
        Me.ShowInTaskbar = False
        Me.Text = "Project Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

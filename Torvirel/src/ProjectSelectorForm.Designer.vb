<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectSelectorForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TreeViewProjects = New System.Windows.Forms.TreeView
        Me.FlowLayoutPanelCommands = New System.Windows.Forms.FlowLayoutPanel
        Me.ButtonOpen = New System.Windows.Forms.Button
        Me.ButtonNewProject = New System.Windows.Forms.Button
        Me.ButtonAddExisting = New System.Windows.Forms.Button
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.ButtonUserData = New System.Windows.Forms.Button
        Me.ButtonWorkFolder = New System.Windows.Forms.Button
        Me.ButtonBrowser = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.FlowLayoutPanelCommands.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeViewProjects
        '
        Me.TreeViewProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewProjects.HideSelection = False
        Me.TreeViewProjects.Location = New System.Drawing.Point(0, 0)
        Me.TreeViewProjects.Name = "TreeViewProjects"
        Me.TreeViewProjects.ShowLines = False
        Me.TreeViewProjects.ShowRootLines = False
        Me.TreeViewProjects.Size = New System.Drawing.Size(494, 346)
        Me.TreeViewProjects.TabIndex = 0
        '
        'FlowLayoutPanelCommands
        '
        Me.FlowLayoutPanelCommands.Controls.Add(Me.ButtonOpen)
        Me.FlowLayoutPanelCommands.Controls.Add(Me.ButtonNewProject)
        Me.FlowLayoutPanelCommands.Controls.Add(Me.ButtonAddExisting)
        Me.FlowLayoutPanelCommands.Controls.Add(Me.ButtonRemove)
        Me.FlowLayoutPanelCommands.Controls.Add(Me.ButtonUserData)
        Me.FlowLayoutPanelCommands.Controls.Add(Me.ButtonWorkFolder)
        Me.FlowLayoutPanelCommands.Controls.Add(Me.ButtonBrowser)
        Me.FlowLayoutPanelCommands.Dock = System.Windows.Forms.DockStyle.Right
        Me.FlowLayoutPanelCommands.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanelCommands.Location = New System.Drawing.Point(494, 0)
        Me.FlowLayoutPanelCommands.Name = "FlowLayoutPanelCommands"
        Me.FlowLayoutPanelCommands.Padding = New System.Windows.Forms.Padding(3)
        Me.FlowLayoutPanelCommands.Size = New System.Drawing.Size(146, 346)
        Me.FlowLayoutPanelCommands.TabIndex = 1
        '
        'ButtonOpen
        '
        Me.ButtonOpen.Name = "ButtonOpen"
        Me.ButtonOpen.Size = New System.Drawing.Size(134, 28)
        Me.ButtonOpen.TabIndex = 0
        Me.ButtonOpen.Text = "Open"
        Me.ButtonOpen.UseVisualStyleBackColor = True
        '
        'ButtonNewProject
        '
        Me.ButtonNewProject.Name = "ButtonNewProject"
        Me.ButtonNewProject.Size = New System.Drawing.Size(134, 28)
        Me.ButtonNewProject.TabIndex = 1
        Me.ButtonNewProject.Text = "New project..."
        Me.ButtonNewProject.UseVisualStyleBackColor = True
        '
        'ButtonAddExisting
        '
        Me.ButtonAddExisting.Name = "ButtonAddExisting"
        Me.ButtonAddExisting.Size = New System.Drawing.Size(134, 28)
        Me.ButtonAddExisting.TabIndex = 2
        Me.ButtonAddExisting.Text = "Add existing..."
        Me.ButtonAddExisting.UseVisualStyleBackColor = True
        '
        'ButtonRemove
        '
        Me.ButtonRemove.Name = "ButtonRemove"
        Me.ButtonRemove.Size = New System.Drawing.Size(134, 28)
        Me.ButtonRemove.TabIndex = 3
        Me.ButtonRemove.Text = "Remove from list"
        Me.ButtonRemove.UseVisualStyleBackColor = True
        '
        'ButtonUserData
        '
        Me.ButtonUserData.Name = "ButtonUserData"
        Me.ButtonUserData.Size = New System.Drawing.Size(134, 28)
        Me.ButtonUserData.TabIndex = 4
        Me.ButtonUserData.Text = "User data..."
        Me.ButtonUserData.UseVisualStyleBackColor = True
        '
        'ButtonWorkFolder
        '
        Me.ButtonWorkFolder.Name = "ButtonWorkFolder"
        Me.ButtonWorkFolder.Size = New System.Drawing.Size(134, 28)
        Me.ButtonWorkFolder.TabIndex = 5
        Me.ButtonWorkFolder.Text = "Work folder..."
        Me.ButtonWorkFolder.UseVisualStyleBackColor = True
        '
        'ButtonBrowser
        '
        Me.ButtonBrowser.Name = "ButtonBrowser"
        Me.ButtonBrowser.Size = New System.Drawing.Size(134, 28)
        Me.ButtonBrowser.TabIndex = 6
        Me.ButtonBrowser.Text = "Browser..."
        Me.ButtonBrowser.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 346)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(640, 22)
        Me.StatusStrip1.TabIndex = 2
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
        Me.ToolStripStatusLabel_Status.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel_Error
        '
        Me.ToolStripStatusLabel_Error.ForeColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Error.Name = "ToolStripStatusLabel_Error"
        Me.ToolStripStatusLabel_Error.Size = New System.Drawing.Size(0, 17)
        '
        'ProjectSelectorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 368)
        Me.Controls.Add(Me.TreeViewProjects)
        Me.Controls.Add(Me.FlowLayoutPanelCommands)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "ProjectSelectorForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Projects"
        Me.FlowLayoutPanelCommands.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeViewProjects As System.Windows.Forms.TreeView
    Friend WithEvents FlowLayoutPanelCommands As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ButtonOpen As System.Windows.Forms.Button
    Friend WithEvents ButtonNewProject As System.Windows.Forms.Button
    Friend WithEvents ButtonAddExisting As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents ButtonUserData As System.Windows.Forms.Button
    Friend WithEvents ButtonWorkFolder As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowser As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBConnectionsControl
    Inherits ProjectFilesTabControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.FlowLayoutPanelCommands = New System.Windows.Forms.FlowLayoutPanel
        Me.ButtonNewConnection = New System.Windows.Forms.Button
        Me.ButtonAddExisting = New System.Windows.Forms.Button
        Me.ButtonExplore = New System.Windows.Forms.Button
        Me.ButtonNewDataSource = New System.Windows.Forms.Button
        Me.ButtonNewLoadTask = New System.Windows.Forms.Button
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.TreeViewDBConnections = New System.Windows.Forms.TreeView
        Me.FlowLayoutPanelCommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanelCommands
        '
        Me.FlowLayoutPanelCommands.AutoSize = True
        Me.FlowLayoutPanelCommands.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonNewConnection, Me.ButtonAddExisting, Me.ButtonExplore, Me.ButtonNewDataSource, Me.ButtonNewLoadTask, Me.ButtonRemove})
        Me.FlowLayoutPanelCommands.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanelCommands.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanelCommands.Name = "FlowLayoutPanelCommands"
        Me.FlowLayoutPanelCommands.Padding = New System.Windows.Forms.Padding(3)
        Me.FlowLayoutPanelCommands.Size = New System.Drawing.Size(700, 35)
        Me.FlowLayoutPanelCommands.TabIndex = 0
        '
        'ButtonNewConnection
        '
        Me.ButtonNewConnection.AutoSize = True
        Me.ButtonNewConnection.Name = "ButtonNewConnection"
        Me.ButtonNewConnection.Size = New System.Drawing.Size(110, 25)
        Me.ButtonNewConnection.TabIndex = 0
        Me.ButtonNewConnection.Text = "New connection"
        Me.ButtonNewConnection.UseVisualStyleBackColor = True
        '
        'ButtonAddExisting
        '
        Me.ButtonAddExisting.AutoSize = True
        Me.ButtonAddExisting.Name = "ButtonAddExisting"
        Me.ButtonAddExisting.Size = New System.Drawing.Size(110, 25)
        Me.ButtonAddExisting.TabIndex = 1
        Me.ButtonAddExisting.Text = "Add existing..."
        Me.ButtonAddExisting.UseVisualStyleBackColor = True
        '
        'ButtonExplore
        '
        Me.ButtonExplore.AutoSize = True
        Me.ButtonExplore.Name = "ButtonExplore"
        Me.ButtonExplore.Size = New System.Drawing.Size(110, 25)
        Me.ButtonExplore.TabIndex = 2
        Me.ButtonExplore.Text = "Explore database"
        Me.ButtonExplore.UseVisualStyleBackColor = True
        '
        'ButtonNewDataSource
        '
        Me.ButtonNewDataSource.AutoSize = True
        Me.ButtonNewDataSource.Name = "ButtonNewDataSource"
        Me.ButtonNewDataSource.Size = New System.Drawing.Size(110, 25)
        Me.ButtonNewDataSource.TabIndex = 3
        Me.ButtonNewDataSource.Text = "New data source"
        Me.ButtonNewDataSource.UseVisualStyleBackColor = True
        '
        'ButtonNewLoadTask
        '
        Me.ButtonNewLoadTask.AutoSize = True
        Me.ButtonNewLoadTask.Name = "ButtonNewLoadTask"
        Me.ButtonNewLoadTask.Size = New System.Drawing.Size(110, 25)
        Me.ButtonNewLoadTask.TabIndex = 4
        Me.ButtonNewLoadTask.Text = "New load task"
        Me.ButtonNewLoadTask.UseVisualStyleBackColor = True
        '
        'ButtonRemove
        '
        Me.ButtonRemove.AutoSize = True
        Me.ButtonRemove.Name = "ButtonRemove"
        Me.ButtonRemove.Size = New System.Drawing.Size(110, 25)
        Me.ButtonRemove.TabIndex = 5
        Me.ButtonRemove.Text = "Remove"
        Me.ButtonRemove.UseVisualStyleBackColor = True
        '
        'TreeViewDBConnections
        '
        Me.TreeViewDBConnections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewDBConnections.HideSelection = False
        Me.TreeViewDBConnections.Location = New System.Drawing.Point(0, 35)
        Me.TreeViewDBConnections.Name = "TreeViewDBConnections"
        Me.TreeViewDBConnections.ShowLines = False
        Me.TreeViewDBConnections.ShowRootLines = False
        Me.TreeViewDBConnections.Size = New System.Drawing.Size(700, 415)
        Me.TreeViewDBConnections.TabIndex = 1
        '
        'DBConnectionsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeViewDBConnections)
        Me.Controls.Add(Me.FlowLayoutPanelCommands)
        Me.Name = "DBConnectionsControl"
        Me.Size = New System.Drawing.Size(700, 450)
        Me.FlowLayoutPanelCommands.ResumeLayout(False)
        Me.FlowLayoutPanelCommands.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlowLayoutPanelCommands As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ButtonNewConnection As System.Windows.Forms.Button
    Friend WithEvents ButtonAddExisting As System.Windows.Forms.Button
    Friend WithEvents ButtonExplore As System.Windows.Forms.Button
    Friend WithEvents ButtonNewDataSource As System.Windows.Forms.Button
    Friend WithEvents ButtonNewLoadTask As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents TreeViewDBConnections As System.Windows.Forms.TreeView

End Class

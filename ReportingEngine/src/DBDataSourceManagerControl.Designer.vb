<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DBDataSourceManagerControl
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
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.ButtonOpen = New System.Windows.Forms.Button
        Me.ButtonNewReport = New System.Windows.Forms.Button
        Me.ButtonAddExisting = New System.Windows.Forms.Button
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.TreeViewDBDataSources = New System.Windows.Forms.TreeView
        Me.FlowLayoutPanelCommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanelCommands
        '
        Me.FlowLayoutPanelCommands.AutoSize = True
        Me.FlowLayoutPanelCommands.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonEdit, Me.ButtonOpen, Me.ButtonNewReport, Me.ButtonAddExisting, Me.ButtonRemove})
        Me.FlowLayoutPanelCommands.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanelCommands.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanelCommands.Name = "FlowLayoutPanelCommands"
        Me.FlowLayoutPanelCommands.Padding = New System.Windows.Forms.Padding(3)
        Me.FlowLayoutPanelCommands.Size = New System.Drawing.Size(700, 35)
        Me.FlowLayoutPanelCommands.TabIndex = 0
        '
        'ButtonEdit
        '
        Me.ButtonEdit.AutoSize = True
        Me.ButtonEdit.Name = "ButtonEdit"
        Me.ButtonEdit.Size = New System.Drawing.Size(110, 25)
        Me.ButtonEdit.TabIndex = 0
        Me.ButtonEdit.Text = "Edit"
        Me.ButtonEdit.UseVisualStyleBackColor = True
        '
        'ButtonOpen
        '
        Me.ButtonOpen.AutoSize = True
        Me.ButtonOpen.Name = "ButtonOpen"
        Me.ButtonOpen.Size = New System.Drawing.Size(110, 25)
        Me.ButtonOpen.TabIndex = 1
        Me.ButtonOpen.Text = "Preview data"
        Me.ButtonOpen.UseVisualStyleBackColor = True
        '
        'ButtonNewReport
        '
        Me.ButtonNewReport.AutoSize = True
        Me.ButtonNewReport.Name = "ButtonNewReport"
        Me.ButtonNewReport.Size = New System.Drawing.Size(110, 25)
        Me.ButtonNewReport.TabIndex = 2
        Me.ButtonNewReport.Text = "New report"
        Me.ButtonNewReport.UseVisualStyleBackColor = True
        '
        'ButtonAddExisting
        '
        Me.ButtonAddExisting.AutoSize = True
        Me.ButtonAddExisting.Name = "ButtonAddExisting"
        Me.ButtonAddExisting.Size = New System.Drawing.Size(110, 25)
        Me.ButtonAddExisting.TabIndex = 3
        Me.ButtonAddExisting.Text = "Add existing..."
        Me.ButtonAddExisting.UseVisualStyleBackColor = True
        '
        'ButtonRemove
        '
        Me.ButtonRemove.AutoSize = True
        Me.ButtonRemove.Name = "ButtonRemove"
        Me.ButtonRemove.Size = New System.Drawing.Size(110, 25)
        Me.ButtonRemove.TabIndex = 4
        Me.ButtonRemove.Text = "Remove"
        Me.ButtonRemove.UseVisualStyleBackColor = True
        '
        'TreeViewDBDataSources
        '
        Me.TreeViewDBDataSources.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewDBDataSources.HideSelection = False
        Me.TreeViewDBDataSources.Location = New System.Drawing.Point(0, 35)
        Me.TreeViewDBDataSources.Name = "TreeViewDBDataSources"
        Me.TreeViewDBDataSources.ShowLines = False
        Me.TreeViewDBDataSources.ShowRootLines = False
        Me.TreeViewDBDataSources.Size = New System.Drawing.Size(700, 415)
        Me.TreeViewDBDataSources.TabIndex = 1
        '
        'DBDataSourceManagerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeViewDBDataSources)
        Me.Controls.Add(Me.FlowLayoutPanelCommands)
        Me.Name = "DBDataSourceManagerControl"
        Me.Size = New System.Drawing.Size(700, 450)
        Me.FlowLayoutPanelCommands.ResumeLayout(False)
        Me.FlowLayoutPanelCommands.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlowLayoutPanelCommands As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonOpen As System.Windows.Forms.Button
    Friend WithEvents ButtonNewReport As System.Windows.Forms.Button
    Friend WithEvents ButtonAddExisting As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents TreeViewDBDataSources As System.Windows.Forms.TreeView

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportDocumentManagerControl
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
        Me.ButtonNewReport = New System.Windows.Forms.Button
        Me.ButtonOpen = New System.Windows.Forms.Button
        Me.ButtonSchedule = New System.Windows.Forms.Button
        Me.ButtonAddExisting = New System.Windows.Forms.Button
        Me.ButtonRemove = New System.Windows.Forms.Button
        Me.TreeViewReportDocuments = New System.Windows.Forms.TreeView
        Me.FlowLayoutPanelCommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanelCommands
        '
        Me.FlowLayoutPanelCommands.AutoSize = True
        Me.FlowLayoutPanelCommands.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonNewReport, Me.ButtonOpen, Me.ButtonSchedule, Me.ButtonAddExisting, Me.ButtonRemove})
        Me.FlowLayoutPanelCommands.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanelCommands.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanelCommands.Name = "FlowLayoutPanelCommands"
        Me.FlowLayoutPanelCommands.Padding = New System.Windows.Forms.Padding(3)
        Me.FlowLayoutPanelCommands.Size = New System.Drawing.Size(700, 35)
        Me.FlowLayoutPanelCommands.TabIndex = 0
        '
        'ButtonNewReport
        '
        Me.ButtonNewReport.AutoSize = True
        Me.ButtonNewReport.Name = "ButtonNewReport"
        Me.ButtonNewReport.Size = New System.Drawing.Size(110, 25)
        Me.ButtonNewReport.TabIndex = 0
        Me.ButtonNewReport.Text = "New report"
        Me.ButtonNewReport.UseVisualStyleBackColor = True
        '
        'ButtonOpen
        '
        Me.ButtonOpen.AutoSize = True
        Me.ButtonOpen.Name = "ButtonOpen"
        Me.ButtonOpen.Size = New System.Drawing.Size(110, 25)
        Me.ButtonOpen.TabIndex = 1
        Me.ButtonOpen.Text = "Open"
        Me.ButtonOpen.UseVisualStyleBackColor = True
        '
        'ButtonSchedule
        '
        Me.ButtonSchedule.AutoSize = True
        Me.ButtonSchedule.Name = "ButtonSchedule"
        Me.ButtonSchedule.Size = New System.Drawing.Size(110, 25)
        Me.ButtonSchedule.TabIndex = 2
        Me.ButtonSchedule.Text = "Schedule"
        Me.ButtonSchedule.UseVisualStyleBackColor = True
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
        'TreeViewReportDocuments
        '
        Me.TreeViewReportDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewReportDocuments.HideSelection = False
        Me.TreeViewReportDocuments.Location = New System.Drawing.Point(0, 35)
        Me.TreeViewReportDocuments.Name = "TreeViewReportDocuments"
        Me.TreeViewReportDocuments.ShowLines = False
        Me.TreeViewReportDocuments.ShowRootLines = False
        Me.TreeViewReportDocuments.Size = New System.Drawing.Size(700, 415)
        Me.TreeViewReportDocuments.TabIndex = 1
        '
        'ReportDocumentManagerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeViewReportDocuments)
        Me.Controls.Add(Me.FlowLayoutPanelCommands)
        Me.Name = "ReportDocumentManagerControl"
        Me.Size = New System.Drawing.Size(700, 450)
        Me.FlowLayoutPanelCommands.ResumeLayout(False)
        Me.FlowLayoutPanelCommands.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlowLayoutPanelCommands As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ButtonNewReport As System.Windows.Forms.Button
    Friend WithEvents ButtonOpen As System.Windows.Forms.Button
    Friend WithEvents ButtonSchedule As System.Windows.Forms.Button
    Friend WithEvents ButtonAddExisting As System.Windows.Forms.Button
    Friend WithEvents ButtonRemove As System.Windows.Forms.Button
    Friend WithEvents TreeViewReportDocuments As System.Windows.Forms.TreeView

End Class

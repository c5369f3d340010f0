<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmbeddedDataSourceManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmbeddedDataSourceManager))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBoxOtherBrowser = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ButtonBrowseDataSourceFilename = New System.Windows.Forms.Button
        Me.TextBoxDataSourceFileName = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButtonOpenDatasource = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButtonShowDataSource = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ButtonNamedParameters = New System.Windows.Forms.Button
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxOtherBrowser.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 425)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(504, 22)
        Me.StatusStrip1.TabIndex = 341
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
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBoxOtherBrowser)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(483, 91)
        Me.GroupBox1.TabIndex = 342
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Replace embedded Data Source with a new one / Update embedded Data Source"
        '
        'GroupBoxOtherBrowser
        '
        Me.GroupBoxOtherBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxOtherBrowser.Controls.Add(Me.PictureBox1)
        Me.GroupBoxOtherBrowser.Controls.Add(Me.ButtonBrowseDataSourceFilename)
        Me.GroupBoxOtherBrowser.Controls.Add(Me.TextBoxDataSourceFileName)
        Me.GroupBoxOtherBrowser.Location = New System.Drawing.Point(6, 18)
        Me.GroupBoxOtherBrowser.Name = "GroupBoxOtherBrowser"
        Me.GroupBoxOtherBrowser.Size = New System.Drawing.Size(471, 60)
        Me.GroupBoxOtherBrowser.TabIndex = 348
        Me.GroupBoxOtherBrowser.TabStop = False
        Me.ToolTip1.SetToolTip(Me.GroupBoxOtherBrowser, "This is useful if the Data Source code has been changed")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(30, 33)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'ButtonBrowseDataSourceFilename
        '
        Me.ButtonBrowseDataSourceFilename.Location = New System.Drawing.Point(42, 13)
        Me.ButtonBrowseDataSourceFilename.Name = "ButtonBrowseDataSourceFilename"
        Me.ButtonBrowseDataSourceFilename.Size = New System.Drawing.Size(52, 22)
        Me.ButtonBrowseDataSourceFilename.TabIndex = 2
        Me.ButtonBrowseDataSourceFilename.Text = "Browse"
        Me.ButtonBrowseDataSourceFilename.UseVisualStyleBackColor = True
        '
        'TextBoxDataSourceFileName
        '
        Me.TextBoxDataSourceFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDataSourceFileName.Location = New System.Drawing.Point(100, 13)
        Me.TextBoxDataSourceFileName.Multiline = True
        Me.TextBoxDataSourceFileName.Name = "TextBoxDataSourceFileName"
        Me.TextBoxDataSourceFileName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxDataSourceFileName.Size = New System.Drawing.Size(365, 40)
        Me.TextBoxDataSourceFileName.TabIndex = 1
        Me.TextBoxDataSourceFileName.Text = "filename.ds"
        Me.ToolTip1.SetToolTip(Me.TextBoxDataSourceFileName, "This is useful if the Data Source code has been changed")
        Me.TextBoxDataSourceFileName.WordWrap = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.ButtonOpenDatasource)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 107)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(483, 91)
        Me.GroupBox2.TabIndex = 343
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Edit embedded Data Source"
        '
        'ButtonOpenDatasource
        '
        Me.ButtonOpenDatasource.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonOpenDatasource.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOpenDatasource.Image = CType(resources.GetObject("ButtonOpenDatasource.Image"), System.Drawing.Image)
        Me.ButtonOpenDatasource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonOpenDatasource.Location = New System.Drawing.Point(6, 19)
        Me.ButtonOpenDatasource.Name = "ButtonOpenDatasource"
        Me.ButtonOpenDatasource.Size = New System.Drawing.Size(160, 62)
        Me.ButtonOpenDatasource.TabIndex = 20
        Me.ButtonOpenDatasource.Text = "Edit Data source"
        Me.ButtonOpenDatasource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.ButtonOpenDatasource, "Here you can change the Data Source which is embedded in the datagrid")
        Me.ButtonOpenDatasource.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.ButtonShowDataSource)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 213)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(483, 81)
        Me.GroupBox3.TabIndex = 344
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Browse embedded Data Source"
        '
        'ButtonShowDataSource
        '
        Me.ButtonShowDataSource.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonShowDataSource.Image = CType(resources.GetObject("ButtonShowDataSource.Image"), System.Drawing.Image)
        Me.ButtonShowDataSource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonShowDataSource.Location = New System.Drawing.Point(12, 24)
        Me.ButtonShowDataSource.Name = "ButtonShowDataSource"
        Me.ButtonShowDataSource.Size = New System.Drawing.Size(106, 46)
        Me.ButtonShowDataSource.TabIndex = 289
        Me.ButtonShowDataSource.Text = "View Data"
        Me.ButtonShowDataSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.ButtonShowDataSource, "Browse the data resulting from the embedded Data Source")
        Me.ButtonShowDataSource.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.ButtonNamedParameters)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 303)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(483, 56)
        Me.GroupBox4.TabIndex = 345
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Change parameters in embedded Data Source"
        '
        'ButtonNamedParameters
        '
        Me.ButtonNamedParameters.Location = New System.Drawing.Point(12, 22)
        Me.ButtonNamedParameters.Name = "ButtonNamedParameters"
        Me.ButtonNamedParameters.Size = New System.Drawing.Size(89, 24)
        Me.ButtonNamedParameters.TabIndex = 290
        Me.ButtonNamedParameters.Text = "Parameters"
        Me.ToolTip1.SetToolTip(Me.ButtonNamedParameters, "Edit parameters of the embedded Data Source")
        Me.ButtonNamedParameters.UseVisualStyleBackColor = True
        '
        'ButtonDone
        '
        Me.ButtonDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDone.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonDone.Image = CType(resources.GetObject("ButtonDone.Image"), System.Drawing.Image)
        Me.ButtonDone.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonDone.Location = New System.Drawing.Point(410, 370)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(82, 43)
        Me.ButtonDone.TabIndex = 346
        Me.ButtonDone.Text = "Done"
        Me.ButtonDone.UseVisualStyleBackColor = True
        '
        'EmbeddedDataSourceManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 447)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EmbeddedDataSourceManager"
        Me.ShowInTaskbar = False
        Me.Text = "Embedded Data Source Manager"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBoxOtherBrowser.ResumeLayout(False)
        Me.GroupBoxOtherBrowser.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents GroupBoxOtherBrowser As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonBrowseDataSourceFilename As System.Windows.Forms.Button
    Friend WithEvents TextBoxDataSourceFileName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonShowDataSource As System.Windows.Forms.Button
    Friend WithEvents ButtonNamedParameters As System.Windows.Forms.Button
    Friend WithEvents ButtonOpenDatasource As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class

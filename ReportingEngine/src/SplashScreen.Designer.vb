<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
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
        Me.LabelProgramName = New System.Windows.Forms.Label
        Me.LabelSubtitle = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LabelProgramName
        '
        Me.LabelProgramName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelProgramName.Font = New System.Drawing.Font("Tahoma", 26.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.LabelProgramName.ForeColor = System.Drawing.Color.Navy
        Me.LabelProgramName.Location = New System.Drawing.Point(0, 0)
        Me.LabelProgramName.Name = "LabelProgramName"
        Me.LabelProgramName.Size = New System.Drawing.Size(420, 130)
        Me.LabelProgramName.TabIndex = 0
        Me.LabelProgramName.Text = "TorviRel"
        Me.LabelProgramName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSubtitle
        '
        Me.LabelSubtitle.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabelSubtitle.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.LabelSubtitle.Location = New System.Drawing.Point(0, 130)
        Me.LabelSubtitle.Name = "LabelSubtitle"
        Me.LabelSubtitle.Size = New System.Drawing.Size(420, 50)
        Me.LabelSubtitle.TabIndex = 1
        Me.LabelSubtitle.Text = "Reporting Solution"
        Me.LabelSubtitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(420, 180)
        Me.Controls.Add(Me.LabelProgramName)
        Me.Controls.Add(Me.LabelSubtitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TorviRel"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelProgramName As System.Windows.Forms.Label
    Friend WithEvents LabelSubtitle As System.Windows.Forms.Label

End Class

Partial Class StoredLogTextForm
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TextFileEditControl1 As TextFileEditControl

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StoredLogTextForm))
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.TextFileEditControl1 = New TextFileEditControl
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonClose.Location = New System.Drawing.Point(427, 139)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(72, 30)
        Me.ButtonClose.TabIndex = 246
        Me.ButtonClose.Text = "Close"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'TextFileEditControl1
        '
        Me.TextFileEditControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileEditControl1.ColorePannello = System.Drawing.SystemColors.Window
        Me.TextFileEditControl1.ColoreTesto = System.Drawing.Color.Black
        Me.TextFileEditControl1.Location = New System.Drawing.Point(12, 12)
        Me.TextFileEditControl1.MyNumeric_UpDownFontSizeVisible = True
        Me.TextFileEditControl1.Name = "TextFileEditControl1"
        Me.TextFileEditControl1.ReadOnlyText = False
        Me.TextFileEditControl1.ShowClearButton = False
        Me.TextFileEditControl1.ShowLoadPasteButtons = False
        Me.TextFileEditControl1.ShowSaveCopyButtons = True
        Me.TextFileEditControl1.Size = New System.Drawing.Size(494, 157)
        Me.TextFileEditControl1.TabIndex = 247
        Me.TextFileEditControl1.TypeOfFile = PublicEnumerations.TypeOfFile.Text
        Me.TextFileEditControl1.WordWrapText = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 173)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(518, 22)
        Me.StatusStrip1.TabIndex = 340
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
        'StoredLogTextForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(518, 195)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.TextFileEditControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "StoredLogTextForm"
        Me.ShowInTaskbar = False
        Me.Text = "Process information"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

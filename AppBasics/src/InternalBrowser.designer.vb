<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InternalBrowser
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InternalBrowser))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.PictureBoxForward = New System.Windows.Forms.PictureBox()
        Me.PictureBoxBack = New System.Windows.Forms.PictureBox()
        Me.TextBoxURL = New System.Windows.Forms.TextBox()
        CType(Me.PictureBoxForward, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 53)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(882, 683)
        Me.WebBrowser1.TabIndex = 0
        '
        'PictureBoxForward
        '
        Me.PictureBoxForward.Image = CType(resources.GetObject("PictureBoxForward.Image"), System.Drawing.Image)
        Me.PictureBoxForward.Location = New System.Drawing.Point(64, -1)
        Me.PictureBoxForward.Name = "PictureBoxForward"
        Me.PictureBoxForward.Size = New System.Drawing.Size(52, 52)
        Me.PictureBoxForward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxForward.TabIndex = 1
        Me.PictureBoxForward.TabStop = False
        '
        'PictureBoxBack
        '
        Me.PictureBoxBack.Image = CType(resources.GetObject("PictureBoxBack.Image"), System.Drawing.Image)
        Me.PictureBoxBack.Location = New System.Drawing.Point(3, -1)
        Me.PictureBoxBack.Name = "PictureBoxBack"
        Me.PictureBoxBack.Size = New System.Drawing.Size(52, 52)
        Me.PictureBoxBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBoxBack.TabIndex = 2
        Me.PictureBoxBack.TabStop = False
        '
        'TextBoxURL
        '
        Me.TextBoxURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxURL.Location = New System.Drawing.Point(122, 15)
        Me.TextBoxURL.Name = "TextBoxURL"
        Me.TextBoxURL.Size = New System.Drawing.Size(748, 20)
        Me.TextBoxURL.TabIndex = 3
        '
        'InternalBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(882, 736)
        Me.Controls.Add(Me.TextBoxURL)
        Me.Controls.Add(Me.PictureBoxBack)
        Me.Controls.Add(Me.PictureBoxForward)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "InternalBrowser"
        Me.Text = "Internal Browser"
        CType(Me.PictureBoxForward, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents PictureBoxForward As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxBack As System.Windows.Forms.PictureBox
    Friend WithEvents TextBoxURL As System.Windows.Forms.TextBox
End Class

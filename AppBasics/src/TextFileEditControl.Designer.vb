<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextFileEditControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextFileEditControl))
        Me.ButtonQuickStyle = New System.Windows.Forms.Button
        Me.ButtonPasteFromClipboard = New System.Windows.Forms.Button
        Me.ButtonCopyToClipboard = New System.Windows.Forms.Button
        Me.ButtonClearSQLWindow = New System.Windows.Forms.Button
        Me.ButtonSaveTesto = New System.Windows.Forms.Button
        Me.ButtonLoadTesto = New System.Windows.Forms.Button
        Me.CheckBoxWrap = New System.Windows.Forms.CheckBox
        Me.MyNumeric_UpDown1 = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.RichTextBoxTesto = New AppBasics.RichTextBoxEx
        CType(Me.MyNumeric_UpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonQuickStyle
        '
        Me.ButtonQuickStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonQuickStyle.Image = CType(resources.GetObject("ButtonQuickStyle.Image"), System.Drawing.Image)
        Me.ButtonQuickStyle.Location = New System.Drawing.Point(10, 446)
        Me.ButtonQuickStyle.Name = "ButtonQuickStyle"
        Me.ButtonQuickStyle.Size = New System.Drawing.Size(22, 20)
        Me.ButtonQuickStyle.TabIndex = 260
        '
        'ButtonPasteFromClipboard
        '
        Me.ButtonPasteFromClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonPasteFromClipboard.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonPasteFromClipboard.Location = New System.Drawing.Point(364, 445)
        Me.ButtonPasteFromClipboard.Name = "ButtonPasteFromClipboard"
        Me.ButtonPasteFromClipboard.Size = New System.Drawing.Size(54, 24)
        Me.ButtonPasteFromClipboard.TabIndex = 259
        Me.ButtonPasteFromClipboard.Text = "Paste"
        Me.ButtonPasteFromClipboard.UseVisualStyleBackColor = True
        '
        'ButtonCopyToClipboard
        '
        Me.ButtonCopyToClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCopyToClipboard.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCopyToClipboard.Location = New System.Drawing.Point(244, 445)
        Me.ButtonCopyToClipboard.Name = "ButtonCopyToClipboard"
        Me.ButtonCopyToClipboard.Size = New System.Drawing.Size(54, 24)
        Me.ButtonCopyToClipboard.TabIndex = 258
        Me.ButtonCopyToClipboard.Text = "Copy"
        Me.ButtonCopyToClipboard.UseVisualStyleBackColor = True
        '
        'ButtonClearSQLWindow
        '
        Me.ButtonClearSQLWindow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonClearSQLWindow.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonClearSQLWindow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonClearSQLWindow.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonClearSQLWindow.Location = New System.Drawing.Point(130, 445)
        Me.ButtonClearSQLWindow.Name = "ButtonClearSQLWindow"
        Me.ButtonClearSQLWindow.Size = New System.Drawing.Size(54, 24)
        Me.ButtonClearSQLWindow.TabIndex = 255
        Me.ButtonClearSQLWindow.Text = "Clear"
        Me.ButtonClearSQLWindow.UseVisualStyleBackColor = True
        '
        'ButtonSaveTesto
        '
        Me.ButtonSaveTesto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonSaveTesto.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonSaveTesto.Location = New System.Drawing.Point(184, 445)
        Me.ButtonSaveTesto.Name = "ButtonSaveTesto"
        Me.ButtonSaveTesto.Size = New System.Drawing.Size(60, 24)
        Me.ButtonSaveTesto.TabIndex = 257
        Me.ButtonSaveTesto.Text = "Save"
        Me.ButtonSaveTesto.UseVisualStyleBackColor = True
        '
        'ButtonLoadTesto
        '
        Me.ButtonLoadTesto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLoadTesto.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonLoadTesto.Location = New System.Drawing.Point(310, 445)
        Me.ButtonLoadTesto.Name = "ButtonLoadTesto"
        Me.ButtonLoadTesto.Size = New System.Drawing.Size(54, 24)
        Me.ButtonLoadTesto.TabIndex = 256
        Me.ButtonLoadTesto.Text = "Load"
        Me.ButtonLoadTesto.UseVisualStyleBackColor = True
        '
        'CheckBoxWrap
        '
        Me.CheckBoxWrap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxWrap.AutoSize = True
        Me.CheckBoxWrap.Location = New System.Drawing.Point(81, 448)
        Me.CheckBoxWrap.Name = "CheckBoxWrap"
        Me.CheckBoxWrap.Size = New System.Drawing.Size(49, 17)
        Me.CheckBoxWrap.TabIndex = 262
        Me.CheckBoxWrap.Text = "wrap"
        Me.CheckBoxWrap.UseVisualStyleBackColor = True
        '
        'MyNumeric_UpDown1
        '
        Me.MyNumeric_UpDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MyNumeric_UpDown1.Location = New System.Drawing.Point(34, 446)
        Me.MyNumeric_UpDown1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.MyNumeric_UpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDown1.Name = "MyNumeric_UpDown1"
        Me.MyNumeric_UpDown1.Size = New System.Drawing.Size(40, 20)
        Me.MyNumeric_UpDown1.TabIndex = 261
        Me.MyNumeric_UpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RichTextBoxTesto
        '
        Me.RichTextBoxTesto.AcceptsTab = True
        Me.RichTextBoxTesto.AllowDrop = True
        Me.RichTextBoxTesto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxTesto.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxTesto.DetectUrls = False
        Me.RichTextBoxTesto.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBoxTesto.ForeColor = System.Drawing.Color.Black
        Me.RichTextBoxTesto.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBoxTesto.Name = "RichTextBoxTesto"
        Me.RichTextBoxTesto.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RichTextBoxTesto.Size = New System.Drawing.Size(627, 437)
        Me.RichTextBoxTesto.TabIndex = 238
        Me.RichTextBoxTesto.Text = ""
        Me.RichTextBoxTesto.WordWrap = False
        '
        'TextFileEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonPasteFromClipboard)
        Me.Controls.Add(Me.ButtonCopyToClipboard)
        Me.Controls.Add(Me.ButtonClearSQLWindow)
        Me.Controls.Add(Me.ButtonSaveTesto)
        Me.Controls.Add(Me.ButtonLoadTesto)
        Me.Controls.Add(Me.CheckBoxWrap)
        Me.Controls.Add(Me.MyNumeric_UpDown1)
        Me.Controls.Add(Me.ButtonQuickStyle)
        Me.Controls.Add(Me.RichTextBoxTesto)
        Me.Name = "TextFileEditControl"
        Me.Size = New System.Drawing.Size(628, 473)
        CType(Me.MyNumeric_UpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyNumeric_UpDown1 As AppBasics.MyNumeric_UpDown
    Friend WithEvents ButtonQuickStyle As System.Windows.Forms.Button
    Friend WithEvents ButtonPasteFromClipboard As System.Windows.Forms.Button
    Friend WithEvents ButtonCopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents ButtonClearSQLWindow As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveTesto As System.Windows.Forms.Button
    Friend WithEvents ButtonLoadTesto As System.Windows.Forms.Button
    Friend WithEvents CheckBoxWrap As System.Windows.Forms.CheckBox
    Public WithEvents RichTextBoxTesto As AppBasics.RichTextBoxEx

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgrammaticETLControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgrammaticETLControl))
        Me.TextBoxInputVariables = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButtonHowTo = New System.Windows.Forms.Button()
        Me.ButtonTest = New System.Windows.Forms.Button()
        Me.CheckBoxEnableETL = New System.Windows.Forms.CheckBox()
        Me.ButtonRegenerateSampleCode = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TextFileEditControl1 = New AppBasics.TextFileEditControl()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ButtonReferences = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxInputVariables
        '
        Me.TextBoxInputVariables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextBoxInputVariables.Location = New System.Drawing.Point(6, 19)
        Me.TextBoxInputVariables.Multiline = True
        Me.TextBoxInputVariables.Name = "TextBoxInputVariables"
        Me.TextBoxInputVariables.Size = New System.Drawing.Size(208, 407)
        Me.TextBoxInputVariables.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TextBoxInputVariables)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(223, 432)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Input variables (SQL Variables)"
        '
        'ButtonHowTo
        '
        Me.ButtonHowTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonHowTo.Image = CType(resources.GetObject("ButtonHowTo.Image"), System.Drawing.Image)
        Me.ButtonHowTo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonHowTo.Location = New System.Drawing.Point(711, 6)
        Me.ButtonHowTo.Name = "ButtonHowTo"
        Me.ButtonHowTo.Size = New System.Drawing.Size(66, 24)
        Me.ButtonHowTo.TabIndex = 277
        Me.ButtonHowTo.Text = "How to"
        Me.ButtonHowTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonTest
        '
        Me.ButtonTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonTest.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonTest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonTest.Location = New System.Drawing.Point(144, 499)
        Me.ButtonTest.Name = "ButtonTest"
        Me.ButtonTest.Size = New System.Drawing.Size(82, 38)
        Me.ButtonTest.TabIndex = 282
        Me.ButtonTest.Text = "Test"
        Me.ButtonTest.UseVisualStyleBackColor = True
        '
        'CheckBoxEnableETL
        '
        Me.CheckBoxEnableETL.AutoSize = True
        Me.CheckBoxEnableETL.Location = New System.Drawing.Point(6, 15)
        Me.CheckBoxEnableETL.Name = "CheckBoxEnableETL"
        Me.CheckBoxEnableETL.Size = New System.Drawing.Size(173, 17)
        Me.CheckBoxEnableETL.TabIndex = 278
        Me.CheckBoxEnableETL.Text = "Enable Variable Transformation"
        Me.CheckBoxEnableETL.UseVisualStyleBackColor = True
        '
        'ButtonRegenerateSampleCode
        '
        Me.ButtonRegenerateSampleCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRegenerateSampleCode.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonRegenerateSampleCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonRegenerateSampleCode.Location = New System.Drawing.Point(84, 441)
        Me.ButtonRegenerateSampleCode.Name = "ButtonRegenerateSampleCode"
        Me.ButtonRegenerateSampleCode.Size = New System.Drawing.Size(142, 24)
        Me.ButtonRegenerateSampleCode.TabIndex = 283
        Me.ButtonRegenerateSampleCode.Text = "Regenerate Sample Code"
        Me.ButtonRegenerateSampleCode.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 38)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonReferences)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonTest)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonRegenerateSampleCode)
        Me.SplitContainer1.Size = New System.Drawing.Size(775, 547)
        Me.SplitContainer1.SplitterDistance = 536
        Me.SplitContainer1.TabIndex = 284
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextFileEditControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.RichTextBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(536, 547)
        Me.SplitContainer2.SplitterDistance = 465
        Me.SplitContainer2.TabIndex = 2
        '
        'TextFileEditControl1
        '
        Me.TextFileEditControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileEditControl1.ColorePannello = System.Drawing.SystemColors.Window
        Me.TextFileEditControl1.ColoreTesto = System.Drawing.Color.Black
        Me.TextFileEditControl1.Location = New System.Drawing.Point(0, 0)
        Me.TextFileEditControl1.MyNumeric_UpDownFontSizeVisible = True
        Me.TextFileEditControl1.Name = "TextFileEditControl1"
        Me.TextFileEditControl1.ReadOnlyText = False
        Me.TextFileEditControl1.ShowClearButton = True
        Me.TextFileEditControl1.ShowLoadPasteButtons = True
        Me.TextFileEditControl1.ShowSaveCopyButtons = True
        Me.TextFileEditControl1.Size = New System.Drawing.Size(533, 462)
        Me.TextFileEditControl1.TabIndex = 0
        Me.TextFileEditControl1.TypeOfFile = AppBasics.PublicEnumerations.TypeOfFile.All
        Me.TextFileEditControl1.WordWrapText = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.Ivory
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.RichTextBox1.Size = New System.Drawing.Size(536, 78)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = ""
        '
        'ButtonReferences
        '
        Me.ButtonReferences.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReferences.Location = New System.Drawing.Point(144, 471)
        Me.ButtonReferences.Name = "ButtonReferences"
        Me.ButtonReferences.Size = New System.Drawing.Size(82, 22)
        Me.ButtonReferences.TabIndex = 284
        Me.ButtonReferences.Text = "References"
        '
        'ProgrammaticETLControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.CheckBoxEnableETL)
        Me.Controls.Add(Me.ButtonHowTo)
        Me.Name = "ProgrammaticETLControl"
        Me.Size = New System.Drawing.Size(784, 590)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxInputVariables As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonHowTo As System.Windows.Forms.Button
    Friend WithEvents TextFileEditControl1 As AppBasics.TextFileEditControl
    Friend WithEvents ButtonTest As System.Windows.Forms.Button
    Friend WithEvents CheckBoxEnableETL As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonRegenerateSampleCode As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ButtonReferences As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox

End Class

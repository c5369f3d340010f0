<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryManualRefinementsControl
    Inherits System.Windows.Forms.UserControl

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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents QueryEditorControl1 As QueryEditorControl
    Friend WithEvents ButtonSaveReplaceConnection As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QueryManualRefinementsControl))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonSaveReplaceConnection = New System.Windows.Forms.Button
        Me.QueryEditorControl1 = New ReportingEngine.QueryEditorControl
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ButtonSaveReplaceConnection)
        Me.GroupBox1.Location = New System.Drawing.Point(283, 500)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(522, 68)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Save / Replace embedded Connection to DBMS"
        '
        'ButtonSaveReplaceConnection
        '
        Me.ButtonSaveReplaceConnection.Image = CType(resources.GetObject("ButtonSaveReplaceConnection.Image"), System.Drawing.Image)
        Me.ButtonSaveReplaceConnection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSaveReplaceConnection.Location = New System.Drawing.Point(6, 19)
        Me.ButtonSaveReplaceConnection.Name = "ButtonSaveReplaceConnection"
        Me.ButtonSaveReplaceConnection.Size = New System.Drawing.Size(138, 39)
        Me.ButtonSaveReplaceConnection.TabIndex = 0
        Me.ButtonSaveReplaceConnection.Text = "Save/Replace"
        Me.ButtonSaveReplaceConnection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonSaveReplaceConnection.UseVisualStyleBackColor = True
        '
        'QueryEditorControl1
        '
        Me.QueryEditorControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QueryEditorControl1.ButtonNamedParamsVisibile = True
        Me.QueryEditorControl1.ColorePannello = System.Drawing.SystemColors.Window
        Me.QueryEditorControl1.GroupBoxQueryVisibile = True
        Me.QueryEditorControl1.Location = New System.Drawing.Point(3, 3)
        Me.QueryEditorControl1.Name = "QueryEditorControl1"
        Me.QueryEditorControl1.ReadOnlyText = False
        Me.QueryEditorControl1.ShowClearButton = True
        Me.QueryEditorControl1.ShowLoadPasteButtons = True
        Me.QueryEditorControl1.ShowSaveCopyButtons = True
        Me.QueryEditorControl1.Size = New System.Drawing.Size(805, 568)
        Me.QueryEditorControl1.TabIndex = 2
        '
        'QueryManualRefinementsControl
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.QueryEditorControl1)
        Me.Name = "QueryManualRefinementsControl"
        Me.Size = New System.Drawing.Size(808, 574)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

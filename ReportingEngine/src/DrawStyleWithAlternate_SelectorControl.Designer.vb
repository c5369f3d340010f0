<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DrawStyleWithAlternate_SelectorControl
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

    Friend WithEvents TreeViewDrawStyleWithAlternates As System.Windows.Forms.TreeView
    Friend WithEvents ButtonAddNewStyle As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveFunction As System.Windows.Forms.Button
    Friend WithEvents ButtonViewEditFunction As System.Windows.Forms.Button
    Friend WithEvents ButtonCloneFunction As System.Windows.Forms.Button
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TreeViewDrawStyleWithAlternates = New System.Windows.Forms.TreeView()
        Me.ButtonAddNewStyle = New System.Windows.Forms.Button()
        Me.ButtonRemoveFunction = New System.Windows.Forms.Button()
        Me.ButtonViewEditFunction = New System.Windows.Forms.Button()
        Me.ButtonCloneFunction = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TreeViewDrawStyleWithAlternates
        '
        Me.TreeViewDrawStyleWithAlternates.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewDrawStyleWithAlternates.BackColor = System.Drawing.Color.White
        Me.TreeViewDrawStyleWithAlternates.CheckBoxes = True
        Me.TreeViewDrawStyleWithAlternates.HideSelection = False
        Me.TreeViewDrawStyleWithAlternates.Location = New System.Drawing.Point(2, 2)
        Me.TreeViewDrawStyleWithAlternates.Name = "TreeViewDrawStyleWithAlternates"
        Me.TreeViewDrawStyleWithAlternates.Size = New System.Drawing.Size(478, 120)
        Me.TreeViewDrawStyleWithAlternates.Sorted = True
        Me.TreeViewDrawStyleWithAlternates.TabIndex = 11
        '
        'ButtonAddNewStyle
        '
        Me.ButtonAddNewStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddNewStyle.Location = New System.Drawing.Point(3, 126)
        Me.ButtonAddNewStyle.Name = "ButtonAddNewStyle"
        Me.ButtonAddNewStyle.Size = New System.Drawing.Size(40, 22)
        Me.ButtonAddNewStyle.TabIndex = 16
        Me.ButtonAddNewStyle.Text = "New"
        '
        'ButtonRemoveFunction
        '
        Me.ButtonRemoveFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveFunction.Location = New System.Drawing.Point(121, 126)
        Me.ButtonRemoveFunction.Name = "ButtonRemoveFunction"
        Me.ButtonRemoveFunction.Size = New System.Drawing.Size(55, 22)
        Me.ButtonRemoveFunction.TabIndex = 15
        Me.ButtonRemoveFunction.Text = "Remove"
        '
        'ButtonViewEditFunction
        '
        Me.ButtonViewEditFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonViewEditFunction.Location = New System.Drawing.Point(43, 126)
        Me.ButtonViewEditFunction.Name = "ButtonViewEditFunction"
        Me.ButtonViewEditFunction.Size = New System.Drawing.Size(35, 22)
        Me.ButtonViewEditFunction.TabIndex = 14
        Me.ButtonViewEditFunction.Text = "Edit"
        '
        'ButtonCloneFunction
        '
        Me.ButtonCloneFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneFunction.Location = New System.Drawing.Point(78, 126)
        Me.ButtonCloneFunction.Name = "ButtonCloneFunction"
        Me.ButtonCloneFunction.Size = New System.Drawing.Size(43, 22)
        Me.ButtonCloneFunction.TabIndex = 17
        Me.ButtonCloneFunction.Text = "Clone"
        '
        'DrawStyleWithAlternate_SelectorControl
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ButtonCloneFunction)
        Me.Controls.Add(Me.ButtonRemoveFunction)
        Me.Controls.Add(Me.TreeViewDrawStyleWithAlternates)
        Me.Controls.Add(Me.ButtonViewEditFunction)
        Me.Controls.Add(Me.ButtonAddNewStyle)
        Me.Name = "DrawStyleWithAlternate_SelectorControl"
        Me.Size = New System.Drawing.Size(482, 152)
        Me.ResumeLayout(False)

    End Sub

End Class

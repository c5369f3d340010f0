<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FunctionForGrid_SelectorControl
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

    Friend WithEvents TreeViewFunctionForGrids As System.Windows.Forms.TreeView
    Friend WithEvents ButtonAddNewFunction As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveFunction As System.Windows.Forms.Button
    Friend WithEvents ButtonViewEditFunction As System.Windows.Forms.Button
    Friend WithEvents ButtonCloneFunction As System.Windows.Forms.Button
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TreeViewFunctionForGrids = New System.Windows.Forms.TreeView
        Me.ButtonAddNewFunction = New System.Windows.Forms.Button
        Me.ButtonRemoveFunction = New System.Windows.Forms.Button
        Me.ButtonViewEditFunction = New System.Windows.Forms.Button
        Me.ButtonCloneFunction = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TreeViewFunctionForGrids
        '
        Me.TreeViewFunctionForGrids.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewFunctionForGrids.BackColor = System.Drawing.Color.White
        Me.TreeViewFunctionForGrids.CheckBoxes = True
        Me.TreeViewFunctionForGrids.HideSelection = False
        Me.TreeViewFunctionForGrids.Location = New System.Drawing.Point(2, 2)
        Me.TreeViewFunctionForGrids.Name = "TreeViewFunctionForGrids"
        Me.TreeViewFunctionForGrids.Size = New System.Drawing.Size(478, 120)
        Me.TreeViewFunctionForGrids.Sorted = True
        Me.TreeViewFunctionForGrids.TabIndex = 11
        '
        'ButtonAddNewFunction
        '
        Me.ButtonAddNewFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddNewFunction.Location = New System.Drawing.Point(3, 125)
        Me.ButtonAddNewFunction.Name = "ButtonAddNewFunction"
        Me.ButtonAddNewFunction.Size = New System.Drawing.Size(40, 22)
        Me.ButtonAddNewFunction.TabIndex = 16
        Me.ButtonAddNewFunction.Text = "New"
        '
        'ButtonRemoveFunction
        '
        Me.ButtonRemoveFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveFunction.Location = New System.Drawing.Point(122, 125)
        Me.ButtonRemoveFunction.Name = "ButtonRemoveFunction"
        Me.ButtonRemoveFunction.Size = New System.Drawing.Size(57, 22)
        Me.ButtonRemoveFunction.TabIndex = 15
        Me.ButtonRemoveFunction.Text = "Remove"
        '
        'ButtonViewEditFunction
        '
        Me.ButtonViewEditFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonViewEditFunction.Location = New System.Drawing.Point(43, 125)
        Me.ButtonViewEditFunction.Name = "ButtonViewEditFunction"
        Me.ButtonViewEditFunction.Size = New System.Drawing.Size(36, 22)
        Me.ButtonViewEditFunction.TabIndex = 14
        Me.ButtonViewEditFunction.Text = "Edit"
        '
        'ButtonCloneFunction
        '
        Me.ButtonCloneFunction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneFunction.Location = New System.Drawing.Point(79, 125)
        Me.ButtonCloneFunction.Name = "ButtonCloneFunction"
        Me.ButtonCloneFunction.Size = New System.Drawing.Size(43, 22)
        Me.ButtonCloneFunction.TabIndex = 17
        Me.ButtonCloneFunction.Text = "Clone"
        '
        'FunctionForGrid_SelectorControl
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ButtonCloneFunction)
        Me.Controls.Add(Me.ButtonRemoveFunction)
        Me.Controls.Add(Me.TreeViewFunctionForGrids)
        Me.Controls.Add(Me.ButtonViewEditFunction)
        Me.Controls.Add(Me.ButtonAddNewFunction)
        Me.Name = "FunctionForGrid_SelectorControl"
        Me.Size = New System.Drawing.Size(482, 152)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class EffectControl_SelectorControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.TreeViewAlarmEffects = New System.Windows.Forms.TreeView
        Me.ButtonAddNewEffect = New System.Windows.Forms.Button
        Me.ButtonRemoveEffect = New System.Windows.Forms.Button
        Me.ButtonViewEditEffect = New System.Windows.Forms.Button
        Me.ButtonCloneEffect = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TreeViewAlarmEffects
        '
        Me.TreeViewAlarmEffects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewAlarmEffects.BackColor = System.Drawing.Color.White
        Me.TreeViewAlarmEffects.CheckBoxes = True
        Me.TreeViewAlarmEffects.HideSelection = False
        Me.TreeViewAlarmEffects.Location = New System.Drawing.Point(2, 2)
        Me.TreeViewAlarmEffects.Name = "TreeViewAlarmEffects"
        Me.TreeViewAlarmEffects.Size = New System.Drawing.Size(478, 120)
        Me.TreeViewAlarmEffects.Sorted = True
        Me.TreeViewAlarmEffects.TabIndex = 11
        '
        'ButtonAddNewEffect
        '
        Me.ButtonAddNewEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddNewEffect.Location = New System.Drawing.Point(3, 124)
        Me.ButtonAddNewEffect.Name = "ButtonAddNewEffect"
        Me.ButtonAddNewEffect.Size = New System.Drawing.Size(39, 22)
        Me.ButtonAddNewEffect.TabIndex = 16
        Me.ButtonAddNewEffect.Text = "New"
        '
        'ButtonRemoveEffect
        '
        Me.ButtonRemoveEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRemoveEffect.Location = New System.Drawing.Point(124, 124)
        Me.ButtonRemoveEffect.Name = "ButtonRemoveEffect"
        Me.ButtonRemoveEffect.Size = New System.Drawing.Size(56, 22)
        Me.ButtonRemoveEffect.TabIndex = 15
        Me.ButtonRemoveEffect.Text = "Remove"
        '
        'ButtonViewEditEffect
        '
        Me.ButtonViewEditEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonViewEditEffect.Location = New System.Drawing.Point(42, 124)
        Me.ButtonViewEditEffect.Name = "ButtonViewEditEffect"
        Me.ButtonViewEditEffect.Size = New System.Drawing.Size(38, 22)
        Me.ButtonViewEditEffect.TabIndex = 14
        Me.ButtonViewEditEffect.Text = "Edit"
        '
        'ButtonCloneEffect
        '
        Me.ButtonCloneEffect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonCloneEffect.Location = New System.Drawing.Point(80, 124)
        Me.ButtonCloneEffect.Name = "ButtonCloneEffect"
        Me.ButtonCloneEffect.Size = New System.Drawing.Size(44, 22)
        Me.ButtonCloneEffect.TabIndex = 17
        Me.ButtonCloneEffect.Text = "Clone"
        '
        'EffectControl_SelectorControl
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ButtonCloneEffect)
        Me.Controls.Add(Me.ButtonRemoveEffect)
        Me.Controls.Add(Me.TreeViewAlarmEffects)
        Me.Controls.Add(Me.ButtonViewEditEffect)
        Me.Controls.Add(Me.ButtonAddNewEffect)
        Me.Name = "EffectControl_SelectorControl"
        Me.Size = New System.Drawing.Size(482, 152)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TreeViewAlarmEffects As System.Windows.Forms.TreeView
    Friend WithEvents ButtonAddNewEffect As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveEffect As System.Windows.Forms.Button
    Friend WithEvents ButtonViewEditEffect As System.Windows.Forms.Button
    Friend WithEvents ButtonCloneEffect As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueControl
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LabelUnit = New System.Windows.Forms.Label()
        Me.TrackBar = New System.Windows.Forms.TrackBar()
        Me.LabelNomeOggetto = New System.Windows.Forms.Label()
        Me.MyNumeric_UpDown = New AppBasics.MyNumeric_UpDown(Me.components)
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelUnit
        '
        Me.LabelUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelUnit.AutoSize = True
        Me.LabelUnit.Location = New System.Drawing.Point(127, 27)
        Me.LabelUnit.Name = "LabelUnit"
        Me.LabelUnit.Size = New System.Drawing.Size(15, 13)
        Me.LabelUnit.TabIndex = 22
        Me.LabelUnit.Text = "%"
        '
        'TrackBar
        '
        Me.TrackBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar.LargeChange = 1
        Me.TrackBar.Location = New System.Drawing.Point(-1, 21)
        Me.TrackBar.Maximum = 100
        Me.TrackBar.Name = "TrackBar"
        Me.TrackBar.Size = New System.Drawing.Size(131, 45)
        Me.TrackBar.TabIndex = 21
        Me.TrackBar.TickFrequency = 100
        Me.TrackBar.Value = 100
        '
        'LabelNomeOggetto
        '
        Me.LabelNomeOggetto.AutoSize = True
        Me.LabelNomeOggetto.Location = New System.Drawing.Point(-1, -1)
        Me.LabelNomeOggetto.Name = "LabelNomeOggetto"
        Me.LabelNomeOggetto.Size = New System.Drawing.Size(33, 13)
        Me.LabelNomeOggetto.TabIndex = 24
        Me.LabelNomeOggetto.Text = "name"
        '
        'MyNumeric_UpDown
        '
        Me.MyNumeric_UpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyNumeric_UpDown.Location = New System.Drawing.Point(69, 3)
        Me.MyNumeric_UpDown.Name = "MyNumeric_UpDown"
        Me.MyNumeric_UpDown.Size = New System.Drawing.Size(52, 20)
        Me.MyNumeric_UpDown.TabIndex = 23
        '
        'ValueControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.LabelNomeOggetto)
        Me.Controls.Add(Me.MyNumeric_UpDown)
        Me.Controls.Add(Me.LabelUnit)
        Me.Controls.Add(Me.TrackBar)
        Me.Name = "ValueControl"
        Me.Size = New System.Drawing.Size(149, 57)
        CType(Me.TrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyNumeric_UpDown As AppBasics.MyNumeric_UpDown
    Friend WithEvents LabelUnit As System.Windows.Forms.Label
    Friend WithEvents TrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents LabelNomeOggetto As System.Windows.Forms.Label

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportExcelColumnInfo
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
        Me.GroupBoxColumn = New System.Windows.Forms.GroupBox
        Me.TextBoxFieldName = New System.Windows.Forms.TextBox
        Me.GroupBoxSize = New System.Windows.Forms.GroupBox
        Me.MyNumeric_UpDownSize = New AppBasics.MyNumeric_UpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonFocusAttractorAndOrdinal = New System.Windows.Forms.Button
        Me.GroupBoxColumn.SuspendLayout()
        Me.GroupBoxSize.SuspendLayout()
        CType(Me.MyNumeric_UpDownSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxColumn
        '
        Me.GroupBoxColumn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxColumn.Controls.Add(Me.TextBoxFieldName)
        Me.GroupBoxColumn.Location = New System.Drawing.Point(48, 0)
        Me.GroupBoxColumn.Name = "GroupBoxColumn"
        Me.GroupBoxColumn.Size = New System.Drawing.Size(373, 59)
        Me.GroupBoxColumn.TabIndex = 6
        Me.GroupBoxColumn.TabStop = False
        Me.GroupBoxColumn.Text = "Excel Field"
        '
        'TextBoxFieldName
        '
        Me.TextBoxFieldName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFieldName.BackColor = System.Drawing.Color.White
        Me.TextBoxFieldName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxFieldName.ForeColor = System.Drawing.Color.Black
        Me.TextBoxFieldName.Location = New System.Drawing.Point(6, 16)
        Me.TextBoxFieldName.Multiline = True
        Me.TextBoxFieldName.Name = "TextBoxFieldName"
        Me.TextBoxFieldName.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.TextBoxFieldName.Size = New System.Drawing.Size(361, 40)
        Me.TextBoxFieldName.TabIndex = 4
        Me.TextBoxFieldName.WordWrap = False
        '
        'GroupBoxSize
        '
        Me.GroupBoxSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxSize.Controls.Add(Me.MyNumeric_UpDownSize)
        Me.GroupBoxSize.Controls.Add(Me.Label1)
        Me.GroupBoxSize.Location = New System.Drawing.Point(427, 0)
        Me.GroupBoxSize.Name = "GroupBoxSize"
        Me.GroupBoxSize.Size = New System.Drawing.Size(93, 59)
        Me.GroupBoxSize.TabIndex = 13
        Me.GroupBoxSize.TabStop = False
        Me.GroupBoxSize.Text = "Field Size"
        '
        'MyNumeric_UpDownSize
        '
        Me.MyNumeric_UpDownSize.Location = New System.Drawing.Point(39, 24)
        Me.MyNumeric_UpDownSize.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.MyNumeric_UpDownSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownSize.Name = "MyNumeric_UpDownSize"
        Me.MyNumeric_UpDownSize.Size = New System.Drawing.Size(45, 20)
        Me.MyNumeric_UpDownSize.TabIndex = 14
        Me.MyNumeric_UpDownSize.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Size:"
        '
        'ButtonFocusAttractorAndOrdinal
        '
        Me.ButtonFocusAttractorAndOrdinal.Location = New System.Drawing.Point(3, 3)
        Me.ButtonFocusAttractorAndOrdinal.Name = "ButtonFocusAttractorAndOrdinal"
        Me.ButtonFocusAttractorAndOrdinal.Size = New System.Drawing.Size(39, 24)
        Me.ButtonFocusAttractorAndOrdinal.TabIndex = 16
        Me.ButtonFocusAttractorAndOrdinal.Text = "9999"
        Me.ButtonFocusAttractorAndOrdinal.UseVisualStyleBackColor = True
        '
        'ExportExcelColumnInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ButtonFocusAttractorAndOrdinal)
        Me.Controls.Add(Me.GroupBoxSize)
        Me.Controls.Add(Me.GroupBoxColumn)
        Me.Name = "ExportExcelColumnInfo"
        Me.Size = New System.Drawing.Size(523, 62)
        Me.GroupBoxColumn.ResumeLayout(False)
        Me.GroupBoxColumn.PerformLayout()
        Me.GroupBoxSize.ResumeLayout(False)
        CType(Me.MyNumeric_UpDownSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxColumn As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxFieldName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxSize As System.Windows.Forms.GroupBox
    Friend WithEvents MyNumeric_UpDownSize As AppBasics.MyNumeric_UpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonFocusAttractorAndOrdinal As System.Windows.Forms.Button

End Class

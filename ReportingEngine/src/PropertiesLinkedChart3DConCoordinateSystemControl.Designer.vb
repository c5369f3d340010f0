<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertiesLinkedChart3DConCoordinateSystemControl
    Inherits System.Windows.Forms.UserControl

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownCoordinateSystemRelativeHeight = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownMaxAbsoluteHeight = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.CoordinateSystemPropertiesControl1 = New ReportingEngine.CoordinateSystemPropertiesControl
        Me.MyNumeric_UpDownDistanceAlongColumns = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownBoxDistanceAlongRows = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownMarginAlongRows = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownMarginAlongColumns = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.GroupBox5.SuspendLayout()
        CType(Me.MyNumeric_UpDownCoordinateSystemRelativeHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownMaxAbsoluteHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownDistanceAlongColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownBoxDistanceAlongRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownMarginAlongRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownMarginAlongColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(163, 57)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(108, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Distance along Rows"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 151)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Relative height of Coordinate system"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(165, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(121, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Distance along Columns"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 57)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(98, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Margin along Rows"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(19, 2)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(102, 13)
        Me.Label16.TabIndex = 36
        Me.Label16.Text = "Max absolute height"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.MyNumeric_UpDownDistanceAlongColumns)
        Me.GroupBox5.Controls.Add(Me.MyNumeric_UpDownBoxDistanceAlongRows)
        Me.GroupBox5.Controls.Add(Me.MyNumeric_UpDownMarginAlongRows)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.MyNumeric_UpDownMarginAlongColumns)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 46)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(370, 100)
        Me.GroupBox5.TabIndex = 35
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Strips"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Margin along Columns"
        '
        'MyNumeric_UpDownCoordinateSystemRelativeHeight
        '
        Me.MyNumeric_UpDownCoordinateSystemRelativeHeight.Location = New System.Drawing.Point(22, 169)
        Me.MyNumeric_UpDownCoordinateSystemRelativeHeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MyNumeric_UpDownCoordinateSystemRelativeHeight.Name = "MyNumeric_UpDownCoordinateSystemRelativeHeight"
        Me.MyNumeric_UpDownCoordinateSystemRelativeHeight.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownCoordinateSystemRelativeHeight.TabIndex = 39
        '
        'MyNumeric_UpDownMaxAbsoluteHeight
        '
        Me.MyNumeric_UpDownMaxAbsoluteHeight.Location = New System.Drawing.Point(19, 20)
        Me.MyNumeric_UpDownMaxAbsoluteHeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MyNumeric_UpDownMaxAbsoluteHeight.Name = "MyNumeric_UpDownMaxAbsoluteHeight"
        Me.MyNumeric_UpDownMaxAbsoluteHeight.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownMaxAbsoluteHeight.TabIndex = 37
        '
        'CoordinateSystemPropertiesControl1
        '
        Me.CoordinateSystemPropertiesControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CoordinateSystemPropertiesControl1.Location = New System.Drawing.Point(8, 195)
        Me.CoordinateSystemPropertiesControl1.Name = "CoordinateSystemPropertiesControl1"
        Me.CoordinateSystemPropertiesControl1.Size = New System.Drawing.Size(373, 287)
        Me.CoordinateSystemPropertiesControl1.TabIndex = 40
        '
        'MyNumeric_UpDownDistanceAlongColumns
        '
        Me.MyNumeric_UpDownDistanceAlongColumns.Location = New System.Drawing.Point(168, 31)
        Me.MyNumeric_UpDownDistanceAlongColumns.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MyNumeric_UpDownDistanceAlongColumns.Name = "MyNumeric_UpDownDistanceAlongColumns"
        Me.MyNumeric_UpDownDistanceAlongColumns.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownDistanceAlongColumns.TabIndex = 33
        '
        'MyNumeric_UpDownBoxDistanceAlongRows
        '
        Me.MyNumeric_UpDownBoxDistanceAlongRows.Location = New System.Drawing.Point(167, 71)
        Me.MyNumeric_UpDownBoxDistanceAlongRows.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MyNumeric_UpDownBoxDistanceAlongRows.Name = "MyNumeric_UpDownBoxDistanceAlongRows"
        Me.MyNumeric_UpDownBoxDistanceAlongRows.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownBoxDistanceAlongRows.TabIndex = 32
        '
        'MyNumeric_UpDownMarginAlongRows
        '
        Me.MyNumeric_UpDownMarginAlongRows.Location = New System.Drawing.Point(17, 71)
        Me.MyNumeric_UpDownMarginAlongRows.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MyNumeric_UpDownMarginAlongRows.Name = "MyNumeric_UpDownMarginAlongRows"
        Me.MyNumeric_UpDownMarginAlongRows.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownMarginAlongRows.TabIndex = 31
        '
        'MyNumeric_UpDownMarginAlongColumns
        '
        Me.MyNumeric_UpDownMarginAlongColumns.Location = New System.Drawing.Point(18, 31)
        Me.MyNumeric_UpDownMarginAlongColumns.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MyNumeric_UpDownMarginAlongColumns.Name = "MyNumeric_UpDownMarginAlongColumns"
        Me.MyNumeric_UpDownMarginAlongColumns.Size = New System.Drawing.Size(50, 20)
        Me.MyNumeric_UpDownMarginAlongColumns.TabIndex = 30
        '
        'PropertiesLinkedChart3DConCoordinateSystemControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MyNumeric_UpDownCoordinateSystemRelativeHeight)
        Me.Controls.Add(Me.MyNumeric_UpDownMaxAbsoluteHeight)
        Me.Controls.Add(Me.CoordinateSystemPropertiesControl1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.GroupBox5)
        Me.Name = "PropertiesLinkedChart3DConCoordinateSystemControl"
        Me.Size = New System.Drawing.Size(381, 471)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.MyNumeric_UpDownCoordinateSystemRelativeHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownMaxAbsoluteHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownDistanceAlongColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownBoxDistanceAlongRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownMarginAlongRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownMarginAlongColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyNumeric_UpDownBoxDistanceAlongRows As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownMarginAlongRows As AppBasics.MyNumeric_UpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownCoordinateSystemRelativeHeight As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownMaxAbsoluteHeight As AppBasics.MyNumeric_UpDown
    Friend WithEvents CoordinateSystemPropertiesControl1 As ReportingEngine.CoordinateSystemPropertiesControl
    Friend WithEvents MyNumeric_UpDownDistanceAlongColumns As AppBasics.MyNumeric_UpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownMarginAlongColumns As AppBasics.MyNumeric_UpDown

End Class

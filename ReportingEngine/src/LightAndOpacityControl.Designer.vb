<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LightAndOpacityControl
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

    'NOTA: la procedura che segue è richiesta per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.PanelLight3 = New System.Windows.Forms.Panel
        Me.MyNumeric_UpDownLight3Intensity = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight3X = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight3Y = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight3Z = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.PanelLight2 = New System.Windows.Forms.Panel
        Me.MyNumeric_UpDownLight2Intensity = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight2X = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight2Y = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight2Z = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.PanelLight1 = New System.Windows.Forms.Panel
        Me.MyNumeric_UpDownLight1X = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight1Y = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight1Z = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownLight1Intensity = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.CheckBoxShowLight3 = New System.Windows.Forms.CheckBox
        Me.CheckBoxShowLightEnvironment = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckBoxShowLight2 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownEnvironmentLightIntensity = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBoxShowLight1 = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBoxDrawFaces = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBoxDrawEdges = New System.Windows.Forms.CheckBox
        Me.ValueControlFacesOpacity = New AppBasics.ValueControl
        Me.ValueControlEdgesOpacity = New AppBasics.ValueControl
        Me.GroupBox4.SuspendLayout()
        Me.PanelLight3.SuspendLayout()
        CType(Me.MyNumeric_UpDownLight3Intensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight3X, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight3Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight3Z, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLight2.SuspendLayout()
        CType(Me.MyNumeric_UpDownLight2Intensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight2X, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight2Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight2Z, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLight1.SuspendLayout()
        CType(Me.MyNumeric_UpDownLight1X, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight1Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight1Z, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownLight1Intensity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownEnvironmentLightIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PanelLight3)
        Me.GroupBox4.Controls.Add(Me.PanelLight2)
        Me.GroupBox4.Controls.Add(Me.PanelLight1)
        Me.GroupBox4.Controls.Add(Me.CheckBoxShowLight3)
        Me.GroupBox4.Controls.Add(Me.CheckBoxShowLightEnvironment)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.CheckBoxShowLight2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.MyNumeric_UpDownEnvironmentLightIntensity)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.CheckBoxShowLight1)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 98)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(373, 122)
        Me.GroupBox4.TabIndex = 303
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Light"
        '
        'PanelLight3
        '
        Me.PanelLight3.Controls.Add(Me.MyNumeric_UpDownLight3Intensity)
        Me.PanelLight3.Controls.Add(Me.MyNumeric_UpDownLight3X)
        Me.PanelLight3.Controls.Add(Me.MyNumeric_UpDownLight3Y)
        Me.PanelLight3.Controls.Add(Me.MyNumeric_UpDownLight3Z)
        Me.PanelLight3.Location = New System.Drawing.Point(56, 97)
        Me.PanelLight3.Name = "PanelLight3"
        Me.PanelLight3.Size = New System.Drawing.Size(200, 21)
        Me.PanelLight3.TabIndex = 314
        '
        'MyNumeric_UpDownLight3Intensity
        '
        Me.MyNumeric_UpDownLight3Intensity.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight3Intensity.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight3Intensity.Location = New System.Drawing.Point(0, 0)
        Me.MyNumeric_UpDownLight3Intensity.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight3Intensity.Name = "MyNumeric_UpDownLight3Intensity"
        Me.MyNumeric_UpDownLight3Intensity.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight3Intensity.TabIndex = 311
        '
        'MyNumeric_UpDownLight3X
        '
        Me.MyNumeric_UpDownLight3X.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight3X.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight3X.Location = New System.Drawing.Point(58, 0)
        Me.MyNumeric_UpDownLight3X.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight3X.Name = "MyNumeric_UpDownLight3X"
        Me.MyNumeric_UpDownLight3X.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight3X.TabIndex = 307
        '
        'MyNumeric_UpDownLight3Y
        '
        Me.MyNumeric_UpDownLight3Y.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight3Y.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight3Y.Location = New System.Drawing.Point(102, 0)
        Me.MyNumeric_UpDownLight3Y.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight3Y.Name = "MyNumeric_UpDownLight3Y"
        Me.MyNumeric_UpDownLight3Y.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight3Y.TabIndex = 308
        '
        'MyNumeric_UpDownLight3Z
        '
        Me.MyNumeric_UpDownLight3Z.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight3Z.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight3Z.Location = New System.Drawing.Point(146, 0)
        Me.MyNumeric_UpDownLight3Z.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight3Z.Name = "MyNumeric_UpDownLight3Z"
        Me.MyNumeric_UpDownLight3Z.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight3Z.TabIndex = 309
        '
        'PanelLight2
        '
        Me.PanelLight2.Controls.Add(Me.MyNumeric_UpDownLight2Intensity)
        Me.PanelLight2.Controls.Add(Me.MyNumeric_UpDownLight2X)
        Me.PanelLight2.Controls.Add(Me.MyNumeric_UpDownLight2Y)
        Me.PanelLight2.Controls.Add(Me.MyNumeric_UpDownLight2Z)
        Me.PanelLight2.Location = New System.Drawing.Point(56, 72)
        Me.PanelLight2.Name = "PanelLight2"
        Me.PanelLight2.Size = New System.Drawing.Size(200, 21)
        Me.PanelLight2.TabIndex = 313
        '
        'MyNumeric_UpDownLight2Intensity
        '
        Me.MyNumeric_UpDownLight2Intensity.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight2Intensity.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight2Intensity.Location = New System.Drawing.Point(0, 1)
        Me.MyNumeric_UpDownLight2Intensity.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight2Intensity.Name = "MyNumeric_UpDownLight2Intensity"
        Me.MyNumeric_UpDownLight2Intensity.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight2Intensity.TabIndex = 303
        '
        'MyNumeric_UpDownLight2X
        '
        Me.MyNumeric_UpDownLight2X.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight2X.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight2X.Location = New System.Drawing.Point(58, 1)
        Me.MyNumeric_UpDownLight2X.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight2X.Name = "MyNumeric_UpDownLight2X"
        Me.MyNumeric_UpDownLight2X.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight2X.TabIndex = 298
        '
        'MyNumeric_UpDownLight2Y
        '
        Me.MyNumeric_UpDownLight2Y.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight2Y.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight2Y.Location = New System.Drawing.Point(102, 1)
        Me.MyNumeric_UpDownLight2Y.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight2Y.Name = "MyNumeric_UpDownLight2Y"
        Me.MyNumeric_UpDownLight2Y.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight2Y.TabIndex = 299
        '
        'MyNumeric_UpDownLight2Z
        '
        Me.MyNumeric_UpDownLight2Z.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight2Z.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight2Z.Location = New System.Drawing.Point(146, 1)
        Me.MyNumeric_UpDownLight2Z.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight2Z.Name = "MyNumeric_UpDownLight2Z"
        Me.MyNumeric_UpDownLight2Z.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight2Z.TabIndex = 300
        '
        'PanelLight1
        '
        Me.PanelLight1.Controls.Add(Me.MyNumeric_UpDownLight1X)
        Me.PanelLight1.Controls.Add(Me.MyNumeric_UpDownLight1Y)
        Me.PanelLight1.Controls.Add(Me.MyNumeric_UpDownLight1Z)
        Me.PanelLight1.Controls.Add(Me.MyNumeric_UpDownLight1Intensity)
        Me.PanelLight1.Location = New System.Drawing.Point(55, 47)
        Me.PanelLight1.Name = "PanelLight1"
        Me.PanelLight1.Size = New System.Drawing.Size(200, 21)
        Me.PanelLight1.TabIndex = 312
        '
        'MyNumeric_UpDownLight1X
        '
        Me.MyNumeric_UpDownLight1X.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight1X.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight1X.Location = New System.Drawing.Point(59, 1)
        Me.MyNumeric_UpDownLight1X.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight1X.Name = "MyNumeric_UpDownLight1X"
        Me.MyNumeric_UpDownLight1X.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight1X.TabIndex = 291
        '
        'MyNumeric_UpDownLight1Y
        '
        Me.MyNumeric_UpDownLight1Y.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight1Y.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight1Y.Location = New System.Drawing.Point(103, 1)
        Me.MyNumeric_UpDownLight1Y.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight1Y.Name = "MyNumeric_UpDownLight1Y"
        Me.MyNumeric_UpDownLight1Y.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight1Y.TabIndex = 292
        '
        'MyNumeric_UpDownLight1Z
        '
        Me.MyNumeric_UpDownLight1Z.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight1Z.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight1Z.Location = New System.Drawing.Point(147, 1)
        Me.MyNumeric_UpDownLight1Z.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight1Z.Name = "MyNumeric_UpDownLight1Z"
        Me.MyNumeric_UpDownLight1Z.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight1Z.TabIndex = 293
        '
        'MyNumeric_UpDownLight1Intensity
        '
        Me.MyNumeric_UpDownLight1Intensity.DecimalPlaces = 2
        Me.MyNumeric_UpDownLight1Intensity.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownLight1Intensity.Location = New System.Drawing.Point(1, 1)
        Me.MyNumeric_UpDownLight1Intensity.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownLight1Intensity.Name = "MyNumeric_UpDownLight1Intensity"
        Me.MyNumeric_UpDownLight1Intensity.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownLight1Intensity.TabIndex = 302
        '
        'CheckBoxShowLight3
        '
        Me.CheckBoxShowLight3.Location = New System.Drawing.Point(258, 96)
        Me.CheckBoxShowLight3.Name = "CheckBoxShowLight3"
        Me.CheckBoxShowLight3.Size = New System.Drawing.Size(53, 24)
        Me.CheckBoxShowLight3.TabIndex = 310
        Me.CheckBoxShowLight3.Text = "show"
        '
        'CheckBoxShowLightEnvironment
        '
        Me.CheckBoxShowLightEnvironment.Location = New System.Drawing.Point(258, 25)
        Me.CheckBoxShowLightEnvironment.Name = "CheckBoxShowLightEnvironment"
        Me.CheckBoxShowLightEnvironment.Size = New System.Drawing.Size(53, 21)
        Me.CheckBoxShowLightEnvironment.TabIndex = 306
        Me.CheckBoxShowLightEnvironment.Text = "show"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(51, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 305
        Me.Label4.Text = "Environment"
        '
        'CheckBoxShowLight2
        '
        Me.CheckBoxShowLight2.Location = New System.Drawing.Point(258, 70)
        Me.CheckBoxShowLight2.Name = "CheckBoxShowLight2"
        Me.CheckBoxShowLight2.Size = New System.Drawing.Size(53, 24)
        Me.CheckBoxShowLight2.TabIndex = 301
        Me.CheckBoxShowLight2.Text = "show"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(138, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 16)
        Me.Label1.TabIndex = 291
        Me.Label1.Text = "Additional lights"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 290
        Me.Label6.Text = "Intensity"
        '
        'MyNumeric_UpDownEnvironmentLightIntensity
        '
        Me.MyNumeric_UpDownEnvironmentLightIntensity.DecimalPlaces = 2
        Me.MyNumeric_UpDownEnvironmentLightIntensity.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.MyNumeric_UpDownEnvironmentLightIntensity.Location = New System.Drawing.Point(55, 25)
        Me.MyNumeric_UpDownEnvironmentLightIntensity.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MyNumeric_UpDownEnvironmentLightIntensity.Name = "MyNumeric_UpDownEnvironmentLightIntensity"
        Me.MyNumeric_UpDownEnvironmentLightIntensity.Size = New System.Drawing.Size(41, 20)
        Me.MyNumeric_UpDownEnvironmentLightIntensity.TabIndex = 289
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(123, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 295
        Me.Label7.Text = "x"
        '
        'CheckBoxShowLight1
        '
        Me.CheckBoxShowLight1.Location = New System.Drawing.Point(258, 47)
        Me.CheckBoxShowLight1.Name = "CheckBoxShowLight1"
        Me.CheckBoxShowLight1.Size = New System.Drawing.Size(53, 21)
        Me.CheckBoxShowLight1.TabIndex = 294
        Me.CheckBoxShowLight1.Text = "show"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(212, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 297
        Me.Label2.Text = "z"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(167, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 13)
        Me.Label8.TabIndex = 296
        Me.Label8.Text = "y"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxDrawFaces)
        Me.GroupBox1.Controls.Add(Me.ValueControlFacesOpacity)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(175, 80)
        Me.GroupBox1.TabIndex = 304
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Faces"
        '
        'CheckBoxDrawFaces
        '
        Me.CheckBoxDrawFaces.Location = New System.Drawing.Point(9, 18)
        Me.CheckBoxDrawFaces.Name = "CheckBoxDrawFaces"
        Me.CheckBoxDrawFaces.Size = New System.Drawing.Size(60, 17)
        Me.CheckBoxDrawFaces.TabIndex = 303
        Me.CheckBoxDrawFaces.Text = "Draw"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxDrawEdges)
        Me.GroupBox2.Controls.Add(Me.ValueControlEdgesOpacity)
        Me.GroupBox2.Location = New System.Drawing.Point(184, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(192, 80)
        Me.GroupBox2.TabIndex = 305
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Edges"
        '
        'CheckBoxDrawEdges
        '
        Me.CheckBoxDrawEdges.Location = New System.Drawing.Point(15, 19)
        Me.CheckBoxDrawEdges.Name = "CheckBoxDrawEdges"
        Me.CheckBoxDrawEdges.Size = New System.Drawing.Size(60, 17)
        Me.CheckBoxDrawEdges.TabIndex = 304
        Me.CheckBoxDrawEdges.Text = "Draw"
        '
        'ValueControlFacesOpacity
        '
        Me.ValueControlFacesOpacity.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlFacesOpacity.Location = New System.Drawing.Point(20, 17)
        Me.ValueControlFacesOpacity.Name = "ValueControlFacesOpacity"
        Me.ValueControlFacesOpacity.NomeOggetto = ""
        Me.ValueControlFacesOpacity.Size = New System.Drawing.Size(149, 57)
        Me.ValueControlFacesOpacity.TabIndex = 304
        Me.ValueControlFacesOpacity.Unit = ""
        Me.ValueControlFacesOpacity.ValoreCorrente = 100
        Me.ValueControlFacesOpacity.ValoreMassimo = 100
        Me.ValueControlFacesOpacity.ValoreMinimo = 0
        '
        'ValueControlEdgesOpacity
        '
        Me.ValueControlEdgesOpacity.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlEdgesOpacity.Location = New System.Drawing.Point(21, 17)
        Me.ValueControlEdgesOpacity.Name = "ValueControlEdgesOpacity"
        Me.ValueControlEdgesOpacity.NomeOggetto = ""
        Me.ValueControlEdgesOpacity.Size = New System.Drawing.Size(149, 57)
        Me.ValueControlEdgesOpacity.TabIndex = 305
        Me.ValueControlEdgesOpacity.Unit = ""
        Me.ValueControlEdgesOpacity.ValoreCorrente = 100
        Me.ValueControlEdgesOpacity.ValoreMassimo = 100
        Me.ValueControlEdgesOpacity.ValoreMinimo = 0
        '
        'LightAndOpacityControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Name = "LightAndOpacityControl"
        Me.Size = New System.Drawing.Size(378, 223)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PanelLight3.ResumeLayout(False)
        CType(Me.MyNumeric_UpDownLight3Intensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight3X, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight3Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight3Z, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLight2.ResumeLayout(False)
        CType(Me.MyNumeric_UpDownLight2Intensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight2X, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight2Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight2Z, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLight1.ResumeLayout(False)
        CType(Me.MyNumeric_UpDownLight1X, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight1Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight1Z, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownLight1Intensity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownEnvironmentLightIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelLight3 As System.Windows.Forms.Panel
    Friend WithEvents MyNumeric_UpDownLight3Intensity As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight3X As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight3Y As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight3Z As AppBasics.MyNumeric_UpDown
    Friend WithEvents PanelLight2 As System.Windows.Forms.Panel
    Friend WithEvents MyNumeric_UpDownLight2Intensity As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight2X As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight2Y As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight2Z As AppBasics.MyNumeric_UpDown
    Friend WithEvents PanelLight1 As System.Windows.Forms.Panel
    Friend WithEvents MyNumeric_UpDownLight1X As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight1Y As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight1Z As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownLight1Intensity As AppBasics.MyNumeric_UpDown
    Friend WithEvents CheckBoxShowLight3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShowLightEnvironment As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxShowLight2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownEnvironmentLightIntensity As AppBasics.MyNumeric_UpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxShowLight1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxDrawFaces As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxDrawEdges As System.Windows.Forms.CheckBox
    Friend WithEvents ValueControlFacesOpacity As AppBasics.ValueControl
    Friend WithEvents ValueControlEdgesOpacity As AppBasics.ValueControl

End Class

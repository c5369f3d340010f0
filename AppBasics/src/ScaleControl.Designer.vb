Partial Class ScaleControl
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
        Me.MyNumeric_UpDownStep = New Global.AppBasics.MyNumeric_UpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MyNumeric_UpDownSegmentLength = New Global.AppBasics.MyNumeric_UpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.FontChooserDigits = New Global.AppBasics.FontChooserControl()
        Me.ColorControlConTrackBarRuler = New Global.AppBasics.ColorControlConTrackBar()
        Me.ColorControlConTrackBarDigits = New Global.AppBasics.ColorControlConTrackBar()
        Me.MyNumeric_UpDownSegmentWidth = New Global.AppBasics.MyNumeric_UpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ValueControlRulerLabelDistance = New Global.AppBasics.ValueControl()
        Me.CheckBoxEndValuesOnly = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDisplayAbsoluteValues = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        CType(Me.MyNumeric_UpDownStep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownSegmentLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownSegmentWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyNumeric_UpDownStep
        '
        Me.MyNumeric_UpDownStep.Location = New System.Drawing.Point(322, 70)
        Me.MyNumeric_UpDownStep.Name = "MyNumeric_UpDownStep"
        Me.MyNumeric_UpDownStep.Size = New System.Drawing.Size(42, 20)
        Me.MyNumeric_UpDownStep.TabIndex = 127
        Me.MyNumeric_UpDownStep.Value = New Decimal(New Integer() {11, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = "Length"
        '
        'MyNumeric_UpDownSegmentLength
        '
        Me.MyNumeric_UpDownSegmentLength.Location = New System.Drawing.Point(30, 36)
        Me.MyNumeric_UpDownSegmentLength.Name = "MyNumeric_UpDownSegmentLength"
        Me.MyNumeric_UpDownSegmentLength.Size = New System.Drawing.Size(42, 20)
        Me.MyNumeric_UpDownSegmentLength.TabIndex = 124
        Me.MyNumeric_UpDownSegmentLength.Value = New Decimal(New Integer() {11, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(314, 54)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(47, 13)
        Me.Label21.TabIndex = 126
        Me.Label21.Text = "Intervals"
        '
        'FontChooserDigits
        '
        Me.FontChooserDigits.BackColor = System.Drawing.SystemColors.Control
        Me.FontChooserDigits.Location = New System.Drawing.Point(2, 142)
        Me.FontChooserDigits.Name = "FontChooserDigits"
        Me.FontChooserDigits.Size = New System.Drawing.Size(132, 80)
        Me.FontChooserDigits.TabIndex = 97
        '
        'ColorControlConTrackBarRuler
        '
        Me.ColorControlConTrackBarRuler.Location = New System.Drawing.Point(2, -4)
        Me.ColorControlConTrackBarRuler.Name = "ColorControlConTrackBarRuler"
        Me.ColorControlConTrackBarRuler.NomeOggetto = "Ruler"
        Me.ColorControlConTrackBarRuler.Size = New System.Drawing.Size(316, 82)
        Me.ColorControlConTrackBarRuler.TabIndex = 95
        '
        'ColorControlConTrackBarDigits
        '
        Me.ColorControlConTrackBarDigits.Location = New System.Drawing.Point(2, 68)
        Me.ColorControlConTrackBarDigits.Name = "ColorControlConTrackBarDigits"
        Me.ColorControlConTrackBarDigits.NomeOggetto = "Scale labels"
        Me.ColorControlConTrackBarDigits.Size = New System.Drawing.Size(316, 82)
        Me.ColorControlConTrackBarDigits.TabIndex = 96
        '
        'MyNumeric_UpDownSegmentWidth
        '
        Me.MyNumeric_UpDownSegmentWidth.Location = New System.Drawing.Point(30, 84)
        Me.MyNumeric_UpDownSegmentWidth.Name = "MyNumeric_UpDownSegmentWidth"
        Me.MyNumeric_UpDownSegmentWidth.Size = New System.Drawing.Size(42, 20)
        Me.MyNumeric_UpDownSegmentWidth.TabIndex = 129
        Me.MyNumeric_UpDownSegmentWidth.Value = New Decimal(New Integer() {11, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 130
        Me.Label2.Text = "Width"
        '
        'ValueControlRulerLabelDistance
        '
        Me.ValueControlRulerLabelDistance.BackColor = System.Drawing.Color.Transparent
        Me.ValueControlRulerLabelDistance.Location = New System.Drawing.Point(300, 136)
        Me.ValueControlRulerLabelDistance.Name = "ValueControlRulerLabelDistance"
        Me.ValueControlRulerLabelDistance.NomeOggetto = "Label distance"
        Me.ValueControlRulerLabelDistance.Size = New System.Drawing.Size(158, 62)
        Me.ValueControlRulerLabelDistance.TabIndex = 131
        Me.ValueControlRulerLabelDistance.Unit = "%"
        Me.ValueControlRulerLabelDistance.ValoreCorrente = 100.0R
        Me.ValueControlRulerLabelDistance.ValoreMassimo = 100.0R
        Me.ValueControlRulerLabelDistance.ValoreMinimo = 0.0R
        '
        'CheckBoxEndValuesOnly
        '
        Me.CheckBoxEndValuesOnly.Location = New System.Drawing.Point(138, 148)
        Me.CheckBoxEndValuesOnly.Name = "CheckBoxEndValuesOnly"
        Me.CheckBoxEndValuesOnly.Size = New System.Drawing.Size(112, 24)
        Me.CheckBoxEndValuesOnly.TabIndex = 132
        Me.CheckBoxEndValuesOnly.Text = "End Values Only"
        '
        'CheckBoxDisplayAbsoluteValues
        '
        Me.CheckBoxDisplayAbsoluteValues.Location = New System.Drawing.Point(138, 172)
        Me.CheckBoxDisplayAbsoluteValues.Name = "CheckBoxDisplayAbsoluteValues"
        Me.CheckBoxDisplayAbsoluteValues.Size = New System.Drawing.Size(144, 24)
        Me.CheckBoxDisplayAbsoluteValues.TabIndex = 133
        Me.CheckBoxDisplayAbsoluteValues.Text = "Display absolute values"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.MyNumeric_UpDownSegmentLength)
        Me.GroupBox1.Controls.Add(Me.MyNumeric_UpDownSegmentWidth)
        Me.GroupBox1.Location = New System.Drawing.Point(372, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(98, 120)
        Me.GroupBox1.TabIndex = 134
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Segment size"
        '
        'ScaleControl
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBoxDisplayAbsoluteValues)
        Me.Controls.Add(Me.CheckBoxEndValuesOnly)
        Me.Controls.Add(Me.ValueControlRulerLabelDistance)
        Me.Controls.Add(Me.FontChooserDigits)
        Me.Controls.Add(Me.ColorControlConTrackBarDigits)
        Me.Controls.Add(Me.MyNumeric_UpDownStep)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.ColorControlConTrackBarRuler)
        Me.Name = "ScaleControl"
        Me.Size = New System.Drawing.Size(474, 225)
        CType(Me.MyNumeric_UpDownStep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownSegmentLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownSegmentWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ColorControlConTrackBarDigits As Global.AppBasics.ColorControlConTrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownStep As Global.AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownSegmentLength As Global.AppBasics.MyNumeric_UpDown
    Friend WithEvents ColorControlConTrackBarRuler As Global.AppBasics.ColorControlConTrackBar
    Friend WithEvents MyNumeric_UpDownSegmentWidth As Global.AppBasics.MyNumeric_UpDown
    Friend WithEvents FontChooserDigits As Global.AppBasics.FontChooserControl
    Friend WithEvents ValueControlRulerLabelDistance As Global.AppBasics.ValueControl
    Friend WithEvents CheckBoxEndValuesOnly As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDisplayAbsoluteValues As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class

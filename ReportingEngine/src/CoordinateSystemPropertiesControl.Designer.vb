Imports AppBasics.publicenumerations
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CoordinateSystemPropertiesControl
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

    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownThicknessYZ As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownThicknessXZ As AppBasics.MyNumeric_UpDown
    Friend WithEvents MyNumeric_UpDownThicknessXY As AppBasics.MyNumeric_UpDown
    Friend WithEvents ColorControlConTrackBarPlaneXZ As AppBasics.ColorControlConTrackBar
    Friend WithEvents ColorControlConTrackBarPlaneYZ As AppBasics.ColorControlConTrackBar
    Friend WithEvents ColorControlConTrackBarPlaneXY As AppBasics.ColorControlConTrackBar
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container

        Dim ComponentResourceManager1 As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CoordinateSystemPropertiesControl))
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.MyNumeric_UpDownThicknessYZ = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownThicknessXZ = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.MyNumeric_UpDownThicknessXY = New AppBasics.MyNumeric_UpDown(Me.components)
        Me.ColorControlConTrackBarPlaneXZ = New AppBasics.ColorControlConTrackBar
        Me.ColorControlConTrackBarPlaneYZ = New AppBasics.ColorControlConTrackBar
        Me.ColorControlConTrackBarPlaneXY = New AppBasics.ColorControlConTrackBar
        Me.GroupBox6.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownThicknessYZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownThicknessXZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyNumeric_UpDownThicknessXY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.PictureBox1)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.MyNumeric_UpDownThicknessYZ)
        Me.GroupBox6.Controls.Add(Me.MyNumeric_UpDownThicknessXZ)
        Me.GroupBox6.Controls.Add(Me.MyNumeric_UpDownThicknessXY)
        Me.GroupBox6.Controls.Add(Me.ColorControlConTrackBarPlaneXZ)
        Me.GroupBox6.Controls.Add(Me.ColorControlConTrackBarPlaneYZ)
        Me.GroupBox6.Controls.Add(Me.ColorControlConTrackBarPlaneXY)
        Me.GroupBox6.Location = New System.Drawing.Point(0, -1)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(368, 270)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Coordinate System"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(ComponentResourceManager1.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(184, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(307, 208)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Thickness"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(307, 126)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Thickness"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(307, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Thickness"
        '
        'MyNumeric_UpDownThicknessYZ
        '
        Me.MyNumeric_UpDownThicknessYZ.Location = New System.Drawing.Point(315, 228)
        Me.MyNumeric_UpDownThicknessYZ.Name = "MyNumeric_UpDownThicknessYZ"
        Me.MyNumeric_UpDownThicknessYZ.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownThicknessYZ.TabIndex = 9
        '
        'MyNumeric_UpDownThicknessXZ
        '
        Me.MyNumeric_UpDownThicknessXZ.Location = New System.Drawing.Point(313, 146)
        Me.MyNumeric_UpDownThicknessXZ.Name = "MyNumeric_UpDownThicknessXZ"
        Me.MyNumeric_UpDownThicknessXZ.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownThicknessXZ.TabIndex = 8
        '
        'MyNumeric_UpDownThicknessXY
        '
        Me.MyNumeric_UpDownThicknessXY.Location = New System.Drawing.Point(313, 64)
        Me.MyNumeric_UpDownThicknessXY.Name = "MyNumeric_UpDownThicknessXY"
        Me.MyNumeric_UpDownThicknessXY.Size = New System.Drawing.Size(44, 20)
        Me.MyNumeric_UpDownThicknessXY.TabIndex = 7
        '
        'ColorControlConTrackBarPlaneXZ
        '
        Me.ColorControlConTrackBarPlaneXZ.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.PrimaryColor
        Me.ColorControlConTrackBarPlaneXZ.Location = New System.Drawing.Point(10, 106)
        Me.ColorControlConTrackBarPlaneXZ.Name = "ColorControlConTrackBarPlaneXZ"
        Me.ColorControlConTrackBarPlaneXZ.NomeOggetto = "Plane XZ"
        Me.ColorControlConTrackBarPlaneXZ.Size = New System.Drawing.Size(316, 76)
        Me.ColorControlConTrackBarPlaneXZ.TabIndex = 1
        '
        'ColorControlConTrackBarPlaneYZ
        '
        Me.ColorControlConTrackBarPlaneYZ.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.PrimaryColor
        Me.ColorControlConTrackBarPlaneYZ.Location = New System.Drawing.Point(10, 188)
        Me.ColorControlConTrackBarPlaneYZ.Name = "ColorControlConTrackBarPlaneYZ"
        Me.ColorControlConTrackBarPlaneYZ.NomeOggetto = "Plane YZ"
        Me.ColorControlConTrackBarPlaneYZ.Size = New System.Drawing.Size(316, 76)
        Me.ColorControlConTrackBarPlaneYZ.TabIndex = 2
        '
        'ColorControlConTrackBarPlaneXY
        '
        Me.ColorControlConTrackBarPlaneXY.ColorSelectedForEdit = AppBasics.PublicEnumerations.ColorSelectedForEdit.PrimaryColor
        Me.ColorControlConTrackBarPlaneXY.Location = New System.Drawing.Point(10, 24)
        Me.ColorControlConTrackBarPlaneXY.Name = "ColorControlConTrackBarPlaneXY"
        Me.ColorControlConTrackBarPlaneXY.NomeOggetto = "Plane XY"
        Me.ColorControlConTrackBarPlaneXY.Size = New System.Drawing.Size(316, 76)
        Me.ColorControlConTrackBarPlaneXY.TabIndex = 0
        '
        'CoordinateSystemPropertiesControl
        '
        Me.Controls.Add(Me.GroupBox6)
        Me.Name = "CoordinateSystemPropertiesControl"
        Me.Size = New System.Drawing.Size(374, 271)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownThicknessYZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownThicknessXZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyNumeric_UpDownThicknessXY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

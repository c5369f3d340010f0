Partial Class ProviderIconeTreeview
    Inherits System.Windows.Forms.UserControl

    'Overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents ImageListCondivisa As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProviderIconeTreeview))
        Me.ImageListCondivisa = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListCondivisa
        '
        Me.ImageListCondivisa.ImageStream = CType(resources.GetObject("ImageListCondivisa.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCondivisa.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCondivisa.Images.SetKeyName(0, "")
        Me.ImageListCondivisa.Images.SetKeyName(1, "")
        Me.ImageListCondivisa.Images.SetKeyName(2, "")
        Me.ImageListCondivisa.Images.SetKeyName(3, "")
        Me.ImageListCondivisa.Images.SetKeyName(4, "")
        Me.ImageListCondivisa.Images.SetKeyName(5, "")
        Me.ImageListCondivisa.Images.SetKeyName(6, "")
        Me.ImageListCondivisa.Images.SetKeyName(7, "")
        Me.ImageListCondivisa.Images.SetKeyName(8, "")
        Me.ImageListCondivisa.Images.SetKeyName(9, "")
        Me.ImageListCondivisa.Images.SetKeyName(10, "")
        Me.ImageListCondivisa.Images.SetKeyName(11, "")
        Me.ImageListCondivisa.Images.SetKeyName(12, "")
        Me.ImageListCondivisa.Images.SetKeyName(13, "")
        Me.ImageListCondivisa.Images.SetKeyName(14, "")
        Me.ImageListCondivisa.Images.SetKeyName(15, "")
        Me.ImageListCondivisa.Images.SetKeyName(16, "")
        Me.ImageListCondivisa.Images.SetKeyName(17, "")
        Me.ImageListCondivisa.Images.SetKeyName(18, "")
        Me.ImageListCondivisa.Images.SetKeyName(19, "")
        Me.ImageListCondivisa.Images.SetKeyName(20, "")
        Me.ImageListCondivisa.Images.SetKeyName(21, "")
        Me.ImageListCondivisa.Images.SetKeyName(22, "")
        Me.ImageListCondivisa.Images.SetKeyName(23, "")
        Me.ImageListCondivisa.Images.SetKeyName(24, "")
        Me.ImageListCondivisa.Images.SetKeyName(25, "")
        Me.ImageListCondivisa.Images.SetKeyName(26, "")
        Me.ImageListCondivisa.Images.SetKeyName(27, "")
        Me.ImageListCondivisa.Images.SetKeyName(28, "")
        Me.ImageListCondivisa.Images.SetKeyName(29, "")
        Me.ImageListCondivisa.Images.SetKeyName(30, "")
        Me.ImageListCondivisa.Images.SetKeyName(31, "")
        Me.ImageListCondivisa.Images.SetKeyName(32, "")
        Me.ImageListCondivisa.Images.SetKeyName(33, "")
        Me.ImageListCondivisa.Images.SetKeyName(34, "")
        Me.ImageListCondivisa.Images.SetKeyName(35, "")
        Me.ImageListCondivisa.Images.SetKeyName(36, "")
        Me.ImageListCondivisa.Images.SetKeyName(37, "")
        Me.ImageListCondivisa.Images.SetKeyName(38, "")
        Me.ImageListCondivisa.Images.SetKeyName(39, "")
        Me.ImageListCondivisa.Images.SetKeyName(40, "")
        Me.ImageListCondivisa.Images.SetKeyName(41, "")
        Me.ImageListCondivisa.Images.SetKeyName(42, "")
        Me.ImageListCondivisa.Images.SetKeyName(43, "")
        Me.ImageListCondivisa.Images.SetKeyName(44, "")
        Me.ImageListCondivisa.Images.SetKeyName(45, "")
        Me.ImageListCondivisa.Images.SetKeyName(46, "")
        Me.ImageListCondivisa.Images.SetKeyName(47, "")
        Me.ImageListCondivisa.Images.SetKeyName(48, "")
        Me.ImageListCondivisa.Images.SetKeyName(49, "")
        Me.ImageListCondivisa.Images.SetKeyName(50, "")
        Me.ImageListCondivisa.Images.SetKeyName(51, "")
        Me.ImageListCondivisa.Images.SetKeyName(52, "")
        Me.ImageListCondivisa.Images.SetKeyName(53, "")
        Me.ImageListCondivisa.Images.SetKeyName(54, "")
        Me.ImageListCondivisa.Images.SetKeyName(55, "")
        Me.ImageListCondivisa.Images.SetKeyName(56, "")
        Me.ImageListCondivisa.Images.SetKeyName(57, "")
        Me.ImageListCondivisa.Images.SetKeyName(58, "")
        Me.ImageListCondivisa.Images.SetKeyName(59, "")
        Me.ImageListCondivisa.Images.SetKeyName(60, "")
        Me.ImageListCondivisa.Images.SetKeyName(61, "")
        Me.ImageListCondivisa.Images.SetKeyName(62, "")
        Me.ImageListCondivisa.Images.SetKeyName(63, "")
        Me.ImageListCondivisa.Images.SetKeyName(64, "")
        Me.ImageListCondivisa.Images.SetKeyName(65, "")
        Me.ImageListCondivisa.Images.SetKeyName(66, "")
        Me.ImageListCondivisa.Images.SetKeyName(67, "")
        Me.ImageListCondivisa.Images.SetKeyName(68, "")
        Me.ImageListCondivisa.Images.SetKeyName(69, "")
        Me.ImageListCondivisa.Images.SetKeyName(70, "")
        Me.ImageListCondivisa.Images.SetKeyName(71, "")
        Me.ImageListCondivisa.Images.SetKeyName(72, "")
        Me.ImageListCondivisa.Images.SetKeyName(73, "")
        Me.ImageListCondivisa.Images.SetKeyName(74, "")
        Me.ImageListCondivisa.Images.SetKeyName(75, "")
        Me.ImageListCondivisa.Images.SetKeyName(76, "73.ico")
        Me.ImageListCondivisa.Images.SetKeyName(77, "")
        Me.ImageListCondivisa.Images.SetKeyName(78, "")
        Me.ImageListCondivisa.Images.SetKeyName(79, "")
        Me.ImageListCondivisa.Images.SetKeyName(80, "")
        Me.ImageListCondivisa.Images.SetKeyName(81, "")
        Me.ImageListCondivisa.Images.SetKeyName(82, "")
        Me.ImageListCondivisa.Images.SetKeyName(83, "")
        Me.ImageListCondivisa.Images.SetKeyName(84, "")
        Me.ImageListCondivisa.Images.SetKeyName(85, "")
        Me.ImageListCondivisa.Images.SetKeyName(86, "")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 16)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ProviderIconeTreeview
        '
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "ProviderIconeTreeview"
        Me.Size = New System.Drawing.Size(32, 26)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

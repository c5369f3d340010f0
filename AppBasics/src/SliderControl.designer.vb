Imports System.Windows.Forms

Partial Public Class SliderControl
    Inherits UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBoxCambioModalita As PictureBox
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SliderControl))
        Me.PictureBoxCambioModalita = New System.Windows.Forms.PictureBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'PictureBoxCambioModalita
        '
        Me.PictureBoxCambioModalita.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.PictureBoxCambioModalita.Image = CType(resources.GetObject("PictureBoxCambioModalita.Image"), System.Drawing.Image)
        Me.PictureBoxCambioModalita.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxCambioModalita.Name = "PictureBoxCambioModalita"
        Me.PictureBoxCambioModalita.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxCambioModalita.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxCambioModalita.TabIndex = 33
        Me.PictureBoxCambioModalita.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(20, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'SliderControl
        '
        Me.AllowDrop = True
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PictureBoxCambioModalita)
        Me.Name = "SliderControl"
        Me.Size = New System.Drawing.Size(254, 202)
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadTaskDesignControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadTaskDesignControl))
        Me.ButtonCreateDesignDatasource = New System.Windows.Forms.Button
        Me.PannelloRelationshipsControl1 = New ReportingEngine.PannelloRelationshipsControl
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButtonAddNewDatasource = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCreateDesignDatasource
        '
        Me.ButtonCreateDesignDatasource.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonCreateDesignDatasource.Image = CType(resources.GetObject("ButtonCreateDesignDatasource.Image"), System.Drawing.Image)
        Me.ButtonCreateDesignDatasource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonCreateDesignDatasource.Location = New System.Drawing.Point(7, 14)
        Me.ButtonCreateDesignDatasource.Name = "ButtonCreateDesignDatasource"
        Me.ButtonCreateDesignDatasource.Size = New System.Drawing.Size(80, 39)
        Me.ButtonCreateDesignDatasource.TabIndex = 13
        Me.ButtonCreateDesignDatasource.Text = "Create"
        Me.ButtonCreateDesignDatasource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonCreateDesignDatasource.UseVisualStyleBackColor = True
        '
        'PannelloRelationshipsControl1
        '
        Me.PannelloRelationshipsControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PannelloRelationshipsControl1.AutoScroll = True
        Me.PannelloRelationshipsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.PannelloRelationshipsControl1.ColorePannello = System.Drawing.Color.White
        Me.PannelloRelationshipsControl1.Location = New System.Drawing.Point(7, 12)
        Me.PannelloRelationshipsControl1.MiniaturesHaveBorder = False
        Me.PannelloRelationshipsControl1.Name = "PannelloRelationshipsControl1"
        Me.PannelloRelationshipsControl1.Size = New System.Drawing.Size(858, 597)
        Me.PannelloRelationshipsControl1.TabIndex = 101
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Location = New System.Drawing.Point(216, 630)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(649, 77)
        Me.GroupBox2.TabIndex = 100
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.ButtonCreateDesignDatasource)
        Me.GroupBox3.Location = New System.Drawing.Point(389, 11)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(231, 59)
        Me.GroupBox3.TabIndex = 341
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "New Data Source from selected connection"
        '
        'ButtonAddNewDatasource
        '
        Me.ButtonAddNewDatasource.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddNewDatasource.Image = CType(resources.GetObject("ButtonAddNewDatasource.Image"), System.Drawing.Image)
        Me.ButtonAddNewDatasource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAddNewDatasource.Location = New System.Drawing.Point(11, 21)
        Me.ButtonAddNewDatasource.Name = "ButtonAddNewDatasource"
        Me.ButtonAddNewDatasource.Size = New System.Drawing.Size(172, 68)
        Me.ButtonAddNewDatasource.TabIndex = 93
        Me.ButtonAddNewDatasource.Text = "Add Data Source"
        Me.ButtonAddNewDatasource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ButtonAddNewDatasource)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 615)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(220, 98)
        Me.GroupBox1.TabIndex = 99
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Add a New Data source to design"
        '
        'LoadTaskDesignControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PannelloRelationshipsControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "LoadTaskDesignControl"
        Me.Size = New System.Drawing.Size(872, 724)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonCreateDesignDatasource As System.Windows.Forms.Button
    Friend WithEvents PannelloRelationshipsControl1 As ReportingEngine.PannelloRelationshipsControl
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonAddNewDatasource As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class

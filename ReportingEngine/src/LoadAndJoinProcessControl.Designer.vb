Partial Class LoadAndJoinProcessControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire la lista dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadAndJoinProcessControl))
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.ButtonBrowse = New System.Windows.Forms.Button
        Me.TextBoxNameFileDump = New System.Windows.Forms.TextBox
        Me.CheckBoxOpenDumpFileWhenDone = New System.Windows.Forms.CheckBox
        Me.RadioButtonToDumpFile = New System.Windows.Forms.RadioButton
        Me.RadioButtonToDatabase = New System.Windows.Forms.RadioButton
        Me.GroupBoxTargetTable = New System.Windows.Forms.GroupBox
        Me.RadioButtonTryToInsert = New System.Windows.Forms.RadioButton
        Me.RadioButtonStopIfExisting = New System.Windows.Forms.RadioButton
        Me.RadioButtonDropIfExisting = New System.Windows.Forms.RadioButton
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.ButtonExploreDB = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButtonStartTask = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckBoxRunTheJoin = New System.Windows.Forms.CheckBox
        Me.CheckBoxUploadSelectedTables = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TextFileEditControl1 = New AppBasics.TextFileEditControl
        Me.GroupBox7.SuspendLayout()
        Me.GroupBoxTargetTable.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ButtonBrowse)
        Me.GroupBox7.Controls.Add(Me.TextBoxNameFileDump)
        Me.GroupBox7.Controls.Add(Me.CheckBoxOpenDumpFileWhenDone)
        Me.GroupBox7.Controls.Add(Me.RadioButtonToDumpFile)
        Me.GroupBox7.Controls.Add(Me.RadioButtonToDatabase)
        Me.GroupBox7.Location = New System.Drawing.Point(202, 5)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(380, 131)
        Me.GroupBox7.TabIndex = 236
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Destination"
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowse.Location = New System.Drawing.Point(319, 86)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(55, 22)
        Me.ButtonBrowse.TabIndex = 4
        Me.ButtonBrowse.Text = "Browse"
        Me.ButtonBrowse.UseVisualStyleBackColor = True
        '
        'TextBoxNameFileDump
        '
        Me.TextBoxNameFileDump.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNameFileDump.Location = New System.Drawing.Point(102, 65)
        Me.TextBoxNameFileDump.Name = "TextBoxNameFileDump"
        Me.TextBoxNameFileDump.Size = New System.Drawing.Size(272, 20)
        Me.TextBoxNameFileDump.TabIndex = 3
        '
        'CheckBoxOpenDumpFileWhenDone
        '
        Me.CheckBoxOpenDumpFileWhenDone.AutoSize = True
        Me.CheckBoxOpenDumpFileWhenDone.Checked = True
        Me.CheckBoxOpenDumpFileWhenDone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOpenDumpFileWhenDone.Location = New System.Drawing.Point(24, 89)
        Me.CheckBoxOpenDumpFileWhenDone.Name = "CheckBoxOpenDumpFileWhenDone"
        Me.CheckBoxOpenDumpFileWhenDone.Size = New System.Drawing.Size(108, 17)
        Me.CheckBoxOpenDumpFileWhenDone.TabIndex = 2
        Me.CheckBoxOpenDumpFileWhenDone.Text = "Open when done"
        Me.CheckBoxOpenDumpFileWhenDone.UseVisualStyleBackColor = True
        '
        'RadioButtonToDumpFile
        '
        Me.RadioButtonToDumpFile.AutoSize = True
        Me.RadioButtonToDumpFile.Location = New System.Drawing.Point(12, 66)
        Me.RadioButtonToDumpFile.Name = "RadioButtonToDumpFile"
        Me.RadioButtonToDumpFile.Size = New System.Drawing.Size(83, 17)
        Me.RadioButtonToDumpFile.TabIndex = 1
        Me.RadioButtonToDumpFile.Text = "To dump file"
        Me.RadioButtonToDumpFile.UseVisualStyleBackColor = True
        '
        'RadioButtonToDatabase
        '
        Me.RadioButtonToDatabase.AutoSize = True
        Me.RadioButtonToDatabase.Checked = True
        Me.RadioButtonToDatabase.Location = New System.Drawing.Point(12, 27)
        Me.RadioButtonToDatabase.Name = "RadioButtonToDatabase"
        Me.RadioButtonToDatabase.Size = New System.Drawing.Size(85, 17)
        Me.RadioButtonToDatabase.TabIndex = 0
        Me.RadioButtonToDatabase.TabStop = True
        Me.RadioButtonToDatabase.Text = "To database"
        Me.RadioButtonToDatabase.UseVisualStyleBackColor = True
        '
        'GroupBoxTargetTable
        '
        Me.GroupBoxTargetTable.Controls.Add(Me.RadioButtonTryToInsert)
        Me.GroupBoxTargetTable.Controls.Add(Me.RadioButtonStopIfExisting)
        Me.GroupBoxTargetTable.Controls.Add(Me.RadioButtonDropIfExisting)
        Me.GroupBoxTargetTable.Location = New System.Drawing.Point(587, 6)
        Me.GroupBoxTargetTable.Name = "GroupBoxTargetTable"
        Me.GroupBoxTargetTable.Size = New System.Drawing.Size(215, 130)
        Me.GroupBoxTargetTable.TabIndex = 7
        Me.GroupBoxTargetTable.TabStop = False
        Me.GroupBoxTargetTable.Text = "If target table already exists"
        '
        'RadioButtonTryToInsert
        '
        Me.RadioButtonTryToInsert.Location = New System.Drawing.Point(6, 91)
        Me.RadioButtonTryToInsert.Name = "RadioButtonTryToInsert"
        Me.RadioButtonTryToInsert.Size = New System.Drawing.Size(172, 18)
        Me.RadioButtonTryToInsert.TabIndex = 3
        Me.RadioButtonTryToInsert.Text = "Continue (Insert Into command)"
        '
        'RadioButtonStopIfExisting
        '
        Me.RadioButtonStopIfExisting.Location = New System.Drawing.Point(6, 58)
        Me.RadioButtonStopIfExisting.Name = "RadioButtonStopIfExisting"
        Me.RadioButtonStopIfExisting.Size = New System.Drawing.Size(88, 18)
        Me.RadioButtonStopIfExisting.TabIndex = 2
        Me.RadioButtonStopIfExisting.Text = "Stop Process"
        '
        'RadioButtonDropIfExisting
        '
        Me.RadioButtonDropIfExisting.Location = New System.Drawing.Point(6, 25)
        Me.RadioButtonDropIfExisting.Name = "RadioButtonDropIfExisting"
        Me.RadioButtonDropIfExisting.Size = New System.Drawing.Size(207, 18)
        Me.RadioButtonDropIfExisting.TabIndex = 0
        Me.RadioButtonDropIfExisting.Text = "Drop existing table (select into/create)"
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.ButtonExploreDB)
        Me.GroupBox6.Location = New System.Drawing.Point(53, 557)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(133, 70)
        Me.GroupBox6.TabIndex = 21
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Explore Target DBMS"
        '
        'ButtonExploreDB
        '
        Me.ButtonExploreDB.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonExploreDB.Image = CType(ComponentResourceManager.GetObject("ButtonExploreDB.Image"), System.Drawing.Image)
        Me.ButtonExploreDB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonExploreDB.Location = New System.Drawing.Point(6, 22)
        Me.ButtonExploreDB.Name = "ButtonExploreDB"
        Me.ButtonExploreDB.Size = New System.Drawing.Size(119, 32)
        Me.ButtonExploreDB.TabIndex = 20
        Me.ButtonExploreDB.Text = "Database Explorer"
        Me.ButtonExploreDB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonExploreDB.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.ButtonStartTask)
        Me.GroupBox3.Location = New System.Drawing.Point(808, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(192, 130)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Start running this Task"
        '
        'ButtonStartTask
        '
        Me.ButtonStartTask.Image = CType(ComponentResourceManager.GetObject("ButtonStartTask.Image"), System.Drawing.Image)
        Me.ButtonStartTask.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonStartTask.Location = New System.Drawing.Point(6, 19)
        Me.ButtonStartTask.Name = "ButtonStartTask"
        Me.ButtonStartTask.Size = New System.Drawing.Size(179, 88)
        Me.ButtonStartTask.TabIndex = 3
        Me.ButtonStartTask.Text = "Start Load Task"
        Me.ButtonStartTask.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Location = New System.Drawing.Point(8, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(36, 621)
        Me.Panel1.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.CheckBoxRunTheJoin)
        Me.GroupBox2.Controls.Add(Me.CheckBoxUploadSelectedTables)
        Me.GroupBox2.Location = New System.Drawing.Point(53, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(144, 131)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Process options"
        '
        'CheckBoxRunTheJoin
        '
        Me.CheckBoxRunTheJoin.Location = New System.Drawing.Point(14, 67)
        Me.CheckBoxRunTheJoin.Name = "CheckBoxRunTheJoin"
        Me.CheckBoxRunTheJoin.Size = New System.Drawing.Size(124, 44)
        Me.CheckBoxRunTheJoin.TabIndex = 4
        Me.CheckBoxRunTheJoin.Text = "Run the join creating the target table"
        '
        'CheckBoxUploadSelectedTables
        '
        Me.CheckBoxUploadSelectedTables.Location = New System.Drawing.Point(14, 28)
        Me.CheckBoxUploadSelectedTables.Name = "CheckBoxUploadSelectedTables"
        Me.CheckBoxUploadSelectedTables.Size = New System.Drawing.Size(109, 32)
        Me.CheckBoxUploadSelectedTables.TabIndex = 3
        Me.CheckBoxUploadSelectedTables.Text = "Upload selected tables "
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.TextFileEditControl1)
        Me.GroupBox4.Location = New System.Drawing.Point(53, 142)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(946, 409)
        Me.GroupBox4.TabIndex = 237
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Log"
        '
        'TextFileEditControl1
        '
        Me.TextFileEditControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextFileEditControl1.ColorePannello = System.Drawing.Color.Ivory
        Me.TextFileEditControl1.ColoreTesto = System.Drawing.Color.Black
        Me.TextFileEditControl1.Location = New System.Drawing.Point(6, 19)
        Me.TextFileEditControl1.MyNumeric_UpDownFontSizeVisible = True
        Me.TextFileEditControl1.Name = "TextFileEditControl1"
        Me.TextFileEditControl1.ReadOnlyText = True
        Me.TextFileEditControl1.ShowClearButton = True
        Me.TextFileEditControl1.ShowLoadPasteButtons = False
        Me.TextFileEditControl1.ShowSaveCopyButtons = True
        Me.TextFileEditControl1.Size = New System.Drawing.Size(934, 390)
        Me.TextFileEditControl1.TabIndex = 5
        Me.TextFileEditControl1.TypeOfFile = AppBasics.PublicEnumerations.TypeOfFile.HTML
        Me.TextFileEditControl1.WordWrapText = False
        '
        'LoadAndJoinProcessControl
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBoxTargetTable)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox6)
        Me.Name = "LoadAndJoinProcessControl"
        Me.Size = New System.Drawing.Size(1014, 631)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBoxTargetTable.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxRunTheJoin As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonStartTask As System.Windows.Forms.Button
    Friend WithEvents CheckBoxUploadSelectedTables As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxTargetTable As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonStopIfExisting As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDropIfExisting As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextFileEditControl1 As AppBasics.TextFileEditControl
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonExploreDB As System.Windows.Forms.Button
    Friend WithEvents RadioButtonTryToInsert As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxOpenDumpFileWhenDone As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonToDumpFile As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents TextBoxNameFileDump As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonToDatabase As System.Windows.Forms.RadioButton

End Class

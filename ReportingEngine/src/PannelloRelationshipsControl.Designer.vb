<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PannelloRelationshipsControl
    Inherits System.Windows.Forms.UserControl

#Region "Area codice generato da Progettazione Windows Form"
    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ToolStripMenuItemShowMiniaturesOfTablesWithRelationships As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMoveAllTablesIntoList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripMenuItemHideMiniaturesWithNoRelationships As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripRelationshipViewer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemMapDBRelationshipsOnlyOnPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemArrangeAlphabeticallyInViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripDesignerQuery As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStripDesignerLoadTask As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRemoveAllObjectsFromDesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRemoveAllRelationshipsOnDesigner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMapOfRelationships As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripPathSelection As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollDownAllMiniaturesDesignerQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollUpParentValueAllMiniaturesViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollDownAllMiniaturesViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollDownAllMiniaturesLoadTask As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMapDBRelationshipsAllDesigner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemUnionQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask As System.Windows.Forms.ToolStripMenuItem

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ContextMenuStripRelationshipViewer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemArrangeAlphabeticallyInViewer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemShowMiniaturesOfTablesWithRelationships = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationships = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemMoveAllTablesIntoList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemMapOfRelationships = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesViewer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRollDownAllMiniaturesViewer = New System.Windows.Forms.ToolStripMenuItem
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextMenuStripDesignerQuery = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemMapDBRelationshipsOnlyOnPanel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemMapDBRelationshipsAllDesigner = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesigner = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemUnionQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRollDownAllMiniaturesDesignerQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripDesignerLoadTask = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemRollDownAllMiniaturesLoadTask = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripPathSelection = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStripRelationshipViewer.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripDesignerQuery.SuspendLayout()
        Me.ContextMenuStripDesignerLoadTask.SuspendLayout()
        Me.ContextMenuStripPathSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripRelationshipViewer
        '
        Me.ContextMenuStripRelationshipViewer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemArrangeAlphabeticallyInViewer, Me.ToolStripSeparator10, Me.ToolStripMenuItemShowMiniaturesOfTablesWithRelationships, Me.ToolStripSeparator11, Me.ToolStripMenuItemHideMiniaturesWithNoRelationships, Me.ToolStripMenuItemMoveAllTablesIntoList, Me.ToolStripSeparator12, Me.ToolStripMenuItemMapOfRelationships, Me.ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer, Me.ToolStripSeparator13, Me.ToolStripMenuItemRollUpParentValueAllMiniaturesViewer, Me.ToolStripMenuItemRollDownAllMiniaturesViewer})
        Me.ContextMenuStripRelationshipViewer.Name = "ContextMenuStripRelationshipViewer"
        Me.ContextMenuStripRelationshipViewer.Size = New System.Drawing.Size(320, 204)
        '
        'ToolStripMenuItemArrangeAlphabeticallyInViewer
        '
        Me.ToolStripMenuItemArrangeAlphabeticallyInViewer.Name = "ToolStripMenuItemArrangeAlphabeticallyInViewer"
        Me.ToolStripMenuItemArrangeAlphabeticallyInViewer.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemArrangeAlphabeticallyInViewer.Text = "Arrange Objects alphabetically"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(316, 6)
        '
        'ToolStripMenuItemShowMiniaturesOfTablesWithRelationships
        '
        Me.ToolStripMenuItemShowMiniaturesOfTablesWithRelationships.Name = "ToolStripMenuItemShowMiniaturesOfTablesWithRelationships"
        Me.ToolStripMenuItemShowMiniaturesOfTablesWithRelationships.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemShowMiniaturesOfTablesWithRelationships.Text = "Place all objects with Relationships on view panel"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(316, 6)
        '
        'ToolStripMenuItemHideMiniaturesWithNoRelationships
        '
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationships.Name = "ToolStripMenuItemHideMiniaturesWithNoRelationships"
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationships.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationships.Text = "Place into list objects with no Relationships"
        '
        'ToolStripMenuItemMoveAllTablesIntoList
        '
        Me.ToolStripMenuItemMoveAllTablesIntoList.Name = "ToolStripMenuItemMoveAllTablesIntoList"
        Me.ToolStripMenuItemMoveAllTablesIntoList.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemMoveAllTablesIntoList.Text = "Place all objects into object list"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(316, 6)
        '
        'ToolStripMenuItemMapOfRelationships
        '
        Me.ToolStripMenuItemMapOfRelationships.Name = "ToolStripMenuItemMapOfRelationships"
        Me.ToolStripMenuItemMapOfRelationships.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemMapOfRelationships.Text = "Show map of Relationships"
        '
        'ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer
        '
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer.Name = "ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer"
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer.Text = "Make a list of all Relationships"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(316, 6)
        '
        'ToolStripMenuItemRollUpParentValueAllMiniaturesViewer
        '
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesViewer.Name = "ToolStripMenuItemRollUpParentValueAllMiniaturesViewer"
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesViewer.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesViewer.Text = "Roll Up all miniatures"
        '
        'ToolStripMenuItemRollDownAllMiniaturesViewer
        '
        Me.ToolStripMenuItemRollDownAllMiniaturesViewer.Name = "ToolStripMenuItemRollDownAllMiniaturesViewer"
        Me.ToolStripMenuItemRollDownAllMiniaturesViewer.Size = New System.Drawing.Size(319, 22)
        Me.ToolStripMenuItemRollDownAllMiniaturesViewer.Text = "Roll Down all miniatures"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Ivory
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(460, 325)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ContextMenuStripDesignerQuery
        '
        Me.ContextMenuStripDesignerQuery.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMapDBRelationshipsOnlyOnPanel, Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel, Me.ToolStripSeparator1, Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery, Me.ToolStripSeparator2, Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery, Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery, Me.ToolStripMenuItemRemoveAllObjectsFromDesignerQuery, Me.ToolStripSeparator3, Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery, Me.ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery, Me.ToolStripSeparator4, Me.ToolStripMenuItemMapDBRelationshipsAllDesigner, Me.ToolStripMenuItemRemoveAllRelationshipsOnDesigner, Me.ToolStripSeparator5, Me.ToolStripMenuItemUnionQuery, Me.ToolStripSeparator16, Me.ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery, Me.ToolStripMenuItemRollDownAllMiniaturesDesignerQuery})
        Me.ContextMenuStripDesignerQuery.Name = "ContextMenuStripDesignerQuery"
        Me.ContextMenuStripDesignerQuery.Size = New System.Drawing.Size(430, 348)
        '
        'ToolStripMenuItemMapDBRelationshipsOnlyOnPanel
        '
        Me.ToolStripMenuItemMapDBRelationshipsOnlyOnPanel.Name = "ToolStripMenuItemMapDBRelationshipsOnlyOnPanel"
        Me.ToolStripMenuItemMapDBRelationshipsOnlyOnPanel.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemMapDBRelationshipsOnlyOnPanel.Text = "Map DBMS Relationships on Objects on Designer Panel"
        '
        'ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel
        '
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel.Name = "ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel"
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel.Text = "Remove Relationships between object on Designer Panel"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(426, 6)
        '
        'ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery
        '
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery.Name = "ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery"
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery.Text = "Arrange Objects alphabetically"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(426, 6)
        '
        'ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery
        '
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery.Name = "ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery"
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery.Text = "Remove all Objects without relationships from Designer Panel"
        '
        'ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery
        '
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery.Name = "ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery"
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery.Text = "Place all objects with user relationships on Designer Panel"
        '
        'ToolStripMenuItemRemoveAllObjectsFromDesignerQuery
        '
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerQuery.Name = "ToolStripMenuItemRemoveAllObjectsFromDesignerQuery"
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerQuery.Text = "Remove all Objects from Designer Panel"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(426, 6)
        '
        'ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery
        '
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery.Name = "ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery"
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery.Text = "Make a list of Objects and Relationships used on Design"
        '
        'ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery
        '
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery.Name = "ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery"
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery.Text = "Make a list of all DB Relationships"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(426, 6)
        '
        'ToolStripMenuItemMapDBRelationshipsAllDesigner
        '
        Me.ToolStripMenuItemMapDBRelationshipsAllDesigner.Name = "ToolStripMenuItemMapDBRelationshipsAllDesigner"
        Me.ToolStripMenuItemMapDBRelationshipsAllDesigner.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemMapDBRelationshipsAllDesigner.Text = "Map DBMS Relationships on All Objects on Designer"
        '
        'ToolStripMenuItemRemoveAllRelationshipsOnDesigner
        '
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesigner.Name = "ToolStripMenuItemRemoveAllRelationshipsOnDesigner"
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesigner.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesigner.Text = "Remove All  Relationships on Designer "
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(426, 6)
        '
        'ToolStripMenuItemUnionQuery
        '
        Me.ToolStripMenuItemUnionQuery.Name = "ToolStripMenuItemUnionQuery"
        Me.ToolStripMenuItemUnionQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemUnionQuery.Text = "Show a Union Query for all tables and  fields selected on Designer Panel"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(426, 6)
        '
        'ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery
        '
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery.Name = "ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery"
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery.Text = "Roll Up all miniatures"
        '
        'ToolStripMenuItemRollDownAllMiniaturesDesignerQuery
        '
        Me.ToolStripMenuItemRollDownAllMiniaturesDesignerQuery.Name = "ToolStripMenuItemRollDownAllMiniaturesDesignerQuery"
        Me.ToolStripMenuItemRollDownAllMiniaturesDesignerQuery.Size = New System.Drawing.Size(429, 22)
        Me.ToolStripMenuItemRollDownAllMiniaturesDesignerQuery.Text = "Roll Down all miniatures"
        '
        'ContextMenuStripDesignerLoadTask
        '
        Me.ContextMenuStripDesignerLoadTask.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask, Me.ToolStripSeparator6, Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask, Me.ToolStripSeparator7, Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask, Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask, Me.ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask, Me.ToolStripSeparator8, Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask, Me.ToolStripSeparator9, Me.ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask, Me.ToolStripMenuItemRollDownAllMiniaturesLoadTask})
        Me.ContextMenuStripDesignerLoadTask.Name = "ContextMenuStripDesignerLoadTask"
        Me.ContextMenuStripDesignerLoadTask.Size = New System.Drawing.Size(402, 204)
        '
        'ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask
        '
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask.Name = "ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask"
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask.Text = "Arrange Objects alphabetically"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(398, 6)
        '
        'ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask
        '
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask.Name = "ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask"
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask.Text = "ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(398, 6)
        '
        'ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask
        '
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask.Name = "ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask"
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask.Text = "Remove all Objects with no user relationships from Designer panel"
        '
        'ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask
        '
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask.Name = "ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask"
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask.Text = "Place all objects with user relationships on Designer panel"
        '
        'ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask
        '
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask.Name = "ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask"
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask.Text = "Remove all Objects from Designer panel"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(398, 6)
        '
        'ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask
        '
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask.Name = "ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask"
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask.Text = "Make a list of Objects and Relationships used on Design"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(398, 6)
        '
        'ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask
        '
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask.Name = "ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask"
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask.Text = "Roll Up all miniatures"
        '
        'ToolStripMenuItemRollDownAllMiniaturesLoadTask
        '
        Me.ToolStripMenuItemRollDownAllMiniaturesLoadTask.Name = "ToolStripMenuItemRollDownAllMiniaturesLoadTask"
        Me.ToolStripMenuItemRollDownAllMiniaturesLoadTask.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemRollDownAllMiniaturesLoadTask.Text = "Roll Down all miniatures"
        '
        'ContextMenuStripPathSelection
        '
        Me.ContextMenuStripPathSelection.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection, Me.ToolStripSeparator14, Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection, Me.ToolStripSeparator15, Me.ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection})
        Me.ContextMenuStripPathSelection.Name = "ContextMenuStripPathSelection"
        Me.ContextMenuStripPathSelection.Size = New System.Drawing.Size(352, 82)
        '
        'ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection
        '
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection.Name = "ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection"
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection.Text = "Arrange Objects alphabetically"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(348, 6)
        '
        'ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection
        '
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection.Name = "ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection"
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection.Text = "Make a list of Objects and Relationships used on Design"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(348, 6)
        '
        'ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection
        '
        Me.ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection.Name = "ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBR" & _
            "elationships_PathSelection"
        Me.ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection.Text = "Make a list of all DB Relationships"
        '
        'PannelloRelationshipsControl
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "PannelloRelationshipsControl"
        Me.Size = New System.Drawing.Size(460, 325)
        Me.ContextMenuStripRelationshipViewer.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripDesignerQuery.ResumeLayout(False)
        Me.ContextMenuStripDesignerLoadTask.ResumeLayout(False)
        Me.ContextMenuStripPathSelection.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class

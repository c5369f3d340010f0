Imports AppBasics

''' <summary>
''' Miniature of one DBObject on the relationships panel: a title bar with the object's name and a
''' list of its fields, primary and foreign keys marked by their icons. The title bar moves the
''' miniature (left button) and resizes it (right button); the position and size are kept in
''' DBObject.MiniatureInfo. In the designer modes (Query, LoadTask) the fields have check boxes for
''' the query, and dragging a field onto a field of another miniature creates a relationship
''' (the dragged field is the PK side). Every change is reported to the panel through its Gestore*
''' methods and to the owner through DBObject_RemoteNotificationStatusChanged (sender: the DBObject).
''' </summary>
Public Class MiniatureDBObjectControl
    Inherits System.Windows.Forms.UserControl

    Public DBObject As DBObject
    Public DBObject_RemoteNotificationStatusChanged As EventHandler
    Public PannelloRelationshipsControl As PannelloRelationshipsControl
    Public ProjectSettings As ProjectSettings
    Public UniverseOfDBItems As UniverseOfDBItems
    Public ModalitaPannelloRelazioni As PublicEnumerations.ModalitaPannelloRelazioni
    Friend RollingSystem As AppBasics.RollingSystem

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    ''' <summary>
    ''' Raised while the field list is rebuilt, so that setting the check boxes is not taken as a
    ''' user's choice.
    ''' </summary>
    Private Caricamento_SR As Boolean
    Private WithEvents FunzionalitaMovimentoRettangolo As AppBasics.FunzionalitaMovimentoRettangolo

    Friend WithEvents PanelTitolo As System.Windows.Forms.Panel
    Friend WithEvents TextBoxTableName As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxRollUp As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRollDown As System.Windows.Forms.PictureBox
    Friend WithEvents TreeViewDBFields As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStripMiniatura As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemRollUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRollDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemStoreIntoList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPlaceRelatedObjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCheckAllFields As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUncheckAllFields As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCreateClone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRemoveFromDesigner As System.Windows.Forms.ToolStripMenuItem

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.PanelTitolo = New System.Windows.Forms.Panel
        Me.TextBoxTableName = New System.Windows.Forms.TextBox
        Me.PictureBoxRollUp = New System.Windows.Forms.PictureBox
        Me.PictureBoxRollDown = New System.Windows.Forms.PictureBox
        Me.TreeViewDBFields = New System.Windows.Forms.TreeView
        Me.ContextMenuStripMiniatura = New System.Windows.Forms.ContextMenuStrip
        Me.ToolStripMenuItemRollUp = New System.Windows.Forms.ToolStripMenuItem("Roll Up")
        Me.ToolStripMenuItemRollDown = New System.Windows.Forms.ToolStripMenuItem("Roll Down")
        Me.ToolStripMenuItemStoreIntoList = New System.Windows.Forms.ToolStripMenuItem("Place into object list")
        Me.ToolStripMenuItemPlaceRelatedObjects = New System.Windows.Forms.ToolStripMenuItem("Place on panel all objects related to this one")
        Me.ToolStripMenuItemCheckAllFields = New System.Windows.Forms.ToolStripMenuItem("Check all fields")
        Me.ToolStripMenuItemUncheckAllFields = New System.Windows.Forms.ToolStripMenuItem("Uncheck all fields")
        Me.ToolStripMenuItemCreateClone = New System.Windows.Forms.ToolStripMenuItem("Create a clone of this object")
        Me.ToolStripMenuItemRemoveFromDesigner = New System.Windows.Forms.ToolStripMenuItem("Remove from Designer")
        Me.PanelTitolo.SuspendLayout()
        Me.SuspendLayout()

        Me.ContextMenuStripMiniatura.Items.AddRange(New ToolStripItem() {Me.ToolStripMenuItemStoreIntoList, Me.ToolStripMenuItemPlaceRelatedObjects, New ToolStripSeparator, Me.ToolStripMenuItemCheckAllFields, Me.ToolStripMenuItemUncheckAllFields, New ToolStripSeparator, Me.ToolStripMenuItemCreateClone, Me.ToolStripMenuItemRemoveFromDesigner, New ToolStripSeparator, Me.ToolStripMenuItemRollUp, Me.ToolStripMenuItemRollDown})

        With Me.TextBoxTableName
            .BorderStyle = BorderStyle.None
            .ReadOnly = True
            .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
            .Location = New Point(3, 3)
            .Size = New Size(120, 16)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .ContextMenuStrip = Me.ContextMenuStripMiniatura
            .Cursor = Cursors.Hand
        End With
        With Me.PictureBoxRollUp
            .Size = New Size(14, 14)
            .Location = New Point(142, 4)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Image = FrecciaRoll(True)
        End With
        With Me.PictureBoxRollDown
            .Size = New Size(14, 14)
            .Location = New Point(142, 4)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Image = FrecciaRoll(False)
        End With
        With Me.PanelTitolo
            .Size = New Size(160, 22)
            .Dock = DockStyle.Top
            .Cursor = Cursors.SizeAll
            .Controls.AddRange(New Control() {Me.TextBoxTableName, Me.PictureBoxRollUp, Me.PictureBoxRollDown})
        End With
        With Me.TreeViewDBFields
            .Dock = DockStyle.Fill
            .BorderStyle = BorderStyle.None
            .HideSelection = False
            .ShowLines = False
            .ShowRootLines = False
            .AllowDrop = True
            .ContextMenuStrip = Me.ContextMenuStripMiniatura
        End With

        Me.Controls.Add(Me.TreeViewDBFields)
        Me.Controls.Add(Me.PanelTitolo)
        Me.Name = "MiniatureDBObjectControl"
        Me.Size = New Size(160, 150)
        Me.MinimumSize = New Size(60, 22)
        Me.PanelTitolo.ResumeLayout(False)
        Me.PanelTitolo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' A small triangle for the roll buttons: pointing up to roll up, down to roll down.
    ''' </summary>
    Friend Shared Function FrecciaRoll(ByVal Su As Boolean) As Bitmap
        Dim Bitmap As New Bitmap(14, 14)
        Using g As Graphics = Graphics.FromImage(Bitmap)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If Su Then
                g.FillPolygon(Brushes.DimGray, New Point() {New Point(2, 10), New Point(12, 10), New Point(7, 4)})
            Else
                g.FillPolygon(Brushes.DimGray, New Point() {New Point(2, 4), New Point(12, 4), New Point(7, 10)})
            End If
        End Using
        Return Bitmap
    End Function

    ''' <summary>
    ''' Call after DBObject, PannelloRelationshipsControl and ModalitaPannelloRelazioni are set. The
    ''' miniature takes the place, size and colour kept in DBObject.MiniatureInfo (a new object gets
    ''' the default size); the fields are shown by ImpostaMiniaturaRappresentaDBFields.
    ''' </summary>
    Public Sub Initialize_TableMiniatureControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        AppBasics.VariabiliGlobali.G_ProviderIconeTreeview.AssociaTreeView(TreeViewDBFields)

        With DBObject.MiniatureInfo
            If .SizeMiniatura.Width <= 0 OrElse .SizeMiniatura.Height <= 0 Then .SizeMiniatura = Me.Size
            Me.Bounds = New Rectangle(.LocationMiniatura, .SizeMiniatura)
            Me.PerformLayout()
            If .ColoreMiniatura <> Color.Empty Then
                Me.PanelTitolo.BackColor = .ColoreMiniatura
                Me.TextBoxTableName.BackColor = .ColoreMiniatura
            End If
        End With
        Me.TextBoxTableName.Text = DBObject.NameSchemaObject

        Dim ModalitaDesigner As Boolean = (ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.Query OrElse ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.LoadTask)
        ' Fields are chosen for the query only in the designers; the viewer just shows them.
        TreeViewDBFields.CheckBoxes = ModalitaDesigner
        ToolStripMenuItemCheckAllFields.Visible = ModalitaDesigner
        ToolStripMenuItemUncheckAllFields.Visible = ModalitaDesigner
        ToolStripMenuItemRemoveFromDesigner.Visible = ModalitaDesigner
        ToolStripMenuItemCreateClone.Visible = (ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.Query)

        RollingSystem = New AppBasics.RollingSystem(Me, Me.PanelTitolo, 60, Me.PanelTitolo.Height, False, PictureBoxRollUp, PictureBoxRollDown, ToolStripMenuItemRollUp, ToolStripMenuItemRollDown)

        FunzionalitaMovimentoRettangolo = New AppBasics.FunzionalitaMovimentoRettangolo
        With FunzionalitaMovimentoRettangolo
            .RettangoloDaMuovere = Me.Bounds
            .ControlloSensibile = PanelTitolo
            .ControlloCoperto = Me
            .MovimentoAbilitato = True
            .RidimensionamentoAbilitato = True
            .MinimaWidth = 60
            .MinimaHeight = Me.PanelTitolo.Height
            .PressioneControlNonNecessariaPerMove = True
            .PressioneControlNonNecessariaPerResize = True
        End With

        Initialized = True
    End Sub

    ''' <summary>
    ''' Rebuilds the field list from DBObject.DBFields, in field order, marking primary and foreign
    ''' keys (DBObject.SoloNomiDBFieldsPK / FK) by their icons and checking the fields chosen for the
    ''' query.
    ''' </summary>
    Public Sub ImpostaMiniaturaRappresentaDBFields()
        Caricamento_SR = True
        Try
            Me.TextBoxTableName.Text = DBObject.NameSchemaObject
            TreeViewDBFields.BeginUpdate()
            If DBObject.DBFields IsNot Nothing Then
                For Each DBField As DBField In DBObject.DBFields.OrderedSequence
                    DBField.RemoveTreeNode(TreeViewDBFields)
                Next
            End If
            TreeViewDBFields.Nodes.Clear()
            If DBObject.DBFields Is Nothing Then Exit Sub

            For Each DBField As DBField In DBObject.DBFields.OrderedSequence
                Dim TreeNode As New TreeNode(DBField.NameInObjectFieldList_DBField)
                DBField.SetOnTreeNode(TreeNode, TreeViewDBFields)
                Dim IsPK As Boolean = DBObject.SoloNomiDBFieldsPK IsNot Nothing AndAlso DBObject.SoloNomiDBFieldsPK.ContainsKey(DBField.NameInObjectFieldList_DBField)
                Dim IsFK As Boolean = DBObject.SoloNomiDBFieldsFK IsNot Nothing AndAlso DBObject.SoloNomiDBFieldsFK.ContainsKey(DBField.NameInObjectFieldList_DBField)
                If IsPK Then
                    TreeNode.ImageIndex = PublicEnumerations.Icone.PrimaryKey
                    TreeNode.SelectedImageIndex = PublicEnumerations.Icone.PrimaryKey
                ElseIf IsFK Then
                    TreeNode.ImageIndex = PublicEnumerations.Icone.ForeignKey
                    TreeNode.SelectedImageIndex = PublicEnumerations.Icone.ForeignKey
                End If
                Dim Descrizione As String = DBField.NameInObjectFieldList_DBField
                If DBField.DataType IsNot Nothing Then Descrizione &= " (" & DBField.DataType.Name & ")"
                If IsPK Then Descrizione &= ", primary key"
                If IsFK Then Descrizione &= ", foreign key"
                TreeNode.ToolTipText = Descrizione
                TreeNode.Checked = DBField.CheckedForInclusionInQuery
                TreeViewDBFields.Nodes.Add(TreeNode)
            Next
            TreeViewDBFields.ShowNodeToolTips = True
        Finally
            TreeViewDBFields.EndUpdate()
            Caricamento_SR = False
        End Try
    End Sub

    Private Sub SegnalaDBObjectModificato()
        If DBObject_RemoteNotificationStatusChanged IsNot Nothing Then DBObject_RemoteNotificationStatusChanged.Invoke(DBObject, EventArgs.Empty)
    End Sub

#Region "Position and size"
    ''' <summary>
    ''' While the miniature moves, the panel redraws the relationship lines (and shows when the
    ''' pointer is over the object list).
    ''' </summary>
    Private Sub MiniatureDBObjectControl_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If Not Initialized Then Exit Sub
        DBObject.MiniatureInfo.LocationMiniatura = Me.Location
        PannelloRelationshipsControl.GestorePosizioneModificata()
    End Sub

    Private Sub MiniatureDBObjectControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Not Initialized Then Exit Sub
        ' A rolled-up miniature keeps its unrolled size, which is what is restored.
        If Not RollingSystem.IsRolledUp Then DBObject.MiniatureInfo.SizeMiniatura = Me.Size
        PannelloRelationshipsControl.GestoreDimensioniModificate()
    End Sub

    ''' <summary>
    ''' A miniature dropped onto the object list goes back into the list.
    ''' </summary>
    Private Sub FunzionalitaMovimentoRettangolo_DragTerminato(ByVal sender As Object, ByVal e As System.EventArgs) Handles FunzionalitaMovimentoRettangolo.DragTerminato
        If Not Initialized Then Exit Sub
        Dim TreeViewLista As TreeView = PannelloRelationshipsControl.TreeViewDBObjects
        If TreeViewLista IsNot Nothing AndAlso Not TreeViewLista.IsDisposed AndAlso TreeViewLista.Visible Then
            If TreeViewLista.RectangleToScreen(TreeViewLista.ClientRectangle).Contains(System.Windows.Forms.Cursor.Position) Then
                PannelloRelationshipsControl.GestoreStoreIntoList(DBObject)
                Exit Sub
            End If
        End If
        SegnalaDBObjectModificato()
    End Sub

    Private Sub TextBoxTableName_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TextBoxTableName.MouseDown
        Me.BringToFront()
    End Sub
#End Region

#Region "Fields"
    ''' <summary>
    ''' Scrolling the field list moves the rows the lines attach to.
    ''' </summary>
    Private Sub TreeViewDBFields_Scrolled(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeViewDBFields.MouseWheel, TreeViewDBFields.AfterSelect, TreeViewDBFields.KeyUp, TreeViewDBFields.MouseUp
        If Not Initialized Then Exit Sub
        PannelloRelationshipsControl.GestoreVerticalScrollLista()
    End Sub

    Private Sub TreeViewDBFields_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewDBFields.AfterCheck
        If Not Initialized OrElse Caricamento_SR Then Exit Sub
        Dim DBField As DBField = TryCast(e.Node.Tag, DBField)
        If DBField Is Nothing Then Exit Sub
        DBField.CheckedForInclusionInQuery = e.Node.Checked
        SegnalaDBObjectModificato()
    End Sub

    ''' <summary>
    ''' In the designers a field dragged onto another miniature's field becomes the PK side of a new
    ''' relationship.
    ''' </summary>
    Private Sub TreeViewDBFields_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeViewDBFields.ItemDrag
        If Not Initialized Then Exit Sub
        If Not TreeViewDBFields.CheckBoxes Then Exit Sub
        Dim TreeNode As TreeNode = TryCast(e.Item, TreeNode)
        If TreeNode Is Nothing OrElse TypeOf TreeNode.Tag IsNot DBField Then Exit Sub
        PannelloRelationshipsControl.GestoreInizioDragSuLista(Me, DirectCast(TreeNode.Tag, DBField))
        Try
            TreeViewDBFields.DoDragDrop(TreeNode.Text, DragDropEffects.Link)
        Finally
            ' DoDragDrop returns when the drop is over, dropped or not.
            PannelloRelationshipsControl.GestoreInizioDragSuLista(Nothing, Nothing)
        End Try
    End Sub

    Private Sub TreeViewDBFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewDBFields.DragEnter, TreeViewDBFields.DragOver
        If Not Initialized Then Exit Sub
        If PannelloRelationshipsControl.DragSuListaInCorso Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TreeViewDBFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeViewDBFields.DragDrop
        If Not Initialized Then Exit Sub
        PannelloRelationshipsControl.GestoreDragDropSuLista(Me, e)
    End Sub
#End Region

#Region "Menu"
    Private Sub ContextMenuStripMiniatura_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripMiniatura.Opening
        ToolStripMenuItemRollUp.Enabled = Not RollingSystem.IsRolledUp
        ToolStripMenuItemRollDown.Enabled = RollingSystem.IsRolledUp
        ToolStripMenuItemStoreIntoList.Enabled = (PannelloRelationshipsControl.TreeViewDBObjects IsNot Nothing)
    End Sub

    Private Sub ToolStripMenuItemStoreIntoList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemStoreIntoList.Click
        If Not Initialized Then Exit Sub
        PannelloRelationshipsControl.GestoreStoreIntoList(DBObject)
    End Sub

    Private Sub ToolStripMenuItemPlaceRelatedObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPlaceRelatedObjects.Click
        If Not Initialized Then Exit Sub
        PannelloRelationshipsControl.RichiestaPlaceOnPanelAllObjectsWithUserRelationshipsToThisOne(DBObject)
    End Sub

    Private Sub ToolStripMenuItemCreateClone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCreateClone.Click
        If Not Initialized Then Exit Sub
        PannelloRelationshipsControl.GestoreCreateCloneTable(DBObject)
    End Sub

    Private Sub ToolStripMenuItemRemoveFromDesigner_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRemoveFromDesigner.Click
        If Not Initialized Then Exit Sub
        PannelloRelationshipsControl.RemoveObjectFromUniverseOfDBItemsComplete_UpdateUI(DBObject, False)
    End Sub

    Private Sub ToolStripMenuItemCheckAllFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCheckAllFields.Click, ToolStripMenuItemUncheckAllFields.Click
        If Not Initialized OrElse DBObject.DBFields Is Nothing Then Exit Sub
        Dim Checked As Boolean = (sender Is ToolStripMenuItemCheckAllFields)
        For Each DBField As DBField In DBObject.DBFields.OrderedSequence
            DBField.CheckedForInclusionInQuery = Checked
        Next
        ImpostaMiniaturaRappresentaDBFields()
        SegnalaDBObjectModificato()
    End Sub
#End Region

End Class

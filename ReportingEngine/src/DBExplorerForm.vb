Imports AppBasics

''' <summary>
''' Database explorer (J21). On load it reads the catalogue of ExtractionInfo.DBConnection (tables,
''' views, their fields, primary and foreign keys) with a DBExtractor and shows it in a
''' PannelloRelationshipsControl in its viewer mode: the objects with relationships go on the panel
''' with their relationship lines, the others stay in the object list on the left, from which they
''' can be dragged onto the panel. The object types listed can be chosen. The panel's own menu
''' (right click) arranges the objects, lists the relationships and shows the relationship map.
''' </summary>
Public Class DBExplorerForm
    Inherits System.Windows.Forms.Form

    Public ExtractionInfo As ExtractionInfo
    Public ProjectSettings As ProjectSettings

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private CheckedListBoxTypes_SR As Boolean

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainerLista As System.Windows.Forms.SplitContainer
    Friend WithEvents LabelTypes As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxTypes As System.Windows.Forms.CheckedListBox
    Friend WithEvents LabelObjects As System.Windows.Forms.Label
    Friend WithEvents TreeViewDBObjects As System.Windows.Forms.TreeView
    Friend WithEvents PannelloRelationshipsControl1 As PannelloRelationshipsControl
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainerLista = New System.Windows.Forms.SplitContainer
        Me.LabelTypes = New System.Windows.Forms.Label
        Me.CheckedListBoxTypes = New System.Windows.Forms.CheckedListBox
        Me.LabelObjects = New System.Windows.Forms.Label
        Me.TreeViewDBObjects = New System.Windows.Forms.TreeView
        Me.PannelloRelationshipsControl1 = New PannelloRelationshipsControl
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainerLista.Panel1.SuspendLayout()
        Me.SplitContainerLista.Panel2.SuspendLayout()
        Me.SplitContainerLista.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()

        With Me.LabelTypes
            .Dock = DockStyle.Top
            .Height = 18
            .Text = "Object types"
        End With
        With Me.CheckedListBoxTypes
            .Dock = DockStyle.Fill
            .CheckOnClick = True
            .IntegralHeight = False
        End With
        With Me.LabelObjects
            .Dock = DockStyle.Top
            .Height = 18
            .Text = "Objects (drag onto the panel)"
        End With
        With Me.TreeViewDBObjects
            .Dock = DockStyle.Fill
            .HideSelection = False
            .Sorted = True
            .AllowDrop = True
        End With
        With Me.SplitContainerLista
            .Dock = DockStyle.Fill
            .Orientation = Orientation.Horizontal
            .Panel1.Controls.Add(Me.CheckedListBoxTypes)
            .Panel1.Controls.Add(Me.LabelTypes)
            .Panel2.Controls.Add(Me.TreeViewDBObjects)
            .Panel2.Controls.Add(Me.LabelObjects)
        End With
        With Me.PannelloRelationshipsControl1
            .Dock = DockStyle.Fill
        End With
        With Me.SplitContainer1
            .Dock = DockStyle.Fill
            .Panel1.Controls.Add(Me.SplitContainerLista)
            .Panel2.Controls.Add(Me.PannelloRelationshipsControl1)
        End With

        Me.ToolStripProgressBar1.Size = New Size(100, 16)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Error.ForeColor = Color.Red
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})

        Me.ClientSize = New Size(1000, 680)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "DBExplorerForm"
        Me.Text = "Database Explorer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainerLista.Panel1.ResumeLayout(False)
        Me.SplitContainerLista.Panel2.ResumeLayout(False)
        Me.SplitContainerLista.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub DBExplorerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        SplitContainer1.SplitterDistance = 230
        SplitContainerLista.SplitterDistance = 120
        Me.Text = "Database Explorer - " & ExtractionInfo.DBConnection.KeyDBConnection
    End Sub

    ''' <summary>
    ''' The window appears first, then the catalogue is read.
    ''' </summary>
    Private Sub DBExplorerForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The panel must have its final size: the first objects are placed to fit in it.
        Me.PerformLayout()
        Application.DoEvents()
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            EsploraDatabase()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the catalogue with its relationships and hands it to the panel as both the complete
    ''' and the used universe.
    ''' </summary>
    Private Sub EsploraDatabase()
        MessagingSystemForWinforms.StatusLineSend("Reading the database catalogue of " & ExtractionInfo.DBConnection.KeyDBConnection & "...")
        Dim DBExtractor As New DBExtractor(ExtractionInfo)
        DBExtractor.FillDBStructureUpdatingExistingUniverse(MessagingSystemForWinforms, True, Nothing)

        Dim Universe As UniverseOfDBItems = ExtractionInfo.DBStructure.UniverseOfDBItems
        Universe.CreateRelationshipsInformationOnObjects(MessagingSystemForWinforms)

        ' Every type of object is listed at first.
        For Each DBObject As DBObject In Universe.DBObjects.Values
            DBObject.TypeOfDBObject.SelezionatoDaUtente = True
        Next
        ReloadCheckListTypes()

        With PannelloRelationshipsControl1
            .ProjectSettings = ProjectSettings
            .ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer
            .Status_RemoteNotificationStatusChanged = AddressOf Status_RemoteNotificationStatusChanged
            .RequestResetDBObjectListControl = AddressOf RequestResetDBObjectListControl
            .TipoDisplayRelazioni = PublicEnumerations.TipoDiDisplayRelazioni.ColoreGrassettoDistinto
            .MiniaturesHaveBorder = True
            .UniverseOfDBItemsComplete = Universe
            .UniverseOfDBItemsUsed = Universe
            .DbConnectionUnica = ExtractionInfo.DBConnection
            .TreeViewListaOggetti = TreeViewDBObjects
            .PrimaAssegnazionePosizioneDBObjects()
            .Initialize_PannelloRelationshipsControl(MessagingSystemForWinforms)
            .DistruggiVecchieMiniatureRendiVisibiliRicoloraTutteMiniature(Color.LightSteelBlue)
            .CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(True, Me)
            .ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
            .Draw()
        End With

        MessagingSystemForWinforms.StatusLineSend(Universe.DBObjects.Count & " objects, " & Universe.DBRelationships.Count & " relationships")
    End Sub

    ''' <summary>
    ''' One line per type name of the objects found, checked when the type is listed.
    ''' </summary>
    Private Sub ReloadCheckListTypes()
        CheckedListBoxTypes_SR = True
        Try
            Dim Tipi As New SortedDictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
            For Each DBObject As DBObject In ExtractionInfo.DBStructure.UniverseOfDBItems.DBObjects.Values
                With DBObject.TypeOfDBObject
                    If Not Tipi.ContainsKey(.Name_TypeOfDBObject) Then Tipi.Add(.Name_TypeOfDBObject, .SelezionatoDaUtente)
                End With
            Next
            CheckedListBoxTypes.Items.Clear()
            For Each Tipo As KeyValuePair(Of String, Boolean) In Tipi
                CheckedListBoxTypes.Items.Add(Tipo.Key, Tipo.Value)
            Next
        Finally
            CheckedListBoxTypes_SR = False
        End Try
    End Sub

    Private Sub CheckedListBoxTypes_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBoxTypes.ItemCheck
        If Not Initialized OrElse CheckedListBoxTypes_SR Then Exit Sub
        Dim NomeTipo As String = CStr(CheckedListBoxTypes.Items(e.Index))
        Dim Selezionato As Boolean = (e.NewValue = CheckState.Checked)
        For Each DBObject As DBObject In ExtractionInfo.DBStructure.UniverseOfDBItems.DBObjects.Values
            With DBObject.TypeOfDBObject
                If StringComparer.InvariantCultureIgnoreCase.Compare(.Name_TypeOfDBObject, NomeTipo) = 0 Then .SelezionatoDaUtente = Selezionato
            End With
        Next
        ' ItemCheck comes before the check box changes; the list is reloaded once it has.
        BeginInvoke(New MethodInvoker(AddressOf PannelloRelationshipsControl1.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering))
    End Sub

    ''' <summary>
    ''' The viewer saves nothing: a change on the panel only refreshes the counts.
    ''' </summary>
    Private Sub Status_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        Dim Universe As UniverseOfDBItems = ExtractionInfo.DBStructure.UniverseOfDBItems
        Dim SulPannello As Integer = 0
        For Each DBObject As DBObject In Universe.DBObjects.Values
            If DBObject.DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel Then SulPannello += 1
        Next
        MessagingSystemForWinforms.StatusLineSend(Universe.DBObjects.Count & " objects (" & SulPannello & " on the panel), " & Universe.DBRelationships.Count & " relationships")
    End Sub

    Private Sub RequestResetDBObjectListControl(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        ReloadCheckListTypes()
        PannelloRelationshipsControl1.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
    End Sub

    Private Sub DBExplorerForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If MessagingSystemForWinforms Is Nothing OrElse ExtractionInfo Is Nothing OrElse ExtractionInfo.DBConnection Is Nothing Then Exit Sub
        Try
            ExtractionInfo.DBConnection.CloseConnectionIfApplicable(MessagingSystemForWinforms)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        End Try
    End Sub

End Class

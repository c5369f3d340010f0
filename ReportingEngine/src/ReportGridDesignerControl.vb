' Lets a user design a report grid by placing its fields, shown as tree nodes whose Tag holds the
' field: four trees list the available dimensions, measures, grid functions and value stacks, and
' five component trees hold the vertical, horizontal, cross and section fields. Drag and drop and
' the panel buttons all move nodes through Posiziona, which sends a field back to the tree of its
' own kind and keeps non-dimensions out of sections. Generation copies the tree placement into the
' grid engine, builds the cells again and redraws the page. Initialize_ReportGridDesignerControl
' must run first, because nearly every handler uses the grid and messaging system it stores, and
' the handlers bound with Handles do nothing while the messaging system is Nothing. Drag state and
' marked nodes live in one shared _InfoDragDrop, and the last tree pressed decides what the
' context menu items act on.
Imports System.Data.SqlClient
Imports AppBasics
Imports GDIRoutines
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ReportGridDesignerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only on an explicit Dispose; the base class then
        ' releases the child controls in either case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls of the record repository panel: the two count labels are filled by
    ''' MostraNumeroRecordsRepository, and the repository's random sample box and rate are read only
    ''' when records are stored.
    ''' </summary>
    Friend WithEvents PanelSamplingRate_Repository As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MyNumeric_UpDownSamplingRate_Repository As AppBasics.MyNumeric_UpDown
    Friend WithEvents CheckBoxRandomSample_Repository As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxKeepOpen As System.Windows.Forms.CheckBox
    Friend WithEvents LabelNumberOfRecordsInRepository As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LabelNumberOfRecordsRepository_Plugged As System.Windows.Forms.Label

    ''' <summary>
    ''' The grid being designed: its engine holds the fields and their placement, and its
    ''' preferences hold the working mode and the record repository. It is Nothing until
    ''' Initialize_ReportGridDesignerControl.
    ''' </summary>
    Public ReportGridVisual As ReportGridVisual

    ''' <summary>
    ''' One movement helper for each of the five component panels, paired by position with the panel
    ''' and title arrays built in Initialize_ReportGridDesignerControl.
    ''' </summary>
    Private FunzionalitaMovimentoRettangolo1 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo2 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo3 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo4 As New FunzionalitaMovimentoRettangolo
    Private FunzionalitaMovimentoRettangolo5 As New FunzionalitaMovimentoRettangolo

    ''' <summary>
    ''' Set on each mouse press to the tree's selected node and its field; the field is Nothing when
    ''' no node is selected or the node's Tag is not a ReportField.
    ''' </summary>
    Private ReportFieldCorrente As ReportField
    Private NodoReportFieldCorrente As System.Windows.Forms.TreeNode

    ''' <summary>
    ''' Handed to each field editor and to the data source manager; it is assigned from outside this
    ''' control.
    ''' </summary>
    Public ProjectSettings As ProjectSettings

    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    ''' <summary>
    ''' Passed to every wrapped handler and checked by the field editors' notification. It turns
    ''' True only at the end of Initialize_ReportGridDesignerControl, so the change events raised
    ''' while that method fills the controls reach the wrapper with False.
    ''' </summary>
    Private Initialized As Boolean 'Indicates whether the control was already initialized

    Private InteractiveControls_SR As Boolean

    ''' <summary>
    ''' When set, RidisegnaPagina hands the grid to this delegate with RefreshWanted instead of
    ''' redrawing through the report designer form.
    ''' </summary>
    Public ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    ''' <summary>
    ''' The tree of the last mouse press; the spacer and sort menu items act on it, and they do
    ''' nothing useful while it is still Nothing.
    ''' </summary>
    Private TreeViewCorrente As TreeView
    ''' <summary>
    ''' Drag state shared by the mouse and drag handlers: the tree pressed, the box the pointer must
    ''' leave to start a drag, and the marked nodes that a drop or a panel button places.
    ''' </summary>
    Private _InfoDragDrop As New InfoDragDrop

    ''' <summary>
    ''' The tree of the last mouse release, handed to the multi-selection logic.
    ''' </summary>
    Private LastTreeViewMouse As TreeView
    ''' <summary>
    ''' At most one data source manager window is kept; a closed (disposed) one is replaced by a new
    ''' one on the next request.
    ''' </summary>
    Private EmbeddedDataSourceManager As EmbeddedDataSourceManager

    ''' <summary>
    ''' Only the child controls are built here; no grid is attached and no tree is filled until
    ''' Initialize_ReportGridDesignerControl.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' GroupBox4 is added before ButtonStop and overlaps it: Stop is brought in front to be clicked.
        ButtonStop.BringToFront()
    End Sub

    ''' <summary>
    ''' Attaches the control to a grid and shows the grid's placement of fields in the tree views,
    ''' the reverse of ReportGridEngine.AcquisisciSerializzabiliDaInterfaccia: each node carries
    ''' its field in Tag. The working mode and the record repository show the grid's preferences.
    ''' </summary>
    Public Sub Initialize_ReportGridDesignerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms, ByVal ReportGridVisual As ReportGridVisual)
        ' Both fields are stored before any control is changed, because the change events raised
        ' below run handlers that go through the messaging system and the grid's preferences.
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.ReportGridVisual = ReportGridVisual
        With ReportGridVisual.ReportGridEngine
            ' Each tree is cleared and refilled in the order of its sequence: the unused
            ' collections feed the four trees of available objects, the original placements feed
            ' the component trees.
            CaricaTreeView(TreeViewDimensions, .OggettiFieldReportDimensionsInusate.OrderedSequence)
            CaricaTreeView(TreeViewMeasures, .OggettiFieldReportMeasuresInusate.OrderedSequence)
            CaricaTreeView(TreeViewGridFunctions, .OggettiFieldGridFunctionInusate.OrderedSequence)
            CaricaTreeView(TreeViewValueStacks, .OggettiFieldReportValueStacksInusate.OrderedSequence)
            CaricaTreeView(TreeViewOggettiFieldReportVerticalSection, .OggettiFieldReportDimensionColonnaSezionanti_Orig.OrderedSequence)
            CaricaTreeView(TreeViewOggettiFieldReportHorizontalSection, .OggettiFieldReportDimensionRigaSezionanti_Orig.OrderedSequence)
            CaricaTreeView(TreeViewVariabiliColonne, .OggettiFieldReportColonna_Orig.OrderedSequence)
            CaricaTreeView(TreeViewVariabiliRighe, .OggettiFieldReportRiga_Orig.OrderedSequence)
            CaricaTreeView(TreeViewVariabiliCross, .OggettiFieldReportCross.OrderedSequence)
        End With
        With ReportGridVisual.ReportGridPreferences
            ' Both radio buttons are set explicitly, so the pair shows the stored mode whatever
            ' the designer default is.
            RadioButtonPreviewReport.Checked = .ReadIsBounded
            RadioButtonFullReport.Checked = Not .ReadIsBounded
            NumericTextBoxMaxNumberRecordsProcessed.Text = CStr(.ReadBound)
            CheckBoxRandomSample.Checked = .ReadRandom
            MyNumeric_UpDownSamplingRate.Value = Limitato(MyNumeric_UpDownSamplingRate, .SamplingRate)
            NumericTextBoxMaxNumberOfRecords_Repository.Text = CStr(.MaxNumberOfRecords_Repository)
            CheckBoxRandomSample_Repository.Checked = .ReadRandom_Repository
            MyNumeric_UpDownSamplingRate_Repository.Value = Limitato(MyNumeric_UpDownSamplingRate_Repository, .SamplingRate_Repository)
            ' A section that holds fields stays shown even when its stored flag is off. For
            ' example, VerticalSectionVisible False with two dimensions loaded in the vertical
            ' section still checks the box, so those dimensions are not hidden.
            CheckBoxVerticalSections.Checked = .VerticalSectionVisible OrElse TreeViewOggettiFieldReportVerticalSection.Nodes.Count > 0
            CheckBoxHorizontalSections.Checked = .HorizontalSectionVisible OrElse TreeViewOggettiFieldReportHorizontalSection.Nodes.Count > 0
            ' Only the available objects are sorted; the component trees keep the order loaded
            ' from the grid.
            If .ListObjectsInAlphabeticalOrder Then
                For Each TreeView As TreeView In AlberiDisponibili()
                    TreeProcedures.SortTreeAlfabetically(TreeView, False)
                Next
            End If
        End With
        ' Enablement and visibility are applied after the preferences are in the controls, since
        ' ImpostaModoDiLavoro reads the controls, not the preferences.
        ImpostaModoDiLavoro()
        MostraNumeroRecordsRepository()
        ' Each component panel is moved by dragging its title and resized by dragging it with the
        ' right button and Ctrl held.
        Dim Pannelli() As Panel = {PanelColumnDimensions, PanelRowDimensions, PanelCrossReportFunctions, PanelHorizontalSection, PanelVerticalSection}
        ' The titles must stay aligned by index with the panels and helpers: Label9 drives
        ' PanelColumnDimensions, Label5 PanelRowDimensions, and so on.
        Dim Titoli() As Label = {Label9, Label5, Label1, Label3, Label4}
        Dim Funzionalita() As FunzionalitaMovimentoRettangolo = {FunzionalitaMovimentoRettangolo1, FunzionalitaMovimentoRettangolo2, FunzionalitaMovimentoRettangolo3, FunzionalitaMovimentoRettangolo4, FunzionalitaMovimentoRettangolo5}
        For I As Integer = 0 To Pannelli.Length - 1
            With Funzionalita(I)
                ' The helper starts from the panel's bounds at load time; it moves and resizes
                ' that rectangle over the covered panel.
                .RettangoloDaMuovere = Pannelli(I).Bounds
                .ControlloSensibile = Titoli(I)
                .ControlloCoperto = Pannelli(I)
                .MovimentoAbilitato = True
                .RidimensionamentoAbilitato = True
                .PressioneControlNonNecessariaPerMove = True
                ' A panel cannot be resized below 120 by 80 pixels.
                .MinimaWidth = 120
                .MinimaHeight = 80
            End With
        Next
        Initialized = True
    End Sub

    ''' <summary>
    ''' Generic over the field type, so each engine's ordered sequence of a ReportField subtype can
    ''' be passed as is. SetOnTreeNode ties the field to its node, and FieldSelezionato, Posiziona
    ''' and the drag handlers later read the field back from the node's Tag. An empty sequence
    ''' leaves an empty tree.
    ''' </summary>
    Private Sub CaricaTreeView(Of T As ReportField)(ByVal TreeView As TreeView, ByVal Fields As IEnumerable(Of T))
        TreeView.Nodes.Clear()
        For Each RF As ReportField In Fields
            Dim TreeNode As New TreeNode(RF.UserName)
            TreeView.Nodes.Add(TreeNode)
            RF.SetOnTreeNode(TreeNode, TreeView)
        Next
    End Sub

#Region "Trees of fields"

    ''' <summary>
    ''' The trees of the available objects, one for each kind of field.
    ''' </summary>
    Private Function AlberiDisponibili() As TreeView()
        ' A new array on each call; callers use it only for membership through Array.IndexOf and
        ' for looping, so the order of the trees does not matter.
        Return New TreeView() {TreeViewDimensions, TreeViewMeasures, TreeViewGridFunctions, TreeViewValueStacks}
    End Function

    ''' <summary>
    ''' The tree of the available objects of the field's kind; Nothing for a spacer.
    ''' </summary>
    Private Function AlberoDisponibile(ByVal RF As ReportField) As TreeView
        ' Any kind not listed, such as a spacer, gives Nothing, which Posiziona takes as an order
        ' to remove the field from the grid.
        Select Case RF.TipoReportField
            Case TipoReportField.Dimension
                Return TreeViewDimensions
            Case TipoReportField.Measure
                Return TreeViewMeasures
            Case TipoReportField.GridFunction
                Return TreeViewGridFunctions
            Case TipoReportField.ValueStack
                Return TreeViewValueStacks
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The tree of the available objects on the tab shown.
    ''' </summary>
    Private Function AlberoDisponibileCorrente() As TreeView
        ' Relies on each tab holding its tree as its first control; any other first control makes
        ' the cast throw.
        Return DirectCast(TabControlOggettiReport.SelectedTab.Controls(0), TreeView)
    End Function

    ''' <summary>
    ''' A child node counts as no selection, so callers act only on top-level nodes, which carry the
    ''' fields themselves. A Nothing result always comes with a status message, and callers just
    ''' exit.
    ''' </summary>
    Private Function FieldSelezionato(ByVal TreeView As TreeView) As ReportField
        If TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Parent IsNot Nothing Then
            MessagingSystemForWinforms.StatusLineSend("Select a field, first")
            Return Nothing
        End If
        Return DirectCast(TreeView.SelectedNode.Tag, ReportField)
    End Function

    ''' <summary>
    ''' Moves the node of a field into Destinazione, before NodoSuccessivo (at the end when it is
    ''' Nothing or in another tree). A tree of available objects takes the field back into the tree
    ''' of its own kind, where a spacer has none and is dropped. Sections take only dimensions.
    ''' </summary>
    Private Sub Posiziona(ByVal Nodo As TreeNode, ByVal Destinazione As TreeView, ByVal NodoSuccessivo As TreeNode)
        ' Three outcomes: a field sent to any tree of available objects lands in the tree of its
        ' own kind, a spacer sent there is deleted, and a non-dimension sent to a section is
        ' refused with a message and stays where it was.
        Dim RF As ReportField = DirectCast(Nodo.Tag, ReportField)
        If Array.IndexOf(AlberiDisponibili(), Destinazione) >= 0 Then
            ' The position is kept only for a move within the field's own available tree. For
            ' example, a measure dropped from the Cross component onto TreeViewDimensions loses
            ' the target node and is appended to TreeViewMeasures.
            If Array.IndexOf(AlberiDisponibili(), Nodo.TreeView) < 0 OrElse AlberoDisponibile(RF) IsNot Destinazione Then NodoSuccessivo = Nothing
            Destinazione = AlberoDisponibile(RF)
            If Destinazione Is Nothing Then
                ' A spacer leaves the grid's fields entirely, and every node that shows it is
                ' removed.
                ReportGridVisual.ReportGridEngine.OggettiFieldReport.Remove(RF.KeyName)
                RF.RemoveAllTreeNodes()
                Exit Sub
            End If
        ElseIf (Destinazione Is TreeViewOggettiFieldReportVerticalSection OrElse Destinazione Is TreeViewOggettiFieldReportHorizontalSection) AndAlso RF.TipoReportField <> TipoReportField.Dimension Then
            MessagingSystemForWinforms.StatusLineSend(RF.UserName & ": only dimensions split the grid into sections")
            Exit Sub
        End If
        ' A node placed before itself stays put; otherwise it would be removed and, no longer in
        ' Destinazione, appended at the end.
        If Nodo Is NodoSuccessivo Then Exit Sub
        Nodo.Remove()
        ' The index is read after Nodo.Remove, so a move down within one tree lands right before
        ' the target. With A, B, C and A dropped before C, removing A leaves C at index 1, and
        ' inserting there gives B, A, C.
        If NodoSuccessivo IsNot Nothing AndAlso NodoSuccessivo.TreeView Is Destinazione Then
            Destinazione.Nodes.Insert(NodoSuccessivo.Index, Nodo)
        Else
            Destinazione.Nodes.Add(Nodo)
        End If
        ' The moved node is selected, so the edit, clone and move buttons act on it next.
        Destinazione.SelectedNode = Nodo
    End Sub

    ''' <summary>
    ''' Places the marked nodes of a tree, or its selected node when none is marked.
    ''' </summary>
    Private Sub PosizionaSelezionati(ByVal Origine As TreeView, ByVal Destinazione As TreeView)
        ' Only top-level marked nodes of Origine are taken; marks in other trees are ignored. The
        ' nodes are gathered first because the marks are cleared before any node moves.
        Dim Nodi As New List(Of TreeNode)
        For Each Nodo As TreeNode In _InfoDragDrop.NodiEvidenziati
            If Nodo.TreeView Is Origine AndAlso Nodo.Parent Is Nothing Then Nodi.Add(Nodo)
        Next
        ' With no marked node, the selected field is used; with neither, FieldSelezionato shows
        ' its message and nothing moves.
        If Nodi.Count = 0 AndAlso FieldSelezionato(Origine) IsNot Nothing Then Nodi.Add(Origine.SelectedNode)
        _InfoDragDrop.DeEvidenziaTutto()
        For Each Nodo As TreeNode In Nodi
            ' Each field is appended at the end of the destination in the order gathered.
            Posiziona(Nodo, Destinazione, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' A new field, not yet in any list, gets a key and a user name of its own, its header and its
    ''' empty chain of alerts.
    ''' </summary>
    Private Sub ImpostaNuovoField(ByVal RF As ReportField, ByVal PrefissoChiave As String, ByVal Nome As String)
        ' The field is not added to the grid here; AggiungiField does that afterwards, using the
        ' key set here as the dictionary key.
        With ReportGridVisual.ReportGridEngine
            RF.KeyName = Procedures_Application.GeneraNuovoNome(PrefissoChiave, .OggettiFieldReport.DictionaryOfKeys(), True)
            ' The user name is generated against the names of all current objects, while the key
            ' uses only the keys of the grid's fields.
            RF.UserName = Procedures_Application.GeneraNuovoNome(Nome, .ListaCorrenteUserNamesOggetti().DictionaryOfKeys(), False)
        End With
        ' The header is copied only after the user name is generated, so it starts equal to the
        ' final name.
        RF.HeaderName = RF.UserName
        RF.SetupNumericalFormatString()
        ' The field's chain of alerts is created or emptied against the preferences' collection of
        ' alerts, so a new field starts with none.
        SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid).NewIfNothingOrElseClear(RF.GerarchiaSegnalatori, ReportGridVisual.ReportGridPreferences.AlarmCollection)
    End Sub

    ''' <summary>
    ''' Adds a field to the grid with a node in TreeView, before NodoSuccessivo or at the end.
    ''' </summary>
    Private Sub AggiungiField(ByVal RF As ReportField, ByVal TreeView As TreeView, ByVal NodoSuccessivo As TreeNode)
        ' KeyName must already be set, since it is the key of the grid's field dictionary.
        ReportGridVisual.ReportGridEngine.OggettiFieldReport.Add(RF.KeyName, RF)
        Dim Nodo As New TreeNode(RF.UserName)
        ' NodoSuccessivo must belong to TreeView, because its index is used in that tree's node
        ' collection.
        If NodoSuccessivo Is Nothing Then TreeView.Nodes.Add(Nodo) Else TreeView.Nodes.Insert(NodoSuccessivo.Index, Nodo)
        RF.SetOnTreeNode(Nodo, TreeView)
        ' Selecting the new node is what lets NuovoField edit it through Modifica, which reads the
        ' selection.
        TreeView.SelectedNode = Nodo
    End Sub

    ''' <summary>
    ''' A copy of the selected field, with a key and a name of its own, placed just after it.
    ''' </summary>
    Private Sub Clona(ByVal TreeView As TreeView)
        Dim RF As ReportField = FieldSelezionato(TreeView)
        If RF Is Nothing Then Exit Sub
        ' Backup runs on the original before it is copied in memory, and the copy is then restored
        ' with runtime links created from the original, so it works as a live field of the same
        ' grid.
        RF.Backup()
        Dim Copia As ReportField = DirectCast(Procedure.CloneObjectInMemory(RF), ReportField)
        Copia.Restore(MessagingSystemForWinforms, RF.CreateRuntimeLinksForChilds_ReportField(ChildRuntimeLinksCreationMode.FromChildAskingForRuntimeLinks, ReportGridVisual))
        With ReportGridVisual.ReportGridEngine
            ' The key prefix is the first two characters of the original key, or the whole key
            ' when it is shorter. For example, a key beginning "FG" gives a prefix of "FG".
            Copia.KeyName = Procedures_Application.GeneraNuovoNome(RF.KeyName.Substring(0, Math.Min(2, RF.KeyName.Length)), .OggettiFieldReport.DictionaryOfKeys(), True)
            Copia.UserName = Procedures_Application.GeneraNuovoNome(RF.UserName, .ListaCorrenteUserNamesOggetti().DictionaryOfKeys(), False)
        End With
        ' NextNode is Nothing for the last node, and AggiungiField then appends the copy at the
        ' end.
        AggiungiField(Copia, TreeView, TreeView.SelectedNode.NextNode)
    End Sub

    Private Sub Modifica(ByVal TreeView As TreeView)
        Dim RF As ReportField = FieldSelezionato(TreeView)
        If RF Is Nothing Then Exit Sub
        ' The editor opens over the parent form, and its changes come back through
        ' ReportField_RemoteNotificationStatusChanged.
        RF.EditReportField(ParentForm, ProjectSettings, AddressOf ReportField_RemoteNotificationStatusChanged)
    End Sub

    ''' <summary>
    ''' A direction of -1 moves the selected node up and 1 moves it down; the move and its messages
    ''' are left to TreeProcedures.
    ''' </summary>
    Private Sub Sposta(ByVal TreeView As TreeView, ByVal Direzione As Integer)
        TreeProcedures.SpostaNodo(MessagingSystemForWinforms, TreeView, Direzione)
    End Sub

    ''' <summary>
    ''' An editor of a field changed it: its nodes take the new name, and a grid already generated
    ''' is generated again when the change asks for it.
    ''' </summary>
    Public Sub ReportField_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        ' The notification may arrive before initialization or after this control is disposed, for
        ' example from an editor still open, and it is ignored then.
        If Not Initialized OrElse IsDisposed Then Exit Sub
        If TypeOf ObjectChanged Is ReportField Then DirectCast(ObjectChanged, ReportField).RefreshAllTreeNodes(False)
        ' Regeneration happens only when the change asks for it and the grid already has cells, so
        ' editing a field never generates a grid that was never generated. Errors in Rigenera are
        ' handled by the messaging system's wrapper.
        If RemoteRealTimeEffectType = RemoteRealTimeEffectType.RefreshWanted AndAlso ReportGridVisual.CelleReportGrid.Count > 0 Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf Rigenera, Initialized)
        End If
    End Sub

#End Region

#Region "Generation"

    ''' <summary>
    ''' Carries the placement into the grid, builds its cells again, from the data source or from
    ''' the stored records, and redraws the page. With nothing placed there is only a message.
    ''' </summary>
    Private Sub Genera(ByVal UseRecordInRepositoryToRegenerate As Boolean)
        ' The placement is copied from the trees first, so the count of used fields below reflects
        ' what the user sees.
        ReportGridVisual.ReportGridEngine.AcquisisciSerializzabiliDaInterfaccia(MessagingSystemForWinforms, Me)
        If ReportGridVisual.ReportGridEngine.OggettiFieldReportUsati.Count = 0 Then
            ' With nothing placed, only the message is stored: the mode and the cells stay as they
            ' were.
            MessagingSystemForWinforms.StoreMultiLineInfoText("Nothing to generate." & vbCrLf & "Drag at least one dimension or measure onto the Vertical, Horizontal or Cross components, then Generate.")
            Exit Sub
        End If
        ' The mode is stored before regenerating, so a later Rigenera repeats it: True regenerates
        ' from the stored records, False from the data source.
        ReportGridVisual.ReportGridPreferences.UseRecordInRepositoryToRegenerate = UseRecordInRepositoryToRegenerate
        ReportGridVisual.RegenerationReportGrid(MessagingSystemForWinforms, Nothing, UseRecordInRepositoryToRegenerate)
        RidisegnaPagina()
    End Sub

    ''' <summary>
    ''' Generates again in the mode of the last generation.
    ''' </summary>
    Friend Sub Rigenera()
        ' After a disconnected build this keeps using the stored records, after a normal build the
        ' data source.
        Genera(ReportGridVisual.ReportGridPreferences.UseRecordInRepositoryToRegenerate)
    End Sub

    Private Sub RidisegnaPagina()
        ' A delegate set from outside takes precedence; without it the report designer form
        ' redraws its pages and the document is marked as changed; with neither nothing is
        ' redrawn.
        If ObjectInReportDocument_RemoteNotificationStatusChanged IsNot Nothing Then
            ObjectInReportDocument_RemoteNotificationStatusChanged.Invoke(ReportGridVisual, RemoteRealTimeEffectType.RefreshWanted)
        ElseIf ReportGridVisual.ReportDocument.ReportDesignerForm IsNot Nothing Then
            ReportGridVisual.ReportDocument.ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
            ReportGridVisual.ReportDocument.ReportChanged_StatusOnly()
        End If
    End Sub

    ''' <summary>
    ''' Reads the controls only and writes nothing to the preferences: the bound box works only in
    ''' preview mode, the sampling rate only with random sampling, and each section panel follows
    ''' its check box.
    ''' </summary>
    Private Sub ImpostaModoDiLavoro()
        NumericTextBoxMaxNumberRecordsProcessed.Enabled = RadioButtonPreviewReport.Checked
        PanelSamplingRate.Enabled = CheckBoxRandomSample.Checked
        PanelVerticalSection.Visible = CheckBoxVerticalSections.Checked
        PanelHorizontalSection.Visible = CheckBoxHorizontalSections.Checked
    End Sub

    Private Sub MostraNumeroRecordsRepository()
        ' A repository that is Nothing counts as zero records; both labels always show the same
        ' count.
        Dim Records As List(Of Object()) = ReportGridVisual.ReportGridPreferences.RecordRepository
        LabelNumberOfRecordsInRepository.Text = CStr(If(Records Is Nothing, 0, Records.Count))
        LabelNumberOfRecordsRepository_Plugged.Text = LabelNumberOfRecordsInRepository.Text
    End Sub

#End Region

#Region "Drag and drop"

    Private Sub TreeView_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeViewDimensions.MouseDown, TreeViewMeasures.MouseDown, TreeViewGridFunctions.MouseDown, TreeViewValueStacks.MouseDown, TreeViewVariabiliRighe.MouseDown, TreeViewVariabiliColonne.MouseDown, TreeViewVariabiliCross.MouseDown, TreeViewOggettiFieldReportVerticalSection.MouseDown, TreeViewOggettiFieldReportHorizontalSection.MouseDown
        ' Each of the nine trees funnels its presses through the messaging system's wrapper into
        ' the handler below.
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerMouse(AddressOf TreeView_MouseDown_IC), sender, e, False, Initialized)
    End Sub
    ''' <summary>
    ''' Selects and marks the pressed field and arms the drag of the marked fields.
    ''' </summary>
    Private Sub TreeView_MouseDown_IC(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Every press sets the current tree, including the press that opens a context menu, so
        ' menu items act on the tree under the pointer.
        TreeViewCorrente = DirectCast(sender, TreeView)
        _InfoDragDrop.TreeViewMouseDown = TreeViewCorrente
        With New GestioneSelezione_InizioDrag
            .InizioDragDropAbilitato = True
            .InfoDragDrop = _InfoDragDrop
            .eMouseDown = e
            .Effetti = DragDropEffects.Move
            .DisabilitaDragDiChild = True
            .Selezione_InizioDrag()
        End With
        ' Read after Selezione_InizioDrag, so the node that the press selected is seen.
        NodoReportFieldCorrente = TreeViewCorrente.SelectedNode
        ReportFieldCorrente = If(NodoReportFieldCorrente Is Nothing, Nothing, TryCast(NodoReportFieldCorrente.Tag, ReportField))
    End Sub

    Private Sub TreeView_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeViewDimensions.MouseMove, TreeViewMeasures.MouseMove, TreeViewGridFunctions.MouseMove, TreeViewValueStacks.MouseMove, TreeViewVariabiliRighe.MouseMove, TreeViewVariabiliColonne.MouseMove, TreeViewVariabiliCross.MouseMove, TreeViewOggettiFieldReportVerticalSection.MouseMove, TreeViewOggettiFieldReportHorizontalSection.MouseMove
        ' Only a left-button move with an armed drag box can start a drag; the box is Empty after
        ' a release or once a drag has started.
        If MessagingSystemForWinforms IsNot Nothing AndAlso e.Button = MouseButtons.Left AndAlso _InfoDragDrop.dragBoxFromMouseDown <> Rectangle.Empty Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerMouse(AddressOf TreeView_MouseMove_IC), sender, e, False, Initialized)
    End Sub
    ''' <summary>
    ''' Starts the drag once the pointer leaves the box of the press. The marks stay for the drop,
    ''' which Mono delivers after DoDragDrop has returned; the drop clears them, and a drag let go
    ''' elsewhere leaves them to the next press.
    ''' </summary>
    Private Sub TreeView_MouseMove_IC(ByVal sender As Object, ByVal e As MouseEventArgs)
        With _InfoDragDrop
            ' No drag starts while the pointer stays within the box around the press, or when
            ' nothing is selected.
            If .dragBoxFromMouseDown.Contains(e.X, e.Y) OrElse .TreeViewMouseDown.SelectedNode Is Nothing Then Exit Sub
            ' The box is cleared before DoDragDrop, so the moves that follow cannot start a second
            ' drag.
            .dragBoxFromMouseDown = Rectangle.Empty
            ' The data carried is only the node text; the drop ignores it and places the marked
            ' nodes instead.
            .TreeViewMouseDown.DoDragDrop(.TreeViewMouseDown.SelectedNode.Text, DragDropEffects.Move)
        End With
    End Sub

    Private Sub TreeView_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeViewDimensions.MouseUp, TreeViewMeasures.MouseUp, TreeViewGridFunctions.MouseUp, TreeViewValueStacks.MouseUp, TreeViewVariabiliRighe.MouseUp, TreeViewVariabiliColonne.MouseUp, TreeViewVariabiliCross.MouseUp, TreeViewOggettiFieldReportVerticalSection.MouseUp, TreeViewOggettiFieldReportHorizontalSection.MouseUp
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerMouse(AddressOf TreeView_MouseUp_IC), sender, e, False, Initialized)
    End Sub
    ''' <summary>
    ''' A press let go without a drag starts none later; Ctrl and Shift add fields to the marked
    ''' ones.
    ''' </summary>
    Private Sub TreeView_MouseUp_IC(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Disarming the box here stops a later move from dragging a press that has already ended.
        _InfoDragDrop.dragBoxFromMouseDown = Rectangle.Empty
        LastTreeViewMouse = DirectCast(sender, TreeView)
        With New GestioneMultiselezione
            .InfoDragDrop = _InfoDragDrop
            .eMouseUp = e
            .TreeViewMouseUp = LastTreeViewMouse
            .Multiselezione()
        End With
    End Sub

    Private Sub TreeView_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeViewDimensions.DragEnter, TreeViewMeasures.DragEnter, TreeViewGridFunctions.DragEnter, TreeViewValueStacks.DragEnter, TreeViewVariabiliRighe.DragEnter, TreeViewVariabiliColonne.DragEnter, TreeViewVariabiliCross.DragEnter, TreeViewOggettiFieldReportVerticalSection.DragEnter, TreeViewOggettiFieldReportHorizontalSection.DragEnter
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerDrag(AddressOf TreeView_DragEnter_IC), sender, e, Initialized)
    End Sub
    ''' <summary>
    ''' Only fields marked in a tree of this control are taken; sections take only dimensions.
    ''' </summary>
    Private Sub TreeView_DragEnter_IC(ByVal sender As Object, ByVal e As DragEventArgs)
        ' The effect stays None unless at least one marked node qualifies. For example, a marked
        ' dimension and a marked measure dragged over a section still give Move; at the drop,
        ' Posiziona refuses the measure with a message.
        e.Effect = DragDropEffects.None
        For Each Nodo As TreeNode In _InfoDragDrop.NodiEvidenziati
            ' Contains checks this control's child controls, so nodes from trees elsewhere in the
            ' form are never taken.
            If Nodo.TreeView Is Nothing OrElse Not Contains(Nodo.TreeView) OrElse Not TypeOf Nodo.Tag Is ReportField Then Continue For
            If (sender Is TreeViewOggettiFieldReportVerticalSection OrElse sender Is TreeViewOggettiFieldReportHorizontalSection) AndAlso DirectCast(Nodo.Tag, ReportField).TipoReportField <> TipoReportField.Dimension Then Continue For
            e.Effect = DragDropEffects.Move
        Next
    End Sub

    Private Sub TreeView_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeViewDimensions.DragDrop, TreeViewMeasures.DragDrop, TreeViewGridFunctions.DragDrop, TreeViewValueStacks.DragDrop, TreeViewVariabiliRighe.DragDrop, TreeViewVariabiliColonne.DragDrop, TreeViewVariabiliCross.DragDrop, TreeViewOggettiFieldReportVerticalSection.DragDrop, TreeViewOggettiFieldReportHorizontalSection.DragDrop
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerDrag(AddressOf TreeView_DragDrop_IC), sender, e, Initialized)
    End Sub
    ''' <summary>
    ''' The marked fields go before the field under the pointer, or at the end.
    ''' </summary>
    Private Sub TreeView_DragDrop_IC(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim Destinazione As TreeView = DirectCast(sender, TreeView)
        ' A drop on a child node is moved up to its top-level field, since only top-level nodes
        ' may be targets; with no node under the pointer the fields are appended.
        Dim NodoSuccessivo As TreeNode = TreeProcedures.NodoTarget(Destinazione, e)
        While NodoSuccessivo IsNot Nothing AndAlso NodoSuccessivo.Parent IsNot Nothing
            NodoSuccessivo = NodoSuccessivo.Parent
        End While
        ' All marked nodes go before the same target, so their order is kept. With A and B before
        ' X: A is inserted at X's index, giving A, X, then B at X's new index, giving A, B, X.
        For Each Nodo As TreeNode In _InfoDragDrop.NodiEvidenziati.ToArray
            If Nodo.TreeView IsNot Nothing AndAlso Contains(Nodo.TreeView) AndAlso Nodo.Parent Is Nothing AndAlso TypeOf Nodo.Tag Is ReportField Then Posiziona(Nodo, Destinazione, NodoSuccessivo)
        Next
        ' The marks are cleared only after the drop, which is what lets a drop arriving after
        ' DoDragDrop has returned still find them.
        _InfoDragDrop.DeEvidenziaTutto()
    End Sub

#End Region

#Region "Components"

    ''' <summary>
    ''' The tree of the component panel that holds the button.
    ''' </summary>
    Private Function AlberoDelPannello(ByVal Pulsante As Object) As TreeView
        ' The button and its tree must share the same parent panel; the first tree found there is
        ' returned, and Nothing when there is none.
        For Each Controllo As Control In DirectCast(Pulsante, Control).Parent.Controls
            If TypeOf Controllo Is TreeView Then Return DirectCast(Controllo, TreeView)
        Next
        Return Nothing
    End Function

    Private Sub ButtonAddComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAddTreeViewVariabiliColonne.Click, ButtonAddTreeViewVariabiliRighe.Click, ButtonAddTreeViewVariabiliCross.Click, ButtonAddTreeViewVerticalSection.Click, ButtonAddTreeViewHorizontalSection.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddComponent_Click_IC, sender, e, Initialized)
    End Sub
    ''' <summary>
    ''' The fields marked or selected among the available objects shown join the component.
    ''' </summary>
    Private Sub ButtonAddComponent_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        PosizionaSelezionati(AlberoDisponibileCorrente(), AlberoDelPannello(sender))
    End Sub

    Private Sub ButtonRemoveComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRemoveTreeViewVariabiliColonne.Click, ButtonRemoveTreeViewVariabiliRighe.Click, ButtonRemoveTreeViewVariabiliCross.Click, ButtonRemoveTreeViewOggettiFieldReportVerticalSection.Click, ButtonRemoveTreeViewOggettiFieldReportHorizontalSection.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemoveComponent_Click_IC, sender, e, Initialized)
    End Sub
    ''' <summary>
    ''' The fields marked or selected in the component go back to the available objects.
    ''' </summary>
    Private Sub ButtonRemoveComponent_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        ' TreeViewDimensions only names the available objects in general: Posiziona sends each
        ' field to the tree of its own kind and deletes spacers.
        PosizionaSelezionati(AlberoDelPannello(sender), TreeViewDimensions)
    End Sub

    Private Sub ButtonCloneComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCloneTreeViewVariabiliColonne.Click, ButtonCloneTreeViewVariabiliRighe.Click, ButtonCloneTreeViewVariabiliCross.Click, ButtonCloneTreeViewOggettiFieldReportVerticalSection.Click, ButtonCloneTreeViewOggettiFieldReportHorizontalSection.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCloneComponent_Click_IC, sender, e, Initialized)
    End Sub
    Private Sub ButtonCloneComponent_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        ' The copy goes right after the selected field of the same component.
        Clona(AlberoDelPannello(sender))
    End Sub

    Private Sub ButtonEditComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEditVerticalComponent.Click, ButtonEditHorizontalComponent.Click, ButtonEditCrossComponent.Click, ButtonEditVerticalSections.Click, ButtonEditHorizontalSections.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEditComponent_Click_IC, sender, e, Initialized)
    End Sub
    Private Sub ButtonEditComponent_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        Modifica(AlberoDelPannello(sender))
    End Sub

    Private Sub ButtonMoveUpComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonMoveUpTreeViewVariabiliColonne.Click, ButtonMoveUpTreeViewVariabiliRighe.Click, ButtonMoveUpTreeViewVariabiliCross.Click, ButtonMoveUpVariabiliVerticalSection.Click, ButtonMoveUpVariabiliHorizontalSection.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonMoveUpComponent_Click_IC, sender, e, Initialized)
    End Sub
    Private Sub ButtonMoveUpComponent_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        ' Moves the selected field one place up within its component.
        Sposta(AlberoDelPannello(sender), -1)
    End Sub

    Private Sub ButtonMoveDownComponent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonMoveDownTreeViewVariabiliColonne.Click, ButtonMoveDownTreeViewVariabiliRighe.Click, ButtonMoveDownTreeViewVariabiliCross.Click, ButtonMoveDownVariabiliVerticalSection.Click, ButtonMoveDownVariabiliHorizontalSection.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonMoveDownComponent_Click_IC, sender, e, Initialized)
    End Sub
    Private Sub ButtonMoveDownComponent_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        ' Moves the selected field one place down within its component.
        Sposta(AlberoDelPannello(sender), 1)
    End Sub

    Private Sub CheckBoxSections_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxVerticalSections.CheckedChanged, CheckBoxHorizontalSections.CheckedChanged
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf CheckBoxSections_CheckedChanged_IC, sender, e, Initialized)
    End Sub
    ''' <summary>
    ''' Shows or hides a section; a hidden one gives its dimensions back.
    ''' </summary>
    Private Sub CheckBoxSections_CheckedChanged_IC(ByVal sender As Object, ByVal e As EventArgs)
        ' Both flags are written, whichever box changed, so the preferences always match the two
        ' boxes.
        With ReportGridVisual.ReportGridPreferences
            .VerticalSectionVisible = CheckBoxVerticalSections.Checked
            .HorizontalSectionVisible = CheckBoxHorizontalSections.Checked
        End With
        ' Hiding a section sends its dimensions back to the available objects; they are not kept
        ' hidden in it.
        If Not CheckBoxVerticalSections.Checked Then SvuotaSezione(TreeViewOggettiFieldReportVerticalSection)
        If Not CheckBoxHorizontalSections.Checked Then SvuotaSezione(TreeViewOggettiFieldReportHorizontalSection)
        ImpostaModoDiLavoro()
    End Sub

    Private Sub SvuotaSezione(ByVal Sezione As TreeView)
        ' The nodes are copied to an array first because Posiziona removes each one from the
        ' collection being walked. An empty section gives an array of length zero, and nothing is
        ' moved.
        Dim Nodi(Sezione.Nodes.Count - 1) As TreeNode
        Sezione.Nodes.CopyTo(Nodi, 0)
        For Each Nodo As TreeNode In Nodi
            Posiziona(Nodo, TreeViewDimensions, Nothing)
        Next
    End Sub

    Private Sub ToolStripMenuItemInsertSpacer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemInsertSpacer.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemInsertSpacer_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' A spacer goes before the selected field of the Vertical or Horizontal components.
    ''' </summary>
    Private Sub ToolStripMenuItemInsertSpacer_Click_IC()
        ' Spacers are allowed only in the Vertical and Horizontal components, identified by the
        ' last tree pressed.
        If TreeViewCorrente IsNot TreeViewVariabiliColonne AndAlso TreeViewCorrente IsNot TreeViewVariabiliRighe Then
            MessagingSystemForWinforms.StatusLineSend("Spacers go among the Vertical or Horizontal components")
            Exit Sub
        End If
        ' A selected child node is moved up to its field; with no selection the spacer is appended
        ' at the end.
        Dim NodoSuccessivo As TreeNode = TreeViewCorrente.SelectedNode
        While NodoSuccessivo IsNot Nothing AndAlso NodoSuccessivo.Parent IsNot Nothing
            NodoSuccessivo = NodoSuccessivo.Parent
        End While
        ' Made with the key prefix "SP" and the base name "Spacer", and selected once added.
        Dim Spacer As New ReportFieldSpacing(ReportGridVisual)
        ImpostaNuovoField(Spacer, "SP", "Spacer")
        AggiungiField(Spacer, TreeViewCorrente, NodoSuccessivo)
    End Sub

    Private Sub ToolStripMenuItemSort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemSortAlphabetically.Click, ToolStripMenuItemSortAccordingFieldOrdinals.Click, ToolStripMenuItemSortAlphabeticallyInComponents.Click, ToolStripMenuItemSortAccordingFieldOrdinalsInComponents.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemSort_Click_IC, sender, e, Initialized)
    End Sub
    ''' <summary>
    ''' Sorts the tree whose menu was opened by name, or by the order of the fields' columns in
    ''' the data source (fields on no column last); the objects' order is kept for the grid.
    ''' </summary>
    Private Sub ToolStripMenuItemSort_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        ' Nothing is sorted before any tree has been pressed.
        If TreeViewCorrente Is Nothing Then Exit Sub
        ' Two menu items sort by name, one for the available objects and one for the components;
        ' the other two sort by column order.
        Dim Alfabetico As Boolean = sender Is ToolStripMenuItemSortAlphabetically OrElse sender Is ToolStripMenuItemSortAlphabeticallyInComponents
        If Alfabetico Then
            TreeProcedures.SortTreeAlfabetically(TreeViewCorrente, False)
        Else
            Dim Ordinali As DictionaryX(Of String, Integer) = ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Ordinali
            ' A node whose field is on no column of the data source, or has no column key at all,
            ' sorts as Integer.MaxValue. For example, with column ordinals a=0 and b=3, nodes on
            ' b, a spacer and a node on a come out as a, b, spacer.
            Dim Ordinale As Func(Of TreeNode, Integer) = Function(Nodo As TreeNode) If(TypeOf Nodo.Tag Is IObjectWithDBFieldKeyName AndAlso Ordinali.ContainsKey(DirectCast(Nodo.Tag, IObjectWithDBFieldKeyName).DBFieldKeyName), Ordinali(DirectCast(Nodo.Tag, IObjectWithDBFieldKeyName).DBFieldKeyName), Integer.MaxValue)
            TreeProcedures.SortTreeThroughCustomComparer(TreeViewCorrente, Comparer(Of TreeNode).Create(Function(A As TreeNode, B As TreeNode) Ordinale(A).CompareTo(Ordinale(B))))
        End If
        ' Only sorting the available objects changes the stored preference, which
        ' Initialize_ReportGridDesignerControl applies when the control is next loaded.
        If Array.IndexOf(AlberiDisponibili(), TreeViewCorrente) >= 0 Then ReportGridVisual.ReportGridPreferences.ListObjectsInAlphabeticalOrder = Alfabetico
    End Sub

#End Region

#Region "Available objects"

    Private Sub ButtonNewObject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNewObject.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewObject_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' A new field of the kind shown, opened in its editor. A dimension or a measure is made on
    ''' a column of the data source, picked from a menu.
    ''' </summary>
    Private Sub ButtonNewObject_Click_IC()
        Dim TreeView As TreeView = AlberoDisponibileCorrente()
        ' Dimensions and measures need the columns of the data source; when those cannot be
        ' prepared, nothing is created.
        If TreeView Is TreeViewDimensions OrElse TreeView Is TreeViewMeasures Then
            If Not ReportGridVisual.ReportGridEngine.DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystemForWinforms) Then Exit Sub
            Dim Colonne As New ContextMenuStrip
            For Each DBF As DBField In ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.OrderedSequence
                ' A local for each column, so each menu item's lambda keeps its own column.
                Dim Colonna As DBField = DBF
                ' The field is created only when a column is clicked; closing the menu without a
                ' choice creates nothing. The click goes through the messaging system's wrapper
                ' like any handler.
                Colonne.Items.Add(DBF.NameInObjectFieldList_DBField, Nothing, Sub() MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub() NuovoField(If(TreeView Is TreeViewDimensions, DirectCast(ReportGridVisual.ReportGridEngine.CreaNuovaDimensione(Colonna), ReportField), ReportGridVisual.ReportGridEngine.CreaNuovaMisura(Colonna)), TreeView), Initialized))
            Next
            ' The menu opens just below the button, and this method returns without waiting for a
            ' choice.
            Colonne.Show(ButtonNewObject, New Point(0, ButtonNewObject.Height))
            Exit Sub
        End If
        Dim RF As ReportField
        If TreeView Is TreeViewValueStacks Then
            Dim FS As New FieldStack(ReportGridVisual)
            ImpostaNuovoField(FS, "FS", "Stack")
            ' A stack's own list of fields is created or emptied against the grid's fields, so a
            ' new stack starts empty.
            SequentialSubsetOfDictionaryX(Of String, ReportField).NewIfNothingOrElseClear(FS.OggettiFieldReport, ReportGridVisual.ReportGridEngine.OggettiFieldReport)
            RF = FS
        Else
            ' Any tab other than dimensions, measures and stacks gets a grid function, with one
            ' total added to it.
            RF = New ReportFieldGridFunction(ReportGridVisual)
            ImpostaNuovoField(RF, "FG", "Grid function")
            DirectCast(RF, ReportFieldGridFunction).AggiungiTotale()
        End If
        NuovoField(RF, TreeView)
    End Sub

    Private Sub NuovoField(ByVal RF As ReportField, ByVal TreeView As TreeView)
        ' The field is appended and selected, and that selection is what Modifica edits.
        AggiungiField(RF, TreeView, Nothing)
        Modifica(TreeView)
    End Sub

    Private Sub ButtonEditObject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEditObject.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEditObject_Click_IC, Initialized)
    End Sub
    Private Sub ButtonEditObject_Click_IC()
        Modifica(AlberoDisponibileCorrente())
    End Sub

    Private Sub ButtonCloneObject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCloneObject.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCloneObject_Click_IC, Initialized)
    End Sub
    Private Sub ButtonCloneObject_Click_IC()
        Clona(AlberoDisponibileCorrente())
    End Sub

    Private Sub ButtonRemoveObject_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRemoveObject.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemoveObject_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Disposes of the selected available field: it leaves the grid and the stacks that held it.
    ''' </summary>
    Private Sub ButtonRemoveObject_Click_IC()
        ' Only a top-level selected field of the tab shown can be removed, and only after the user
        ' confirms.
        Dim RF As ReportField = FieldSelezionato(AlberoDisponibileCorrente())
        If RF Is Nothing Then Exit Sub
        If MsgBox("Dispose of " & RF.UserName & "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
        ' The field leaves the grid's fields, and every node that shows it is removed, in any
        ' tree.
        ReportGridVisual.ReportGridEngine.OggettiFieldReport.Remove(RF.KeyName)
        RF.RemoveAllTreeNodes()
    End Sub

    Private Sub ButtonHowTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHowTo.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonHowTo_Click_IC, Initialized)
    End Sub
    Private Sub ButtonHowTo_Click_IC()
        ' Opens the help page on designing a grid.
        ApriFileDocumentazione(MessagingSystemForWinforms, I_HelpFiles.DesignAReportGrid_htm)
    End Sub

#End Region

#Region "Working mode and generation"

    Private Sub ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay_Click_IC, Initialized)
    End Sub
    Private Sub ButtonGenerazioneCelleDiReportGridAggiuntaRedisplay_Click_IC()
        ' Builds the cells from the data source.
        Genera(False)
    End Sub

    Private Sub ButtonBuildDisconnected_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonBuildDisconnected.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonBuildDisconnected_Click_IC, Initialized)
    End Sub
    Private Sub ButtonBuildDisconnected_Click_IC()
        ' Builds the cells from the stored records instead of the data source.
        Genera(True)
    End Sub

    Private Sub ButtonStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonStop.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonStop_Click_IC, Initialized)
    End Sub
    Private Sub ButtonStop_Click_IC()
        ' Asks the messaging system to stop the work it is running; the constructor brings this
        ' button to the front so it can be clicked.
        MessagingSystemForWinforms.RequestMessagingLoopAbort()
    End Sub

    ''' <summary>
    ''' Every control of the working mode shares one handler, which writes the whole mode, whichever
    ''' control changed.
    ''' </summary>
    Private Sub PreferenzeLettura_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonFullReport.CheckedChanged, RadioButtonPreviewReport.CheckedChanged, CheckBoxRandomSample.CheckedChanged, MyNumeric_UpDownSamplingRate.ValoreChanged_TextChanged, NumericTextBoxMaxNumberRecordsProcessed.TextChanged, NumericTextBoxMaxNumberOfRecords_Repository.TextChanged
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf PreferenzeLettura_Changed_IC, sender, e, Initialized)
    End Sub
    ''' <summary>
    ''' The working mode is stored in the grid's preferences: a preview reads at most the given
    ''' number of records, a random sample keeps the given share of them.
    ''' </summary>
    Private Sub PreferenzeLettura_Changed_IC(ByVal sender As Object, ByVal e As EventArgs)
        With ReportGridVisual.ReportGridPreferences
            ' Every preference is written again from the controls each time, not only the one that
            ' changed.
            .ReadIsBounded = RadioButtonPreviewReport.Checked
            .ReadBound = CInt(NumericTextBoxMaxNumberRecordsProcessed.Value)
            .ReadRandom = CheckBoxRandomSample.Checked
            ' A rate being typed is in the text before it is in Value.
            If MyNumeric_UpDownSamplingRate.Acceptable(MyNumeric_UpDownSamplingRate.Text) Then .SamplingRate = CInt(MyNumeric_UpDownSamplingRate.Text)
            ' The repository's size is stored as it is typed, while its random sampling and rate
            ' are read only when records are stored.
            .MaxNumberOfRecords_Repository = CInt(NumericTextBoxMaxNumberOfRecords_Repository.Value)
        End With
        ImpostaModoDiLavoro()
    End Sub

    Private Sub ButtonReportOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonReportOptions.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonReportOptions_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Options changed with OK are shown at once on a grid already generated.
    ''' </summary>
    Private Sub ButtonReportOptions_Click_IC()
        ' The dialog edits the grid's preferences directly and is disposed on leaving the block.
        Using Opzioni As New ReportGridOptionsForm With {.ReportGridPreferences = ReportGridVisual.ReportGridPreferences}
            ' Only OK on a grid that already has cells regenerates it, in the mode of the last
            ' generation.
            If Opzioni.ShowDialog(ParentForm) = DialogResult.OK AndAlso ReportGridVisual.CelleReportGrid.Count > 0 Then Rigenera()
        End Using
    End Sub

    Private Sub ButtonStoreRecordsForUnpluggedDesign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonStoreRecordsForUnpluggedDesign.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonStoreRecordsForUnpluggedDesign_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Reads at most the repository's number of records, or a random share of them, and keeps
    ''' them with the grid, so that the grid can be generated without the database.
    ''' </summary>
    Private Sub ButtonStoreRecordsForUnpluggedDesign_Click_IC()
        ' The records are read from the grid's own data source, which must first have its query
        ' and fields ready.
        Dim DBDataSource As DBDataSource = ReportGridVisual.ReportGridEngine.DBDataSource
        If Not DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystemForWinforms) Then Exit Sub
        With ReportGridVisual.ReportGridPreferences
            ' The repository's random sampling and rate are taken from the controls at the moment
            ' of the click.
            .ReadRandom_Repository = CheckBoxRandomSample_Repository.Checked
            .SamplingRate_Repository = CInt(MyNumeric_UpDownSamplingRate_Repository.Value)
            With DBDataSource.DBObjectResultingFromQueryOrETL.VirtualDBObjectProperties
                ' The read is always bounded here, to the repository's maximum number of records,
                ' with the repository's random sampling applied, whatever the report's working
                ' mode.
                .ReadIsBounded = True
                .ReadBound = ReportGridVisual.ReportGridPreferences.MaxNumberOfRecords_Repository
                .ReadRandom = ReportGridVisual.ReportGridPreferences.ReadRandom_Repository
                .SamplingRate = ReportGridVisual.ReportGridPreferences.SamplingRate_Repository
            End With
            With New DBDataSourceRecordProvider
                .WorkingMode = WorkingModeDBReader.Reader
                .DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
                .DBDataSourceTarget = DBDataSource
                .CloseOriginConnection = True
                ' No per-record processing is done: each record is kept as read.
                .AfterRecordRead = Sub(MessagingSystem As MessagingSystem, ByRef Record As Object()) Return
                .GetRecords(MessagingSystemForWinforms, Nothing, Nothing)
            End With
            ' The records read are moved into the preferences and the data source's reference is
            ' cleared, so the list stays only with the grid.
            .RecordRepository = DBDataSource.Records
            DBDataSource.Records = Nothing
        End With
        MostraNumeroRecordsRepository()
        ' Marks the grid as changed, since the stored records are part of it.
        ReportGridVisual.StatusChanged = True
    End Sub

    Private Sub ButtonDeleteRepositoryRecords_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDeleteRepositoryRecords.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonDeleteRepositoryRecords_Click_IC, Initialized)
    End Sub
    Private Sub ButtonDeleteRepositoryRecords_Click_IC()
        ' With no repository, the labels show 0 and a disconnected build has no records to use.
        ReportGridVisual.ReportGridPreferences.RecordRepository = Nothing
        MostraNumeroRecordsRepository()
        ReportGridVisual.StatusChanged = True
    End Sub

    Private Sub ButtonEditViewDataSource_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEditViewDataSource.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEditViewDataSource_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Opens the manager of the grid's data source. It belongs to the report designer, since a
    ''' new data source replaces this window with a new one.
    ''' </summary>
    Private Sub ButtonEditViewDataSource_Click_IC()
        ' An open manager is only brought forward; a new one is made when none exists or the last
        ' one was closed.
        If EmbeddedDataSourceManager Is Nothing OrElse EmbeddedDataSourceManager.IsDisposed Then
            EmbeddedDataSourceManager = New EmbeddedDataSourceManager
            With EmbeddedDataSourceManager
                .ReportGridVisual = ReportGridVisual
                .ProjectSettings = ProjectSettings
                ' The owner is the report designer form when there is one, otherwise this
                ' control's form.
                .Owner = If(ReportGridVisual.ReportDocument.ReportDesignerForm, ParentForm)
                AddHandler .FormClosed, AddressOf EmbeddedDataSourceManager_FormClosed
                ' Shown modeless: closing it is handled by EmbeddedDataSourceManager_FormClosed.
                .Show()
            End With
        Else
            EmbeddedDataSourceManager.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Closed with Done, the data source manager has the grid generated again by the grid
    ''' designer now open on it.
    ''' </summary>
    Private Sub EmbeddedDataSourceManager_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' Only a close with OK regenerates; any other close leaves the grid as it was.
        If DirectCast(sender, Form).DialogResult <> DialogResult.OK Then Exit Sub
        Dim SliceAndDiceForm As SliceAndDiceForm = ReportGridVisual.SliceAndDiceForm
        ' Nothing happens when the grid has no open form.
        If SliceAndDiceForm Is Nothing OrElse SliceAndDiceForm.IsDisposed Then Exit Sub
        With SliceAndDiceForm.ReportGridDesignerControl1
            ' The regeneration runs on the designer inside the grid's current form, not
            ' necessarily on this one. Its private messaging system and Initialized flag are
            ' reachable because private members are visible across instances of the same class.
            .MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf .Rigenera, .Initialized)
        End With
    End Sub

#End Region

End Class

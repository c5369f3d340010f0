Imports AppBasics

''' <summary>
''' Wizard step between the design and the query, in the data source and load task wizards: the
''' objects of the design on the relationship panel (path selection), the relationship sets that
''' join the objects with fields in use (RelationshipSetSelectorForm, floating on the panel; the
''' chosen one is drawn bold) and, for the chosen set, its partitions and stems
''' (GeneratorePartizioniJoinPath) with their SQL. The partition or stem chosen is the one whose
''' query the query step starts from (QueryBuildingInfo.PartizioneOGemmazioneCorrente).
''' </summary>
Public Class JoinPathSelectionControl
    Inherits System.Windows.Forms.UserControl
    Implements IWizardStepControl

    Public ProjectSettings As ProjectSettings
    Public DBDataSource As DBDataSource
    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    Public Property Initialized As Boolean Implements IWizardStepControl.Initialized

    Friend WithEvents PannelloRelationshipsControl1 As New PannelloRelationshipsControl With {.Dock = DockStyle.Fill}
    Friend WithEvents TreeViewPartizioni As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
    Friend WithEvents TextBoxQueryPartizione As New TextBox With {.Dock = DockStyle.Bottom, .Height = 240, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
    Private RelationshipSetSelectorForm As RelationshipSetSelectorForm
    ''' <summary>
    ''' The relationship set whose partitions are listed.
    ''' </summary>
    Private JoinPathClusterPartizionato As JoinPathCluster

    Public Sub New()
        Dim PanelPartizioni As New Panel With {.Dock = DockStyle.Right, .Width = 380}
        PanelPartizioni.Controls.Add(TreeViewPartizioni)
        PanelPartizioni.Controls.Add(TextBoxQueryPartizione)
        PanelPartizioni.Controls.Add(New Label With {.Dock = DockStyle.Top, .Height = 20, .Text = "Partitions and stems of the relationship set"})
        Controls.Add(PannelloRelationshipsControl1)
        Controls.Add(New Splitter With {.Dock = DockStyle.Right})
        Controls.Add(PanelPartizioni)
    End Sub

    Public Sub InitializeOResetWizardStep() Implements IWizardStepControl.InitializeOResetWizardStep
        BeginWizardStep(False)
    End Sub

    Public Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep
        BeginWizardStep(True)
    End Sub

    ''' <summary>
    ''' A fresh start looks for the paths joining the objects with fields in use
    ''' (DBDataSource.SelectionExaminationAndPossibleGeneration, whose messages tell what is
    ''' missing) and takes the first relationship set; a restore shows the sets and the set saved
    ''' with the data source.
    ''' </summary>
    Public Sub BeginWizardStep(ByVal RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep
        Initialized = False
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            G_ProviderIconeTreeview.AssociaTreeView(TreeViewPartizioni)
            With DBDataSource.QueryBuildingInfo
                ' The fields checked in the design give the objects in use. Not on a restore: the
                ' saved paths are subsets of the used universe, which a refill would empty.
                If Not RestoreMode Then .UniverseOfDBItemsUsed.FillUpdateUniverseOfDBItemsUsed(.UniverseOfDBItemsComplete, False)
                With PannelloRelationshipsControl1
                    .ProjectSettings = ProjectSettings
                    .ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe
                    .Status_RemoteNotificationStatusChanged = AddressOf Status_RemoteNotificationStatusChanged
                    .TipoDisplayRelazioni = PublicEnumerations.TipoDiDisplayRelazioni.ColoreGrassettoDistinto
                    .UniverseOfDBItemsComplete = DBDataSource.QueryBuildingInfo.UniverseOfDBItemsComplete
                    .UniverseOfDBItemsUsed = DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed
                    .DbConnectionUnica = If(DBDataSource.IsDBLoadTask, Nothing, DBDataSource.DBConnection)
                    .Initialize_PannelloRelationshipsControl(MessagingSystemForWinforms)
                End With
                CreaRelationshipSetSelectorForm()
                RicreaMiniature()
                With RelationshipSetSelectorForm
                    If RestoreMode AndAlso DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente IsNot Nothing Then
                        DBDataSource.QueryBuildingInfo.FillTreeViewJoinPathCluster(.TreeViewJoinPathCluster, .GroupBoxRelationshipSet, .RollingSystem)
                    Else
                        DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente = Nothing
                        DBDataSource.SelectionExaminationAndPossibleGeneration(MessagingSystemForWinforms, .TreeViewJoinPathCluster, .GroupBoxRelationshipSet, .RollingSystem)
                    End If
                    If DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente IsNot Nothing Then .TreeViewJoinPathCluster.SelectedNode = DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente.TreeNodeAssociato(.TreeViewJoinPathCluster)
                End With
            End With
            CreaPartizioni()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' The objects share their miniatures with the design step, so each step remakes them on its
    ''' panel when it is shown; isolated objects with fields in use are red.
    ''' </summary>
    Private Sub RicreaMiniature()
        With PannelloRelationshipsControl1
            .DistruggiVecchieMiniatureRendiVisibiliRicoloraTutteMiniature(Color.Pink)
            If DBDataSource.QueryBuildingInfo.IsolatedObjectsArePresent Then
                With DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed
                    For Each ChiaveDBObject As String In .DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships.Keys
                        .DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships.ValueFromKey(ChiaveDBObject).MiniatureInfo.ColoreMiniatura = Color.Red
                    Next
                End With
            End If
            .CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(True, ParentForm)
            .Draw()
        End With
    End Sub

    Private Sub CreaRelationshipSetSelectorForm()
        DistruggiOggettoSeEsiste(CType(RelationshipSetSelectorForm, Form))
        RelationshipSetSelectorForm = New RelationshipSetSelectorForm
        With RelationshipSetSelectorForm
            .QueryBuildingInfo = DBDataSource.QueryBuildingInfo
            .QueryBuildingInfo_RemoteNotificationStatusChanged = AddressOf JoinPathClusterCorrente_Changed
            .PannelloRelationshipsControl = PannelloRelationshipsControl1
            .StartPosition = FormStartPosition.Manual
            .Location = New Point(20, 20)
            ' A form must stop being top level before it can be given a parent control.
            .TopLevel = False
            .Parent = PannelloRelationshipsControl1.PictureBox1
            .Show()
            .Initialize_RelationshipSetSelectorControl(MessagingSystemForWinforms)
            .BringToFront()
        End With
        PannelloRelationshipsControl1.RelationshipSetSelectorForm = RelationshipSetSelectorForm
    End Sub

    ''' <summary>
    ''' Splits the path of the current relationship set into partitions and stems, each with its
    ''' query, lists them and takes the first: the residual partition, which joins the whole path,
    ''' when there is one. Its relationships are drawn bold on the panel.
    ''' </summary>
    Private Sub CreaPartizioni()
        TreeViewPartizioni.Nodes.Clear()
        TextBoxQueryPartizione.Clear()
        With DBDataSource.QueryBuildingInfo
            .PartizioneOGemmazioneCorrente = Nothing
            JoinPathClusterPartizionato = .JoinPathClusterCorrente
            PannelloRelationshipsControl1.GruppoRelazioniDaEvidenziare = Nothing
            If .JoinPathClusterCorrente IsNot Nothing AndAlso .JoinPathClusterCorrente.UnaJoinPath IsNot Nothing Then
                PannelloRelationshipsControl1.GruppoRelazioniDaEvidenziare = .JoinPathClusterCorrente.DBRelationships
                Dim GeneratorePartizioniJoinPath As New GeneratorePartizioniJoinPath With {.DBDataSource = DBDataSource}
                GeneratorePartizioniJoinPath.CreaPartizioni_Visualizza(MessagingSystemForWinforms, False)
                If GeneratorePartizioniJoinPath.PartizioneResiduale IsNot Nothing Then
                    ' Its only stem is the whole path, whose query is the partition's.
                    Dim Nodo As New TreeNode(GeneratorePartizioniJoinPath.PartizioneResiduale.Name_PartizioneDiSequenza)
                    GeneratorePartizioniJoinPath.PartizioneResiduale.SetOnTreeNode(Nodo, TreeViewPartizioni)
                    TreeViewPartizioni.Nodes.Add(Nodo)
                End If
                For Each Partizione As PartizioneDiSequenza In GeneratorePartizioniJoinPath.PartizioniNonResiduali
                    Dim Nodo As New TreeNode(Partizione.Name_PartizioneDiSequenza)
                    Partizione.SetOnTreeNode(Nodo, TreeViewPartizioni)
                    Partizione.CreaRappresentazioneMembriSuTreeNode(Nodo, TreeViewPartizioni)
                    TreeViewPartizioni.Nodes.Add(Nodo)
                Next
                TreeViewPartizioni.ExpandAll()
                If TreeViewPartizioni.Nodes.Count > 0 Then
                    ' Set here too: a tree view without its handle yet raises no AfterSelect.
                    .PartizioneOGemmazioneCorrente = DirectCast(TreeViewPartizioni.Nodes(0).Tag, IOggettoConQueryProcessor)
                    TextBoxQueryPartizione.Text = .PartizioneOGemmazioneCorrente.DBQuery.QueryText
                    TreeViewPartizioni.SelectedNode = TreeViewPartizioni.Nodes(0)
                End If
            End If
        End With
        PannelloRelationshipsControl1.Draw()
    End Sub

    Private Sub TreeViewPartizioni_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewPartizioni.AfterSelect
        Dim PartizioneOGemmazione As IOggettoConQueryProcessor = TryCast(e.Node.Tag, IOggettoConQueryProcessor)
        ' Under Mono a tree view selects its node again when it gets its handle: that is no choice.
        If PartizioneOGemmazione Is Nothing OrElse PartizioneOGemmazione Is DBDataSource.QueryBuildingInfo.PartizioneOGemmazioneCorrente Then Exit Sub
        DBDataSource.QueryBuildingInfo.PartizioneOGemmazioneCorrente = PartizioneOGemmazione
        TextBoxQueryPartizione.Text = PartizioneOGemmazione.DBQuery.QueryText
        If Initialized Then DBDataSource.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    ''' <summary>
    ''' The user chose another relationship set (RelationshipSetSelectorForm has made it current).
    ''' </summary>
    Private Sub JoinPathClusterCorrente_Changed(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialized OrElse DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente Is JoinPathClusterPartizionato Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf JoinPathClusterCorrente_Changed_IC, Initialized)
    End Sub

    Public Sub JoinPathClusterCorrente_Changed_IC()
        CreaPartizioni()
        DBDataSource.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    Private Sub Status_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialized Then Exit Sub
        DBDataSource.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio
        If Not Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            RicreaMiniature()
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' The relationship set and the partition are kept in QueryBuildingInfo as they are chosen.
    ''' </summary>
    Public Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente
    End Sub

    Public Sub ResetStep() Implements IWizardStepControl.ResetStep
    End Sub

    Public Sub StoreSettingsOfControlsUserChoice() Implements IWizardStepControl.StoreSettingsOfControlsUserChoice
    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh() Implements IWizardStepControl.StoreSettingsOfControlsDoNotWantRefresh
    End Sub

End Class

' Holds a database data source: a connection, a query, the designer's query-building state and the
' query result object, with an optional ETL-transformed result. The Backup and Restore members
' support interactive editing, and Restore rebuilds runtime links after loading.
' SelectionExaminationAndPossibleGeneration checks the designer selection and then runs
' GeneraSequenzeDiJoin, CreaListaJoinPathCluster and the tree view fill, in that order, all
' working on the shared QueryBuildingInfo. CreateDBObjectQueryAndFieldsIfNecessary builds the
' virtual result object first and then the ETL object. The ETL object takes its properties from
' the virtual one and gets VB source text generated by CreateCustomSampleFunction.
Imports AppBasics
Imports System.Text

<Serializable()> _
Partial Public Class DBDataSource
    Implements IoggettoInteractive
    ''' <summary>
    ''' Members marked NonSerialized are runtime-only; after deserialization they are Nothing or
    ''' False until code sets them again, and Restore does not rebuild them.
    ''' </summary>
    <NonSerialized()> Public InformationAboutFile As InformationAboutFile
    Public DBConnection As DBConnection
    Public DBObjectVirtual As DBObject_QueryResult
    ''' <summary>
    ''' Reads and writes go to DBObject_QueryResultWithETL when ETLTransformEnabled is True, and
    ''' otherwise to DBObjectVirtual. Changing the flag changes which object is seen, without moving
    ''' any value between the two.
    ''' </summary>
    Public Property DBObjectResultingFromQueryOrETL As DBObject_QueryResult
        Get
            If ETLTransformEnabled Then
                Return DBObject_QueryResultWithETL
            Else
                Return DBObjectVirtual
            End If
        End Get
        Set(value As DBObject_QueryResult)
            If ETLTransformEnabled Then
                DBObject_QueryResultWithETL = value
            Else
                DBObjectVirtual = value
            End If
        End Set
    End Property
    Public ETLTransformEnabled As Boolean
    Public IsDBLoadTask As Boolean
    Public QueryBuildingInfo As QueryBuildingInfo
    Public DBQuery As New DBQuery
    <NonSerialized()> Public ExtractionInfo As ExtractionInfo
    <NonSerialized()> Public FunzionalitaWizard As FunzionalitaWizard
    <NonSerialized()> Public SchemaTable As DataTable
    <NonSerialized()> Public Records As List(Of Object())
    <NonSerialized()> Public DataTableRecords As DataTable
    <NonSerialized()> Private ConnectionReplaceSave As ConnectionReplaceSave
    <NonSerialized()> Private _StatusChanged As Boolean
    ''' <summary>
    ''' Setting True also flags the wizard, when one is attached, as having unsaved changes. Setting
    ''' False clears only the local flag and leaves the wizard's flag as it was.
    ''' </summary>
    Public Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(value As Boolean)
            _StatusChanged = value
            If value AndAlso FunzionalitaWizard IsNot Nothing Then FunzionalitaWizard.ModificheNonSalvate = True
        End Set
    End Property
    Public Property ItsFirstTimeEdit As Boolean = True Implements IoggettoInteractive.ItsFirstTimeEdit


    ''' <summary>
    ''' DBConnection must not be Nothing, because its SintesiDatiConnessione goes into the default
    ''' description. The description uses the DateCreated held by the new InformationAboutFile.
    ''' </summary>
    Public Sub New(MessagingSystem As MessagingSystem, DBConnection As DBConnection)
        Me.DBConnection = DBConnection
        InformationAboutFile = New InformationAboutFile
        With InformationAboutFile
            .Description = "Data Source created " & .DateCreated.ToLongDateString & " " &
                                    .DateCreated.ToLongTimeString & " from " & Me.DBConnection.SintesiDatiConnessione
            .TypeOfFile = PublicEnumerations.TypeOfFile.XMLTextFile
        End With
    End Sub
    ''' <summary>
    ''' Saves the state of each non-Nothing part so that it can be rolled back; parts that are
    ''' Nothing are skipped.
    ''' </summary>
    Public Sub Backup() Implements IoggettoInteractive.Backup
        If DBConnection IsNot Nothing Then DBConnection.Backup()
        If DBObjectVirtual IsNot Nothing Then DBObjectVirtual.Backup()
        If DBObject_QueryResultWithETL IsNot Nothing Then DBObject_QueryResultWithETL.Backup()
        If QueryBuildingInfo IsNot Nothing Then QueryBuildingInfo.Backup_QueryBuildingInfo()
    End Sub
    ''' <summary>
    ''' The DirectCast throws InvalidCastException unless RuntimeLinks is a
    ''' RuntimeLinks_DBDataSource; RestoreLinksType reports that expected type.
    ''' </summary>
    Public Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoInteractive.Restore
        With DirectCast(RuntimeLinks, RuntimeLinks_DBDataSource)
            Dim DBObjectVirtualRuntimeLinks As Object
            Dim DBObject_QueryResultWithETLRuntimeLinks As Object
            ' The connection is restored before the result objects because their child runtime
            ' links are created from DBConnection.
            If DBConnection IsNot Nothing Then
                DBConnection.Restore(MessagingSystem, New RuntimeLinks_DBConnection)
            End If
            If DBObjectVirtual IsNot Nothing Then
                DBObjectVirtualRuntimeLinks = DBObjectVirtual.CreateRuntimeLinksChilds_DBObject(PublicEnumerations.ChildRuntimeLinksCreationMode.Caller, DBConnection)
                DBObjectVirtual.Restore(MessagingSystem, DBObjectVirtualRuntimeLinks)
            End If
            If DBObject_QueryResultWithETL IsNot Nothing Then
                DBObject_QueryResultWithETLRuntimeLinks = DBObject_QueryResultWithETL.CreateRuntimeLinksChilds_DBObject(PublicEnumerations.ChildRuntimeLinksCreationMode.Caller, DBConnection)
                DBObject_QueryResultWithETL.Restore(MessagingSystem, DBObject_QueryResultWithETLRuntimeLinks)
            End If
        End With
        If QueryBuildingInfo IsNot Nothing Then
            QueryBuildingInfo.Restore_QueryBuildingInfo(MessagingSystem, Me)
        Else           'Modello molto vecchio
            ' With no deserialized QueryBuildingInfo, an empty one is built. Its complete universe
            ' comes from ExtractionInfo when available, and otherwise is a new empty
            ' UniverseOfDBItems.
            QueryBuildingInfo = New QueryBuildingInfo(Me)
            With QueryBuildingInfo
                If ExtractionInfo IsNot Nothing Then
                    .UniverseOfDBItemsComplete = ExtractionInfo.DBStructure.UniverseOfDBItems
                Else
                    .UniverseOfDBItemsComplete = New UniverseOfDBItems
                End If
                .UniverseOfDBItemsUsed = New UniverseOfDBItemsUsed
            End With
        End If
    End Sub
    ''' <summary>
    ''' Returns one JoinPath per seed object, plus whatever paths the expansion adds to
    ''' ListaJoinPathsCluster. Only objects with used fields and an external relationship in the
    ''' used universe can seed a path.
    ''' </summary>
    Public Function FindClusters(MessagingSystem As MessagingSystem) As List(Of JoinPath)
        Dim ListaJoinPathsCluster As New List(Of JoinPath)
        Dim Counter As Integer = 0
        ' Shared across all seeds: any object key that an earlier expansion adds here is skipped
        ' as a seed. For example, if expanding from A records B, then B starts no path of its own.
        ' The comparer is culture-invariant and case-sensitive.
        Dim DictionaryOggettiSelezionatiDisponibili As New DictionaryX(Of String, DBObject)(StringComparer.InvariantCulture)
        MessagingSystem.StatusLineSend("Scanning paths for clusters...")
        MessagingSystem.ProgressIndicatorInitialize(0, QueryBuildingInfo.UniverseOfDBItemsUsed.DBObjectsOnDesignerPanelWithUsedFields.Count)
        Dim GruppoLista As New List(Of DBObject)
        Dim ChiaveDBObject As String
        Dim DBObject As DBObject
        For Each ChiaveDBObject In QueryBuildingInfo.UniverseOfDBItemsUsed.DBObjectsOnDesignerPanelWithUsedFields.Keys
            DBObject = QueryBuildingInfo.UniverseOfDBItemsUsed.DBObjectsOnDesignerPanelWithUsedFields.ValueFromKey(ChiaveDBObject)
            With DBObject
                If .HasExternaRelationshipInUsedUniverse Then
                    GruppoLista.Add(DBObject)
                End If
            End With
        Next
        For Each DBObject In GruppoLista
            ' DoEvents keeps the UI responsive during a long scan. The wait cursor is set again on
            ' each pass because handling those events can reset it.
            Application.DoEvents()
            If Cursor.Current <> Cursors.WaitCursor Then Cursor.Current = Cursors.WaitCursor
            If Not DictionaryOggettiSelezionatiDisponibili.ContainsKey(DBObject.KeyDBObject) Then
                Dim JoinPath As New JoinPath(QueryBuildingInfo.UniverseOfDBItemsUsed.DBObjects, QueryBuildingInfo.UniverseOfDBItemsUsed.DBRelationships)
                With JoinPath
                    ' Counter numbers the seeds in order, starting at 1, and is passed to the
                    ' expansion together with the shared dictionary and result list.
                    Counter += 1
                    .DBObjectsInPath.AddSeq(DBObject.KeyDBObject)
                    DictionaryOggettiSelezionatiDisponibili.Add(DBObject.KeyDBObject, DBObject)
                    ListaJoinPathsCluster.Add(JoinPath)
                    MessagingSystem.StatusLineSend("Branching from " & DBObject.KeyDBObject & "...")
                    .AddDBObjectsAJoinPathCreandoNuoveJoinPathsForClustering(MessagingSystem, Me, Counter, DictionaryOggettiSelezionatiDisponibili, ListaJoinPathsCluster)
                End With
                ' The progress bar advances only for objects that actually seed a path.
                MessagingSystem.ProgressIndicatorAdvance()
            End If
        Next
        Return ListaJoinPathsCluster
    End Function
    ''' <summary>
    ''' Fills SchemaTable with column metadata only. CommandBehavior.SchemaOnly runs the query
    ''' without fetching rows. Parameter values are substituted into the SQL text first, and the
    ''' connection is reopened if needed.
    ''' </summary>
    Public Sub GetSchemaTable(MessagingSystem As MessagingSystem)
        DistruggiOggettoSeEsiste(SchemaTable)
        DBConnection.ReOPENConnectionSeNecessario(MessagingSystem)
        Dim SqlTextWithParameters As String = DBQuery.SubstituteQueryParametersInQueryTextIfNotDisabled
        Using OleDbCommand As New System.Data.OleDb.OleDbCommand(SqlTextWithParameters, DBConnection.OleDbConnection)
            Using Reader As System.Data.OleDb.OleDbDataReader = OleDbCommand.ExecuteReader(CommandBehavior.SchemaOnly)
                SchemaTable = Reader.GetSchemaTable
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Marks the source as changed and, when a wizard is attached, cuts back the work done past the
    ''' visible step. For example, if MaxWizardStepIniziato is 4 and the wizard shows step 2, the
    ''' maximum becomes 2. Both result objects are then marked not updated, and steps 3 through
    ''' WizardSteps.Count - 1 are reset.
    ''' </summary>
    Public Sub SegnalaModificatoImpostaStepEProgresso()
        StatusChanged = True   'Lo usa il wizard
        If FunzionalitaWizard Is Nothing Then Exit Sub
        If FunzionalitaWizard.LivelloVisibile < QueryBuildingInfo.MaxWizardStepIniziato Then
            QueryBuildingInfo.MaxWizardStepIniziato = FunzionalitaWizard.LivelloVisibile
            If DBObjectVirtual IsNot Nothing Then DBObjectVirtual.DBObjectVirtualIsUpdated = False
            If DBObject_QueryResultWithETL IsNot Nothing Then DBObject_QueryResultWithETL.DBObjectVirtualIsUpdated = False
            For n = QueryBuildingInfo.MaxWizardStepIniziato + 1 To FunzionalitaWizard.WizardSteps.Count - 1
                Dim WizardStep As WizardStep = FunzionalitaWizard.WizardSteps(n)
                WizardStep.ControlloInterfaccia.ResetStep()
            Next
        End If
        ' StatusChanged is always True at this point, because it was set at the start.
        FunzionalitaWizard.ImpostaFlagControlliProgressBar(QueryBuildingInfo.MaxWizardStepIniziato, StatusChanged)
    End Sub
    ''' <summary>
    ''' Groups the join sequences into clusters keyed by Key_JoinPathCluster. Each path joins the
    ''' first existing cluster for which AppartieneAJoinPathCluster is True, so the result depends
    ''' on the order of SequenzeDiJoin. A path that matches no cluster starts a new one whose
    ''' relationships are that path's own DBRelationshipsInPath.
    ''' </summary>
    Public Sub CreaListaJoinPathCluster(MessagingSystem As MessagingSystem)
        DictionaryX(Of String, JoinPathCluster).NewIfNothingOrElseClear(QueryBuildingInfo.ListaJoinPathCluster, StringComparer.InvariantCulture)
        For Each JoinPath As JoinPath In QueryBuildingInfo.SequenzeDiJoin
            With JoinPath
                Dim Added As Boolean = False
                Dim JoinPathCluster As JoinPathCluster
                For Each JoinPathCluster In QueryBuildingInfo.ListaJoinPathCluster.Values
                    If JoinPath.AppartieneAJoinPathCluster(JoinPathCluster) Then
                        JoinPathCluster.JoinPaths.Add(JoinPath)
                        Added = True
                        Exit For
                    End If
                Next
                If Not Added Then
                    Dim NuovoJoinPathCluster As New JoinPathCluster With {
                        .DBRelationships = JoinPath.DBRelationshipsInPath,
                        .JoinPaths = New ListX(Of JoinPath)
                    }
                    NuovoJoinPathCluster.JoinPaths.Add(JoinPath)
                    QueryBuildingInfo.ListaJoinPathCluster.Add(NuovoJoinPathCluster.Key_JoinPathCluster, NuovoJoinPathCluster)
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds SequenzeDiJoin from scratch. If any single used object's one-object path passes
    ''' ContieneMicrocubo for the fields in use, that path alone is kept,
    ''' CardinalitaMinimaPercorsoAmmissibile is set to 1, and the method exits at once.
    ''' </summary>
    Public Sub GeneraSequenzeDiJoin(MessagingSystem As MessagingSystem)
        Dim Counter As Integer = 0
        With QueryBuildingInfo
            If .SequenzeDiJoin Is Nothing Then
                .SequenzeDiJoin = New List(Of JoinPath)
            Else
                .SequenzeDiJoin.Clear()
            End If
            Dim JoinPathTarget As JoinPath = Nothing
            Dim GruppoLista As New List(Of DBObject)
            Dim ChiaveDBOggettoSelezionato As String
            Dim DBOggettoSelezionato As DBObject
            For Each ChiaveDBOggettoSelezionato In .UniverseOfDBItemsUsed.DBObjectsOnDesignerPanelWithUsedFields.Keys
                DBOggettoSelezionato = .UniverseOfDBItemsUsed.DBObjectsOnDesignerPanelWithUsedFields.ValueFromKey(ChiaveDBOggettoSelezionato)
                Dim JoinPath As New JoinPath(.UniverseOfDBItemsUsed.DBObjects, .UniverseOfDBItemsUsed.DBRelationships)
                JoinPath.DBObjectsInPath.AddSeq(DBOggettoSelezionato.KeyDBObject)
                If JoinPath.ContieneMicrocubo(.UniverseOfDBItemsUsed.DBFieldsInUso) Then
                    .CardinalitaMinimaPercorsoAmmissibile = 1
                    .SequenzeDiJoin.Add(JoinPath)
                    Exit Sub
                End If
                ' When several objects have external relationships, the last one in key order
                ' becomes the starting point of the expansion.
                If DBOggettoSelezionato.HasExternaRelationshipInUsedUniverse Then JoinPathTarget = JoinPath
            Next
            ' Before the expansion the value is reset to Integer.MaxValue, in contrast with the 1
            ' set on the early exit.
            .CardinalitaMinimaPercorsoAmmissibile = Integer.MaxValue
            JoinPathTarget.AddDBObjectsAJoinPathCreandoNuoveJoinPaths(MessagingSystem, Me, Counter)
            MessagingSystem.StatusLineSend("Found: " & QueryBuildingInfo.SequenzeDiJoin.Count & " paths")
        End With
    End Sub
    ''' <summary>
    ''' The checks run in this order: no objects at all, no object with used fields, isolated
    ''' objects, and then path generation. The first check that fails decides the result and the
    ''' message written to the info text.
    ''' </summary>
    Public Function SelectionExaminationAndPossibleGeneration(MessagingSystem As MessagingSystem, TreeViewJoinPathCluster As TreeView, GroupBoxRelationshipSet As GroupBox, RollingSystem As RollingSystem) As PublicEnumerations.PathGenerationResult
        With QueryBuildingInfo
            If .UniverseOfDBItemsUsed.DBObjects.Count = 0 Then
                MessagingSystem.StoreMultiLineInfoText("No object selected. You may either use an existing query or go back and create one by dragging objects onto the Designer panel")
                Return PublicEnumerations.PathGenerationResult.NoDBObjectPresent
            ElseIf .UniverseOfDBItemsUsed.DBObjectsOnDesignerPanelWithUsedFields.Count = 0 Then
                MessagingSystem.StoreMultiLineInfoText("No object with selected fields present" & vbCrLf & vbCrLf)
                Return PublicEnumerations.PathGenerationResult.NoDBObjectWithUsedFieldsPresent
            ElseIf .IsolatedObjectsArePresent Then
                MessagingSystem.StoreMultiLineInfoText("Isolated objects (in red) found:" & vbCrLf & vbCrLf)
                Dim ChiaveDBOggetto As String
                Dim DBOggetto As DBObject
                With .UniverseOfDBItemsUsed
                    For Each ChiaveDBOggetto In .DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships.Keys
                        DBOggetto = .DBObjectsOnDesignerPanelWithUsedFieldsWithoutExternalDBRelationships.ValueFromKey(ChiaveDBOggetto)
                        MessagingSystem.StoreMultiLineInfoText(G_MyTab & DBOggetto.NameSchemaObject & vbCrLf)
                    Next
                End With
                MessagingSystem.StoreMultiLineInfoText("Add relationships or remove the selected fields from the isolated objects" & vbCrLf & vbCrLf)
                Return PublicEnumerations.PathGenerationResult.IsolatedDBObjectPresent
            Else
                ' The order matters: clusters are built from the freshly generated sequences, and
                ' the tree view is filled from the clusters.
                GeneraSequenzeDiJoin(MessagingSystem)         'Calcola e filtra le SequenzeDiJoin
                CreaListaJoinPathCluster(MessagingSystem)
                QueryBuildingInfo.CreaListaDBObjectsOnDesignerPanelUsatiTotalitaDellePaths()
                QueryBuildingInfo.FillTreeViewJoinPathCluster(TreeViewJoinPathCluster, GroupBoxRelationshipSet, RollingSystem)
                If .ListaJoinPathCluster.Count > 0 Then
                    ' With exactly one used object the result is ExactlyOneDBObject, and with more
                    ' it is PathAlreadyPresent. In both cases the function value is assigned here
                    ' rather than returned at once.
                    If .UniverseOfDBItemsUsed.DBObjectsOnDesignerPanelWithUsedFields.Count = 1 Then
                        SelectionExaminationAndPossibleGeneration = PublicEnumerations.PathGenerationResult.ExactlyOneDBObject
                    Else
                        SelectionExaminationAndPossibleGeneration = PublicEnumerations.PathGenerationResult.PathAlreadyPresent
                    End If
                    ' Selects the first tree node's cluster as current, which relies on the fill
                    ' having added at least one node whenever clusters exist.
                    .JoinPathClusterCorrente = TreeViewJoinPathCluster.Nodes(0).Tag
                Else
                    MessagingSystem.StoreMultiLineInfoText("Missing relationships." & vbCrLf &
                                                       "There are disjoint groups of objects (each group has a different color)." & vbCrLf &
                                                       "Go back to the Designer panel and add the missing relationships to join the disconnected clusters")
                    Return PublicEnumerations.PathGenerationResult.JoinPathClusterAbsent
                End If
            End If
            Select Case SelectionExaminationAndPossibleGeneration
                Case PublicEnumerations.PathGenerationResult.NoDBObjectPresent
                Case PublicEnumerations.PathGenerationResult.NoDBObjectWithUsedFieldsPresent
                Case PublicEnumerations.PathGenerationResult.IsolatedDBObjectPresent
                Case PublicEnumerations.PathGenerationResult.JoinPathClusterAbsent
                Case PublicEnumerations.PathGenerationResult.ExactlyOneDBObject
                Case PublicEnumerations.PathGenerationResult.PathAlreadyPresent
            End Select
        End With
    End Function
    ''' <summary>
    ''' Opens a new report document in a new designer form. It then places a title at (70, 70) and a
    ''' data table bound to this data source at (70, 220).
    ''' </summary>
    Public Sub ApriNuovoDocumentoConDatasource(MessagingSystem As MessagingSystem, ProjectSettings As ProjectSettings, OwnerForm As Form)
        Dim OwnerReportCompositrForm As New ReportDesignerForm
        Dim NuovoReportDocument As ReportDocument = ProgramObjectsManagement.CreateNewReportDocument(MessagingSystem, OwnerReportCompositrForm)
        With NuovoReportDocument
            .EditReportDocumentInComposer(MessagingSystem, OwnerReportCompositrForm, ProjectSettings, OwnerForm)
            .AggiungiNuovoOggetto(MessagingSystem, PublicEnumerations.NuovoOggettoDaInserireSuPagina.NewTitrolo, G_RowCol00, New Point(70, 70), Nothing, Nothing, Nothing)
            .AggiungiNuovoOggetto(MessagingSystem, PublicEnumerations.NuovoOggettoDaInserireSuPagina.NewDataTable, G_RowCol00, New Point(70, 220), Me, Nothing, Nothing)
        End With
    End Sub
    ''' <summary>
    ''' The virtual object must exist first, because the ETL object takes its
    ''' VirtualDBObjectProperties from it. Either failure stops the call and returns False.
    ''' </summary>
    Public Function CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystem As MessagingSystem) As Boolean
        If Not CreateDBObjectVirtualIfNecessary(MessagingSystem) Then Return False
        If ETLTransformEnabled AndAlso Not CreateDBObject_QueryResultWithETLIfNecessary(MessagingSystem) Then Return False
        Return True
    End Function
    Public Function CreateDBObject_QueryResultWithETLIfNecessary(MessagingSystem As MessagingSystem) As Boolean
        ' An existing ETL object is reused only while it is still marked updated; otherwise a new
        ' one replaces it.
        If DBObject_QueryResultWithETL IsNot Nothing AndAlso DBObject_QueryResultWithETL.DBObjectVirtualIsUpdated Then Return True
        DBObject_QueryResultWithETL = New DBObject_QueryResultWithETL
        With DBObject_QueryResultWithETL
            .DBConnection = DBConnection
            .NomeSchema = "(Null Schema)"
            .SetNameOfDBObjectType("UserQueryAndETL")
            .VirtualDBObjectProperties = DBObjectVirtual.VirtualDBObjectProperties
            With .VirtualDBObjectProperties
                ' Points the properties, which are taken from the virtual object, back to this
                ' data source.
                .DBDataSourceRemota = Me
            End With
            'The fields are the same registered in the Virtual object property of the main object.
        End With
        ' The generated transformation code is stored on the new object before its fields are
        ' created.
        CreateCustomSampleFunction(MessagingSystem)
        If Not DBObject_QueryResultWithETL.CreaCampiPerDBObjectIfNecessary(MessagingSystem) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Generates VB source text for a sample record transformation and stores it in
    ''' CodiceInternoClasse. The text is joined in this order: the resource header with the
    ''' transform function's start and declarations, the assignments, the end of the transform
    ''' function, and then the new-field-names function and the NothingIfNull helper.
    ''' </summary>
    Public Sub CreateCustomSampleFunction(MessagingSystem As MessagingSystem)
        Dim PartiDichiarazioneVariabile As New StringBuilder
        Dim PartiAssegnazioneVariabili As New StringBuilder
        Dim PartiListaRitornoNomiNuoviCampi As New StringBuilder
        Dim PartiListaCampiModificati As New StringBuilder
        PartiDichiarazioneVariabile.Append(My.Resources.ComputeTransformedRecord)
        PartiDichiarazioneVariabile.Append(vbCrLf & "Function " & G_NomeFunzioneTrasformazioneRecord & "(ByVal MessagingSystem As MessagingSystem, ByVal Record() as Object) as List(Of Object)" & vbCrLf)
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf)
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & "Public Function " & G_NomeFunzioneNomiNuoviFields & "(ByVal MessagingSystem As MessagingSystem) as List(Of String)")
        PartiDichiarazioneVariabile.Append(vbCrLf)
        Dim TrasferimentoCampoList As New List(Of DBField)
        Dim RecordIndex As Integer
        Dim DBField As DBField
        ' Declares one variable for each Numero, Data, TestoBreve or TestoMemo field, read from
        ' Record at that field's index. Bool and OLE fields get no variable.
        For Each DBField In DBObjectVirtual.DBFields.OrderedSequence
            Try
                With DBField
                    Select Case .TipoSintetico
                        Case PublicEnumerations.TipoSintetico.Numero, PublicEnumerations.TipoSintetico.Data, PublicEnumerations.TipoSintetico.TestoBreve, PublicEnumerations.TipoSintetico.TestoMemo
                            ' Spaces and # in field names become underscores, so "Order #" becomes
                            ' Order__. The variable type is the .NET type name, for example Int32.
                            PartiDichiarazioneVariabile.Append(vbCrLf & G_MyTab & G_MyTab & "Dim " & .NameInObjectFieldList_DBField.Replace(" ", "_").Replace("#", "_") & " As " & .DataType.Name & " = NothingIfNull(Record(" & RecordIndex & "))")
                            TrasferimentoCampoList.Add(DBField)
                        Case PublicEnumerations.TipoSintetico.Bool
                        Case PublicEnumerations.TipoSintetico.OLE
                    End Select
                End With
            Catch ex As Exception
                ' A field that throws here is reported and skipped, while the loop moves on to the
                ' next field.
                MessagingSystem.StoreMultiLineInfoText(ExpandException(ex))
            End Try
            ' RecordIndex advances for every field, including skipped and failed ones, so indexes
            ' match positions in OrderedSequence. For example, with fields Id (Numero), Flag
            ' (Bool) and Name (TestoBreve), Id reads Record(0) and Name reads Record(2).
            RecordIndex += 1
        Next
        PartiDichiarazioneVariabile.Append(vbCrLf)
        PartiDichiarazioneVariabile.Append(vbCrLf & G_MyTab & G_MyTab & "' -------------- Definition of new variables (Example: add and transform as you wish) --------------")

        PartiDichiarazioneVariabile.Append(vbCrLf)
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf)
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "' ---------------------------- Return ordered list of new variable names ---------------------------")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf)
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "Dim NewFieldNames as New List(Of String)")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf)

        PartiListaCampiModificati.Append(vbCrLf)
        PartiListaCampiModificati.Append(vbCrLf & G_MyTab & G_MyTab & "' -------------------------- Return ordered list of new variables ----------------------------------")
        PartiListaCampiModificati.Append(vbCrLf)
        PartiListaCampiModificati.Append(vbCrLf & G_MyTab & G_MyTab & "Dim TransformedRecord as New List(Of Object)")
        PartiListaCampiModificati.Append(vbCrLf)

        ' Up to three sample outputs are generated, named NewField1 to NewField3. The first output
        ' copies the first field. The second joins the first and second fields with ", " when both
        ' are not Nothing. The third copies the third field. With no eligible fields, both
        ' returned lists stay empty.
        If TrasferimentoCampoList.Count > 0 Then
            Dim DBField1 As DBField = TrasferimentoCampoList(0)
            PartiDichiarazioneVariabile.Append(vbCrLf & G_MyTab & G_MyTab & "Dim NewVariable1 as Object")
            PartiAssegnazioneVariabili.Append(vbCrLf & G_MyTab & G_MyTab & "NewVariable1 = " & DBField1.NameInObjectFieldList_DBField.Replace(" ", "_").Replace("#", "_"))
            PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "NewFieldNames.Add(""NewField1"")")
            PartiListaCampiModificati.Append(vbCrLf & G_MyTab & G_MyTab & "TransformedRecord.Add(NewVariable1)")
            If TrasferimentoCampoList.Count > 1 Then
                Dim DBField2 As DBField = TrasferimentoCampoList(1)
                PartiDichiarazioneVariabile.Append(vbCrLf & G_MyTab & G_MyTab & "Dim NewVariable2 as Object")
                PartiAssegnazioneVariabili.Append(vbCrLf & G_MyTab & G_MyTab & "if " & DBField1.NameInObjectFieldList_DBField.Replace(" ", "_").Replace("#", "_") & " <> Nothing AndAlso " & DBField2.NameInObjectFieldList_DBField.Replace(" ", "_").Replace("#", "_") & " <> Nothing then")
                PartiAssegnazioneVariabili.Append(vbCrLf & G_MyTab & G_MyTab & G_MyTab & "NewVariable2 = " & DBField1.NameInObjectFieldList_DBField.Replace(" ", "_").Replace("#", "_") & ".tostring & "", "" & " & DBField2.NameInObjectFieldList_DBField.Replace(" ", "_").Replace("#", "_") & ".tostring")
                PartiAssegnazioneVariabili.Append(vbCrLf & G_MyTab & G_MyTab & "End If")
                PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "NewFieldNames.Add(""NewField2"")")
                PartiListaCampiModificati.Append(vbCrLf & G_MyTab & G_MyTab & "TransformedRecord.Add(NewVariable2)")
                If TrasferimentoCampoList.Count > 2 Then
                    PartiDichiarazioneVariabile.Append(vbCrLf & G_MyTab & G_MyTab & "Dim NewVariable3 as Object")
                    Dim DBField3 As DBField = TrasferimentoCampoList(2)
                    PartiAssegnazioneVariabili.Append(vbCrLf & G_MyTab & G_MyTab & "NewVariable3 = " & DBField3.NameInObjectFieldList_DBField.Replace(" ", "_").Replace("#", "_"))
                    PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "NewFieldNames.Add(""NewField3"")")
                    PartiListaCampiModificati.Append(vbCrLf & G_MyTab & G_MyTab & "TransformedRecord.Add(NewVariable3)")
                End If
            End If
        End If

        PartiListaCampiModificati.Append(vbCrLf)
        PartiListaCampiModificati.Append(vbCrLf & G_MyTab & G_MyTab & "Return TransformedRecord")
        PartiListaCampiModificati.Append(vbCrLf)
        PartiListaCampiModificati.Append(vbCrLf)
        PartiListaCampiModificati.Append(vbCrLf & "End Function")

        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & vbCrLf & G_MyTab & "Return NewFieldNames")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & vbCrLf & "End Function")

        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf)
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf)
        ' Emits a helper for the declarations above, turning DBNull.Value into Nothing so that
        ' generated code can compare values with Nothing.
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & "Function NothingIfNull(ByVal FieldValue As Object) As Object")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "If FieldValue Is DBNull.Value Then")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & G_MyTab & "Return Nothing")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "Else")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & G_MyTab & "Return FieldValue")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & G_MyTab & "End If")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf & "End Function")
        PartiListaRitornoNomiNuoviCampi.Append(vbCrLf)

        DBObject_QueryResultWithETL.CodiceInternoClasse = PartiDichiarazioneVariabile.ToString & vbCrLf & PartiAssegnazioneVariabili.ToString & vbCrLf & PartiListaCampiModificati.ToString & vbCrLf & PartiListaRitornoNomiNuoviCampi.ToString
    End Sub
    ''' <summary>
    ''' Shows a modal prompt for each parameter flagged AskMeTheValue and disposes it once closed.
    ''' Nothing happens when there are no parameters.
    ''' </summary>
    Public Sub AskQueryParameters()
        If DBQuery.QueryParameters Is Nothing Then Return
        For Each QueryParameter As QueryParameter In DBQuery.QueryParameters
            If QueryParameter.AskMeTheValue Then
                Dim QueryParameterPromptForm As New QueryParameterPromptForm
                With QueryParameterPromptForm
                    .QueryParameter = QueryParameter
                    .ShowDialog()
                    .Dispose()
                End With
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keeps a single non-modal form: a new one is shown only when none exists or the last was
    ''' disposed, and otherwise the open one is brought to the front.
    ''' </summary>
    Public Sub OpenConnectionReplaceSave(Owner As Form, ProjectSettings As ProjectSettings)
        If ConnectionReplaceSave Is Nothing OrElse ConnectionReplaceSave.IsDisposed Then
            ConnectionReplaceSave = New ConnectionReplaceSave
            With ConnectionReplaceSave
                .DBDataSource = Me
                .ProjectSettings = ProjectSettings
                .Owner = Owner
                .Show()
            End With
        Else
            With ConnectionReplaceSave
                .Activate()
            End With
        End If
    End Sub
    ''' <summary>
    ''' The type that Restore expects its RuntimeLinks argument to be.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_DBDataSource)
        End Get
    End Property
End Class

' Splits the current join path into partitions, each with stems (gemmazioni) and a SQL text, so
' that tables marked as forbidding duplication are not repeated by one-to-many joins. The first
' pass walks from each forbid-duplication object along PK-to-FK relationships and marks as "split"
' every relationship that reaches an allow-duplication object; all other path relationships are
' "no split". Connected groups over the no-split relationships become partitions, each
' forbid-duplication object seeds a stem that follows FK-to-PK relationships, and a residual
' partition covering the whole path is added when no stem covers all allow-duplication objects.
' The results live in shared fields, so the three steps of CreaPartizioni_Visualizza must run in
' that order.
Imports AppBasics
Imports System.Text

Public Class GeneratorePartizioniJoinPath


    ''' <summary>
    ''' Supplies the current join path, the query building info, the query fields and the connection
    ''' used by every step, so it must be set before CreaPartizioni_Visualizza is called.
    ''' </summary>
    Public DBDataSource As DBDataSource
    ''' <summary>
    ''' Filled in path order by DeterminaRelazioniDiSplitEdiPartizione with the objects set to
    ''' AllowDuplication; DeterminaSePartizioneResidualeNecessaria later checks whether a single
    ''' stem covers all of them.
    ''' </summary>
    Private DBObjectsAllowDuplicationInSelectedPath As SequentialSubsetOfDictionaryX(Of String, DBObject)
    Private DBObjectsForbidDuplicationInSelectedPath As SequentialSubsetOfDictionaryX(Of String, DBObject)
    ''' <summary>
    ''' Objects already reached during one NavigaFinoASplit walk; it is reset for each
    ''' forbid-duplication seed, so one walk can't loop around a cycle in the path.
    ''' </summary>
    Private DBObjectsVisitatiInNavigazione As New HashSet(Of DBObject)
    ''' <summary>
    ''' Split and no-split relationships together hold each path relationship exactly once: a
    ''' relationship goes to NoSplit only when it is not in Split.
    ''' </summary>
    Public DBRelationshipsSplit As SequentialSubsetOfDictionaryX(Of String, DBRelationship)
    Public DBRelationshipsNoSplit As SequentialSubsetOfDictionaryX(Of String, DBRelationship)
    ''' <summary>
    ''' One partition per connected group of objects joined by no-split relationships, kept only
    ''' when it holds at least one forbid-duplication object; list order sets the PartitionN and
    ''' StemN names.
    ''' </summary>
    Public PartizioniNonResiduali As New List(Of PartizioneDiSequenza)
    ''' <summary>
    ''' Stays Nothing unless DeterminaSePartizioneResidualeNecessaria returns True; when set, it
    ''' spans the whole join path with the single stem in GemmazioneInPartizioneResiduale.
    ''' </summary>
    Public PartizioneResiduale As PartizioneDiSequenza
    Public GemmazioneInPartizioneResiduale As GemmazioneDaDBObjectForbidDuplication

    ''' <summary>
    ''' The order is required: partitions need the no-split relationships and the allow list from
    ''' the first step, and query building uses the QueryProcessor and DBQuery objects created in
    ''' the second step. With DisabilitaLogicaPartizionamento set, no ordinary partitions are built,
    ''' so only the residual partition gets a query.
    ''' </summary>
    Public Sub CreaPartizioni_Visualizza(MessagingSystem As MessagingSystem,
                                         DisabilitaLogicaPartizionamento As Boolean)
        '--------------------- SPEZZAMENTO IN PARTIZIONI X NECESSITA' DI CALCOLO SEQUENZIALE -------------------
        Call DeterminaRelazioniDiSplitEdiPartizione()
        Call CreaPartizioniEtGemmazioni(DisabilitaLogicaPartizionamento)
        Call RicreaQueryEtSubquery(MessagingSystem)
    End Sub

    ''' <summary>
    ''' Classifies the path's objects by their replication setting and its relationships into split
    ''' and no-split; it does nothing when the cluster has no join path, and leaves the earlier
    ''' results as they were.
    ''' </summary>
    Private Sub DeterminaRelazioniDiSplitEdiPartizione()
        Dim JoinPathtmp As JoinPath = DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath

        If Not JoinPathtmp Is Nothing Then
            With JoinPathtmp
                'tiene traccia delle tabelle percorribili senza obbligare a replicare i DBObject (livello aggregazione base) dopo lo split
                SequentialSubsetOfDictionaryX(Of String, DBRelationship).NewIfNothingOrElseClear(DBRelationshipsSplit,
                                                                                                 .DBRelationshipsInPath.DictionaryX_Parent)
                SequentialSubsetOfDictionaryX(Of String, DBRelationship).NewIfNothingOrElseClear(DBRelationshipsNoSplit,
                                                                                                 .DBRelationshipsInPath.DictionaryX_Parent)

                '------------------------ FORBID DUPLICATION DBOBJECT  -----------------------------------------
                SequentialSubsetOfDictionaryX(Of String, DBObject).NewIfNothingOrElseClear(DBObjectsAllowDuplicationInSelectedPath,
                                                                                           .DBObjectsInPath.DictionaryX_Parent)
                SequentialSubsetOfDictionaryX(Of String, DBObject).NewIfNothingOrElseClear(DBObjectsForbidDuplicationInSelectedPath,
                                                                                           .DBObjectsInPath.DictionaryX_Parent)
                ' Only forbid-duplication objects start a walk; allow-duplication objects are only
                ' recorded. A split found from an earlier seed stays in DBRelationshipsSplit for
                ' the later walks.
                For Each DBObject In .DBObjectsInPath.OrderedSequence
                    Dim NavigatoreForwardBackward As Boolean = False
                    With DBObject
                        If .ImpostazioneReplicazione_User = PublicEnumerations.ImpostazioneReplicazione.AllowDuplication Then
                            'sola informazione (riserva di gemmazione della tabella)
                            DBObjectsAllowDuplicationInSelectedPath.AddSeq(.KeyDBObject)
                        Else
                            'sola informazione (riserva di gemmazione della tabella)
                            DBObjectsForbidDuplicationInSelectedPath.AddSeq(.KeyDBObject)
                            ' The seed is marked visited before the walk starts, so a path that
                            ' leads back to it stops instead of recursing again.
                            DBObjectsVisitatiInNavigazione.Clear()
                            DBObjectsVisitatiInNavigazione.Add(DBObject)
                            'vai avanti fino alla prossima tabella di aggregazione base
                            Call NavigaFinoASplit(JoinPathtmp,
                                                  Nothing,
                                                  DBObject,
                                                  NavigatoreForwardBackward,
                                                  DBRelationshipsSplit)
                        End If
                    End With 'DBObject
                Next
                'per le relazioni che non si sono "splittate", gestiamo le partizioni di sotto-query
                Dim ListaDBRelationships As SequentialSubsetOfDictionaryX(Of String, DBRelationship)
                ' Every relationship that no walk marked as split becomes no-split, in path order;
                ' these are the edges later used to group objects into partitions.
                ListaDBRelationships = .DBRelationshipsInPath
                For Each DBRelationship In ListaDBRelationships.OrderedSequence
                    With DBRelationship
                        If Not DBRelationshipsSplit.ContainsKey(.KeyDBRelationship) Then
                            DBRelationshipsNoSplit.AddSeq(.KeyDBRelationship)
                        End If
                    End With
                Next
            End With 'JoinPathtmp
        End If
    End Sub

    ''' <summary>
    ''' Depth-first walk outward from DBObjectCorrente, crossing each relationship from its PK-side
    ''' object to its FK-side object. Example: seed A (forbid) with A.PK→B.FK where B allows
    ''' duplication, and A.PK→C.FK where C forbids it. A→B is marked split and the walk stops at B,
    ''' while the walk continues into C and marks any PK→FK step from C that reaches an
    ''' allow-duplication object.
    ''' </summary>
    Private Sub NavigaFinoASplit(JoinPath As JoinPath,
                                 DBObjectPrecedente As DBObject,
                                 DBObjectCorrente As DBObject,
                                 ByVal UnoAEnnePotenziale As Boolean,
                                 ByRef DBRelationshipsSplit As SequentialSubsetOfDictionaryX(Of String, DBRelationship))
        With JoinPath
            For Each DBRelationship In .DBRelationshipsInPath.OrderedSequence
                With DBRelationship
                    ' Relationships already marked split are skipped, so a split found from
                    ' another seed is neither added twice nor walked through.
                    If Not DBRelationshipsSplit.ContainsKey(.KeyDBRelationship) Then
                        Dim DBObject As DBObject = Nothing
                        ' The walk moves only from the PK side to the FK side, and never straight
                        ' back to the object it just came from.
                        If .DBFieldPK.DBObject Is DBObjectCorrente _
                            AndAlso Not .DBFieldFK.DBObject Is DBObjectPrecedente Then
                            DBObject = .DBFieldFK.DBObject
                            UnoAEnnePotenziale = True
                            ' Reaching an allow-duplication object ends this branch: the
                            ' relationship that led to it is recorded as a split, and nothing
                            ' beyond that object is explored from here.
                            If DBObject.ImpostazioneReplicazione_User = PublicEnumerations.ImpostazioneReplicazione.AllowDuplication Then
                                If UnoAEnnePotenziale Then
                                    DBRelationshipsSplit.AddSeq(.KeyDBRelationship)
                                    UnoAEnnePotenziale = False
                                End If
                            ElseIf DBObjectsVisitatiInNavigazione.Add(DBObject) Then
                                Call NavigaFinoASplit(JoinPath,
                                                      DBObjectCorrente,
                                                      DBObject,
                                                      UnoAEnnePotenziale,
                                                      DBRelationshipsSplit)
                            End If
                        ElseIf .DBFieldFK.DBObject Is DBObjectCorrente _
                            AndAlso Not .DBFieldPK.DBObject Is DBObjectPrecedente Then
                        End If
                    End If
                End With
            Next
        End With
    End Sub

    ''' <summary>
    ''' Flood fill: adds the object to the partition and marks it allocated, then recurses into its
    ''' neighbours over no-split relationships. The allocated check comes first, so every object
    ''' joins at most one partition and the recursion ends on cycles.
    ''' </summary>
    Private Sub AggiungiAPartizione(
                               ByVal Partizione As PartizioneDiSequenza,
                               ByVal DBObject As DBObject,
                               ByRef ListaDBTablesGiaAllocate As SubsetOfDictionaryX(Of String, DBObject))
        If Not ListaDBTablesGiaAllocate.ContainsKey(DBObject.KeyDBObject) Then
            Partizione.DBObjectsInPartizione.AddSeq(DBObject.KeyDBObject)
            ListaDBTablesGiaAllocate.Add(DBObject.KeyDBObject)
            Dim ListaDBTables As SequentialSubsetOfDictionaryX(Of String, DBObject)
            ListaDBTables = CreaListaDBTablesCollegateConDBRelationshipsNoSplit(DBObject)
            If Not ListaDBTables Is Nothing Then
                For Each DBObjectForeign In ListaDBTables.OrderedSequence
                    Call AggiungiAPartizione(Partizione,
                                             DBObjectForeign,
                                             ListaDBTablesGiaAllocate)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the objects linked to DBObject by a no-split relationship in either direction,
    ''' without duplicates and in relationship order; it returns Nothing only when there is no join
    ''' path.
    ''' </summary>
    Private Function CreaListaDBTablesCollegateConDBRelationshipsNoSplit(DBObject As DBObject) As SequentialSubsetOfDictionaryX(Of String, DBObject)
        Dim JoinPath As JoinPath = DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
        If Not JoinPath Is Nothing Then
            With JoinPath
                Dim ListaDBTables As New SequentialSubsetOfDictionaryX(Of String, DBObject)(.DBObjectsInPath.DictionaryX_Parent)
                For Each DBRelationship In DBRelationshipsNoSplit.OrderedSequence
                    With DBRelationship
                        Dim DBObjectCandidato As DBObject
                        DBObjectCandidato = Nothing
                        If .DBFieldPK.DBObject Is DBObject Then
                            DBObjectCandidato = DBRelationship.DBFieldFK.DBObject
                        ElseIf .DBFieldFK.DBObject Is DBObject Then
                            DBObjectCandidato = DBRelationship.DBFieldPK.DBObject
                        End If
                        If Not DBObjectCandidato Is Nothing Then
                            With ListaDBTables
                                If Not .ContainsKey(DBObjectCandidato.KeyDBObject) Then
                                    .AddSeq(DBObjectCandidato.KeyDBObject)
                                End If
                            End With 'ListaDBTables
                        End If
                    End With 'DBRelationship
                Next
                Return ListaDBTables
            End With
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the partitions from scratch, clearing the list and the residual first, so repeated
    ''' calls do not pile up results. The stems and the QueryProcessor and DBQuery objects created
    ''' here are what RicreaQueryEtSubquery fills with SQL.
    ''' </summary>
    Private Sub CreaPartizioniEtGemmazioni(DisabilitaLogicaPartizionamento As Boolean)
        PartizioniNonResiduali.Clear()
        PartizioneResiduale = Nothing

        Dim JoinPath As JoinPath = DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
        If Not JoinPath Is Nothing Then
            With JoinPath
                If Not DisabilitaLogicaPartizionamento Then
                    '------------------------ PARTIZIONI  ----------------------------------------------------------
                    Dim ListaDBTablesGiaAllocate As New SubsetOfDictionaryX(Of String, DBObject)(.DBObjectsInPath.DictionaryX_Parent)
                    ' Each object not yet allocated, taken in path order, seeds a new partition
                    ' whose members are everything reachable over no-split relationships. Example:
                    ' objects A, B, C, D where only A–B and C–D are no-split give Partition {A,B}
                    ' and Partition {C,D}.
                    For Each DBObject In .DBObjectsInPath.OrderedSequence
                        With DBObject
                            If Not ListaDBTablesGiaAllocate.ContainsKey(.KeyDBObject) Then
                                Dim Partizione As New PartizioneDiSequenza(JoinPath)
                                With Partizione
                                    .DBObjectsInPartizione.AddSeq(DBObject.KeyDBObject)
                                End With
                                ListaDBTablesGiaAllocate.Add(.KeyDBObject)
                                Me.PartizioniNonResiduali.Add(Partizione)
                                Dim ListaDBTables As SequentialSubsetOfDictionaryX(Of String, DBObject)
                                ListaDBTables = CreaListaDBTablesCollegateConDBRelationshipsNoSplit(DBObject)
                                If Not ListaDBTables Is Nothing Then
                                    For Each DBObjectTmp In ListaDBTables.OrderedSequence
                                        Call AggiungiAPartizione(Partizione,
                                                                 DBObjectTmp,
                                                                 ListaDBTablesGiaAllocate)
                                    Next
                                End If

                            Else
                                'non faccio funzionare se già allocato un blocchetto
                                'con lo stesso seme
                            End If 'If Not ListaDBTablesGiaAllocate.ContainsKey(.KeyDBObject) Then
                        End With 'DBObject
                    Next
                    '--------------- Determinazione di ForbidDuplication fra i DBObject ------------------------------
                    For Each Partizione In Me.PartizioniNonResiduali
                        With Partizione
                            '-----------relazioni in partizione -----------------------------------------------------
                            For Each DBRelationship In JoinPath.DBRelationshipsInPath.OrderedSequence
                                With DBRelationship
                                    If Partizione.DBObjectsInPartizione.ContainsKey(.DBFieldPK.DBObject.KeyDBObject) AndAlso
                                        Partizione.DBObjectsInPartizione.ContainsKey(.DBFieldFK.DBObject.KeyDBObject) Then
                                        Partizione.DBRelationshipsInPartizione.AddSeq(.KeyDBRelationship)
                                    End If
                                End With
                            Next

                            .DBObjectsForbidDuplication.Clear()
                            .DBObjectsAllowDuplication.Clear()
                            For Each DBObject In Partizione.DBObjectsInPartizione.OrderedSequence
                                With DBObject
                                    If .ImpostazioneReplicazione_User = PublicEnumerations.ImpostazioneReplicazione.AllowDuplication Then
                                        Partizione.DBObjectsAllowDuplication.AddSeq(.KeyDBObject)
                                    Else
                                        Partizione.DBObjectsForbidDuplication.AddSeq(.KeyDBObject)
                                    End If
                                End With
                            Next
                        End With
                    Next
                    '-------------------------- tengo solo le partizioni per cui vale la pena creare un gemmazione -----------
                    Dim PartizioniWithNoGemmazioni As New List(Of PartizioneDiSequenza)
                    For Each Partizione In Me.PartizioniNonResiduali
                        With Partizione
                            ' A partition with no forbid-duplication object gets no stem and is
                            ' collected for removal; otherwise each forbid-duplication member
                            ' seeds one stem.
                            If .DBObjectsForbidDuplication.OrderedSequence.Count = 0 Then
                                PartizioniWithNoGemmazioni.Add(Partizione)
                            Else
                                For Each DBObject In .DBObjectsForbidDuplication.OrderedSequence
                                    Dim Gemmazione As GemmazioneDaDBObjectForbidDuplication
                                    Gemmazione = CreaGemmazioneDaDBObjectForbidDuplication(DBObject)
                                    If Not Gemmazione Is Nothing Then
                                        .ListaGemmazioni.Add(Gemmazione)
                                    End If
                                Next
                            End If
                        End With 'Partizione
                    Next
                    ' Removal happens in a separate loop because a List cannot be changed while a
                    ' For Each is enumerating it.
                    For Each Partizione In PartizioniWithNoGemmazioni
                        PartizioniNonResiduali.Remove(Partizione)
                    Next
                    For Each Partizione In Me.PartizioniNonResiduali
                        With Partizione
                            If .ListaGemmazioni.Count > 0 Then
                                Call .CreazioneListeOrdinateTabelle_Variabili(DBDataSource.QueryBuildingInfo.QueryFields,
                                                                              DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBFieldsInUso,
                                                                              False)
                            End If
                        End With
                    Next

                End If

                ' With partitioning disabled the partition list is empty, so this check returns
                ' True and the residual partition is always built.
                If DeterminaSePartizioneResidualeNecessaria() Then
                    GemmazioneInPartizioneResiduale = New GemmazioneDaDBObjectForbidDuplication
                    ' The residual stem and partition take the join path's own object and
                    ' relationship collections instead of subsets built for them.
                    GemmazioneInPartizioneResiduale.DBObjectsInGemmazione = .DBObjectsInPath
                    GemmazioneInPartizioneResiduale.DBRelationshipsInGemmazione = .DBRelationshipsInPath
                    PartizioneResiduale = New PartizioneDiSequenza(JoinPath)
                    With PartizioneResiduale
                        .DBObjectsInPartizione = JoinPath.DBObjectsInPath
                        .DBRelationshipsInPartizione = JoinPath.DBRelationshipsInPath
                        .ListaGemmazioni.Add(GemmazioneInPartizioneResiduale)
                        Call .CreazioneListeOrdinateTabelle_Variabili(DBDataSource.QueryBuildingInfo.QueryFields,
                                                                      DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBFieldsInUso,
                                                                      True)
                    End With
                End If

                '----------------------------ASSEGNAZIONE DEI NOMI ALLE PARTIZIONI ----------------------------------------
                Dim IndPartizioni As Integer = 0
                Dim IndStems As Integer = 0
                ' Partitions and stems are numbered in list order, with the stem counter running
                ' across partitions. Example: two partitions with two stems and one stem give
                ' Partition0 (Stem0, Stem1), Partition1 (Stem2), and a residual named Partition2
                ' with Stem3.
                For Each Partizione In Me.PartizioniNonResiduali
                    With Partizione
                        .QueryProcessor = New QueryProcessor(DBDataSource.DBConnection)
                        .DBQuery = New DBQuery
                        .Name_PartizioneDiSequenza = "Partition" & IndPartizioni
                        IndPartizioni += 1
                        For Each Gemmazione In .ListaGemmazioni
                            With Gemmazione
                                .QueryProcessor = New QueryProcessor(DBDataSource.DBConnection)
                                .DBQuery = New DBQuery
                                .Name_GemmazioneDaDBObjectForbidDuplication = "Stem" & IndStems
                                IndStems += 1
                            End With 'Gemmazione
                        Next
                    End With
                Next
                ' The residual takes the next free partition and stem numbers, because both
                ' counters already stand one past the last ordinary name.
                If Not Me.PartizioneResiduale Is Nothing Then
                    Me.PartizioneResiduale.Name_PartizioneDiSequenza = "Partition" & IndPartizioni
                    PartizioneResiduale.QueryProcessor = New QueryProcessor(DBDataSource.DBConnection)
                    PartizioneResiduale.DBQuery = New DBQuery
                    Me.GemmazioneInPartizioneResiduale.Name_GemmazioneDaDBObjectForbidDuplication = "Stem" & IndStems
                    Me.GemmazioneInPartizioneResiduale.QueryProcessor = New QueryProcessor(DBDataSource.DBConnection)
                    Me.GemmazioneInPartizioneResiduale.DBQuery = New DBQuery
                End If

            End With 'JoinPath
        End If
    End Sub

    ''' <summary>
    ''' Builds the stem for one forbid-duplication object: the seed plus every path object reached
    ''' by repeatedly crossing relationships from their FK side to their PK side, along with those
    ''' relationships. Example: A.FK→B.PK and B.FK→C.PK give the stem {A, B, C} with both
    ''' relationships. The search covers the whole join path, not only the seed's partition.
    ''' </summary>
    Function CreaGemmazioneDaDBObjectForbidDuplication(
                  DBObjectForbidDuplicationGemmante As DBObject) As GemmazioneDaDBObjectForbidDuplication
        Dim JoinPath As JoinPath = DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
        If Not JoinPath Is Nothing Then
            With JoinPath
                Dim Gemmazione As New GemmazioneDaDBObjectForbidDuplication
                With Gemmazione
                    .DBObjectForbidDuplicationGemmante = DBObjectForbidDuplicationGemmante
                    .DBObjectsInGemmazione = New SequentialSubsetOfDictionaryX(Of String, DBObject)(JoinPath.DBObjectsInPath.DictionaryX_Parent)
                    .DBObjectsInGemmazione.AddSeq(DBObjectForbidDuplicationGemmante.KeyDBObject)
                    .DBRelationshipsInGemmazione = New SequentialSubsetOfDictionaryX(Of String, DBRelationship)(JoinPath.DBRelationshipsInPath.DictionaryX_Parent)
                    For Each DBRelationship In JoinPath.DBRelationshipsInPath.OrderedSequence
                        With DBRelationship
                            ' The PK-side object must belong to the path and must not be in the
                            ' stem yet, which stops cycles and keeps each object in the stem only
                            ' once.
                            If DBObjectForbidDuplicationGemmante Is .DBFieldFK.DBObject AndAlso
                                JoinPath.DBObjectsInPath.ContainsKey(.DBFieldPK.DBObject.KeyDBObject) AndAlso
                                Not Gemmazione.DBObjectsInGemmazione.ContainsKey(.DBFieldPK.DBObject.KeyDBObject) Then
                                Gemmazione.DBObjectsInGemmazione.AddSeq(.DBFieldPK.DBObject.KeyDBObject)
                                Gemmazione.DBRelationshipsInGemmazione.AddSeq(.KeyDBRelationship)
                                Call DiramaInGemmazioni(Gemmazione,
                                                        DBRelationship)
                            End If
                        End With
                    Next
                End With 'Gemmazione

                Return Gemmazione
            End With
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Carries the FK-to-PK expansion on from the PK-side object of DBRelationshipPrecedente,
    ''' adding each new object and its relationship, then recursing from there.
    ''' </summary>
    Private Sub DiramaInGemmazioni(Gemmazione As GemmazioneDaDBObjectForbidDuplication,
                                   DBRelationshipPrecedente As DBRelationship)
        Dim JoinPath As JoinPath = DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
        If Not JoinPath Is Nothing Then
            With JoinPath
                For Each DBRelationship In JoinPath.DBRelationshipsInPath.OrderedSequence
                    With DBRelationship
                        If DBRelationshipPrecedente.DBFieldPK.DBObject Is .DBFieldFK.DBObject AndAlso
                            JoinPath.DBObjectsInPath.ContainsKey(.DBFieldPK.DBObject.KeyDBObject) AndAlso
                            Not Gemmazione.DBObjectsInGemmazione.ContainsKey(.DBFieldPK.DBObject.KeyDBObject) Then
                            Gemmazione.DBObjectsInGemmazione.AddSeq(.DBFieldPK.DBObject.KeyDBObject)
                            Gemmazione.DBRelationshipsInGemmazione.AddSeq(.KeyDBRelationship)
                            Call DiramaInGemmazioni(Gemmazione,
                                  DBRelationship)
                        End If
                    End With
                Next
            End With 'JoinPath
        End If
    End Sub

    ''' <summary>
    ''' Returns False as soon as one stem of an ordinary partition reports, through
    ''' ContieneTutteLeTabelleDiLista, that it holds all allow-duplication objects of the path; with
    ''' no partitions or stems it returns True.
    ''' </summary>
    Private Function DeterminaSePartizioneResidualeNecessaria() As Boolean
        '----------cerca di chiarire se vale la pena creare una partizione residuale -------------------------
        For Each Partizione In PartizioniNonResiduali
            For Each Gemmazione In Partizione.ListaGemmazioni
                If Gemmazione.ContieneTutteLeTabelleDiLista(Me.DBObjectsAllowDuplicationInSelectedPath) Then
                    Return False
                End If
            Next 'Gemmazione
        Next 'Partizione
        Return True
    End Function

    ''' <summary>
    ''' Writes the SQL for every partition and stem, and for the residual when there is one. The
    ''' SELECT list comes from each partition's QueryFieldsInUnioneGemmazioni, so every stem in a
    ''' partition shares the same columns, which UNION needs.
    ''' </summary>
    Sub RicreaQueryEtSubquery(MessagingSystem As MessagingSystem)
        '---------------------------- CREA QUERY COMPOSITE ------------------------------------
        For Each Partizione In PartizioniNonResiduali
            With Partizione
                ' With one stem, the partition's query is simply that stem's query.
                If .ListaGemmazioni.Count = 1 Then
                    Dim Gemmazione As GemmazioneDaDBObjectForbidDuplication
                    Gemmazione = Partizione.ListaGemmazioni(0)
                    With Gemmazione
                        Dim QueryTextSB As New StringBuilder
                        With .QueryProcessor
                            .QueryFieldsInSELECT = Partizione.QueryFieldsInUnioneGemmazioni
                            .DBObjectsInPath = Gemmazione.DBObjectsInGemmazione
                            .DBRelationshipInPath = Gemmazione.DBRelationshipsInGemmazione
                            .IsQueryComposita = False
                            Call .AppendTestoSingolaQuery(MessagingSystem,
                                                          QueryTextSB,
                                                          Nothing,
                                                          DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBRelationshipsTraCoppieDBObjects)
                        End With
                        ' A semicolon is added only when the connection asks for one and the text
                        ' does not already end with one, so it is never doubled.
                        If DBDataSource.DBConnection.UseSemicolonInSQLCommands AndAlso
                            Not QueryTextSB.ToString.EndsWith(";") Then
                            QueryTextSB.Append(";")
                        End If
                        .DBQuery.QueryText = QueryTextSB.ToString
                    End With
                    ' The partition now points at the stem's DBQuery object, so both expose the
                    ' same query text.
                    .DBQuery = Gemmazione.DBQuery
                End If  'If .ListaGemmazioni.Count = 1 Then

                ' With several stems, each stem gets its own full query, and the partition query
                ' joins them with UNION, which also drops duplicate rows across stems.
                If .ListaGemmazioni.Count > 1 Then
                    Dim QueryTextPartizioneSB As New StringBuilder
                    Dim IndGemmazioni As Integer = 0
                    For Each Gemmazione In .ListaGemmazioni
                        IndGemmazioni += 1
                        With Gemmazione
                            Dim QueryTextSingolaGemmazioneSB As New StringBuilder
                            With .QueryProcessor
                                .QueryFieldsInSELECT = Partizione.QueryFieldsInUnioneGemmazioni
                                .DBObjectsInPath = Gemmazione.DBObjectsInGemmazione
                                .DBRelationshipInPath = Gemmazione.DBRelationshipsInGemmazione
                                .DBRelationshipsTraCoppieDBObjects = DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBRelationshipsTraCoppieDBObjects
                                .IsQueryComposita = False
                                Call .AppendTestoSingolaQuery(MessagingSystem,
                                                              QueryTextSingolaGemmazioneSB,
                                                              Nothing,
                                                              DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBRelationshipsTraCoppieDBObjects)
                            End With
                            If DBDataSource.DBConnection.UseSemicolonInSQLCommands AndAlso
                                    Not QueryTextSingolaGemmazioneSB.ToString.EndsWith(";") Then
                                QueryTextSingolaGemmazioneSB.Append(";")
                            End If
                            .DBQuery.QueryText = QueryTextSingolaGemmazioneSB.ToString
                        End With

                        ' Trailing semicolons are trimmed before joining so UNION does not follow
                        ' a statement terminator. Example: stems "Q0;" and "Q1;" give "Q0", a line
                        ' break, "UNION ", two line breaks, "Q1", and a final ";" when the
                        ' connection uses semicolons.
                        If IndGemmazioni = 1 Then
                            QueryTextPartizioneSB.Append(Gemmazione.DBQuery.QueryText.TrimEnd(";"c))
                        Else
                            QueryTextPartizioneSB.Append(vbCrLf & "UNION " & vbCrLf & vbCrLf & Gemmazione.DBQuery.QueryText.TrimEnd(";"c))
                        End If
                    Next
                    ' The partition's QueryProcessor is only configured here, marked composite and
                    ' pointed at the partition's objects and relationships; the partition's text
                    ' is the UNION built above.
                    With .QueryProcessor
                        .QueryFieldsInSELECT = Partizione.QueryFieldsInUnioneGemmazioni
                        .DBObjectsInPath = Partizione.DBObjectsInPartizione
                        .DBRelationshipInPath = Partizione.DBRelationshipsInPartizione
                        .IsQueryComposita = True
                    End With
                    If DBDataSource.DBConnection.UseSemicolonInSQLCommands AndAlso
                            Not QueryTextPartizioneSB.ToString.EndsWith(";") Then
                        QueryTextPartizioneSB.Append(";")
                    End If
                    .DBQuery.QueryText = QueryTextPartizioneSB.ToString

                End If 'If .ListaGemmazioni.Count > 1 Then
            End With 'Partizione
        Next 'Partizione

        ' The residual query spans every object and relationship of the join path through a single
        ' stem, so it is built as a plain, non-composite query.
        If Not PartizioneResiduale Is Nothing Then
            Dim JoinPath As JoinPath = DBDataSource.QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
            If Not JoinPath Is Nothing Then
                With JoinPath
                    With Me.PartizioneResiduale
                        Dim QueryTextSB As New StringBuilder
                        With .QueryProcessor
                            .QueryFieldsInSELECT = Me.PartizioneResiduale.QueryFieldsInUnioneGemmazioni
                            .DBObjectsInPath = JoinPath.DBObjectsInPath
                            .DBRelationshipInPath = JoinPath.DBRelationshipsInPath
                            .DBRelationshipsTraCoppieDBObjects = DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBRelationshipsTraCoppieDBObjects
                            .IsQueryComposita = False 'esegue la SELECT da una sola partizione quindi non serve la DISTINCT (non ci sono join cogli stems)
                            Call .AppendTestoSingolaQuery(MessagingSystem,
                                                          QueryTextSB,
                                                          Nothing,
                                                          DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBRelationshipsTraCoppieDBObjects)
                        End With
                        If DBDataSource.DBConnection.UseSemicolonInSQLCommands AndAlso
                            Not QueryTextSB.ToString.EndsWith(";") Then
                            QueryTextSB.Append(";")
                        End If
                        .DBQuery.QueryText = QueryTextSB.ToString
                    End With 'PartizioneResiduale
                End With 'JoinPath
            End If 'If Not JoinPath Is Nothing Then
        End If 'If Not Me.PartizioneResiduale Is Nothing Then
    End Sub

End Class

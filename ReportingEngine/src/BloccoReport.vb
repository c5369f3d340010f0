' Splits records into a tree of report blocks, one block per distinct value of a dimension
' combination, along rows or along columns. CreaListaBlocchiMarginali reads the first pool when
' called on the engine's root block that has no pool yet. That read comes from the database
' through a record-provider callback or from a saved repository. Any other block, or a root that
' already has records, splits its own PoolRecords again. Each record passes through
' AfterRecordRead, which drops filtered records and rewrites grouped values in place. It then
' files the record into the child whose BlockIdentifier matches, creating that child on first
' sight. The resulting sorted list becomes BlocchiChildRiga or BlocchiChildColonna. All other
' state is NonSerialized and only BlockIdentifier is serialized.
Imports AppBasics
<Serializable()> _
Public Class BloccoReport
    ''' <summary>
    ''' The only serialized field; BlocchiMarginali is keyed by it, so its comparison decides which
    ''' records share a block and in what order the children appear.
    ''' </summary>
    Public BlockIdentifier As BlockIdentifier

    'Per la definizione dell'attributo Rappresentazione, usare (AbandonedColumnsOrRows)

    'Non-Serialized vars
    <NonSerialized()> Public TipoBloccoReport As PublicEnumerations.TipoBloccoReport
    <NonSerialized()> Public ReportGridVisual As ReportGridVisual
    <NonSerialized()> Public LayoutBlocco As LayoutBlocco
    ''' <summary>
    ''' Set from BlocchiMarginali at the end of CreaListaBlocchiMarginali, ordered by
    ''' BlockIdentifier.
    ''' </summary>
    <NonSerialized()> Public BlocchiChildColonna As SortedList(Of BlockIdentifier, BloccoReport)
    <NonSerialized()> Public BlocchiChildRiga As SortedList(Of BlockIdentifier, BloccoReport)
    <NonSerialized()> Public CombinazioneFieldsColonnaOSezioneVerticale As DimensionCombination
    <NonSerialized()> Public CombinazioneFieldsRigaOSezioneOrizzontale As DimensionCombination
    <NonSerialized()> Public BloccoReportParent As BloccoReport
    ''' <summary>
    ''' AfterRecordRead points both of these at the new block itself, which the IsPrimo/IsUltimo
    ''' checks rely on.
    ''' </summary>
    <NonSerialized()> Public BloccoChildRiga As BloccoReport
    <NonSerialized()> Public BloccoChildColonna As BloccoReport
    <NonSerialized()> Public PosizioniDeiBlocchiRiga As List(Of Integer)
    <NonSerialized()> Public PosizioniDeiBlocchiColonna As List(Of Integer)
    ''' <summary>
    ''' The root's pool stays Nothing until the first read; that Nothing is how
    ''' CreaListaBlocchiMarginali decides to read from a source.
    ''' </summary>
    <NonSerialized()> Public PoolRecords As List(Of Object())
    <NonSerialized()> Public PosizioneAssolutaInGridPerBloccoCorrente As Integer
    <NonSerialized()> Public AlternatingVertical As Boolean
    <NonSerialized()> Public AlternatingHorizontal As Boolean
    <NonSerialized()> Public LarghezzaVisuale As Integer
    <NonSerialized()> Public AltezzaVisuale As Integer
    <NonSerialized()> Private CombinazioneOggettiStratificante As DimensionCombination
    <NonSerialized()> Private BlocchiMarginali As SortedList(Of BlockIdentifier, BloccoReport)
    ''' <summary>
    ''' Once True, every later record goes to BloccoUnico whatever its key.
    ''' </summary>
    <NonSerialized()> Private TuttiIRecordInUnBloccoDueToRollUpDiPrecedenteStratificatore As Boolean
    <NonSerialized()> Private Oggetti As List(Of ReportFieldDimension)
    <NonSerialized()> Private CreazioneBlocchiChildRigaInCorso As Boolean
    <NonSerialized()> Private BloccoUnico As BloccoReport
    ''' <summary>
    ''' Compares references with the parent's first row child; needs a parent whose BlocchiChildRiga
    ''' holds at least one block.
    ''' </summary>
    Public Function IsPrimoBloccoChildRiga() As Boolean
        Return Me.BloccoChildRiga Is Me.BloccoReportParent.BlocchiChildRiga.Values(0)
    End Function
    Public Function IsUltimoBloccoChildRiga() As Boolean
        Return Me.BloccoChildRiga Is Me.BloccoReportParent.BlocchiChildRiga.Values(Me.BloccoReportParent.BlocchiChildRiga.Count - 1)
    End Function
    Public Function IsPrimoBloccoChildColonna() As Boolean
        Return Me.BloccoChildColonna Is Me.BloccoReportParent.BlocchiChildColonna.Values(0)
    End Function
    Public Function IsUltimoBloccoChildColonna() As Boolean
        Return Me.BloccoChildColonna Is Me.BloccoReportParent.BlocchiChildColonna.Values(Me.BloccoReportParent.BlocchiChildColonna.Count - 1)
    End Function
    ''' <summary>
    ''' With CreaBlocchiRiga True, the records are stratified by the column-or-vertical combination,
    ''' with the engine's column dimensions as the ordered list; with False, the row-or-horizontal
    ''' combination and the row dimensions are used. The read, bound, sampling and override
    ''' parameters matter only on the root's first read.
    ''' </summary>
    Public Sub CreaListaBlocchiMarginali(ByVal MessagingSystem As MessagingSystem, ByVal CreaBlocchiRiga As Boolean, ByVal ReadIsBounded As Boolean, ByVal ReadBound As Integer, ByVal ReadRandom As Boolean, ByVal SamplingRate As Integer, ByVal QueryParametersOverride As ListX(Of QueryParameter), ByVal UseRecordInRepositoryToRegenerate As Boolean)
        Dim ContatoreIterazioniRecord As Integer = 0
        ' A new list on each call, so calling again rebuilds the children from scratch.
        Me.BlocchiMarginali = New SortedList(Of BlockIdentifier, BloccoReport)
        Me.CreazioneBlocchiChildRigaInCorso = CreaBlocchiRiga
        If CreaBlocchiRiga Then
            ' Created on demand when this block has no combination yet.
            If Me.CombinazioneFieldsColonnaOSezioneVerticale Is Nothing Then
                Me.CombinazioneFieldsColonnaOSezioneVerticale = New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
            End If
            Me.CombinazioneOggettiStratificante = Me.CombinazioneFieldsColonnaOSezioneVerticale
            Me.Oggetti = Me.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiColonna.DimensionHierarchy.OrderedSequence
        Else
            If Me.CombinazioneFieldsRigaOSezioneOrizzontale Is Nothing Then
                Me.CombinazioneFieldsRigaOSezioneOrizzontale = New DimensionCombination(MessagingSystem, Me.ReportGridVisual)
            End If
            Me.CombinazioneOggettiStratificante = Me.CombinazioneFieldsRigaOSezioneOrizzontale
            Me.Oggetti = Me.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiRiga.DimensionHierarchy.OrderedSequence
        End If
        ' Reset before filing because AfterRecordRead may set it again for this run.
        Me.TuttiIRecordInUnBloccoDueToRollUpDiPrecedenteStratificatore = False
        'Ciclo principale della regenerazione blocchi
        If Me Is Me.ReportGridVisual.ReportGridEngine.BloccoRoot AndAlso Me.ReportGridVisual.ReportGridEngine.BloccoRoot.PoolRecords Is Nothing Then
            If Not UseRecordInRepositoryToRegenerate Then
                'Prima lettura da DBMS
                PrimaLetturaDaDBMS(MessagingSystem, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, QueryParametersOverride)
            Else
                'Prima lettura da repository
                PrimaLetturaDaRepository(MessagingSystem)
            End If
        Else
            'Generazione dei blocchi riga a partire dal pool corrente
            Dim Record() As Object
            ' Filters and grouping run again here; a record filtered out stays in this pool but
            ' joins no child block.
            For Each Record In Me.PoolRecords 'Ciclo su tutti i record nel grid corrente
                AfterRecordRead(MessagingSystem, Record)
            Next 'Record
        End If
        ' With exactly one child, that child shares this block's pool list, so the next level
        ' splits the same records. With more than one child, each child keeps only its own
        ' records.
        If Me.BlocchiMarginali.Count = 1 Then
            'Non ci sono blocchi marginali, il pool in questo caso lo ereditano i blocchi child del blocco corrente
            With Me.BlocchiMarginali.Values(0)
                .PoolRecords = Me.PoolRecords
            End With
        End If
        If CreazioneBlocchiChildRigaInCorso Then
            Me.BlocchiChildRiga = Me.BlocchiMarginali
        Else
            Me.BlocchiChildColonna = Me.BlocchiMarginali
        End If
    End Sub
    ''' <summary>
    ''' GetRecords calls AfterRecordRead as each row arrives, so blocks are built while the data is
    ''' read. The bound, random and sampling settings are written onto the shared query result's
    ''' VirtualDBObjectProperties and remain there after the call.
    ''' </summary>
    Public Sub PrimaLetturaDaDBMS(ByVal MessagingSystem As MessagingSystem, ByVal ReadIsBounded As Boolean, ByVal ReadBound As Integer, ByVal ReadRandom As Boolean, ByVal SamplingRate As Integer, ByVal QueryParametersOverride As ListX(Of QueryParameter))
        Dim DBDataSourceRecordProvider As New DBDataSourceRecordProvider
        With DBDataSourceRecordProvider
            .WorkingMode = PublicEnumerations.WorkingModeDBReader.Reader
            .DBObject_QueryResult = Me.ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL
            .DBDataSourceTarget = Me.ReportGridVisual.ReportGridEngine.DBDataSource
            .CloseOriginConnection = True
            .AfterRecordRead = AddressOf Me.AfterRecordRead
            With .DBObject_QueryResult.VirtualDBObjectProperties
                .ReadIsBounded = ReadIsBounded
                .ReadBound = ReadBound
                .ReadRandom = ReadRandom
                .SamplingRate = SamplingRate
            End With
            .GetRecords(MessagingSystem, Nothing, QueryParametersOverride)
        End With
        ' The pool is the data source's Records list read after GetRecords, not collected here. An
        ' empty result only logs an error and leaves RecordQualunque unset.
        Me.PoolRecords = Me.ReportGridVisual.ReportGridEngine.DBDataSource.Records
        With Me.BlockIdentifier
            If Me.PoolRecords.Count > 0 Then
                .RecordQualunque = Me.PoolRecords(0)
            Else
                MessagingSystem.StoreMultilineErrorText("Record bag is empty")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Throws when the repository is Nothing or empty. As from the reader, the pool takes only the
    ''' records the filters accept, and it takes copies of them, so ApplyGrouping, which writes into
    ''' the record arrays in place, leaves the saved records unchanged.
    ''' </summary>
    Public Sub PrimaLetturaDaRepository(ByVal MessagingSystem As MessagingSystem)
        'Nel caso sia il blocco root ed il controllo sia in modalità light (nandone i PoolRecords vuoti), i record non vengono letti DBMS come consuetudine
        'ma vengono utilizzati quelli eventualmente registrati in report preferences
        If (Me.ReportGridVisual.ReportGridPreferences.RecordRepository Is Nothing) OrElse (Me.ReportGridVisual.ReportGridPreferences.RecordRepository IsNot Nothing AndAlso Me.ReportGridVisual.ReportGridPreferences.RecordRepository.Count = 0) Then Throw New Exception("Record repository is empty. To regenerate a Reportgrid in unplugged mode the report must include a saved bag of records. If you are a user working on a remote client, ask the report manager to include some records at design time")
        Me.PoolRecords = New List(Of Object())
        Dim Record() As Object
        For Each Record In Me.ReportGridVisual.ReportGridPreferences.RecordRepository
            Record = DirectCast(Record.Clone, Object())
            AfterRecordRead(MessagingSystem, Record)
            If Record IsNot Nothing Then Me.PoolRecords.Add(Record)
        Next
    End Sub
    ''' <summary>
    ''' Record is ByRef so the repository loop can see Nothing for a filtered record.
    ''' </summary>
    Private Sub AfterRecordRead(ByVal MessagingSystem As MessagingSystem, ByRef Record() As Object)
        If Me.FilteredAway(Record) Then
            Record = Nothing
            Exit Sub
        End If
        ' Grouping runs before the key is built, so substituted values decide which block a record
        ' joins.
        Me.ApplyGrouping(Record)
        Dim BloccoElaborato As BloccoReport
        ' The key combines the stratifying combination with this record as its sample; ContainsKey
        ' below decides whether it matches an existing block.
        Dim BlockIdentifier As New BlockIdentifier(Me.CombinazioneOggettiStratificante)
        With BlockIdentifier
            .RecordQualunque = Record
        End With
        Dim ReportFieldDimension As ReportFieldDimension
        ' Checked first: after a collapse the key is ignored and no further blocks are created.
        If Me.TuttiIRecordInUnBloccoDueToRollUpDiPrecedenteStratificatore Then
            Me.BloccoUnico.PoolRecords.Add(Record)
        ElseIf Me.BlocchiMarginali.ContainsKey(BlockIdentifier) Then
            'Il blocco di livello elementare esiste già, aggiungiamo solo il record corrente nel suo pool
            BloccoElaborato = Me.BlocchiMarginali.Item(BlockIdentifier)
            With BloccoElaborato
                .PoolRecords.Add(Record)
            End With
        Else
            'Creiamo il nuovo blocco riga: impostiamone le caratteristiche e riempiamone la key
            BloccoElaborato = New BloccoReport
            With BloccoElaborato
                .ReportGridVisual = Me.ReportGridVisual
                ' A new block is its own row child and its own column child, and its parent is the
                ' block being split.
                .BloccoChildRiga = BloccoElaborato
                .BloccoChildColonna = BloccoElaborato
                .BloccoReportParent = Me
                .BlockIdentifier = BlockIdentifier
                If Me.CreazioneBlocchiChildRigaInCorso Then
                    .TipoBloccoReport = AppBasics.PublicEnumerations.TipoBloccoReport.BlocRiga
                Else
                    .TipoBloccoReport = AppBasics.PublicEnumerations.TipoBloccoReport.BlocColonna
                End If
                .PoolRecords = New List(Of Object())
                .PoolRecords.Add(Record)
                'Test subblock collapse flag: se la prossima combinazione è collassata, e includendo il primo oggetto nella gerarchia gli oggetti più a sinistra assumono lo stesso valore, queste condizioni causano l'implosione di tutti i records in un unico blocco
                If (.BlockIdentifier.DimensionCombination.DimensionHierarchy.OrderedSequence.Count > 0) Then
                    For Each ReportFieldDimension In Me.Oggetti
                        If (.BlockIdentifier.DimensionCombination.DimensionHierarchy.OrderedSequence(0) Is ReportFieldDimension) Then Exit For
                        If ReportFieldDimension.IsACollapsedValue(Record(ReportFieldDimension.FieldOrdinal)) Then
                            Me.BloccoUnico = BloccoElaborato 'qualsiasi recorddD successivamente rilevato confluira nel blocco marginale ora aggiunto
                            Me.TuttiIRecordInUnBloccoDueToRollUpDiPrecedenteStratificatore = True
                            Exit For
                        End If
                    Next
                End If
            End With
            ' Added under its identifier, so the next record with an equal key takes the
            ' ContainsKey branch.
            Me.BlocchiMarginali.Add(BloccoElaborato.BlockIdentifier, BloccoElaborato)
        End If
    End Sub
    ''' <summary>
    ''' Returns True to drop the record. Only dimensions in the engine's filtered list are tested,
    ''' and each is tested only against its own enabled rules; the first rule that fires returns
    ''' True. DBNull is tested only by FiltraDBNull, and every other rule compares Value.ToString.
    ''' </summary>
    Private Function FilteredAway(ByVal Values() As Object) As Boolean
        If Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionConDatiFiltrati.Count = 0 Then Return False
        For Each Key As String In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionConDatiFiltrati.Keys
            Dim ReportFieldDimension As ReportFieldDimension = Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionConDatiFiltrati.ValueFromKey(Key)
            Dim Value As Object = Values(ReportFieldDimension.FieldOrdinal)
            If Value Is DBNull.Value Then
                If ReportFieldDimension.FiltraDBNull Then Return True
            Else
                If ReportFieldDimension.FiltraEmptyString AndAlso Value.ToString = String.Empty Then Return True
                If ReportFieldDimension.FiltraTrimEmptyString AndAlso Value.ToString.Trim = String.Empty Then Return True
                If ReportFieldDimension.FiltraValuesInList AndAlso ReportFieldDimension.ListaFiltrati.ContainsKey(Value.ToString) Then Return True
                ' The two regex rules are opposites. For example, a pattern "^X" drops "X1" under
                ' FiltraRegexMatching, while under FiltraRegexNotMatching it drops "Y1".
                If ReportFieldDimension.FiltraRegexMatching Then If System.Text.RegularExpressions.Regex.Match(Value.ToString, ReportFieldDimension.RegexMatching).Success Then Return True
                If ReportFieldDimension.FiltraRegexNotMatching Then If Not System.Text.RegularExpressions.Regex.Match(Value.ToString, ReportFieldDimension.RegexNotMatching).Success Then Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Rewrites values inside the array itself, which is why the repository path clones each record
    ''' first. DBNull becomes NullSubstitution only when that substitution is active. Other values
    ''' are matched by ToString against each active group's ValuesInGroup.
    ''' </summary>
    Private Sub ApplyGrouping(ByVal Values() As Object)
        If Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionConDatiRaggruppati.Count = 0 Then Exit Sub
        For Each Key As String In Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionConDatiRaggruppati.Keys
            Dim ReportFieldDimension As ReportFieldDimension = Me.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionConDatiRaggruppati.ValueFromKey(Key)
            Dim Value As Object = Values(ReportFieldDimension.FieldOrdinal)
            If Value Is DBNull.Value Then
                If ReportFieldDimension.NullSubstitutionActive Then Values(ReportFieldDimension.FieldOrdinal) = ReportFieldDimension.NullSubstitution
            Else
                If ReportFieldDimension.GroupsOfValues IsNot Nothing Then
                    Dim GroupOfValues As GroupOfValues
                    For Each GroupOfValues In ReportFieldDimension.GroupsOfValues
                        With GroupOfValues
                            ' The loop does not exit on a match, so when several active groups
                            ' hold the value the last one wins; each group is tested against the
                            ' original Value, not an earlier substitute.
                            If .Active AndAlso .ValuesInGroup.ContainsKey(Value.ToString) Then Values(ReportFieldDimension.FieldOrdinal) = .SubstituteValue
                        End With
                    Next
                End If
            End If
        Next
    End Sub

End Class

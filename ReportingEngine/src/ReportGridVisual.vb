Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Report grid placed on a report page. ReportGridEngine holds the data source and the fields and
''' builds the cells (RegenerationReportGrid); the grid keeps the cells with their rows and
''' columns and the block identifiers that give the cells their place and keep the row heights and
''' column widths across regenerations. Update_ReportGrid sets the styles and measures rows and
''' columns; Crea_Porzioni_Partizioni_Appigli splits the rows and columns over the report pages.
''' </summary>
<Serializable()> Public Class ReportGridVisual
    Inherits ObjectInReportDocument

    Public ReportGridEngine As ReportGridEngine
    Public ReportGridPreferences As ReportGridPreferences
    Public ReportGridStyles As ReportGridStyles
    Public AzioneSuResizeColonne As AzioneSuResizeColonne

    Public CelleReportGrid As DictionaryX(Of RowColCoordinate, Cell)
    ''' <summary>
    ''' Keyed by Row (Col), 0 to Count - 1 with no gap, in that order.
    ''' </summary>
    Public RigheGrid As DictionaryXSequential(Of Integer, RigaGrid)
    Public ColonneGrid As DictionaryXSequential(Of Integer, ColonnaGrid)

    Public BlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport)
    Public BlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport)
    Public BlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport)
    Public BlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport)
    Public BlockIdentifiersRigaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport)
    Public BlockIdentifiersColonnaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport)
    Public BlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport)
    Public BlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport)

    ''' <summary>
    ''' User name of each field (ignoring case) to its key name, for Cell.Field.
    ''' </summary>
    <NonSerialized()> Public AssociazioneUserNamesKeys As Dictionary(Of String, String)
    <NonSerialized()> Public SliceAndDiceForm As SliceAndDiceForm

#Region "Costruzione"

    ''' <summary>
    ''' Bare grid: the engine, preferences and styles are set by the caller.
    ''' </summary>
    Public Sub New(ByVal ReportDocument As ReportDocument)
        MyBase.New(ReportDocument)
        SvuotaGriglia()
    End Sub

    ''' <summary>
    ''' New grid on a data source, whose result must already exist: every column of the result
    ''' becomes a field (FillOggettiFieldReportConDefaults), none of them placed yet.
    ''' </summary>
    Public Sub New(ByVal MessagingSystem As MessagingSystem, ByVal ReportDocument As ReportDocument, ByVal DBDataSource As DBDataSource)
        MyBase.New(ReportDocument)
        ReportGridPreferences = New ReportGridPreferences(Me)
        ReportGridStyles = New ReportGridStyles(MessagingSystem, Me)
        ReportGridEngine = New ReportGridEngine(Me)
        ReportGridEngine.DBDataSource = DBDataSource
        ReportGridEngine.FillOggettiFieldReportConDefaults(MessagingSystem)
        InizializzaListeDisposizione()
        SvuotaGriglia()
    End Sub

    ''' <summary>
    ''' No cells, rows, columns or block identifiers.
    ''' </summary>
    Private Sub SvuotaGriglia()
        CelleReportGrid = New DictionaryX(Of RowColCoordinate, Cell)(IEC_RowColCoordinate)
        RigheGrid = New DictionaryXSequential(Of Integer, RigaGrid)(EqualityComparer(Of Integer).Default)
        ColonneGrid = New DictionaryXSequential(Of Integer, ColonnaGrid)(EqualityComparer(Of Integer).Default)
        BlockIdentifiersRiga = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        BlockIdentifiersColonna = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        BlockIdentifiersPerTotaliRiga = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        BlockIdentifiersPerTotaliColonna = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        BlockIdentifiersRigaPerHeaders = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        BlockIdentifiersColonnaPerHeaders = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        BlockIdentifiersRigaPerHeaders_SectionsVert = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        BlockIdentifiersColonnaPerHeaders_SectionsHoriz = New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
    End Sub

    ''' <summary>
    ''' Creates the serialized placement lists of the engine that are still missing, empty, so the
    ''' engine can read them before the designer has ever placed a field.
    ''' </summary>
    Private Sub InizializzaListeDisposizione()
        With ReportGridEngine
            If .OggettiFieldReport Is Nothing Then .OggettiFieldReport = New DictionaryX(Of String, ReportField)(StringComparer.InvariantCultureIgnoreCase)
            If .OggettiFieldReportDimensionsInusate Is Nothing Then .OggettiFieldReportDimensionsInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)(.OggettiFieldReport)
            If .OggettiFieldReportMeasuresInusate Is Nothing Then .OggettiFieldReportMeasuresInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldMeasure)(.OggettiFieldReport)
            If .OggettiFieldGridFunctionInusate Is Nothing Then .OggettiFieldGridFunctionInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldGridFunction)(.OggettiFieldReport)
            If .OggettiFieldReportValueStacksInusate Is Nothing Then .OggettiFieldReportValueStacksInusate = New SequentialSubsetOfDictionaryX(Of String, ReportField, FieldStack)(.OggettiFieldReport)
            If .OggettiFieldReportUsati Is Nothing Then .OggettiFieldReportUsati = New SubsetOfDictionaryX(Of String, ReportField)(.OggettiFieldReport)
            If .OggettiMisureReportGridFieldUsatiInReport Is Nothing Then .OggettiMisureReportGridFieldUsatiInReport = New SequentialSubsetOfDictionaryX(Of String, ReportField)(.OggettiFieldReport)
            If .OggettiFieldReportCross Is Nothing Then .OggettiFieldReportCross = New SequentialSubsetOfDictionaryX(Of String, ReportField)(.OggettiFieldReport)
            If .OggettiFieldReportDimensionRigaSezionanti_Orig Is Nothing Then .OggettiFieldReportDimensionRigaSezionanti_Orig = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)(.OggettiFieldReport)
            If .OggettiFieldReportDimensionColonnaSezionanti_Orig Is Nothing Then .OggettiFieldReportDimensionColonnaSezionanti_Orig = New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)(.OggettiFieldReport)
            If .OggettiFieldReportRiga_Orig Is Nothing Then .OggettiFieldReportRiga_Orig = New SequentialSubsetOfDictionaryX(Of String, ReportField)(.OggettiFieldReport)
            If .OggettiFieldReportColonna_Orig Is Nothing Then .OggettiFieldReportColonna_Orig = New SequentialSubsetOfDictionaryX(Of String, ReportField)(.OggettiFieldReport)
        End With
    End Sub

    ''' <summary>
    ''' Places every unused dimension and measure as a column of a plain table: one row per
    ''' distinct combination of the dimensions, then one column per measure.
    ''' </summary>
    Public Sub DisponiComeTabellaDati()
        InizializzaListeDisposizione()
        With ReportGridEngine
            For Each RFD As ReportFieldDimension In New List(Of ReportFieldDimension)(.OggettiFieldReportDimensionsInusate.OrderedSequence)
                PosizionaInColonne(RFD)
                .OggettiFieldReportDimensionsInusate.Remove(RFD.KeyName)
            Next
            For Each RFM As ReportFieldMeasure In New List(Of ReportFieldMeasure)(.OggettiFieldReportMeasuresInusate.OrderedSequence)
                PosizionaInColonne(RFM)
                If Not .OggettiMisureReportGridFieldUsatiInReport.ContainsKey(RFM.KeyName) Then .OggettiMisureReportGridFieldUsatiInReport.AddSeq(RFM.KeyName)
                .OggettiFieldReportMeasuresInusate.Remove(RFM.KeyName)
            Next
        End With
    End Sub

    Private Sub PosizionaInColonne(ByVal RF As ReportField)
        With ReportGridEngine
            RF.DisposizioneReportField = DisposizioneReportField.Colonna
            If Not .OggettiFieldReportUsati.ContainsKey(RF.KeyName) Then .OggettiFieldReportUsati.Add(RF.KeyName)
            If Not .OggettiFieldReportColonna_Orig.ContainsKey(RF.KeyName) Then .OggettiFieldReportColonna_Orig.AddSeq(RF.KeyName)
        End With
    End Sub

#End Region

#Region "Backup / Restore"

    Public Overrides Sub Backup()
        MyBase.Backup()
        If ReportGridEngine IsNot Nothing Then ReportGridEngine.Backup_ReportGridEngine()
        If ReportGridPreferences IsNot Nothing Then ReportGridPreferences.Backup_ReportGridPreferences()
        If ReportGridStyles IsNot Nothing Then ReportGridStyles.Backup()
        For Each Lista As SortedListX(Of BlockIdentifier, BloccoReport) In ListeBlockIdentifiers()
            If Lista IsNot Nothing Then Lista.Backup_SortedListX()
        Next
        ' Cells store the indexes of their block identifiers, so the lists must be complete here.
        If CelleReportGrid IsNot Nothing Then CelleReportGrid.Backup_DictionaryX()
        If RigheGrid IsNot Nothing Then RigheGrid.Backup_DictionaryXSequential()
        If ColonneGrid IsNot Nothing Then ColonneGrid.Backup_DictionaryXSequential()
    End Sub

    ''' <summary>
    ''' Preferences and styles come back before the engine, whose fields read the alarm collection;
    ''' block identifiers before the cells, which look them up by index. The styles of the cells
    ''' are then set again with the stored row heights and column widths.
    ''' </summary>
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim Links As RuntimeLinks_ReportGridVisual = DirectCast(RuntimeLinks, RuntimeLinks_ReportGridVisual)
        With Links
            MyBase.Restore(MessagingSystem, New RuntimeLinks_ObjectInReportDocument(.ReportDocument, .TreeNodesAssociated_ObjectInReportDocument))
            If ReportGridPreferences IsNot Nothing Then ReportGridPreferences.Restore_ReportGridPreferences(MessagingSystem, New RuntimeLinks_ReportGridPreferences(Me))
            If ReportGridStyles IsNot Nothing Then ReportGridStyles.Restore(MessagingSystem, New RuntimeLinks_ReportGridStyles(Me))
            If ReportGridEngine IsNot Nothing Then
                InizializzaListeDisposizione()
                ReportGridEngine.Restore_ReportGridEngine(MessagingSystem, New RuntimeLinks_ReportGridEngine(Me, .TreeNodesAssociated_DBObjectVirtual, .TreeNodesAssociated_DBObjectVirtualWithETL))
            End If
        End With
        If CelleReportGrid Is Nothing Then SvuotaGriglia()
        For Each Lista As SortedListX(Of BlockIdentifier, BloccoReport) In ListeBlockIdentifiers()
            If Lista IsNot Nothing Then Lista.Restore_SortedListX(MessagingSystem, New RuntimeLinks_SortedListX_keyValue(New RuntimeLinks_BlockIdentifier(Me), Nothing))
        Next
        CelleReportGrid.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_Cell(Me), Nothing)
        RigheGrid.Restore_DictionaryXSequential(MessagingSystem, DirectCast(Nothing, Object))
        ColonneGrid.Restore_DictionaryXSequential(MessagingSystem, DirectCast(Nothing, Object))
        AssegnaCelleAiField()
        If ReportGridEngine IsNot Nothing AndAlso ReportGridStyles IsNot Nothing Then
            GeneraAssociazioneUserNameKeyNameOggettiFieldReport()
            Update_ReportGrid(MessagingSystem, False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, False, Nothing)
        End If
    End Sub

    Public Overrides ReadOnly Property RestoreLinksType() As Type
        Get
            Return GetType(RuntimeLinks_ReportGridVisual)
        End Get
    End Property

    Private Function ListeBlockIdentifiers() As SortedListX(Of BlockIdentifier, BloccoReport)()
        Return New SortedListX(Of BlockIdentifier, BloccoReport)() {BlockIdentifiersRiga, BlockIdentifiersColonna, BlockIdentifiersPerTotaliRiga, BlockIdentifiersPerTotaliColonna, _
                                                                    BlockIdentifiersRigaPerHeaders, BlockIdentifiersColonnaPerHeaders, BlockIdentifiersRigaPerHeaders_SectionsVert, BlockIdentifiersColonnaPerHeaders_SectionsHoriz}
    End Function

#End Region

#Region "Rigenerazione"

    Public Sub GeneraAssociazioneUserNameKeyNameOggettiFieldReport()
        AssociazioneUserNamesKeys = New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
        If ReportGridEngine.OggettiFieldReport Is Nothing Then Exit Sub
        For Each RF As ReportField In ReportGridEngine.OggettiFieldReport.Values
            If RF.UserName IsNot Nothing AndAlso Not AssociazioneUserNamesKeys.ContainsKey(RF.UserName) Then AssociazioneUserNamesKeys.Add(RF.UserName, RF.KeyName)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds every cell from the data source: the placement is taken from the grid designer
    ''' when it is open, the engine reads the records (from the stored repository with
    ''' UseRecordInRepositoryToRegenerate) and lays out the final blocks. Row heights stored in
    ''' block identifiers equal to the previous ones are kept, and so are column widths the user
    ''' set (LarghezzeImpostateAMano); the others are measured. Grid functions, styles and sizes
    ''' are then computed and the linked charts and gauges updated.
    ''' </summary>
    Public Sub RegenerationReportGrid(ByVal MessagingSystem As MessagingSystem, Optional ByVal QueryParametersOverride As ListX(Of QueryParameter) = Nothing, Optional ByVal UseRecordInRepositoryToRegenerate As Boolean = False)
        If SliceAndDiceForm IsNot Nothing AndAlso Not SliceAndDiceForm.IsDisposed Then
            ReportGridEngine.AcquisisciSerializzabiliDaInterfaccia(MessagingSystem, SliceAndDiceForm.ReportGridDesignerControl1)
        End If
        InizializzaListeDisposizione()
        If Not UseRecordInRepositoryToRegenerate Then
            If Not ReportGridEngine.DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystem) Then Exit Sub
        End If

        Dim NewSetOfCells As New DictionaryX(Of RowColCoordinate, Cell)(IEC_RowColCoordinate)
        Dim NewBlockIdentifiersRiga As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        Dim NewBlockIdentifiersColonna As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        Dim NewBlockIdentifiersPerTotaliRiga As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        Dim NewBlockIdentifiersPerTotaliColonna As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        Dim NewBlockIdentifiersRigaPerHeaders As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        Dim NewBlockIdentifiersColonnaPerHeaders As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        Dim NewBlockIdentifiersRigaPerHeaders_SectionsVert As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)
        Dim NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As New SortedListX(Of BlockIdentifier, BloccoReport)(CBlockIdentifier)

        Try
            MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow("Generating " & UserName_ObjectInReportDocument & "...")
            With ReportGridEngine
                .CreaRuntimeDaSerializzabili()
                .ImpostazioneInizialeReportFields(MessagingSystem)
                .GeneraSequenzaDiCombinazioniStratificanti(MessagingSystem)
                With ReportGridPreferences
                    ReportGridEngine.LetturaDaDatabase_GenerazioneCellePerReportGrid(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, _
                                                                                    NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                                                                                    NewBlockIdentifiersRigaPerHeaders, NewBlockIdentifiersColonnaPerHeaders, _
                                                                                    NewBlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz, _
                                                                                    .ReadIsBounded, .ReadBound, .ReadRandom, .SamplingRate, QueryParametersOverride, UseRecordInRepositoryToRegenerate)
                End With
            End With

            Dim LarghezzeTenute As HashSet(Of BlockIdentifier) = LarghezzeImpostateAMano(MessagingSystem)
            RiprendiMisureMemorizzate(BlockIdentifiersRiga, NewBlockIdentifiersRiga, LarghezzeTenute)
            RiprendiMisureMemorizzate(BlockIdentifiersColonna, NewBlockIdentifiersColonna, LarghezzeTenute)
            RiprendiMisureMemorizzate(BlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliRiga, LarghezzeTenute)
            RiprendiMisureMemorizzate(BlockIdentifiersPerTotaliColonna, NewBlockIdentifiersPerTotaliColonna, LarghezzeTenute)
            RiprendiMisureMemorizzate(BlockIdentifiersRigaPerHeaders, NewBlockIdentifiersRigaPerHeaders, LarghezzeTenute)
            RiprendiMisureMemorizzate(BlockIdentifiersColonnaPerHeaders, NewBlockIdentifiersColonnaPerHeaders, LarghezzeTenute)
            RiprendiMisureMemorizzate(BlockIdentifiersRigaPerHeaders_SectionsVert, NewBlockIdentifiersRigaPerHeaders_SectionsVert, LarghezzeTenute)
            RiprendiMisureMemorizzate(BlockIdentifiersColonnaPerHeaders_SectionsHoriz, NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz, LarghezzeTenute)

            CelleReportGrid = NewSetOfCells
            BlockIdentifiersRiga = NewBlockIdentifiersRiga
            BlockIdentifiersColonna = NewBlockIdentifiersColonna
            BlockIdentifiersPerTotaliRiga = NewBlockIdentifiersPerTotaliRiga
            BlockIdentifiersPerTotaliColonna = NewBlockIdentifiersPerTotaliColonna
            BlockIdentifiersRigaPerHeaders = NewBlockIdentifiersRigaPerHeaders
            BlockIdentifiersColonnaPerHeaders = NewBlockIdentifiersColonnaPerHeaders
            BlockIdentifiersRigaPerHeaders_SectionsVert = NewBlockIdentifiersRigaPerHeaders_SectionsVert
            BlockIdentifiersColonnaPerHeaders_SectionsHoriz = NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz

            RicreaRigheEColonne(MessagingSystem)
            AssegnaCelleAiField()
            CalcolaGridFunctions(MessagingSystem)
            Update_ReportGrid(MessagingSystem, False, WidthProcessing.Standard, HeightProcessing.Standard, False, False, False, False, Nothing)
            AggiornaOggettiCollegati(MessagingSystem)
            StatusChanged = True
        Finally
            MessagingSystem.WaitCursorClose()
        End Try
    End Sub

    ''' <summary>
    ''' A new block identifier equal to an old one takes the sizes and chart settings the old one
    ''' stored; the column width only when the old one is among LarghezzeTenute, else its column is
    ''' fitted to the new contents.
    ''' </summary>
    Private Sub RiprendiMisureMemorizzate(ByVal Vecchi As SortedListX(Of BlockIdentifier, BloccoReport), ByVal Nuovi As SortedListX(Of BlockIdentifier, BloccoReport), ByVal LarghezzeTenute As HashSet(Of BlockIdentifier))
        If Vecchi Is Nothing OrElse Vecchi.Count = 0 Then Exit Sub
        For Each Nuovo As BlockIdentifier In Nuovi.Keys
            Dim Indice As Integer = Vecchi.IndexOfKey(Nuovo)
            If Indice < 0 Then Continue For
            With Vecchi.Keys(Indice)
                Nuovo.Altezza_BlockIdentifierRiga = .Altezza_BlockIdentifierRiga
                If LarghezzeTenute.Contains(Vecchi.Keys(Indice)) Then Nuovo.Larghezza_BlockIdentifierColonna = .Larghezza_BlockIdentifierColonna
                Nuovo.RowBlockSpacing = .RowBlockSpacing
                Nuovo.ColBlockSpacing = .ColBlockSpacing
                If Nuovo.SettingsForLabelChart Is Nothing Then Nuovo.SettingsForLabelChart = .SettingsForLabelChart
            End With
        Next
    End Sub

    ''' <summary>
    ''' The block identifier in which Cell.StoreRowAndColumnSizesInBlockIdentifiers keeps the width
    ''' of the cell's column; Nothing for the roles that keep none there.
    ''' </summary>
    Private Shared Function BlockIdentifierDellaLarghezza(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell) As BlockIdentifier
        With Cell
            Select Case .PositionRoleDaCellRole_Compute(MessagingSystem)
                Case PositionRole.ColumnCell, PositionRole.MeasureOnTwoAxes
                    Return .BlockIdentifierColonna
                Case PositionRole.TotalLabelOnColumnCell, PositionRole.TotalLabelOnTwoAxes
                    Return .BlockIdentifierPerTotaleColonna
                Case PositionRole.TitleVerticalRowCell
                    Return .BlockIdentifierColonnaHeader
                Case PositionRole.TitleSectionHoriz
                    Return .BlockIdentifierColonnaHeaderSectionHoriz
            End Select
        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' The column of the cells that keep their width in each block identifier. A block stands for
    ''' several columns when it holds more than one measure, or when it is the grand total under
    ''' every column of a data table; the width it keeps is then only the one stored last, and it
    ''' maps to Nothing.
    ''' </summary>
    Private Function ColonnaDiOgniBlockIdentifier(ByVal MessagingSystem As MessagingSystem) As Dictionary(Of BlockIdentifier, ColonnaGrid)
        Dim Colonne As New Dictionary(Of BlockIdentifier, ColonnaGrid)
        For Each Cell As Cell In CelleReportGrid.Values
            Dim BlockIdentifier As BlockIdentifier = BlockIdentifierDellaLarghezza(MessagingSystem, Cell)
            If BlockIdentifier Is Nothing Then Continue For
            Dim Colonna As ColonnaGrid = Nothing
            If Not Colonne.TryGetValue(BlockIdentifier, Colonna) Then
                Colonne.Add(BlockIdentifier, Cell.ColonnaGrid())
            ElseIf Colonna IsNot Cell.ColonnaGrid() Then
                Colonne(BlockIdentifier) = Nothing
            End If
        Next
        Return Colonne
    End Function

    ''' <summary>
    ''' The block identifiers of the current cells whose width the next generation keeps: those of
    ''' one column that is not as wide as its contents measure (Update_ReportGrid fitting it), so
    ''' whose width the user set: a dragged column edge, columns made as wide as one of them. A
    ''' width measured from the contents is measured again on the new contents.
    ''' </summary>
    Private Function LarghezzeImpostateAMano(ByVal MessagingSystem As MessagingSystem) As HashSet(Of BlockIdentifier)
        Dim Tenute As New HashSet(Of BlockIdentifier)
        If CelleReportGrid.Count = 0 Then Return Tenute
        Dim LarghezzeMisurate As New Dictionary(Of ColonnaGrid, Integer)
        For Each Cell As Cell In CelleReportGrid.Values
            With Cell
                If .CellRole = CellRole.RowSpace OrElse .CellRole = CellRole.ColSpace OrElse .DrawStyleUsato Is Nothing Then Continue For
                Try
                    Dim Larghezza As Integer = Math.Min(.DrawStyleUsato.CellBorderSize + .DrawStyleUsato.CellPaddingLeft + .NecessaryWidth(MessagingSystem) + .DrawStyleUsato.CellPaddingRight + .DrawStyleUsato.CellBorderSize, _
                                                        ReportDocument.ReportPageSettings.SizeAreaTraMargini.Width - 10)
                    Dim Massima As Integer = 0
                    LarghezzeMisurate.TryGetValue(.ColonnaGrid(), Massima)
                    LarghezzeMisurate(.ColonnaGrid()) = Math.Max(Massima, Larghezza)
                Catch ex As Exception
                    ' A cell that can no longer be measured leaves its column to be fitted anew.
                End Try
            End With
        Next
        For Each Coppia As KeyValuePair(Of BlockIdentifier, ColonnaGrid) In ColonnaDiOgniBlockIdentifier(MessagingSystem)
            Dim Misurata As Integer
            If Coppia.Value IsNot Nothing AndAlso LarghezzeMisurate.TryGetValue(Coppia.Value, Misurata) AndAlso Coppia.Value.LarghezzaMax <> Misurata Then Tenute.Add(Coppia.Key)
        Next
        Return Tenute
    End Function

    ''' <summary>
    ''' One row and one column for every index up to the largest used by a cell. A row or column
    ''' takes the largest size stored in the block identifiers of its cells (a width only from a
    ''' block of that one column); one with no stored size is measured (NeedsRemeasure). Spacer
    ''' rows and columns take the block spacing of the preferences when nothing is stored.
    ''' </summary>
    Private Sub RicreaRigheEColonne(ByVal MessagingSystem As MessagingSystem)
        Dim MaxRow As Integer = -1
        Dim MaxCol As Integer = -1
        For Each Coordinata As RowColCoordinate In CelleReportGrid.Keys
            MaxRow = Math.Max(MaxRow, Coordinata.Row)
            MaxCol = Math.Max(MaxCol, Coordinata.Col)
        Next
        RigheGrid = New DictionaryXSequential(Of Integer, RigaGrid)(EqualityComparer(Of Integer).Default)
        For R As Integer = 0 To MaxRow
            Dim RigaGrid As New RigaGrid(R)
            RigaGrid.NeedsRemeasure = True
            RigheGrid.AddSeq(R, RigaGrid)
        Next
        ColonneGrid = New DictionaryXSequential(Of Integer, ColonnaGrid)(EqualityComparer(Of Integer).Default)
        For C As Integer = 0 To MaxCol
            Dim ColonnaGrid As New ColonnaGrid(C)
            ColonnaGrid.NeedsRemeasure = True
            ColonneGrid.AddSeq(C, ColonnaGrid)
        Next
        Dim ColonneDeiBlocchi As Dictionary(Of BlockIdentifier, ColonnaGrid) = ColonnaDiOgniBlockIdentifier(MessagingSystem)
        For Each Cell As Cell In CelleReportGrid.Values
            With Cell
                Dim Altezza As Integer = 0
                Dim Larghezza As Integer = 0
                Select Case .PositionRoleDaCellRole_Compute(MessagingSystem)
                    Case PositionRole.RowCell
                        If .BlockIdentifierRiga IsNot Nothing Then Altezza = .BlockIdentifierRiga.Altezza_BlockIdentifierRiga
                    Case PositionRole.MeasureOnTwoAxes
                        If .BlockIdentifierRiga IsNot Nothing Then Altezza = .BlockIdentifierRiga.Altezza_BlockIdentifierRiga
                    Case PositionRole.TotalLabelOnRowCell
                        If .BlockIdentifierPerTotaleRiga IsNot Nothing Then Altezza = .BlockIdentifierPerTotaleRiga.Altezza_BlockIdentifierRiga
                    Case PositionRole.TotalLabelOnTwoAxes
                        If .BlockIdentifierPerTotaleRiga IsNot Nothing Then Altezza = .BlockIdentifierPerTotaleRiga.Altezza_BlockIdentifierRiga
                    Case PositionRole.TitleHorizontalColumnCell
                        If .BlockIdentifierRigaHeader IsNot Nothing Then Altezza = .BlockIdentifierRigaHeader.Altezza_BlockIdentifierRiga
                    Case PositionRole.TitleSectionVert
                        If .BlockIdentifierRigaHeaderSectionVert IsNot Nothing Then Altezza = .BlockIdentifierRigaHeaderSectionVert.Altezza_BlockIdentifierRiga
                    Case PositionRole.RowSpacing
                        Altezza = If(.BlockIdentifierRiga_Spacing IsNot Nothing AndAlso .BlockIdentifierRiga_Spacing.RowBlockSpacing > 0, .BlockIdentifierRiga_Spacing.RowBlockSpacing, ReportGridPreferences.BlockRowSpacing)
                    Case PositionRole.ColSpacing
                        Larghezza = If(.BlockIdentifierColonna_Spacing IsNot Nothing AndAlso .BlockIdentifierColonna_Spacing.ColBlockSpacing > 0, .BlockIdentifierColonna_Spacing.ColBlockSpacing, ReportGridPreferences.BlockColSpacing)
                End Select
                Dim BlockIdentifierLarghezza As BlockIdentifier = BlockIdentifierDellaLarghezza(MessagingSystem, Cell)
                If BlockIdentifierLarghezza IsNot Nothing AndAlso ColonneDeiBlocchi(BlockIdentifierLarghezza) IsNot Nothing Then Larghezza = BlockIdentifierLarghezza.Larghezza_BlockIdentifierColonna
                If Altezza > 0 Then
                    With .RigaGrid()
                        .AltezzaMax = Math.Max(.AltezzaMax, Altezza)
                        .NeedsRemeasure = False
                    End With
                End If
                If Larghezza > 0 Then
                    With .ColonnaGrid()
                        .LarghezzaMax = Math.Max(.LarghezzaMax, Larghezza)
                        .NeedsRemeasure = False
                    End With
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Fills the header and value cell lists of every field (the value cells of a stack member
    ''' also go to the stack) and the cell lists of the totals.
    ''' </summary>
    Private Sub AssegnaCelleAiField()
        If ReportGridEngine Is Nothing OrElse ReportGridEngine.OggettiFieldReport Is Nothing Then Exit Sub
        For Each RF As ReportField In ReportGridEngine.OggettiFieldReport.Values
            RF.CelleHeader = New SubsetOfDictionaryX(Of RowColCoordinate, Cell)(CelleReportGrid)
            RF.CelleValue = New SubsetOfDictionaryX(Of RowColCoordinate, Cell)(CelleReportGrid)
            Select Case RF.TipoReportField
                Case TipoReportField.Measure
                    With CType(RF, ReportFieldMeasure)
                        If .TotalForMeasures IsNot Nothing Then
                            For Each TFM As TotalForMeasure In .TotalForMeasures.OrderedSequence
                                TFM.CelleTotali = New SubsetOfDictionaryX(Of RowColCoordinate, Cell)(CelleReportGrid)
                            Next
                        End If
                    End With
                Case TipoReportField.GridFunction
                    With CType(RF, ReportFieldGridFunction)
                        If .TotalForGridFunctions IsNot Nothing Then
                            For Each TFG As TotalForGridFunction In .TotalForGridFunctions.OrderedSequence
                                TFG.CelleTotali = New SubsetOfDictionaryX(Of RowColCoordinate, Cell)(CelleReportGrid)
                            Next
                        End If
                    End With
            End Select
        Next
        For Each Coordinata As RowColCoordinate In CelleReportGrid.Keys
            Dim Cell As Cell = CelleReportGrid(Coordinata)
            With Cell
                If .ReportField Is Nothing Then Continue For
                If .CellValueType = CellValueType.ReportFieldHeader Then
                    .ReportField.CelleHeader.Add(Coordinata)
                ElseIf .TotalForMeasure IsNot Nothing Then
                    If .CellValueType <> CellValueType.TotalName AndAlso .TotalForMeasure.CelleTotali IsNot Nothing Then .TotalForMeasure.CelleTotali.Add(Coordinata)
                ElseIf .TotalForGridFunction IsNot Nothing Then
                    If .CellValueType <> CellValueType.TotalNameGridFunction AndAlso .TotalForGridFunction.CelleTotali IsNot Nothing Then .TotalForGridFunction.CelleTotali.Add(Coordinata)
                Else
                    .ReportField.CelleValue.Add(Coordinata)
                    If .ReportFieldStack IsNot Nothing AndAlso .ReportFieldStack.CelleValue IsNot Nothing AndAlso Not .ReportFieldStack.CelleValue.ContainsKey(Coordinata) Then .ReportFieldStack.CelleValue.Add(Coordinata)
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' The adjacent equal cells of each dimension that asks for it (UnifyAdjacentCellsWithEqualValues)
    ''' are fused into one; the cells of the other dimensions are left apart. Fusions are not
    ''' saved: the grid makes them again whenever it is updated (generated, restored, restyled).
    ''' </summary>
    Private Sub FusioniCelleUguali(ByVal MessagingSystem As MessagingSystem)
        If ReportGridEngine Is Nothing OrElse ReportGridEngine.OggettiFieldReport Is Nothing Then Exit Sub
        For Each RF As ReportField In ReportGridEngine.OggettiFieldReport.Values
            If RF.TipoReportField <> TipoReportField.Dimension Then Continue For
            If RF.UnifyAdjacentCellsWithEqualValues Then DirectCast(RF, ReportFieldDimension).CreaFusione(MessagingSystem) Else DirectCast(RF, ReportFieldDimension).ResetFusione()
        Next
    End Sub

    Private Sub CalcolaGridFunctions(ByVal MessagingSystem As MessagingSystem)
        For Each KeyName As String In ReportGridEngine.OggettiFieldReportUsati.Keys
            Dim RF As ReportField = ReportGridEngine.OggettiFieldReportUsati.ValueFromKey(KeyName)
            If RF.TipoReportField = TipoReportField.GridFunction Then
                Try
                    CType(RF, ReportFieldGridFunction).CalcoloFunzioniSuCelleValueECelleTotali(MessagingSystem)
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText(RF.UserName & ": " & ExpandException(ex))
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Charts linked to this grid are redrawn from the new cells; gauges linked to its cells are
    ''' relinked and redrawn.
    ''' </summary>
    Private Sub AggiornaOggettiCollegati(ByVal MessagingSystem As MessagingSystem)
        If ReportDocument Is Nothing OrElse ReportDocument.ListOfObjectInReportDocument Is Nothing Then Exit Sub
        Dim Gauges As New List(Of MultiGauge)
        For Each Oggetto As ObjectInReportDocument In ReportDocument.ListOfObjectInReportDocument.OrderedSequence
            Try
                If TypeOf Oggetto Is MultichartLinkedToGrid Then
                    With DirectCast(Oggetto, MultichartLinkedToGrid)
                        If .ReportGridVisual Is Me Then .Update_MultichartLinkedToGrid(MessagingSystem, True, False, False, 0, True, True, True)
                    End With
                ElseIf TypeOf Oggetto Is MultiGauge Then
                    If DirectCast(Oggetto, MultiGauge).AlmenoUnaScalaUsaObjectInReportDocumentReportGridVisualLinkata(Me) Then Gauges.Add(DirectCast(Oggetto, MultiGauge))
                End If
            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText(Oggetto.UserName_ObjectInReportDocument & ": " & ExpandException(ex))
            End Try
        Next
        If Gauges.Count > 0 Then ReportDocument.RigeneraMultiGaugeInLista(MessagingSystem, Gauges)
    End Sub

#End Region

#Region "Stili e misure"

    ''' <summary>
    ''' Maps the processing asked by the callers to the three the cells handle: Standard and the
    ''' "keep the starting size" modes keep the current size of every row and column (Fixed),
    ''' adapting keeps the contents measured last and only grows (Restrictive), remeasuring grows
    ''' to the contents (Expandable). A row or column flagged NeedsRemeasure is always measured.
    ''' </summary>
    Private Shared Function WidthProcessingDiCella(ByVal WidthProcessing As WidthProcessing) As WidthProcessing
        Select Case WidthProcessing
            Case WidthProcessing.Fixed, WidthProcessing.Standard, WidthProcessing.OkeepTheStartingWidth, WidthProcessing.KeepFrameWidthRecomputeInternal
                Return WidthProcessing.Fixed
            Case WidthProcessing.Restrictive, WidthProcessing.Adapt_ToKeepGraphicMeasureInGrid
                Return WidthProcessing.Restrictive
            Case Else
                Return WidthProcessing.Expandable
        End Select
    End Function

    Private Shared Function HeightProcessingDiCella(ByVal HeightProcessing As HeightProcessing) As HeightProcessing
        Select Case HeightProcessing
            Case HeightProcessing.Fixed, HeightProcessing.Standard, HeightProcessing.OKeepTheStartingHeight, HeightProcessing.KeepFrameHeightRecomputeInternal
                Return HeightProcessing.Fixed
            Case HeightProcessing.Restrictive, HeightProcessing.Adapt_ToKeepGraphicMeasureInGrid
                Return HeightProcessing.Restrictive
            Case Else
                Return HeightProcessing.Expandable
        End Select
    End Function

    ''' <summary>
    ''' Fuses the equal adjacent cells of the dimensions that ask for it, sets the active alarm and
    ''' the style of every cell, measures rows and columns and stores the sizes in the block
    ''' identifiers. RefitColonne / RefitRighe measure again the columns / rows
    ''' of ReportFieldCorrente's cells (of every cell when it is Nothing); ColonneComeLaPiuLarga /
    ''' RigheComeLaPiuAlta then give all of them the largest size; ReimpostaSpaziTraBlocchi gives
    ''' the spacer rows and columns the block spacing of the preferences again.
    ''' </summary>
    Public Sub Update_ReportGrid(ByVal MessagingSystem As MessagingSystem, _
                                 ByVal ReimpostaSpaziTraBlocchi As Boolean, _
                                 ByVal WidthProcessing As WidthProcessing, _
                                 ByVal HeightProcessing As HeightProcessing, _
                                 ByVal RefitColonne As Boolean, _
                                 ByVal RefitRighe As Boolean, _
                                 ByVal ColonneComeLaPiuLarga As Boolean, _
                                 ByVal RigheComeLaPiuAlta As Boolean, _
                                 ByVal ReportFieldCorrente As ReportField)
        If CelleReportGrid Is Nothing OrElse RigheGrid Is Nothing OrElse ColonneGrid Is Nothing Then Exit Sub
        FusioniCelleUguali(MessagingSystem)
        Dim WidthProcessingCelle As WidthProcessing = WidthProcessingDiCella(WidthProcessing)
        Dim HeightProcessingCelle As HeightProcessing = HeightProcessingDiCella(HeightProcessing)

        Dim RigheInteressate As New Dictionary(Of Integer, RigaGrid)
        Dim ColonneInteressate As New Dictionary(Of Integer, ColonnaGrid)
        For Each Cell As Cell In CelleReportGrid.Values
            If ReportFieldCorrente Is Nothing OrElse Cell.ReportField Is ReportFieldCorrente Then
                If Not RigheInteressate.ContainsKey(Cell.RowColCoordinate.Row) Then RigheInteressate.Add(Cell.RowColCoordinate.Row, Cell.RigaGrid())
                If Not ColonneInteressate.ContainsKey(Cell.RowColCoordinate.Col) Then ColonneInteressate.Add(Cell.RowColCoordinate.Col, Cell.ColonnaGrid())
            End If
        Next
        If RefitColonne Then
            For Each C As ColonnaGrid In ColonneInteressate.Values
                C.LarghezzaMax = 0
                C.NeedsRemeasure = True
            Next
        End If
        If RefitRighe Then
            For Each R As RigaGrid In RigheInteressate.Values
                R.AltezzaMax = 0
                R.NeedsRemeasure = True
            Next
        End If

        ApplicaSegnalatori(MessagingSystem)

        For Each Cell As Cell In CelleReportGrid.Values
            With Cell
                Select Case .CellRole
                    Case CellRole.RowSpacing
                        If ReimpostaSpaziTraBlocchi OrElse .RigaGrid().NeedsRemeasure Then .RigaGrid().AltezzaMax = ReportGridPreferences.BlockRowSpacing
                    Case CellRole.ColSpacing
                        If ReimpostaSpaziTraBlocchi OrElse .ColonnaGrid().NeedsRemeasure Then .ColonnaGrid().LarghezzaMax = ReportGridPreferences.BlockColSpacing
                End Select
            End With
        Next
        For Each Cell As Cell In CelleReportGrid.Values
            With Cell
                Try
                    .ImpostaStile(MessagingSystem)
                    If .CellRole <> CellRole.RowSpacing AndAlso .CellRole <> CellRole.ColSpacing Then
                        .ContributoCellaAlRefit_RowAndColumnMeasure(MessagingSystem, WidthProcessingCelle, HeightProcessingCelle)
                    End If
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText("Cell " & .RowColCoordinate.ToString & ": " & ExpandException(ex))
                End Try
            End With
        Next

        If ColonneComeLaPiuLarga AndAlso ColonneInteressate.Count > 0 Then
            Dim Massima As Integer = 0
            For Each C As ColonnaGrid In ColonneInteressate.Values
                Massima = Math.Max(Massima, C.LarghezzaMax)
            Next
            For Each C As ColonnaGrid In ColonneInteressate.Values
                C.LarghezzaMax = Massima
            Next
        End If
        If RigheComeLaPiuAlta AndAlso RigheInteressate.Count > 0 Then
            Dim Massima As Integer = 0
            For Each R As RigaGrid In RigheInteressate.Values
                Massima = Math.Max(Massima, R.AltezzaMax)
            Next
            For Each R As RigaGrid In RigheInteressate.Values
                R.AltezzaMax = Massima
            Next
        End If

        For Each R As RigaGrid In RigheGrid.OrderedSequence
            R.NeedsRemeasure = False
        Next
        For Each C As ColonnaGrid In ColonneGrid.OrderedSequence
            C.NeedsRemeasure = False
        Next
        For Each Cell As Cell In CelleReportGrid.Values
            Cell.StoreRowAndColumnSizesInBlockIdentifiers(MessagingSystem)
        Next
        Portions_Invalidate()
    End Sub

    ''' <summary>
    ''' The active alarm of a value cell is the first alarm of its field's hierarchy whose condition
    ''' holds for the cell; its alert image is prepared when it has one.
    ''' </summary>
    Private Sub ApplicaSegnalatori(ByVal MessagingSystem As MessagingSystem)
        For Each Cell As Cell In CelleReportGrid.Values
            Cell.AlarmInReportGridAttivo = Nothing
        Next
        If ReportGridEngine Is Nothing OrElse ReportGridEngine.OggettiFieldReport Is Nothing Then Exit Sub
        For Each RF As ReportField In ReportGridEngine.OggettiFieldReport.Values
            If Not RF.HaSegnalatoriSuValori() OrElse RF.CelleValue Is Nothing Then Continue For
            For Each Allarme As AlarmInReportGrid In RF.GerarchiaSegnalatori.OrderedSequence
                Dim Condizione As FunctionForGrid = Allarme.FunctionForGrid()
                If Condizione Is Nothing OrElse Allarme.AlarmEffect() Is Nothing Then Continue For
                Try
                    Condizione.CompileFunctionForGridIfNecessary(MessagingSystem)
                    If Condizione.MethodInfo Is Nothing Then Continue For
                    Dim ImmaginePreparata As Boolean = False
                    For Each Coordinata As RowColCoordinate In RF.CelleValue.Keys
                        Dim Cella As Cell = RF.CelleValue.ValueFromKey(Coordinata)
                        If Cella.AlarmInReportGridAttivo IsNot Nothing Then Continue For
                        Dim Risultato As Object = Condizione.MethodInfo.Invoke(Condizione.IstanzaClasse_FunctionForGrid, New Object() {MessagingSystem, Cella})
                        If TypeOf Risultato Is Boolean AndAlso CBool(Risultato) Then
                            If Not ImmaginePreparata AndAlso Allarme.AlarmEffect().ImageProperties IsNot Nothing Then
                                Allarme.PrepareAlertImage()
                                ImmaginePreparata = True
                            End If
                            Cella.AlarmInReportGridAttivo = Allarme
                        End If
                    Next
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText(RF.UserName & ", " & Allarme.UserName_AlarmInReportGrid & ": " & ExpandException(ex))
                End Try
            Next
        Next
    End Sub

#End Region

#Region "Drill"

    ''' <summary>
    ''' Includes again every dimension excluded from the block levels and expands every collapsed
    ''' value. In check mode it only tells whether there is anything to do.
    ''' </summary>
    Public Function DrillDown_All(ByVal CheckIfDrillDownPossible As Boolean) As Boolean
        Dim Fatto As Boolean
        For Each RFD As ReportFieldDimension In DimensioniUsate()
            If RFD.DimensionIsExcludedFromStratificators Then
                If CheckIfDrillDownPossible Then Return True
                RFD.DimensionIsExcludedFromStratificators = False
                Fatto = True
            End If
            If RFD.ListOfCollapsedValues IsNot Nothing AndAlso RFD.ListOfCollapsedValues.Count > 0 Then
                If CheckIfDrillDownPossible Then Return True
                RFD.ListOfCollapsedValues.Clear()
                Fatto = True
            End If
        Next
        Return Fatto
    End Function

    ''' <summary>
    ''' Keeps only the first dimension of each axis: all the following ones are excluded from the
    ''' block levels. In check mode it only tells whether any is still included.
    ''' </summary>
    Public Function RollUp_All(ByVal CheckIfRollUpPossible As Boolean) As Boolean
        Dim Fatto As Boolean
        If ReportGridEngine Is Nothing Then Return False
        For Each Asse As SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension) In New SequentialSubsetOfDictionaryX(Of String, ReportField, ReportFieldDimension)() {ReportGridEngine.OggettiDimensionsColonnaOSezioneVerticale_All, ReportGridEngine.OggettiDimensionsRigaOSezioneOrizzontale_All}
            If Asse Is Nothing Then Continue For
            For I As Integer = 1 To Asse.OrderedSequence.Count - 1
                Dim RFD As ReportFieldDimension = Asse.OrderedSequence(I)
                If Not RFD.DimensionIsExcludedFromStratificators Then
                    If CheckIfRollUpPossible Then Return True
                    RFD.DimensionIsExcludedFromStratificators = True
                    Fatto = True
                End If
            Next
        Next
        Return Fatto
    End Function

    Private Function DimensioniUsate() As List(Of ReportFieldDimension)
        Dim L As New List(Of ReportFieldDimension)
        If ReportGridEngine Is Nothing OrElse ReportGridEngine.OggettiFieldReportUsati Is Nothing Then Return L
        For Each KeyName As String In ReportGridEngine.OggettiFieldReportUsati.Keys
            Dim RF As ReportField = ReportGridEngine.OggettiFieldReportUsati.ValueFromKey(KeyName)
            If RF.TipoReportField = TipoReportField.Dimension Then L.Add(DirectCast(RF, ReportFieldDimension))
        Next
        Return L
    End Function

#End Region

#Region "Oggetti collegati"

    ''' <summary>
    ''' The scales of the gauges linked to cells of this grid lose their link.
    ''' </summary>
    Public Sub DetachMultigaugeAfferenti(ByVal MessagingSystem As MessagingSystem)
        For Each Oggetto As ObjectInReportDocument In ReportDocument.ListOfObjectInReportDocument.OrderedSequence
            If Not TypeOf Oggetto Is MultiGauge Then Continue For
            With DirectCast(Oggetto, MultiGauge)
                If Not .AlmenoUnaScalaUsaObjectInReportDocumentReportGridVisualLinkata(Me) Then Continue For
                For Each Layer As LayerGauge In .Layers
                    If TypeOf Layer Is ScalaGraduata Then
                        With DirectCast(Layer, ScalaGraduata)
                            If .LinkedCellInfo IsNot Nothing AndAlso .LinkedCellInfo.ReportGridVisual Is Me Then
                                .LinkedCellInfo = Nothing
                                .MinMaxComputedOnce = False
                            End If
                        End With
                    End If
                Next
                .Bitmap_Invalidate()
            End With
        Next
    End Sub

    ''' <summary>
    ''' Removes from the document the charts linked to this grid.
    ''' </summary>
    Public Sub DistruggiMultichartLinkedToGridsAssociati(ByVal MessagingSystem As MessagingSystem)
        Dim DaRimuovere As New List(Of MultichartLinkedToGrid)
        For Each Oggetto As ObjectInReportDocument In ReportDocument.ListOfObjectInReportDocument.OrderedSequence
            If TypeOf Oggetto Is MultichartLinkedToGrid AndAlso DirectCast(Oggetto, MultichartLinkedToGrid).ReportGridVisual Is Me Then DaRimuovere.Add(DirectCast(Oggetto, MultichartLinkedToGrid))
        Next
        For Each Multichart As MultichartLinkedToGrid In DaRimuovere
            Multichart.RimuoviOggetto(MessagingSystem)
        Next
    End Sub

#End Region

#Region "Editing, pagine e web"

    ''' <summary>
    ''' Opens the grid designer (Slice and Dice) of this grid, or brings it to front.
    ''' </summary>
    Public Overrides Sub EditOggetto(ByVal OwnerForm As System.Windows.Forms.Form, ByVal ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
        If SliceAndDiceForm Is Nothing OrElse SliceAndDiceForm.IsDisposed Then
            SliceAndDiceForm = New SliceAndDiceForm
            With SliceAndDiceForm
                .ReportGridVisual = Me
                .ObjectInReportDocument_RemoteNotificationStatusChanged = ObjectInReportDocument_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            SliceAndDiceForm.Activate()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The first portion is kept inside the margins only when it fits in them.
    ''' </summary>
    Public Overrides Sub Move(ByVal MessagingSystem As MessagingSystem, ByVal dX_Rescalato As Integer, ByVal dY_Rescalato As Integer)
        Dim PrimaPorzione As Rectangle = Rectangle.Empty
        If PortionsOfTheObjectForReportPages IsNot Nothing AndAlso PortionsOfTheObjectForReportPages.Count > 0 Then PrimaPorzione = PortionsOfTheObjectForReportPages.EstraiPrimoValue.ContainerRectangle
        Update_XY_PageRowCol(dX_Rescalato, dY_Rescalato, PrimaPorzione.Width, PrimaPorzione.Height, False)
    End Sub

    ''' <summary>
    ''' Lays the rows down from Y and the columns across from X, moving to the top (left) margin of
    ''' the next page row (column) when a row (column) would pass the bottom (right) margin; with
    ''' UniquePartition (web mode) everything stays on one page. Every page row and page column
    ''' reached gives one portion, with the handles of its rows and columns.
    ''' </summary>
    Public Overrides Sub Crea_Porzioni_Partizioni_Appigli(ByVal MessagingSystem As MessagingSystem, ByVal X As Integer, ByVal Y As Integer, ByVal UniquePartition As Boolean)
        PortionsOfTheObjectForReportPages = New DictionaryX(Of RowColCoordinate, PortionOfReportObject)(IEC_RowColCoordinate)
        Portions_NeedRecreation = False
        If RigheGrid Is Nothing OrElse ColonneGrid Is Nothing OrElse RigheGrid.OrderedSequence.Count = 0 OrElse ColonneGrid.OrderedSequence.Count = 0 Then Exit Sub

        Dim PartizioniRighe As New List(Of PartizioneRighe)
        Dim Corrente As PartizioneRighe = Nothing
        Dim YCorrente As Integer = Y
        With ReportDocument.ReportPageSettings
            For Each R As RigaGrid In RigheGrid.OrderedSequence
                If Corrente Is Nothing OrElse (Not UniquePartition AndAlso Corrente.RigheGridInPartizione.Count > 0 AndAlso YCorrente + R.AltezzaMax > .YMarginBottom) Then
                    If Corrente IsNot Nothing Then YCorrente = .YMarginTop
                    Corrente = New PartizioneRighe
                    Corrente.ReportGridVisual = Me
                    PartizioniRighe.Add(Corrente)
                End If
                R.YTop = YCorrente
                R.PartizioneRighe = Corrente
                Corrente.RigheGridInPartizione.Add(R)
                YCorrente += R.AltezzaMax + ReportGridStyles.RowSpacingCells
            Next
        End With

        Dim PartizioniColonne As New List(Of PartizioneColonne)
        Dim CorrenteC As PartizioneColonne = Nothing
        Dim XCorrente As Integer = X
        With ReportDocument.ReportPageSettings
            For Each C As ColonnaGrid In ColonneGrid.OrderedSequence
                If CorrenteC Is Nothing OrElse (Not UniquePartition AndAlso CorrenteC.ColonneGridInPartizione.Count > 0 AndAlso XCorrente + C.LarghezzaMax > .XMarginRight) Then
                    If CorrenteC IsNot Nothing Then XCorrente = .XMarginLeft
                    CorrenteC = New PartizioneColonne
                    CorrenteC.ReportGridVisual = Me
                    PartizioniColonne.Add(CorrenteC)
                End If
                C.XLeft = XCorrente
                C.PartizioneColonne = CorrenteC
                CorrenteC.ColonneGridInPartizione.Add(C)
                XCorrente += C.LarghezzaMax + ReportGridStyles.ColSpacingCells
            Next
        End With

        For Each PR As PartizioneRighe In PartizioniRighe
            PR.GeneraAppigliRighe()
        Next
        For Each PC As PartizioneColonne In PartizioniColonne
            PC.GeneraAppigliColonne()
        Next

        For I As Integer = 0 To PartizioniRighe.Count - 1
            For J As Integer = 0 To PartizioniColonne.Count - 1
                Dim Porzione As New PortionOfReportGridVisual(Me)
                With Porzione
                    .PartizioneRighe = PartizioniRighe(I)
                    .PartizioneColonne = PartizioniColonne(J)
                    .RowColCoordinateOfThePortion = New RowColCoordinate(PageRow + I, PageCol + J)
                    Dim PrimaRiga As RigaGrid = .PartizioneRighe.RigheGridInPartizione(0)
                    Dim UltimaRiga As RigaGrid = .PartizioneRighe.RigheGridInPartizione(.PartizioneRighe.RigheGridInPartizione.Count - 1)
                    Dim PrimaColonna As ColonnaGrid = .PartizioneColonne.ColonneGridInPartizione(0)
                    Dim UltimaColonna As ColonnaGrid = .PartizioneColonne.ColonneGridInPartizione(.PartizioneColonne.ColonneGridInPartizione.Count - 1)
                    .ContainerRectangle = Rectangle.FromLTRB(PrimaColonna.XLeft, PrimaRiga.YTop, UltimaColonna.XLeft + UltimaColonna.LarghezzaMax, UltimaRiga.YTop + UltimaRiga.AltezzaMax)
                    .CreazionePorzioniFusionOfCells()
                End With
                PortionsOfTheObjectForReportPages.Add(Porzione.RowColCoordinateOfThePortion, Porzione)
            Next
        Next
    End Sub

    ''' <summary>
    ''' As an HTML table at X, Y when the preferences ask for it, otherwise as an image of the
    ''' grid. The portions made for the page are dropped afterwards, so the editor lays them out
    ''' again for its own mode.
    ''' </summary>
    Public Overrides Sub PublishObject_OnWeb(ByVal MessagingSystem As MessagingSystem, ByVal WebDocument As WebDocument, ByVal EnableDrillDownFunctionality As Boolean, ByVal X As Integer, ByVal Y As Integer)
        Crea_Porzioni_Partizioni_Appigli(MessagingSystem, 0, 0, True)
        Try
            If PortionsOfTheObjectForReportPages.Count = 0 Then Exit Sub
            Dim Porzione As PortionOfReportGridVisual = DirectCast(PortionsOfTheObjectForReportPages.EstraiPrimoValue, PortionOfReportGridVisual)
            If ReportGridPreferences.RenderedAsTableOnWebReport Then
                Porzione.PubblicaCelle_TABLE(MessagingSystem, WebDocument, EnableDrillDownFunctionality, X, Y)
                Dim Area As New Rectangle(X, Y, Porzione.ContainerRectangle.Width, Porzione.ContainerRectangle.Height)
                If WebDocument.LastRectangleWritten.Bottom < Area.Bottom Then WebDocument.LastRectangleWritten = Area
            Else
                Dim Dimensioni As New Size(Math.Max(1, Porzione.ContainerRectangle.Right + 1), Math.Max(1, Porzione.ContainerRectangle.Bottom + 1))
                Dim Immagine As New Bitmap(Dimensioni.Width, Dimensioni.Height, Imaging.PixelFormat.Format32bppPArgb)
                Using g As Graphics = Graphics.FromImage(Immagine)
                    Porzione.DisegnaPorzione(MessagingSystem, g, True)
                End Using
                WebDocument.PublishBitmap(Immagine, New Point(X, Y), Dimensioni, KeyName_ObjectInReportDocument, False, Nothing, False, Nothing, 90, UserName_ObjectInReportDocument)
                Immagine.Dispose()
            End If
        Finally
            Portions_Invalidate()
        End Try
    End Sub

#End Region

End Class

Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Layout of one final block of a report grid, in grid rows and columns. The block's records are
''' split by the engine's final combinations: the column dimensions give the row blocks (one grid
''' row each, or one row per piled cross measure) and the row dimensions give the column blocks.
''' From the top-left corner (RowColCoordinateAssolutaBloccoVisualeCompleto) the block holds:
''' the vertical section headers (one row per level) and the horizontal section headers (one
''' column per level); then the row-dimension values across the column blocks, the row of field
''' names (when the block has a header), the rows of the row measures, the rows of the row blocks
''' and, at the bottom, one group of rows per vertical total level (a row of total names, then the
''' totals). Across, it holds the column-dimension values, the column measures, the column blocks
''' (row measures and cross measures) and, at the right, one group of columns per horizontal total
''' level (a column of total names, then the totals). Values and totals are written by
''' NodoBloccoOggettiFieldsMeasures; MisurazioneElementiBlocco must run first.
''' </summary>
Public Class LayoutBlocco

    Public BloccoReport As BloccoReport

    Public PossiedeHeaderDiBlocco As Boolean
    Public HaHeaderSezioniVerticali As Boolean
    Public HaHeaderSezioniOrizzontali As Boolean
    Public SegueNuovaSezioneOrizzontale As Boolean
    Public SegueNuovaSezioneVerticale As Boolean

    Public ListaBlocchiTotaliPerOggettiFieldReportDimensionColonna As List(Of BloccoReport)
    Public ListaBlocchiTotaliPerOggettiFieldReportDimensionRiga As List(Of BloccoReport)
    Public ListaBlocchiTotaliCrossCross As List(Of BloccoReport)
    Public StackBlocchiHeadersSezioniVerticali As Stack(Of BloccoReport)
    Public StackBlocchiHeadersSezioniOrizzontali As Stack(Of BloccoReport)

    Public RowColCoordinateSuGrigliaBlocchi As RowColCoordinate
    Public RowColCoordinateAssolutaBloccoVisualeCompleto As RowColCoordinate
    Public RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionRiga As RowColCoordinate
    Public RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionColonna As RowColCoordinate
    Public SizeBloccoVisualeCompleto As Size

#Region "Misure interne del blocco"
    Private BlocchiRiga As New List(Of BloccoReport)
    Private BlocchiColonna As New List(Of BloccoReport)
    ' The dimensions of the axis and, where the designer placed them among them, the spacers:
    ' a spacer takes a column (a row) of its own, with only its header cell.
    Private DimensioniColonna As New List(Of ReportField)
    Private DimensioniRiga As New List(Of ReportField)
    Private MisureColonna As New List(Of ReportField)
    Private MisureRiga As New List(Of ReportField)
    Private MisureCross As New List(Of ReportField)
    Private PileCross As Boolean
    ' Slots (one per measure or grid function, stacks expanded) and totals counts.
    Private SlotColonna, SlotRiga, SlotCross As Integer
    Private TotaliColonna, TotaliRiga, TotaliCross, MaxTotaliPerMisuraCross As Integer
    Private LivelliSezioniVerticali, LivelliSezioniOrizzontali As Integer
    Private LivelliTotaliVerticali, LivelliTotaliOrizzontali As Integer
    ' Sizes of the parts, in grid rows and columns.
    Private RigheHeader, RigheMisureRiga, AltezzaBloccoRiga, AltezzaLivelloTotali As Integer
    Private ColonneMisureColonna, LarghezzaBloccoColonna, LarghezzaLivelloTotali As Integer
    ' Absolute origin of the contents (below and right of the section headers).
    Private RigaContenuto, ColonnaContenuto As Integer
#End Region

#Region "Misurazione"

    ''' <summary>
    ''' Splits the block into row and column blocks (a block that has not read its records yet, the
    ''' root of an unstratified grid, reads them here with the given read settings), lists its
    ''' totals and section headers, and computes SizeBloccoVisualeCompleto. A block without records
    ''' measures 0 x 0 and gets no cells.
    ''' </summary>
    Public Sub MisurazioneElementiBlocco(ByVal MessagingSystem As MessagingSystem, ByVal ReadIsBounded As Boolean, ByVal ReadBound As Integer, ByVal ReadRandom As Boolean, ByVal SamplingRate As Integer, ByVal OverrideParameters As ListX(Of QueryParameter), ByVal UseRecordInRepositoryToRegenerate As Boolean)
        Dim Engine As ReportGridEngine = BloccoReport.ReportGridVisual.ReportGridEngine
        With BloccoReport
            .CombinazioneFieldsColonnaOSezioneVerticale = Engine.CombinazioneFinalePerBlocchiRiga
            .CombinazioneFieldsRigaOSezioneOrizzontale = Engine.CombinazioneFinalePerBlocchiColonna
            .CreaListaBlocchiMarginali(MessagingSystem, True, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, OverrideParameters, UseRecordInRepositoryToRegenerate)
            .CreaListaBlocchiMarginali(MessagingSystem, False, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, OverrideParameters, UseRecordInRepositoryToRegenerate)
            BlocchiRiga = New List(Of BloccoReport)(.BlocchiChildRiga.Values)
            BlocchiColonna = New List(Of BloccoReport)(.BlocchiChildColonna.Values)
            For I As Integer = 0 To BlocchiRiga.Count - 1
                BlocchiRiga(I).AlternatingVertical = (I Mod 2 = 1)
            Next
            For J As Integer = 0 To BlocchiColonna.Count - 1
                BlocchiColonna(J).AlternatingHorizontal = (J Mod 2 = 1)
            Next
        End With

        Engine.GeneraListaBlocchiTotaliRiga(BloccoReport)
        Engine.GeneraListaBlocchiTotaliColonna(BloccoReport)
        Engine.GeneraListaBlocchiTotaliCrossCross(BloccoReport)
        Engine.GeneraStackBlocchiHeadersSezioniVerticali(BloccoReport)
        Engine.GeneraStackBlocchiHeadersSezioniOrizzontali(BloccoReport)

        ' The first final block is the one the grid of blocks places at (0,0): it gets the block
        ' header in the same two cases QuadroBlocchiFinaliReport gives it one, so its size
        ' already counts the header row.
        If Engine.BlocchiFinali.Count > 0 AndAlso BloccoReport Is Engine.BlocchiFinali(0) Then
            If Not Engine.ContieneOggettiFieldReportDimensionColonnaInterrompentiOSezionanti AndAlso Not Engine.ContieneOggettiFieldReportDimensionRigaInterrompentiOSezionanti Then
                PossiedeHeaderDiBlocco = True
            ElseIf Engine.ContieneOggettiFieldReportDimensionColonnaInterrompenti AndAlso Engine.PrimaDimensioneNonHaRichiestoHeaders Then
                PossiedeHeaderDiBlocco = True
            End If
        End If

        DimensioniColonna = DimensioniESpaziatori(Engine.OggettiFieldReportColonna_Filter)
        DimensioniRiga = DimensioniESpaziatori(Engine.OggettiFieldReportRiga_Filter)
        MisureColonna = New List(Of ReportField)(Engine.OggettiFieldReportMeasuresValueStackGridFunctionColonna.OrderedSequence)
        MisureRiga = New List(Of ReportField)(Engine.OggettiFieldReportMeasuresValueStackGridFunctionRiga.OrderedSequence)
        MisureCross = New List(Of ReportField)(Engine.OggettiFieldReportMeasuresValueStackGridFunctionCross.OrderedSequence)
        PileCross = BloccoReport.ReportGridVisual.ReportGridPreferences.PileCrossMeasuresInColumn

        SlotColonna = ContaSlot(MisureColonna) : TotaliColonna = ContaTotali(MisureColonna, False)
        SlotRiga = ContaSlot(MisureRiga) : TotaliRiga = ContaTotali(MisureRiga, False)
        SlotCross = ContaSlot(MisureCross) : TotaliCross = ContaTotali(MisureCross, False)
        MaxTotaliPerMisuraCross = ContaTotali(MisureCross, True)

        LivelliSezioniVerticali = ContaLivelliSezioni(StackBlocchiHeadersSezioniVerticali, True)
        LivelliSezioniOrizzontali = ContaLivelliSezioni(StackBlocchiHeadersSezioniOrizzontali, False)
        LivelliTotaliVerticali = ContaLivelliTotali(ListaBlocchiTotaliPerOggettiFieldReportDimensionColonna, True)
        LivelliTotaliOrizzontali = ContaLivelliTotali(ListaBlocchiTotaliPerOggettiFieldReportDimensionRiga, False)
        Dim LivelliCrossCross As Integer = ListaBlocchiTotaliCrossCross.Count
        If LivelliCrossCross > 0 Then
            LivelliTotaliVerticali = Math.Max(LivelliTotaliVerticali, LivelliCrossCross)
            LivelliTotaliOrizzontali = Math.Max(LivelliTotaliOrizzontali, LivelliCrossCross)
        End If

        RigheHeader = DimensioniRiga.Count + If(PossiedeHeaderDiBlocco, 1, 0)
        RigheMisureRiga = If(SlotRiga > 0, Math.Max(SlotRiga, If(LivelliTotaliOrizzontali > 0, TotaliRiga, 0)), 0)
        AltezzaBloccoRiga = If(SlotCross > 0 AndAlso PileCross, SlotCross, 1)
        If SlotCross > 0 AndAlso LivelliTotaliOrizzontali > 0 Then AltezzaBloccoRiga = Math.Max(AltezzaBloccoRiga, If(PileCross, TotaliCross, MaxTotaliPerMisuraCross))
        AltezzaLivelloTotali = 1 + Math.Max(If(SlotCross > 0 AndAlso PileCross, SlotCross, 1), If(SlotCross > 0 AndAlso Not PileCross, MaxTotaliPerMisuraCross, 0))

        ColonneMisureColonna = If(LivelliTotaliVerticali > 0, Math.Max(SlotColonna, TotaliColonna), SlotColonna)
        If DimensioniRiga.Count + SlotRiga + SlotCross = 0 Then
            LarghezzaBloccoColonna = 0
        Else
            LarghezzaBloccoColonna = If(SlotCross > 0 AndAlso Not PileCross, SlotCross, 1)
            If SlotCross > 0 AndAlso LivelliTotaliVerticali > 0 Then LarghezzaBloccoColonna = Math.Max(LarghezzaBloccoColonna, If(PileCross, MaxTotaliPerMisuraCross, TotaliCross))
        End If
        LarghezzaLivelloTotali = 1 + Math.Max(If(SlotCross > 0 AndAlso Not PileCross, SlotCross, 1), If(SlotCross > 0 AndAlso PileCross, MaxTotaliPerMisuraCross, 0))

        If BloccoReport.PoolRecords Is Nothing OrElse BloccoReport.PoolRecords.Count = 0 OrElse BlocchiRiga.Count = 0 Then
            SizeBloccoVisualeCompleto = New Size(0, 0)
            Exit Sub
        End If
        Dim Larghezza As Integer = LivelliSezioniOrizzontali + DimensioniColonna.Count + ColonneMisureColonna + BlocchiColonna.Count * LarghezzaBloccoColonna + LivelliTotaliOrizzontali * LarghezzaLivelloTotali
        Dim Altezza As Integer = LivelliSezioniVerticali + RigheHeader + RigheMisureRiga + BlocchiRiga.Count * AltezzaBloccoRiga + LivelliTotaliVerticali * AltezzaLivelloTotali
        SizeBloccoVisualeCompleto = New Size(Math.Max(1, Larghezza), Math.Max(1, Altezza))
    End Sub

    ''' <summary>
    ''' The dimensions and spacers of one axis (its _Filter list), in the designer's order.
    ''' </summary>
    Private Function DimensioniESpaziatori(ByVal Fields As SequentialSubsetOfDictionaryX(Of String, ReportField)) As List(Of ReportField)
        Dim L As New List(Of ReportField)
        For Each RF As ReportField In Fields.OrderedSequence
            If RF.TipoReportField = TipoReportField.Dimension OrElse RF.TipoReportField = TipoReportField.Spacing Then L.Add(RF)
        Next
        Return L
    End Function

    ''' <summary>
    ''' One slot per measure or grid function; a value stack takes one slot per member.
    ''' </summary>
    Private Function ContaSlot(ByVal Fields As List(Of ReportField)) As Integer
        Dim N As Integer
        For Each RF As ReportField In Fields
            If RF.TipoReportField = TipoReportField.ValueStack Then
                N += CType(RF, FieldStack).OggettiFieldReport.OrderedSequence.Count
            Else
                N += 1
            End If
        Next
        Return N
    End Function

    ''' <summary>
    ''' The number of totals of all the slots, or with Massimo the largest number of totals of one
    ''' slot.
    ''' </summary>
    Private Function ContaTotali(ByVal Fields As List(Of ReportField), ByVal Massimo As Boolean) As Integer
        Dim N As Integer
        For Each RF As ReportField In Fields
            If RF.TipoReportField = TipoReportField.ValueStack Then
                For Each Membro As ReportField In CType(RF, FieldStack).OggettiFieldReport.OrderedSequence
                    N = If(Massimo, Math.Max(N, TotaliDelField(Membro)), N + TotaliDelField(Membro))
                Next
            Else
                N = If(Massimo, Math.Max(N, TotaliDelField(RF)), N + TotaliDelField(RF))
            End If
        Next
        Return N
    End Function

    Private Function TotaliDelField(ByVal RF As ReportField) As Integer
        Select Case RF.TipoReportField
            Case TipoReportField.Measure
                With CType(RF, ReportFieldMeasure)
                    If .TotalForMeasures Is Nothing Then Return 0
                    Return .TotalForMeasures.OrderedSequence.Count
                End With
            Case TipoReportField.GridFunction
                With CType(RF, ReportFieldGridFunction)
                    If .TotalForGridFunctions Is Nothing Then Return 0
                    Return .TotalForGridFunctions.OrderedSequence.Count
                End With
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Section headers are inserted once per distinct field (see the engine's
    ''' InserisciHeadersSezioni), so the levels are the distinct last fields of the stack.
    ''' </summary>
    Private Function ContaLivelliSezioni(ByVal Stack As Stack(Of BloccoReport), ByVal Verticali As Boolean) As Integer
        If Stack Is Nothing Then Return 0
        Dim Keys As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
        For Each BloccoContenitore As BloccoReport In Stack
            Dim RF As ReportField
            If Verticali Then
                RF = BloccoContenitore.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField()
            Else
                RF = BloccoContenitore.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField()
            End If
            If Not Keys.ContainsKey(RF.KeyName) Then Keys.Add(RF.KeyName, False)
        Next
        Return Keys.Count
    End Function

    ''' <summary>
    ''' Counts the total levels the engine's RenderingBloccoFinale writes: the root always, any other
    ''' block once per last field of its parent.
    ''' </summary>
    Private Function ContaLivelliTotali(ByVal Lista As List(Of BloccoReport), ByVal Verticali As Boolean) As Integer
        If Lista Is Nothing Then Return 0
        Dim Engine As ReportGridEngine = BloccoReport.ReportGridVisual.ReportGridEngine
        Dim Keys As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
        Dim N As Integer
        For Each BloccoTotale As BloccoReport In Lista
            If BloccoTotale Is Engine.BloccoRoot Then
                N += 1
            Else
                Dim UltimoField As ReportField
                If Verticali Then
                    UltimoField = BloccoTotale.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField()
                Else
                    UltimoField = BloccoTotale.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField()
                End If
                If UltimoField IsNot Nothing AndAlso Not Keys.ContainsKey(UltimoField.KeyName) Then
                    N += 1
                    Keys.Add(UltimoField.KeyName, False)
                End If
            End If
        Next
        Return N
    End Function

#End Region

#Region "Posizioni"

    Private ReadOnly Property RigaInizioMisureRiga() As Integer
        Get
            Return RigaContenuto + RigheHeader
        End Get
    End Property
    Private ReadOnly Property RigaInizioBlocchiRiga() As Integer
        Get
            Return RigaInizioMisureRiga + RigheMisureRiga
        End Get
    End Property
    Private ReadOnly Property RigaInizioTotali() As Integer
        Get
            Return RigaInizioBlocchiRiga + BlocchiRiga.Count * AltezzaBloccoRiga
        End Get
    End Property
    Private ReadOnly Property ColonnaInizioMisureColonna() As Integer
        Get
            Return ColonnaContenuto + DimensioniColonna.Count
        End Get
    End Property
    Private ReadOnly Property ColonnaInizioBlocchiColonna() As Integer
        Get
            Return ColonnaInizioMisureColonna + ColonneMisureColonna
        End Get
    End Property
    Private ReadOnly Property ColonnaInizioTotali() As Integer
        Get
            Return ColonnaInizioBlocchiColonna + BlocchiColonna.Count * LarghezzaBloccoColonna
        End Get
    End Property

    ''' <summary>
    ''' Anchors the parts of the block to RowColCoordinateAssolutaBloccoVisualeCompleto: vertical
    ''' section headers go down from the first content column, horizontal ones across from the
    ''' first content row.
    ''' </summary>
    Public Sub CalcoloPosizioniAssoluteOggetti(ByVal MessagingSystem As MessagingSystem)
        With RowColCoordinateAssolutaBloccoVisualeCompleto
            RigaContenuto = .Row + LivelliSezioniVerticali
            ColonnaContenuto = .Col + LivelliSezioniOrizzontali
            RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionColonna = New RowColCoordinate(.Row, ColonnaContenuto)
            RowColCoordinateHeadersSezioniPerOggettiFieldReportDimensionRiga = New RowColCoordinate(RigaContenuto, .Col)
        End With
    End Sub

#End Region

#Region "Celle dei valori"

    ''' <summary>
    ''' Writes the dimension values of the row and column blocks and the values of the column,
    ''' row and cross measures.
    ''' </summary>
    Public Sub CreaNodiBloccoDBFieldECreaCelle(ByVal MessagingSystem As MessagingSystem, _
                                               ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                               ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                               ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport))
        If SizeBloccoVisualeCompleto.Width = 0 Then Exit Sub
        Dim Engine As ReportGridEngine = BloccoReport.ReportGridVisual.ReportGridEngine

        For I As Integer = 0 To BlocchiRiga.Count - 1
            Dim BloccoRiga As BloccoReport = BlocchiRiga(I)
            Dim Riga As Integer = RigaInizioBlocchiRiga + I * AltezzaBloccoRiga
            Dim Nodo As New NodoBloccoOggettiFieldsMeasures
            Nodo.BloccoPerCalcolo = BloccoRiga
            For K As Integer = 0 To DimensioniColonna.Count - 1
                If DimensioniColonna(K).TipoReportField = TipoReportField.Spacing Then Continue For
                Dim NewCell As Cell = NuovaCellaDimensione(MessagingSystem, DimensioniColonna(K), CellRole.CellColumnDimension, BloccoRiga, New RowColCoordinate(Riga, ColonnaContenuto + K))
                NewCell.AlternatingVertical = BloccoRiga.AlternatingVertical
                Nodo.Add_UpdateBlockIdentifierRiga(NewCell, NewBlockIdentifiersRiga)
                ImpostaValoreDimensione(MessagingSystem, NewCell, BloccoRiga)
                NewSetOfCells.Add(NewCell.RowColCoordinate, NewCell)
            Next
            ScriviMisure(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, BloccoRiga, MisureColonna, ComponenteReport.COLONNA, _
                         CellRole.CellColumnMeasure, CellRole.CellColumnFunctionForGrid, Riga, ColonnaInizioMisureColonna, False)
        Next

        For J As Integer = 0 To BlocchiColonna.Count - 1
            Dim BloccoColonna As BloccoReport = BlocchiColonna(J)
            Dim Colonna As Integer = ColonnaInizioBlocchiColonna + J * LarghezzaBloccoColonna
            Dim Nodo As New NodoBloccoOggettiFieldsMeasures
            Nodo.BloccoPerCalcolo = BloccoColonna
            For K As Integer = 0 To DimensioniRiga.Count - 1
                If DimensioniRiga(K).TipoReportField = TipoReportField.Spacing Then Continue For
                Dim NewCell As Cell = NuovaCellaDimensione(MessagingSystem, DimensioniRiga(K), CellRole.CellRowDimension, BloccoColonna, New RowColCoordinate(RigaContenuto + K, Colonna))
                NewCell.AlternatingHorizontal = BloccoColonna.AlternatingHorizontal
                Nodo.Add_UpdateBlockIdentifierColonna(MessagingSystem, NewCell, NewBlockIdentifiersColonna)
                ImpostaValoreDimensione(MessagingSystem, NewCell, BloccoColonna)
                NewSetOfCells.Add(NewCell.RowColCoordinate, NewCell)
            Next
            ScriviMisure(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, BloccoColonna, MisureRiga, ComponenteReport.RIGA, _
                         CellRole.CellRowMeasure, CellRole.CellRowFunctionForGrid, RigaInizioMisureRiga, Colonna, True)
        Next

        If MisureCross.Count > 0 Then
            For I As Integer = 0 To BlocchiRiga.Count - 1
                For J As Integer = 0 To BlocchiColonna.Count - 1
                    Dim Incrocio As BloccoReport = Engine.CreaBloccoChildCross(BloccoReport, BlocchiRiga(I), BlocchiColonna(J))
                    Incrocio.AlternatingVertical = BlocchiRiga(I).AlternatingVertical
                    Incrocio.AlternatingHorizontal = BlocchiColonna(J).AlternatingHorizontal
                    ScriviMisure(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, Incrocio, MisureCross, ComponenteReport.INCROCIOVALORI, _
                                 CellRole.CellCrossMeasure, CellRole.CellCrossFunctionForGrid, RigaInizioBlocchiRiga + I * AltezzaBloccoRiga, ColonnaInizioBlocchiColonna + J * LarghezzaBloccoColonna, PileCross)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes the values of Fields through one node per field, so each field gets the cell role of
    ''' its kind; the slot of a field moves its anchor down (Verticale) or across.
    ''' </summary>
    Private Sub ScriviMisure(ByVal MessagingSystem As MessagingSystem, _
                             ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                             ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                             ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                             ByVal BloccoPerCalcolo As BloccoReport, ByVal Fields As List(Of ReportField), ByVal ComponenteReport As ComponenteReport, _
                             ByVal RuoloMisura As CellRole, ByVal RuoloFunzione As CellRole, _
                             ByVal Riga As Integer, ByVal Colonna As Integer, ByVal Verticale As Boolean)
        Dim Slot As Integer = 0
        For Each RF As ReportField In Fields
            Dim Nodo As New NodoBloccoOggettiFieldsMeasures
            With Nodo
                .BloccoPerCalcolo = BloccoPerCalcolo
                .ComponenteReport = ComponenteReport
                .OggettiFieldReportMeasures = New List(Of ReportField)
                .OggettiFieldReportMeasures.Add(RF)
                If Verticale Then
                    .RowColCoordinateIniziale = New RowColCoordinate(Riga + Slot, Colonna)
                Else
                    .RowColCoordinateIniziale = New RowColCoordinate(Riga, Colonna + Slot)
                End If
                .CalcolaFunzioniScriviCelleMerge_VALUES(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, If(RF.TipoReportField = TipoReportField.GridFunction, RuoloFunzione, RuoloMisura))
            End With
            If RF.TipoReportField = TipoReportField.ValueStack Then
                Slot += CType(RF, FieldStack).OggettiFieldReport.OrderedSequence.Count
            Else
                Slot += 1
            End If
        Next
    End Sub

    Private Function NuovaCellaDimensione(ByVal MessagingSystem As MessagingSystem, ByVal ReportFieldDimension As ReportFieldDimension, ByVal CellRole As CellRole, ByVal Blocco As BloccoReport, ByVal RowColCoordinate As RowColCoordinate) As Cell
        Dim NewCell As New Cell
        With NewCell
            .ReportGridVisual = BloccoReport.ReportGridVisual
            .ReportField = ReportFieldDimension
            .CellRole = CellRole
            .RowColCoordinate = RowColCoordinate
        End With
        Return NewCell
    End Function

    ''' <summary>
    ''' Same rules as the engine's section headers: DBNull gives NullValue, a value whose parent
    ''' value is rolled up gives RolledUp, any other value is shown.
    ''' </summary>
    Private Sub ImpostaValoreDimensione(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell, ByVal Blocco As BloccoReport)
        With Cell
            Dim Valore As Object = Blocco.BlockIdentifier.RecordQualunque(CType(.ReportField, ReportFieldDimension).FieldOrdinal)
            If Valore Is Nothing Then
                .CellValueType = CellValueType.NoValue
            ElseIf Valore Is DBNull.Value Then
                .CellValueType = If(.OneOfTheParentValuesIsRolledUp(MessagingSystem), CellValueType.RolledUp, CellValueType.NullValue)
            ElseIf .OneOfTheParentValuesIsRolledUp(MessagingSystem) Then
                .CellValueType = CellValueType.RolledUp
            Else
                .Value = Valore
                .CellValueType = CellValueType.DatoDiDimensione
            End If
        End With
    End Sub

#End Region

#Region "Headers"

    ''' <summary>
    ''' Writes the field names: in the name row, the column dimensions, the column measures and
    ''' (not piled) the cross measures of each column block; in the last column before the column
    ''' blocks, the names of the row dimensions and of the row measures beside their rows.
    ''' </summary>
    Public Sub InserisciHeadersDiBlocco(ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                        ByRef NewBlockIdentifiersRigaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), _
                                        ByRef NewBlockIdentifiersColonnaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), _
                                        ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport), _
                                        ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport))
        If SizeBloccoVisualeCompleto.Width = 0 Then Exit Sub
        Dim Engine As ReportGridEngine = BloccoReport.ReportGridVisual.ReportGridEngine
        Dim RigaNomi As Integer = RigaContenuto + DimensioniRiga.Count

        For K As Integer = 0 To DimensioniColonna.Count - 1
            AggiungiHeaderColonna(NewSetOfCells, NewBlockIdentifiersRigaPerHeaders, DimensioniColonna(K), If(DimensioniColonna(K).TipoReportField = TipoReportField.Spacing, CellRole.CellSpacerObjectColHeader, CellRole.CellHeaderColumnDimension), New RowColCoordinate(RigaNomi, ColonnaContenuto + K))
        Next
        Dim Slot As Integer = 0
        For Each Membro As ReportField In MembriEspansi(MisureColonna)
            AggiungiHeaderColonna(NewSetOfCells, NewBlockIdentifiersRigaPerHeaders, Membro, If(Membro.TipoReportField = TipoReportField.GridFunction, CellRole.CellHeaderColumnFunctionForGrid, CellRole.CellHeaderColumnMeasure), New RowColCoordinate(RigaNomi, ColonnaInizioMisureColonna + Slot))
            Slot += 1
        Next
        If Not PileCross Then
            For J As Integer = 0 To BlocchiColonna.Count - 1
                Slot = 0
                For Each Membro As ReportField In MembriEspansi(MisureCross)
                    AggiungiHeaderColonna(NewSetOfCells, NewBlockIdentifiersRigaPerHeaders, Membro, If(Membro.TipoReportField = TipoReportField.GridFunction, CellRole.CellColumnHeaderCrossFunctionForGrid, CellRole.CellColumnHeaderCrossMeasure), New RowColCoordinate(RigaNomi, ColonnaInizioBlocchiColonna + J * LarghezzaBloccoColonna + Slot))
                    Slot += 1
                Next
            Next
        End If

        Dim ColonnaNomi As Integer = ColonnaInizioBlocchiColonna - 1
        If ColonnaNomi >= ColonnaContenuto Then
            For K As Integer = 0 To DimensioniRiga.Count - 1
                AggiungiHeaderRiga(NewSetOfCells, NewBlockIdentifiersColonnaPerHeaders, DimensioniRiga(K), If(DimensioniRiga(K).TipoReportField = TipoReportField.Spacing, CellRole.CellSpacerObjectRowHeader, CellRole.CellHeaderRowDimension), New RowColCoordinate(RigaContenuto + K, ColonnaNomi))
            Next
            Slot = 0
            For Each Membro As ReportField In MembriEspansi(MisureRiga)
                AggiungiHeaderRiga(NewSetOfCells, NewBlockIdentifiersColonnaPerHeaders, Membro, If(Membro.TipoReportField = TipoReportField.GridFunction, CellRole.CellHeaderRowFunctionForGrid, CellRole.CellHeaderRowMeasure), New RowColCoordinate(RigaInizioMisureRiga + Slot, ColonnaNomi))
                Slot += 1
            Next
        End If
    End Sub

    Private Function MembriEspansi(ByVal Fields As List(Of ReportField)) As List(Of ReportField)
        Dim L As New List(Of ReportField)
        For Each RF As ReportField In Fields
            If RF.TipoReportField = TipoReportField.ValueStack Then
                L.AddRange(CType(RF, FieldStack).OggettiFieldReport.OrderedSequence)
            Else
                L.Add(RF)
            End If
        Next
        Return L
    End Function

    Private Sub AggiungiHeaderColonna(ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersRigaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), ByVal ReportField As ReportField, ByVal CellRole As CellRole, ByVal RowColCoordinate As RowColCoordinate)
        If NewSetOfCells.ContainsKey(RowColCoordinate) Then Exit Sub
        Dim NewCell As Cell = NuovaCellaHeader(ReportField, CellRole, RowColCoordinate)
        NewCell.BlockIdentifierRigaHeader = BlockIdentifierHeader(BloccoReport.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiColonna, NewBlockIdentifiersRigaPerHeaders)
        NewSetOfCells.Add(RowColCoordinate, NewCell)
    End Sub

    Private Sub AggiungiHeaderRiga(ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), ByRef NewBlockIdentifiersColonnaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), ByVal ReportField As ReportField, ByVal CellRole As CellRole, ByVal RowColCoordinate As RowColCoordinate)
        If NewSetOfCells.ContainsKey(RowColCoordinate) Then Exit Sub
        Dim NewCell As Cell = NuovaCellaHeader(ReportField, CellRole, RowColCoordinate)
        NewCell.BlockIdentifierColonnaHeader = BlockIdentifierHeader(BloccoReport.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiRiga, NewBlockIdentifiersColonnaPerHeaders)
        NewSetOfCells.Add(RowColCoordinate, NewCell)
    End Sub

    Private Function NuovaCellaHeader(ByVal ReportField As ReportField, ByVal CellRole As CellRole, ByVal RowColCoordinate As RowColCoordinate) As Cell
        Dim NewCell As New Cell
        With NewCell
            .ReportGridVisual = BloccoReport.ReportGridVisual
            .ReportField = ReportField
            .CellRole = CellRole
            .CellValueType = CellValueType.ReportFieldHeader
            .RowColCoordinate = RowColCoordinate
        End With
        Return NewCell
    End Function

    ''' <summary>
    ''' The header block identifier of DimensionCombination: the one already in the list when there
    ''' is one, otherwise a new one, added to the list.
    ''' </summary>
    Private Function BlockIdentifierHeader(ByVal DimensionCombination As DimensionCombination, ByVal BlockIdentifiersPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport)) As BlockIdentifier
        Dim Nuovo As New BlockIdentifier(DimensionCombination)
        Nuovo.RecordQualunque = BloccoReport.PoolRecords(0)
        Dim Indice As Integer = BlockIdentifiersPerHeaders.IndexOfKey(Nuovo)
        If Indice > -1 Then Return BlockIdentifiersPerHeaders.Keys(Indice)
        BlockIdentifiersPerHeaders.Add(Nuovo, Nothing)
        Return Nuovo
    End Function

#End Region

#Region "Totali"

    ''' <summary>
    ''' Vertical total level number ContatoreRigheTotali, over the records of BloccoTotale: a row of
    ''' total names, then the totals of the column measures under the measure columns and, for each
    ''' column block, the totals of the cross measures over the records of that column block.
    ''' </summary>
    Public Sub AggiungiRigheTOTALIVerticaliECross(ByVal MessagingSystem As MessagingSystem, _
                                                  ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                  ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                  ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                  ByVal BloccoTotale As BloccoReport, _
                                                  ByVal ContatoreRigheTotali As Integer)
        If SizeBloccoVisualeCompleto.Width = 0 Then Exit Sub
        Dim RigaTotali As Integer = RigaInizioTotali + ContatoreRigheTotali * AltezzaLivelloTotali + 1
        If MisureColonna.Count > 0 Then
            ScriviTotali(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                         NuovoNodoTotale(BloccoTotale.PoolRecords, BloccoTotale.BloccoChildRiga, BloccoTotale.BloccoChildColonna, BloccoTotale), _
                         MisureColonna, ComponenteReport.TOTALECOLONNA, CellRole.CellColumnTotal, RigaTotali, ColonnaInizioMisureColonna)
        End If
        If MisureCross.Count > 0 Then
            For J As Integer = 0 To BlocchiColonna.Count - 1
                ScriviTotali(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                             NuovoNodoTotale(RecordsCorrispondenti(BloccoTotale.PoolRecords, BlocchiColonna(J)), BloccoTotale.BloccoChildRiga, BlocchiColonna(J), BloccoTotale), _
                             MisureCross, ComponenteReport.RIGATOTALECOLONNE, CellRole.CellColumnTotalForCross, RigaTotali, ColonnaInizioBlocchiColonna + J * LarghezzaBloccoColonna)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Horizontal total level number ContatoreColonneTotali, over the records of BloccoTotale: a
    ''' column of total names, then the totals of the row measures beside their rows and, for each
    ''' row block, the totals of the cross measures over the records of that row block.
    ''' </summary>
    Public Sub AggiungiColonneTOTALIOrizzontaliECross(ByVal MessagingSystem As MessagingSystem, _
                                                      ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                      ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                      ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                      ByVal BloccoTotale As BloccoReport, _
                                                      ByVal ContatoreColonneTotali As Integer)
        If SizeBloccoVisualeCompleto.Width = 0 Then Exit Sub
        Dim ColonnaTotali As Integer = ColonnaInizioTotali + ContatoreColonneTotali * LarghezzaLivelloTotali + 1
        If MisureRiga.Count > 0 Then
            ScriviTotali(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                         NuovoNodoTotale(BloccoTotale.PoolRecords, BloccoTotale.BloccoChildRiga, BloccoTotale.BloccoChildColonna, BloccoTotale), _
                         MisureRiga, ComponenteReport.TOTALERIGA, CellRole.CellRowTotal, RigaInizioMisureRiga, ColonnaTotali)
        End If
        If MisureCross.Count > 0 Then
            For I As Integer = 0 To BlocchiRiga.Count - 1
                ScriviTotali(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                             NuovoNodoTotale(RecordsCorrispondenti(BloccoTotale.PoolRecords, BlocchiRiga(I)), BlocchiRiga(I), BloccoTotale.BloccoChildColonna, BloccoTotale), _
                             MisureCross, ComponenteReport.COLONNATOTALERIGHE, CellRole.CellRowTotalForCross, RigaInizioBlocchiRiga + I * AltezzaBloccoRiga, ColonnaTotali)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Totals of the cross measures over all the records of BloccoTotale, where vertical total
    ''' level and horizontal total level number ContatoreBlocchiCrossCross meet.
    ''' </summary>
    Public Sub AggiungiBloccoTOTALICrosCross(ByVal MessagingSystem As MessagingSystem, _
                                             ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                             ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                             ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                             ByVal BloccoTotale As BloccoReport, _
                                             ByVal ContatoreBlocchiCrossCross As Integer)
        If SizeBloccoVisualeCompleto.Width = 0 OrElse MisureCross.Count = 0 Then Exit Sub
        ScriviTotali(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                     NuovoNodoTotale(BloccoTotale.PoolRecords, BloccoTotale.BloccoChildRiga, BloccoTotale.BloccoChildColonna, BloccoTotale), _
                     MisureCross, ComponenteReport.INCROCIO, CellRole.CellTotalCross, _
                     RigaInizioTotali + ContatoreBlocchiCrossCross * AltezzaLivelloTotali + 1, _
                     ColonnaInizioTotali + ContatoreBlocchiCrossCross * LarghezzaLivelloTotali + 1)
    End Sub

    ''' <summary>
    ''' All the fields go through one node, so the totals of consecutive fields follow one another.
    ''' </summary>
    Private Sub ScriviTotali(ByVal MessagingSystem As MessagingSystem, _
                             ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                             ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                             ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                             ByVal BloccoPerCalcolo As BloccoReport, ByVal Fields As List(Of ReportField), ByVal ComponenteReport As ComponenteReport, _
                             ByVal CellRole As CellRole, ByVal Riga As Integer, ByVal Colonna As Integer)
        Dim Nodo As New NodoBloccoOggettiFieldsMeasures
        With Nodo
            .BloccoPerCalcolo = BloccoPerCalcolo
            .ComponenteReport = ComponenteReport
            .OggettiFieldReportMeasures = Fields
            .RowColCoordinateIniziale = New RowColCoordinate(Riga, Colonna)
            .CalcolaFunzioniScriviCelleMerge_TOTALS(MessagingSystem, NewSetOfCells, NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, CellRole)
        End With
    End Sub

    ''' <summary>
    ''' Node for a total: its records, the row and column blocks that identify it (for the block
    ''' totalled, its own row and column child: a cross block has no identifier of its own), and
    ''' the parent and combinations of the block it totals (they name the stratifying field).
    ''' </summary>
    Private Function NuovoNodoTotale(ByVal PoolRecords As List(Of Object()), ByVal BloccoChildRiga As BloccoReport, ByVal BloccoChildColonna As BloccoReport, ByVal BloccoTotale As BloccoReport) As BloccoReport
        Dim Nodo As New BloccoReport
        With Nodo
            .ReportGridVisual = BloccoReport.ReportGridVisual
            .TipoBloccoReport = TipoBloccoReport.Cross
            .PoolRecords = PoolRecords
            .BloccoChildRiga = BloccoChildRiga
            .BloccoChildColonna = BloccoChildColonna
            .BloccoReportParent = BloccoTotale.BloccoReportParent
            .BlockIdentifier = BloccoTotale.BlockIdentifier
            .CombinazioneFieldsColonnaOSezioneVerticale = BloccoTotale.CombinazioneFieldsColonnaOSezioneVerticale
            .CombinazioneFieldsRigaOSezioneOrizzontale = BloccoTotale.CombinazioneFieldsRigaOSezioneOrizzontale
        End With
        Return Nodo
    End Function

    ''' <summary>
    ''' The records of Pool that have the values of Blocco in the dimensions of its identifier.
    ''' </summary>
    Private Function RecordsCorrispondenti(ByVal Pool As List(Of Object()), ByVal Blocco As BloccoReport) As List(Of Object())
        Dim L As New List(Of Object())
        If Pool Is Nothing Then Return L
        For Each Record As Object() In Pool
            Dim BlockIdentifier As New BlockIdentifier(Blocco.BlockIdentifier.DimensionCombination)
            BlockIdentifier.RecordQualunque = Record
            If ReportingEngine_Globals.CBlockIdentifier.Compare(BlockIdentifier, Blocco.BlockIdentifier) = 0 Then L.Add(Record)
        Next
        Return L
    End Function

#End Region

End Class

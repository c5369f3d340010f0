Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Places the cells of one node: values of measures, grid functions and stacked fields, plus their
''' totals and total names. Positions are offsets from RowColCoordinateIniziale, laid out according
''' to ComponenteReport. Records and alternating flags come from BloccoPerCalcolo.
''' </summary>
Public Class NodoBloccoOggettiFieldsMeasures
    ''' <summary>
    ''' Block that supplies the record pool, the alternating flags, the child blocks and the grid
    ''' settings for every cell written here.
    ''' </summary>
    Public BloccoPerCalcolo As BloccoReport
    ''' <summary>
    ''' Fields in output order; the order fixes each field's slot.
    ''' </summary>
    Public OggettiFieldReportMeasures As List(Of ReportField)
    ''' <summary>
    ''' Part of the grid being written. It selects the placement, the block identifiers and whether
    ''' name cells are made.
    ''' </summary>
    Public ComponenteReport As ComponenteReport
    ''' <summary>
    ''' Anchor coordinate; every cell position is an offset from it.
    ''' </summary>
    Public RowColCoordinateIniziale As RowColCoordinate

    ''' <summary>
    ''' Writes one value cell per measure or grid function in OggettiFieldReportMeasures, with
    ''' stacks expanded in their own order. Each cell is placed by Avanza_VALUES from
    ''' RowColCoordinateIniziale.
    ''' </summary>
    Public Sub CalcolaFunzioniScriviCelleMerge_VALUES(ByVal MessagingSystem As MessagingSystem, _
                                                      ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                      ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                      ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                      ByVal CellRole As CellRole)

        '
        ' Calcola Measures e SCRIVI LE Celle nel Dictionary
        '

        ' Initialize 
        Dim SequenzialeMisuraOStacked As Integer = 0        ' per avanzamento riga
        Dim SequenzialeMisuraOStacked_Totale As Integer = 0 ' per avanzamento colonna
        '---------------------------------------------------------------------------

        For Each OggettoField As ReportField In OggettiFieldReportMeasures
            Select Case OggettoField.TipoReportField
                ' ROOT, DIMENSION and ReportBlock fields write no cell and take no slot.
                Case TipoReportField.ROOT      ' non dovrebbe essere

                Case TipoReportField.MEASURE, TipoReportField.GRIDFUNCTION   ' orizzontale
                    CalcolaMeasureOCellaFunctionForGrid_VALUES(MessagingSystem, _
                                                               NewSetOfCells, _
                                                               NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, _
                                                               OggettoField, SequenzialeMisuraOStacked, _
                                                               SequenzialeMisuraOStacked_Totale, Nothing, CellRole)
                    ' Each measure or grid function takes exactly one slot. Its totals are placed
                    ' in the TOTALS pass by a separate counter, so they do not push the next
                    ' measure along.
                    SequenzialeMisuraOStacked += 1   ' il totale non fa stream di colonna perche sta sotto/destra

                Case TipoReportField.DIMENSION
                Case TipoReportField.STACKED
                    ' verticale senza totali ma con total names
                    Dim StackTmp As FieldStack = CType(OggettoField, FieldStack)
                    For Each MeasureOCellFunctionInterna As ReportField In StackTmp.OggettiFieldReport.OrderedSequence
                        CalcolaMeasureOCellaFunctionForGrid_VALUES(MessagingSystem, _
                                                                   NewSetOfCells, _
                                                                   NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, _
                                                                   MeasureOCellFunctionInterna, _
                                                                   SequenzialeMisuraOStacked, _
                                                                   SequenzialeMisuraOStacked_Totale, OggettoField, CellRole)
                        ' Every field inside a stack takes its own slot, like a top-level measure,
                        ' and its cell keeps the stack in ReportFieldStack.
                        SequenzialeMisuraOStacked += 1   ' totale come una misura
                    Next

                Case TipoReportField.ReportBlock
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Writes the total cells and their name cells for the same fields, in the same order and with
    ''' the same slot counting as the VALUES pass. Each field therefore has the same measure index
    ''' in both passes.
    ''' </summary>
    Public Sub CalcolaFunzioniScriviCelleMerge_TOTALS(ByVal MessagingSystem As MessagingSystem, _
                                                      ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                      ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                      ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                      ByVal CellRole As CellRole)

        '
        ' Calcola Measures e SCRIVI LE Celle nel Dictionary
        '

        ' Initialize Riga / COlonna e Sequenziali
        Dim SequenzialeMisuraOStacked As Integer = 0        ' per avanzamento riga
        ' Running count of totals already written in this node.
        ' CalcolaMeasureOCellaFunctionForGrid_TOTALS advances it through its ByRef parameter.
        Dim SequenzialeMisuraOStacked_Totale As Integer = 0 ' per avanzamento colonna
        '---------------------------------------------------------------------------

        For Each OggettoField As ReportField In OggettiFieldReportMeasures
            Select Case OggettoField.TipoReportField
                Case TipoReportField.ROOT      ' non dovrebbe essere

                Case TipoReportField.MEASURE   ' orizzontale
                    CalcolaMeasureOCellaFunctionForGrid_TOTALS(MessagingSystem, _
                                                               NewSetOfCells, _
                                                               NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, _
                                                               OggettoField, SequenzialeMisuraOStacked, _
                                                               SequenzialeMisuraOStacked_Totale, Nothing, CellRole)
                    SequenzialeMisuraOStacked += 1   ' il totale non fa stream di colonna perche sta sotto/destra

                ' Grid functions take the same path and slot as measures; they differ only in
                ' which totals are read.
                Case TipoReportField.GRIDFUNCTION ' orizzontale IN ACCORDO CON COSTRUISCICOOLONNESENZAMERGE.CELLCOLUMNHEADRERTOTALNAME
                    CalcolaMeasureOCellaFunctionForGrid_TOTALS(MessagingSystem, _
                                                               NewSetOfCells, _
                                                               NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, _
                                                               OggettoField, SequenzialeMisuraOStacked, _
                                                               SequenzialeMisuraOStacked_Totale, Nothing, CellRole)
                    SequenzialeMisuraOStacked += 1   ' il totale non fa stream di colonna perche sta sotto/destra

                Case TipoReportField.DIMENSION
                Case TipoReportField.STACKED
                    ' verticale senza totali ma con total names
                    Dim StackTmp As FieldStack = CType(OggettoField, FieldStack)
                    For Each MeasuresOCellFunctionInterne As ReportField In StackTmp.OggettiFieldReport.OrderedSequence
                        CalcolaMeasureOCellaFunctionForGrid_TOTALS(MessagingSystem, _
                                                                   NewSetOfCells, _
                                                                   NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, _
                                                                   MeasuresOCellFunctionInterne, _
                                                                   SequenzialeMisuraOStacked, _
                                                                   SequenzialeMisuraOStacked_Totale, OggettoField, CellRole)
                        SequenzialeMisuraOStacked += 1   ' totale come una misura
                    Next
                Case TipoReportField.ReportBlock
            End Select
        Next

    End Sub

    Public Sub CalcolaMeasureOCellaFunctionForGrid_VALUES(ByVal MessagingSystem As MessagingSystem, _
                                                          ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                          ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                          ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                          ByVal ReportFieldMeasureoFunction As ReportField, _
                                                          ByVal SequenzialeMisura As Integer, _
                                                          ByRef SequenzialeMisura_Totale As Integer, _
                                                          ByVal ReportFieldStack As ReportField, _
                                                          ByVal CellRole As CellRole)

        ' Initialize 
        Dim NuovaRiga As Integer = RowColCoordinateIniziale.Row
        Dim NuovaColonna As Integer = RowColCoordinateIniziale.Col

        ' Riga and Colonna start from the anchor on every call, so a value cell's position depends
        ' only on its slot.
        Avanza_VALUES(NuovaRiga, NuovaColonna, SequenzialeMisura)
        ' Cell.Field finds the field in a cell's row at the column it takes here, or in a cell's
        ' column at its row when the field is on the rows.
        ReportFieldMeasureoFunction.PosizioneAssolutaInGridPerBloccoCorrente = If(ReportFieldMeasureoFunction.DisposizioneReportField = DisposizioneReportField.Riga, NuovaRiga, NuovaColonna)
        CreaCellCalcolaMeasureAggrPredefinitaOCustomVALUES(MessagingSystem, NewSetOfCells, NewBlockIdentifiersRiga, NewBlockIdentifiersColonna, _
                                                           ReportFieldMeasureoFunction, NuovaRiga, NuovaColonna, ReportFieldStack, CellRole)
    End Sub

    Private Sub CreaCellCalcolaMeasureAggrPredefinitaOCustomVALUES(ByVal MessagingSystem As MessagingSystem, _
                                                                   ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                                   ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                                   ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                                   ByVal ReportFieldMeasureoFunction As ReportField, _
                                                                   ByVal Riga As Integer, _
                                                                   ByVal Colonna As Integer, _
                                                                   ByVal ReportFieldStack As ReportField, _
                                                                   ByVal CellRole As CellRole)

        Dim NewCell As New Cell

        With NewCell
            .ReportGridVisual = BloccoPerCalcolo.ReportGridVisual
            .ReportField = ReportFieldMeasureoFunction
            .ReportFieldStack = ReportFieldStack
            .RowColCoordinate = New RowColCoordinate(Riga, Colonna)
            .CellRole = CellRole

            ' Only row, column and pivot-cell blocks set alternating flags and block identifiers;
            ' a value cell of any other block type gets neither. Row blocks alternate vertically,
            ' column blocks horizontally, and pivot cells both ways.
            Select Case BloccoPerCalcolo.TipoBloccoReport
            Case PublicEnumerations.TipoBloccoReport.OGGETTOREPORT_RIGA
                ' niente, gia settato il record nel calcolo delle Dimensions
                .AlternatingVertical = BloccoPerCalcolo.AlternatingVertical

                ' SE CAMBIA il CoinvoltaInAlternating DEVONO CAMBIARE ANCHE I BLOCKIDENTIFIER
                ' quindi identificativo == cella per ora
                Add_UpdateBlockIdentifierRiga(NewCell, NewBlockIdentifiersRiga)

            Case PublicEnumerations.TipoBloccoReport.OGGETTOREPORT_COLONNA
                ' niente, gia settato il record nel calcolo delle Dimensions
                .AlternatingHorizontal = BloccoPerCalcolo.AlternatingHorizontal

                ' SE CAMBIA il CoinvoltaInAlternating DEVONO CAMBIARE ANCHE I BLOCKIDENTIFIER
                ' quindi identificativo == cella per ora
                Add_UpdateBlockIdentifierColonna(MessagingSystem, NewCell, NewBlockIdentifiersColonna)

            Case PublicEnumerations.TipoBloccoReport.OGGETTOPIVOT_CELL
                ' niente, gia settato il record nel calcolo delle Dimensions
                .AlternatingVertical = BloccoPerCalcolo.AlternatingVertical
                .AlternatingHorizontal = BloccoPerCalcolo.AlternatingHorizontal

                ' SE CAMBIA il CoinvoltaInAlternating DEVONO CAMBIARE ANCHE I BLOCKIDENTIFIER
                ' quindi identificativo == cella per ora
                Add_UpdateBlockIdentifierRiga(NewCell, NewBlockIdentifiersRiga)
                Add_UpdateBlockIdentifierColonna(MessagingSystem, NewCell, NewBlockIdentifiersColonna)
            End Select

            ' Only measures get a value here. A grid-function cell is written without a value and
            ' without a NoData mark. An empty record pool marks the cell NoData instead of
            ' aggregating no records.
            If ReportFieldMeasureoFunction.TipoReportField = TipoReportField.MEASURE Then
                If BloccoPerCalcolo.PoolRecords.Count = 0 Then
                    .CellValueType = CellValueType.NoData
                Else
                    Dim ReportFieldMeasure As ReportFieldMeasure = CType(ReportFieldMeasureoFunction, ReportFieldMeasure)
                    ReportFieldMeasure.CalcolaMeasureAggrPredefinitaOCustomVALUES(MessagingSystem, NewCell, BloccoPerCalcolo.PoolRecords)
                End If
            End If

            ' The coordinate is the dictionary key, so the slots computed above must differ
            ' between the fields of a node.
            NewSetOfCells.Add(.RowColCoordinate, NewCell)
        End With
    End Sub

    Public Sub CalcolaMeasureOCellaFunctionForGrid_TOTALS(ByVal MessagingSystem As MessagingSystem, _
                                                          ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                          ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                          ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                          ByVal ReportFieldMeasureoFunction As ReportField, _
                                                          ByVal SequenzialeMisura As Integer, _
                                                          ByRef SequenzialeMisura_Totale As Integer, _
                                                          ByVal ReportFieldStack As ReportField, _
                                                          ByVal CellRole As CellRole)


        ' Initialize Riga NORMALE e QUELLA ANCORAP TOTALE
        Dim Riga As Integer = RowColCoordinateIniziale.Row
        Dim RigaPerTotale As Integer
        Dim Colonna As Integer = RowColCoordinateIniziale.Col
        Dim ColonnaPerTotale As Integer

        ' The anchor is kept so that every total can start from it again.
        RigaPerTotale = Riga
        ColonnaPerTotale = Colonna

        ' Only measures and grid functions produce totals. A field of any other type inside a
        ' stack writes nothing here, but the caller still gives it a slot.
        Select Case ReportFieldMeasureoFunction.TipoReportField
            Case TipoReportField.MEASURE
                ' Orizzontale
                Dim ReportFieldMeasure As ReportFieldMeasure = CType(ReportFieldMeasureoFunction, ReportFieldMeasure)
                ' Index of the total within this measure. It restarts at 0 for every measure, and
                ' only the crossing and non-piled layouts read it.
                Dim ContatoreTotaliPerquestoMeasure As Integer = 0

                For Each TotalForMeasure As TotalForMeasure In ReportFieldMeasure.TotalForMeasures.OrderedSequence
                    ' Offsets are always applied to the anchor, not to the previous total's
                    ' position, so a total's position depends only on the three counters.
                    Riga = RigaPerTotale
                    Colonna = ColonnaPerTotale
                    With TotalForMeasure
                        AvanzaTotale_TOTALS(Riga, Colonna, SequenzialeMisura, ContatoreTotaliPerquestoMeasure, SequenzialeMisura_Totale)

                        CalcoloTotaleMeasure(MessagingSystem, NewSetOfCells, _
                                             NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                                             TotalForMeasure, Riga, Colonna, ReportFieldStack, CellRole)
                        ContatoreTotaliPerquestoMeasure += 1
                        ' This counter is ByRef and is the caller's own, so it keeps growing
                        ' across measures. If it were reset for each measure, the next measure's
                        ' totals would get the same coordinates as this one's in the single-line
                        ' layouts.
                        SequenzialeMisura_Totale += 1
                    End With
                Next

            Case TipoReportField.GRIDFUNCTION

                Dim ReportFieldGridFunction As ReportFieldGridFunction = CType(ReportFieldMeasureoFunction, ReportFieldGridFunction)
                Dim ContatoreTotaliPerquestoMeasure As Integer = 0
                For Each TotalForGridFunction As TotalForGridFunction In ReportFieldGridFunction.TotalForGridFunctions.OrderedSequence
                    ' As for a measure, each total starts from the anchor.
                    Riga = RigaPerTotale
                    Colonna = ColonnaPerTotale
                    With TotalForGridFunction
                        AvanzaTotale_TOTALS(Riga, Colonna, SequenzialeMisura, ContatoreTotaliPerquestoMeasure, SequenzialeMisura_Totale)

                        CalcoloTotaleTotalForGridFunction(MessagingSystem, TotalForGridFunction, NewSetOfCells, _
                                                          NewBlockIdentifiersPerTotaliRiga, NewBlockIdentifiersPerTotaliColonna, _
                                                          Riga, Colonna, ReportFieldStack, CellRole)
                        ContatoreTotaliPerquestoMeasure += 1
                        SequenzialeMisura_Totale += 1
                    End With
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Writes one measure total cell, then its name cell. Total cells always carry both alternating
    ''' flags, whatever the block type. Their block identifiers depend on the component: row totals
    ''' get the row identifier, column totals the column identifier, and crossings get both.
    ''' </summary>
    Private Sub CalcoloTotaleMeasure(ByVal MessagingSystem As MessagingSystem, _
                                     ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                     ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                     ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                     ByVal TotalForMeasure As TotalForMeasure, _
                                     ByVal Riga As Integer, _
                                     ByVal Colonna As Integer, _
                                     ByVal ReportFieldStack As ReportField, _
                                     ByVal CellRole As CellRole)

        Dim NewCellTotale As New Cell

        With NewCellTotale
            .ReportField = TotalForMeasure.ReportFieldMeasure
            .ReportFieldStack = ReportFieldStack
            .TotalForMeasure = TotalForMeasure
            .RowColCoordinate = New RowColCoordinate(Riga, Colonna)
            .ReportGridVisual = BloccoPerCalcolo.ReportGridVisual
            .CellRole = CellRole

            .AlternatingVertical = BloccoPerCalcolo.AlternatingVertical
            .AlternatingHorizontal = BloccoPerCalcolo.AlternatingHorizontal
            .ReportFieldStratificanteTotale = ReportFieldStratificante()

            ' Get/Update BlockIdentifierPerTotale
            Select Case ComponenteReport
                Case PublicEnumerations.ComponenteReport.TOTALERIGA, PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE
                    Add_UpdateBlockIdentifierRigaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliRiga)

                Case PublicEnumerations.ComponenteReport.TOTALECOLONNA, PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE
                    Add_UpdateBlockIdentifierColonnaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliColonna)

                Case PublicEnumerations.ComponenteReport.INCROCIO
                    Add_UpdateBlockIdentifierRigaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliRiga)
                    Add_UpdateBlockIdentifierColonnaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliColonna)
            End Select

            ' An empty pool marks the total NoData instead of aggregating no records. The name
            ' cell below is still written.
            If BloccoPerCalcolo.PoolRecords.Count = 0 Then
                .CellValueType = CellValueType.NoData
            Else
                With TotalForMeasure
                    .CalcoloMeasurePredefinitaOUserAggregateTOTAL(MessagingSystem, NewCellTotale, BloccoPerCalcolo.PoolRecords)
                End With
            End If

            NewSetOfCells.Add(.RowColCoordinate, NewCellTotale)


            '-----------------------------------------------
            Dim TotalName As Cell = CalcolaCellTotalName(MessagingSystem, TotalForMeasure, NewSetOfCells, Riga, Colonna)
            ' Nothing means a crossing or a position that is already taken; in both cases no name
            ' cell is written.
            If TotalName IsNot Nothing Then
                NewSetOfCells.Add(TotalName.RowColCoordinate, TotalName)
            End If
            '-----------------------------------------------

        End With

    End Sub

    ''' <summary>
    ''' Grid-function total with the same layout, flags and identifiers as CalcoloTotaleMeasure. No
    ''' value is computed here and no NoData mark is set.
    ''' </summary>
    Private Sub CalcoloTotaleTotalForGridFunction(ByVal MessagingSystem As MessagingSystem, _
                                                  ByVal TotalForGridFunction As TotalForGridFunction, _
                                                  ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                  ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                  ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                  ByVal Riga As Integer, _
                                                  ByVal Colonna As Integer, _
                                                  ByVal ReportFieldStack As ReportField, _
                                                  ByVal CellRole As CellRole)

        Dim NewCellTotale As New Cell
        With NewCellTotale
            .ReportField = TotalForGridFunction.ReportFieldGridFunction
            .ReportFieldStack = ReportFieldStack
            .TotalForGridFunction = TotalForGridFunction
            .RowColCoordinate = New RowColCoordinate(Riga, Colonna)
            .ReportGridVisual = BloccoPerCalcolo.ReportGridVisual
            .CellRole = CellRole

            .AlternatingVertical = BloccoPerCalcolo.AlternatingVertical
            .AlternatingHorizontal = BloccoPerCalcolo.AlternatingHorizontal
            .ReportFieldStratificanteTotale = ReportFieldStratificante()

            ' Get/Update BlockIdentifierPerTotale
            Select Case ComponenteReport
                Case PublicEnumerations.ComponenteReport.TOTALERIGA, PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE
                    Add_UpdateBlockIdentifierRigaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliRiga)

                Case PublicEnumerations.ComponenteReport.TOTALECOLONNA, PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE
                    Add_UpdateBlockIdentifierColonnaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliColonna)

                Case PublicEnumerations.ComponenteReport.INCROCIO
                    Add_UpdateBlockIdentifierRigaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliRiga)
                    Add_UpdateBlockIdentifierColonnaTotale(MessagingSystem, NewCellTotale, NewBlockIdentifiersPerTotaliColonna)
            End Select

            NewSetOfCells.Add(.RowColCoordinate, NewCellTotale)

            '-----------------------------------------------
            Dim TotalName As Cell = CalcolaCellTotalName(MessagingSystem, TotalForGridFunction, NewSetOfCells, Riga, Colonna)
            If TotalName IsNot Nothing Then
                NewSetOfCells.Add(TotalName.RowColCoordinate, TotalName)
            End If
            '-----------------------------------------------

        End With

    End Sub

    ''' <summary>
    ''' Moves a value cell off the anchor by the measure's position: down the rows for RIGA, across
    ''' the columns for COLONNA, and for INCROCIOVALORI along the axis that
    ''' PileCrossMeasuresInColumn selects. Total components get no offset here. Example: anchor
    ''' (5,2), RIGA, third measure (SequenzialeMisura 2) gives (7,2).
    ''' </summary>
    Private Sub Avanza_VALUES(ByRef Riga As Integer, ByRef Colonna As Integer, ByVal SequenzialeMisura As Integer)

        Select Case ComponenteReport
            Case PublicEnumerations.ComponenteReport.RIGA
                ' parti normali
                Riga += SequenzialeMisura

            Case PublicEnumerations.ComponenteReport.COLONNA
                ' parti normali
                Colonna += SequenzialeMisura

            Case PublicEnumerations.ComponenteReport.INCROCIOVALORI
                ' parti normali
                If BloccoPerCalcolo.ReportGridVisual.ReportGridPreferences.PileCrossMeasuresInColumn Then
                    Riga += SequenzialeMisura
                Else
                    Colonna += SequenzialeMisura
                End If

            Case PublicEnumerations.ComponenteReport.TOTALERIGA
                ' parti normali

            Case PublicEnumerations.ComponenteReport.TOTALECOLONNA
                ' parti normali

            Case PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE
                ' parti normali

            Case PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE
                ' parti normali

            Case PublicEnumerations.ComponenteReport.INCROCIO
                ' parti normali
        End Select

    End Sub

    ''' <summary>
    ''' Places one total relative to the anchor. SequenzialeMisura is the measure's position in this
    ''' node. SequenzialeTotale is the total's position within its measure. SequenzialeMisura_Totale
    ''' counts the totals already written for earlier measures and totals of this node. Layouts that
    ''' put all totals in one line use the running count, so the totals of consecutive measures
    ''' follow one another. Crossing layouts put the measure index on one axis and the total index
    ''' on the other. Components without totals leave the coordinate on the anchor.
    ''' </summary>
    Private Sub AvanzaTotale_TOTALS(ByRef Riga As Integer, ByRef Colonna As Integer, _
                                    ByVal SequenzialeMisura As Integer, _
                                    ByVal SequenzialeTotale As Integer, _
                                    ByVal SequenzialeMisura_Totale As Integer)

        Select Case ComponenteReport
            ' Example with two measures, the first with two totals and the second with three,
            ' anchor row 10: the first measure uses rows 10 and 11, the second rows 12, 13 and 14.
            Case PublicEnumerations.ComponenteReport.TOTALERIGA
                ' parti per ultima
                Riga += SequenzialeMisura_Totale

            Case PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE
                ' parti normali

                If Me.BloccoPerCalcolo.ReportGridVisual.ReportGridPreferences.PileCrossMeasuresInColumn Then
                    Riga += SequenzialeMisura_Totale
                Else
                    Riga += SequenzialeTotale
                    Colonna += SequenzialeMisura
                End If

            Case PublicEnumerations.ComponenteReport.TOTALECOLONNA       ' regola contraria x totali in orizzontale
                ' parti per ultima -----------------------------Se nella riga totale ci le misure in Verticale o Orizzoantal avanza .RecordDiRiga
                ' mentre le funzioni rimangono bloccate sulla riga grande se e solo se si e settato a vero nelle param di grid .ColoauTotaliInverted
                Colonna += SequenzialeMisura_Totale

            Case PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE   ' regola contraria x totali in orizzontale
                ' parti normali
                If BloccoPerCalcolo.ReportGridVisual.ReportGridPreferences.PileCrossMeasuresInColumn Then
                    Riga += SequenzialeMisura
                    Colonna += SequenzialeTotale
                Else
                    Colonna += SequenzialeMisura_Totale
                End If

            Case PublicEnumerations.ComponenteReport.INCROCIO
                ' parti normali
                If BloccoPerCalcolo.ReportGridVisual.ReportGridPreferences.PileCrossMeasuresInColumn Then
                    Riga += SequenzialeMisura
                    Colonna += SequenzialeTotale
                Else
                    Riga += SequenzialeTotale
                    Colonna += SequenzialeMisura
                End If

            Case PublicEnumerations.ComponenteReport.COLONNA
                ' parti normali

            Case PublicEnumerations.ComponenteReport.RIGA
                ' parti normali

            Case PublicEnumerations.ComponenteReport.INCROCIOVALORI
                ' parti normali

        End Select

    End Sub

    ''' <summary>
    ''' Gives the cell the row block identifier it shares with the other cells of the same row
    ''' block. The key joins the grid-wide combination of all column dimensions with a record of the
    ''' child row block. If an equal key is already listed, the listed instance is reused, so every
    ''' cell of one block refers to the same object.
    ''' </summary>
    Public Sub Add_UpdateBlockIdentifierRiga(ByVal Cell As Cell, ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport))

        Dim Index As Integer

        With Cell

            ' ATTENZIONE ESEMPIO ABBIAMO QUINDI:
            '•	Dimension unique combinations of the grid
            '•	Each measure or function
            ' Rispetto ad un solo campo dobbiamo quindi aggiungere il totale della COMBINAZIONE di tutte le  
            ' dimensioni delle colonne
            ' e poi aggiornare con il valore field del BloccoChildScorrevole.BlockIdentifier.DimensionCombination.LastField()
            .BlockIdentifierRiga = New BlockIdentifier(BloccoPerCalcolo.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiColonna)
            With .BlockIdentifierRiga

                ' dovrebbero avere tutti e 4 le stesse dimensioni ma la differenza 
                ' deriva dall'aggiornamento successivo del lastfield nella .DimensionHierarchy
                ' con il lelemento delloopposto ossia il lastfield del figlio di quel padre
                ' lo fanno solo i GO normali
                .RecordQualunque = BloccoPerCalcolo.BloccoChildRiga.BlockIdentifier.RecordQualunque
            End With

            Index = NewBlockIdentifiersRiga.IndexOfKey(.BlockIdentifierRiga)

            If Index > -1 Then
                .BlockIdentifierRiga = NewBlockIdentifiersRiga.Keys(Index)
            Else
                ' The list is used only for its keys; the value stays Nothing.
                NewBlockIdentifiersRiga.Add(.BlockIdentifierRiga, Nothing)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Column counterpart of Add_UpdateBlockIdentifierRiga. It is built from the combination of all
    ''' row dimensions and a record of the child column block.
    ''' </summary>
    Public Sub Add_UpdateBlockIdentifierColonna(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell, ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport))
        Dim Index As Integer

        With Cell

            ' ATTENZIONE ESEMPIO ABBIAMO QUINDI:
            '•	Dimension unique combinations of the grid
            '•	Each measure or function
            ' Rispetto ad un solo campo dobbiamo quindi aggiungere il totale della COMBINAZIONE di tutte le  
            ' dimensioni delle righe
            ' e poi aggiornare con il valore field del BloccoChildSCorrevole.BlockIdentifier.DimensionCombination.LastField()
            .BlockIdentifierColonna = New BlockIdentifier(BloccoPerCalcolo.ReportGridVisual.ReportGridEngine.DimensionCombinationTotaleDiOggettiRiga)
            With .BlockIdentifierColonna

                ' dovrebbero avere tutti e 4 le stesse dimensioni ma la differenza 
                ' deriva dall'aggiornamento successivo del lastfield nella .DimensionHierarchy
                ' con il lelemento delloopposto ossia il lastfield del figlio di quel padre
                ' lo fanno solo i GO normali
                .RecordQualunque = BloccoPerCalcolo.BloccoChildColonna.BlockIdentifier.RecordQualunque
            End With

            Index = NewBlockIdentifiersColonna.IndexOfKey(.BlockIdentifierColonna)

            If Index > -1 Then
                .BlockIdentifierColonna = NewBlockIdentifiersColonna.Keys(Index)
            Else
                NewBlockIdentifiersColonna.Add(.BlockIdentifierColonna, Nothing)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets the row total identifier. Its combination holds the column dimensions and vertical
    ''' sections in order, from the first up to and including the one whose KeyName matches the
    ''' child row block's last field. With no last field the combination stays empty, and with no
    ''' match it holds all of them. Example: dimensions Year, Quarter, Month with last field Quarter
    ''' give Year, Quarter. With an empty record pool the cell gets no row total identifier.
    ''' </summary>
    Public Sub Add_UpdateBlockIdentifierRigaTotale(ByVal MessagingSystem As MessagingSystem, _
                                                   ByVal Cell As Cell, _
                                                   ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport))

        With Cell
            ' lo facciamo solo se c'e un record altrimenti ho un LeftRecord e rightRecord che cerco in getvalue senza che siano nelle dimensions del currenty

            ' ATTENZIONE ESEMPIO ABBIAMO QUINDI:
            '•	Dimension unique combinations of the grid
            '•	Each measure or function
            '•	This same function totals
            If BloccoPerCalcolo.PoolRecords.Count > 0 Then
                Dim Index As Integer

                ' ATTENZIONE ESEMPIO ABBIAMO QUINDI:
                '•	Dimension unique combinations of the grid
                '•	Each measure or function
                ' Rispetto ad un solo campo dobbiamo quindi riniziare dalla radice, facendo rifare tutta la sommatoria
                ' di tutte le  dimensioni delle colonne
                ' e poi aggiornare con il valore field del BloccoChildScorrevole.BlockIdentifier.DimensionCombination.LastField()
                Dim LivelloDimensione As Integer
                If BloccoPerCalcolo Is .ReportGridVisual.ReportGridEngine.BloccoRoot Then
                    LivelloDimensione = 3
                End If

                Dim TotaleDimensionCombination As New DimensionCombination(MessagingSystem, .ReportGridVisual)

                If BloccoPerCalcolo.BloccoChildRiga.BlockIdentifier.DimensionCombination.LastField IsNot Nothing Then
                    Dim TmpReportField As ReportField
                    For Each TmpReportField In .ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionsColonnaESezioniVerticali.OrderedSequence
                        TotaleDimensionCombination.DimensionHierarchy.AddSeq(TmpReportField.KeyName)
                        If TmpReportField.KeyName = BloccoPerCalcolo.BloccoChildRiga.BlockIdentifier.DimensionCombination.LastField.KeyName Then
                            Exit For
                        End If
                    Next
                End If

                .BlockIdentifierPerTotaleRiga = New BlockIdentifier(TotaleDimensionCombination)
                With .BlockIdentifierPerTotaleRiga
                    ' Performance: LastOrDefault or First(default) INSTEAD OF SELECT []
                    .RecordQualunque = BloccoPerCalcolo.BloccoChildRiga.PoolRecords(0)
                End With
                ' Same reuse rule as for value identifiers: a listed equal key replaces the new
                ' instance on the cell.
                Index = NewBlockIdentifiersPerTotaliRiga.IndexOfKey(.BlockIdentifierPerTotaleRiga)
                If Index > -1 Then
                    .BlockIdentifierPerTotaleRiga = NewBlockIdentifiersPerTotaliRiga.Keys(Index)
                Else
                    NewBlockIdentifiersPerTotaliRiga.Add(.BlockIdentifierPerTotaleRiga, Nothing)
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Column counterpart of Add_UpdateBlockIdentifierRigaTotale. It uses the row dimensions and
    ''' horizontal sections, cut at the child column block's last field.
    ''' </summary>
    Public Sub Add_UpdateBlockIdentifierColonnaTotale(ByVal MessagingSystem As MessagingSystem, _
                                                      ByVal Cell As Cell, _
                                                      ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport))

        With Cell

            ' lo facciamo solo se c'e un record altrimenti ho un LeftRecord e rightRecord che cerco in getvalue senza che siano nelle dimensions del currenty
            If BloccoPerCalcolo.PoolRecords.Count > 0 Then
                Dim Index As Integer

                ' ATTENZIONE ESEMPIO ABBIAMO QUINDI:
                '•	Dimension unique combinations of the grid
                '•	Each measure or function
                ' Rispetto ad un solo campo dobbiamo quindi  riniziare dalla radice, e fare rifare tutta la  sommatoria
                ' e poi aggiornare con il valore field del BloccoChildColonna.BlockIdentifier.DimensionCombination.LastField()
                Dim TotaleDimensionCombination As New DimensionCombination(MessagingSystem, .ReportGridVisual)
                If BloccoPerCalcolo.BloccoChildColonna.BlockIdentifier.DimensionCombination.LastField IsNot Nothing Then
                    Dim TmpReportField As ReportField
                    For Each TmpReportField In .ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionsRigaESezioniOrizzontali.OrderedSequence
                        TotaleDimensionCombination.DimensionHierarchy.AddSeq(TmpReportField.KeyName)
                        If TmpReportField.KeyName = BloccoPerCalcolo.BloccoChildColonna.BlockIdentifier.DimensionCombination.LastField.KeyName Then
                            Exit For
                        End If
                    Next
                End If

                .BlockIdentifierPerTotaleColonna = New BlockIdentifier(TotaleDimensionCombination)
                With .BlockIdentifierPerTotaleColonna
                    ' Performance: LastOrDefault or First(default) INSTEAD OF SELECT []
                    .RecordQualunque = BloccoPerCalcolo.BloccoChildColonna.PoolRecords(0)
                End With
                Index = NewBlockIdentifiersPerTotaliColonna.IndexOfKey(.BlockIdentifierPerTotaleColonna)
                If Index > -1 Then
                    .BlockIdentifierPerTotaleColonna = NewBlockIdentifiersPerTotaliColonna.Keys(Index)
                Else
                    NewBlockIdentifiersPerTotaliColonna.Add(.BlockIdentifierPerTotaleColonna, Nothing)
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the cell that names a measure total, or returns Nothing. For row totals the name goes
    ''' one column left of the total, for column totals one row above it. Example: a TOTALERIGA
    ''' total at (12,6) gets its name at (12,5).
    ''' </summary>
    Private Function CalcolaCellTotalName(ByVal MessagingSystem As MessagingSystem, _
                                          ByVal TotalForMeasure As TotalForMeasure, _
                                          ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                          ByVal RigaTotale As Integer, _
                                          ByVal ColonnaTotale As Integer) As Cell

        Dim NewCellTotaleName As Cell = Nothing
        '
        ' I totali delle grid function non si possono mergiare perche altrimenti ogni cella ha un totale
        ' che deve essere uguale al suo in orizzontale, mentre se lo mergio le altre in mezzo calcolano
        ' la grid funciton sull'esempio di CalcolaGridFunctionTotaleMisuraSuggerita sono 2 per quelle misure
        ' c'è una media critica che mostra la media dei totali e la media suggerita che mostra la media
        ' delle medie delle stratificate
        ' es riga grande rosso t 20.222 cell A, cella B, totalename cella C
        '       rosso nord    10.222 cell A, cella B, totalename cella C
        '       rosso sud     30.345 cell A, cella B, totalename cella C
        '       verde t        2.432 cell A  , cella B         , totalename cella c
        '       us. agg rosso "av. medie reg.s 20.700                 ,NOME
        '       us. agg verde "av. medie reg.s -----                  ,NOME
        '       critic. rosso av critic totali 20.222  
        '       critic. verde av critic totali  2.432 
        ' quindi non posso mergiare il totale potrei fare il merge di 2 celle script con 3 funzioni
        ' non WRITE MA SCRIPT totale(media critica) cella_null,cella null                  , totalename   , media critica(cella A) 20.222
        '               fun     (media reg sugg) cella_null,cella null                  , totalename   , media critica(cella A) 
        '               fun     (media critic ) cella_null,cella null                  , totalename   , media critica(cella A) 
        ' oppure cosi
        '               totale                  cella A                   ,cella null    , totalename   ,
        '               fun     (media reg sugg)cella A   , cella null , cella B                      , media critica(cella A) 20.222
        '               fun     (media critic ) cella A   , cella null , cella B                      , media critica(cella A) 20.700
        '

        Select Case ComponenteReport
            Case PublicEnumerations.ComponenteReport.TOTALERIGA, PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE

                ' cella di riga totale A ed anche cella totalName
                Dim TotaleDimensionCombination As New DimensionCombination(MessagingSystem, TotalForMeasure.ReportFieldMeasure.ReportGridVisual)
                If BloccoPerCalcolo.BloccoChildRiga.BlockIdentifier.DimensionCombination.LastField IsNot Nothing Then
                    Dim TmpReportField As ReportField
                    For Each TmpReportField In TotalForMeasure.ReportFieldMeasure.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionsColonnaESezioniVerticali.OrderedSequence
                        TotaleDimensionCombination.DimensionHierarchy.AddSeq(TmpReportField.KeyName)
                        If TmpReportField.KeyName = BloccoPerCalcolo.BloccoChildRiga.BlockIdentifier.DimensionCombination.LastField.KeyName Then
                            Exit For
                        End If
                    Next
                End If
                ' Same cut of the column dimensions as in Add_UpdateBlockIdentifierRigaTotale.
                ' This identifier stays only on the name cell: it is not added to a shared list
                ' and carries no record.
                Dim TotaleBlockIdentifierColonna As New BlockIdentifier(TotaleDimensionCombination)
                Dim ColonnaTotaleNoName As Integer = ColonnaTotale - 1
                Dim NewPosition As New RowColCoordinate(RigaTotale, ColonnaTotaleNoName)
                ' The name is created only on a free position. If a value, a total or an earlier
                ' name already sits there, Nothing is returned and the existing cell stays.
                If Not NewSetOfCells.ContainsKey(NewPosition) Then ' mai esistita, sst x totali colonna
                    ' VALUES e TOTALS
                    NewCellTotaleName = New Cell()
                    With NewCellTotaleName
                        .RowColCoordinate = NewPosition
                        .ReportField = TotalForMeasure.ReportFieldMeasure
                        .BlockIdentifierPerTotaleRiga = TotaleBlockIdentifierColonna
                        .TotalForMeasure = TotalForMeasure
                        .ReportGridVisual = BloccoPerCalcolo.ReportGridVisual
                        ' COLONNATOTALERIGHE names take a role of their own, distinct from plain
                        ' row-total names.
                        If ComponenteReport = PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE Then
                            .CellRole = CellRole.ColonnaTotaleRigheOTotaleInNomeColonnaTotaleRigheRoleRiga
                        Else
                            .CellRole = CellRole.COLONNATOTALENOMETOTALE
                        End If
                        .CellValueType = CellValueType.TotalName
                    End With
                End If

            Case PublicEnumerations.ComponenteReport.TOTALECOLONNA, PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE

                ' cella di riga totale A ed anche cella totalName
                Dim TotaleDimensionCombination As New DimensionCombination(MessagingSystem, TotalForMeasure.ReportFieldMeasure.ReportGridVisual)
                If BloccoPerCalcolo.BloccoChildColonna.BlockIdentifier.DimensionCombination.LastField IsNot Nothing Then
                    Dim TmpReportField As ReportField
                    For Each TmpReportField In TotalForMeasure.ReportFieldMeasure.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionsRigaESezioniOrizzontali.OrderedSequence
                        TotaleDimensionCombination.DimensionHierarchy.AddSeq(TmpReportField.KeyName)
                        If TmpReportField.KeyName = BloccoPerCalcolo.BloccoChildColonna.BlockIdentifier.DimensionCombination.LastField.KeyName Then
                            Exit For
                        End If
                    Next
                End If
                Dim TotaleBlockIdentifierColonna As New BlockIdentifier(TotaleDimensionCombination)
                Dim RigaTotaleNoName As Integer = RigaTotale - 1
                Dim NewPosition As New RowColCoordinate(RigaTotaleNoName, ColonnaTotale)
                If Not NewSetOfCells.ContainsKey(NewPosition) Then 'mai esistita sst x total riga
                    ' VALUES e TOTALS
                    NewCellTotaleName = New Cell()
                    With NewCellTotaleName
                        .RowColCoordinate = NewPosition
                        .ReportField = TotalForMeasure.ReportFieldMeasure
                        .BlockIdentifierPerTotaleColonna = TotaleBlockIdentifierColonna
                        .TotalForMeasure = TotalForMeasure
                        .ReportGridVisual = BloccoPerCalcolo.ReportGridVisual
                        If ComponenteReport = PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE Then
                            .CellRole = CellRole.RigaTotaleColonneOTotaleInNomeRigaTotaleRole
                        Else
                            .CellRole = CellRole.RIGANOMETOTALE
                        End If
                        .CellValueType = CellValueType.TotalName
                    End With
                End If

            ' Crossings never get a name cell, so only one unnamed total appears there.
            Case PublicEnumerations.ComponenteReport.INCROCIO
                ' deve essere null xche deve apparire solo un totale senza names per : esempio incrocio pila stratificanti
                ' quindi totali che possono essere solo verticali o orizzontali


        End Select

        Return NewCellTotaleName
    End Function

    ''' <summary>
    ''' Grid-function counterpart with the same positions and the same free-position rule. The value
    ''' type is TotalNameGridFunction, and the role does not depend on which of the two components
    ''' is being written.
    ''' </summary>
    Private Function CalcolaCellTotalName(ByVal MessagingSystem As MessagingSystem, _
                                          ByVal TotalForGridFunction As TotalForGridFunction, _
                                          ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                          ByVal RigaTotale As Integer, _
                                          ByVal ColonnaTotale As Integer) As Cell

        Dim NewCellTotaleName As Cell = Nothing
        Select Case ComponenteReport
            Case PublicEnumerations.ComponenteReport.TOTALERIGA, PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE

                ' cella di riga totale A ed anche cella totalName
                Dim TotaleDimensionCombination As New DimensionCombination(MessagingSystem, TotalForGridFunction.ReportFieldGridFunction.ReportGridVisual)
                If BloccoPerCalcolo.BloccoChildRiga.BlockIdentifier.DimensionCombination.LastField IsNot Nothing Then
                    Dim TmpReportField As ReportField
                    For Each TmpReportField In TotalForGridFunction.ReportFieldGridFunction.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionsColonnaESezioniVerticali.OrderedSequence
                        TotaleDimensionCombination.DimensionHierarchy.AddSeq(TmpReportField.KeyName)
                        If TmpReportField.KeyName = BloccoPerCalcolo.BloccoChildRiga.BlockIdentifier.DimensionCombination.LastField.KeyName Then
                            Exit For
                        End If
                    Next
                End If
                Dim TotaleBlockIdentifierColonna As New BlockIdentifier(TotaleDimensionCombination)
                Dim ColonnaTotaleNoName As Integer = ColonnaTotale - 1
                Dim NewPosition As New RowColCoordinate(RigaTotale, ColonnaTotaleNoName)
                If Not NewSetOfCells.ContainsKey(NewPosition) Then ' mai esistita, sst x totali colonna
                    ' VALUES e TOTALS
                    NewCellTotaleName = New Cell()
                    With NewCellTotaleName
                        .RowColCoordinate = NewPosition
                        .ReportField = TotalForGridFunction.ReportFieldGridFunction
                        .BlockIdentifierPerTotaleRiga = TotaleBlockIdentifierColonna
                        .TotalForGridFunction = TotalForGridFunction
                        .ReportGridVisual = BloccoPerCalcolo.ReportGridVisual
                        .CellRole = CellRole.COLONNATOTALENOMETOTALE
                        .CellValueType = CellValueType.TotalNameGridFunction
                    End With
                End If

            Case PublicEnumerations.ComponenteReport.TOTALECOLONNA, PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE

                ' cella di riga totale A ed anche cella totalName
                Dim TotaleDimensionCombination As New DimensionCombination(MessagingSystem, TotalForGridFunction.ReportFieldGridFunction.ReportGridVisual)
                If BloccoPerCalcolo.BloccoChildColonna.BlockIdentifier.DimensionCombination.LastField IsNot Nothing Then
                    Dim TmpReportField As ReportField
                    For Each TmpReportField In TotalForGridFunction.ReportFieldGridFunction.ReportGridVisual.ReportGridEngine.OggettiFieldReportDimensionsRigaESezioniOrizzontali.OrderedSequence
                        TotaleDimensionCombination.DimensionHierarchy.AddSeq(TmpReportField.KeyName)
                        If TmpReportField.KeyName = BloccoPerCalcolo.BloccoChildColonna.BlockIdentifier.DimensionCombination.LastField.KeyName Then
                            Exit For
                        End If
                    Next
                End If
                Dim TotaleBlockIdentifierColonna As New BlockIdentifier(TotaleDimensionCombination)
                Dim RigaTotaleNoName As Integer = RigaTotale - 1
                Dim NewPosition As New RowColCoordinate(RigaTotaleNoName, ColonnaTotale)
                If Not NewSetOfCells.ContainsKey(NewPosition) Then 'mai esistita sst x total riga
                    ' VALUES e TOTALS
                    NewCellTotaleName = New Cell()
                    With NewCellTotaleName
                        .RowColCoordinate = NewPosition
                        .ReportField = TotalForGridFunction.ReportFieldGridFunction
                        .BlockIdentifierPerTotaleColonna = TotaleBlockIdentifierColonna
                        .TotalForGridFunction = TotalForGridFunction
                        .ReportGridVisual = BloccoPerCalcolo.ReportGridVisual
                        .CellRole = CellRole.RIGANOMETOTALE
                        .CellValueType = CellValueType.TotalNameGridFunction
                    End With
                End If

            Case PublicEnumerations.ComponenteReport.INCROCIO
                ' deve essere null xche deve apparire solo un totale senza names per : esempio incrocio pila stratificanti
                ' quindi totali che possono essere solo verticali o orizzontali


        End Select

        Return NewCellTotaleName
    End Function

    ''' <summary>
    ''' Field by which the total is stratified, kept for the render. For row totals it is the last
    ''' field of the parent block's column combination. For column totals it is the last field of
    ''' the parent's row combination. For a crossing it is the last field of this block's own column
    ''' combination. It is Nothing for a block without a parent, when the combination is missing,
    ''' and for other components.
    ''' </summary>
    Private Function ReportFieldStratificante() As ReportField
        ' Serve al render per stampare l'Unstack Name True se ReportFieldStratificante Is Nothing

        If ComponenteReport = PublicEnumerations.ComponenteReport.TOTALERIGA OrElse ComponenteReport = PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE Then
            ' TRUE x incrocio e totale pila orizzontale e orizontalepila verticale sar
            If BloccoPerCalcolo.BloccoReportParent IsNot Nothing Then
                If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale IsNot Nothing Then
                    Return BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField
                End If
            End If
            Return Nothing
        ElseIf ComponenteReport = PublicEnumerations.ComponenteReport.TOTALECOLONNA OrElse ComponenteReport = PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE Then
            If BloccoPerCalcolo.BloccoReportParent IsNot Nothing Then
                If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale IsNot Nothing Then
                    Return BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField
                End If
            End If
            Return Nothing

        ElseIf ComponenteReport = PublicEnumerations.ComponenteReport.INCROCIO Then
            If BloccoPerCalcolo.BloccoReportParent IsNot Nothing Then

                ' vero negli incroci del totale sia verticali ed orizzontali quando sono calcolati su subramo di riga
                If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale IsNot Nothing Then
                    Return BloccoPerCalcolo.CombinazioneFieldsColonnaOSezioneVerticale.LastField
                End If
            End If
            Return Nothing

        Else ' non dovrebbero esistere quindi NOTHING
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Debug label built as "[aggregation name] for KeyName", then a new line and "w.r.t." followed
    ''' by the stratifying field. "Root" stands for no parent or no combination, and "Nothing" for a
    ''' combination without a last field.
    ''' </summary>
    Private Function DescrizioneTotaleDebug(ByVal ReportFieldMeasure As ReportField, ByVal TotalForMeasure As TotalForMeasure) As String

        Dim TmpString As String = String.Empty
        If ComponenteReport = PublicEnumerations.ComponenteReport.TOTALERIGA OrElse ComponenteReport = PublicEnumerations.ComponenteReport.RIGATOTALECOLONNE Then
            ' TRUE x incrocio e totale pila orizzontale e orizontalepila verticale sar
            If BloccoPerCalcolo.BloccoReportParent IsNot Nothing AndAlso BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale IsNot Nothing Then
                If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField IsNot Nothing Then
                    TmpString = BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale.LastField.KeyName
                Else
                    TmpString = "Nothing"
                End If
            Else
                TmpString = "Root"
            End If

        ElseIf ComponenteReport = PublicEnumerations.ComponenteReport.TOTALECOLONNA OrElse ComponenteReport = PublicEnumerations.ComponenteReport.COLONNATOTALERIGHE Then

            If BloccoPerCalcolo.BloccoReportParent IsNot Nothing AndAlso BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale IsNot Nothing Then
                If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField IsNot Nothing Then
                    TmpString = BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField.KeyName
                Else
                    TmpString = "Nothing"
                End If
            Else
                TmpString = "Root"
            End If

        ElseIf ComponenteReport = PublicEnumerations.ComponenteReport.INCROCIO Then
            If BloccoPerCalcolo.BloccoReportParent IsNot Nothing Then

                ' vero negli incroci del totale sia verticali ed orizzontali quando sono calcolati su subramo di riga
                If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsColonnaOSezioneVerticale IsNot Nothing Then
                    If BloccoPerCalcolo.CombinazioneFieldsColonnaOSezioneVerticale.LastField IsNot Nothing Then
                        TmpString = BloccoPerCalcolo.CombinazioneFieldsColonnaOSezioneVerticale.LastField.KeyName
                    Else
                        TmpString = "Nothing"
                    End If
                Else
                    TmpString = "Root"
                End If
                If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale IsNot Nothing Then
                    If BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField IsNot Nothing Then
                        TmpString = BloccoPerCalcolo.BloccoReportParent.CombinazioneFieldsRigaOSezioneOrizzontale.LastField.KeyName
                    Else
                        TmpString = "Nothing"
                    End If
                Else
                    TmpString = "Root"
                End If
            End If
        Else
            TmpString = "Unexpected event"
        End If

        Return "[" & TotalForMeasure.FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation & "] for " & ReportFieldMeasure.KeyName & vbCrLf & "w.r.t. " & TmpString
    End Function
End Class

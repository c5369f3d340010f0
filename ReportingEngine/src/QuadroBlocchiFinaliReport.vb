' Arranges the report's final blocks into a two-dimensional grid, then lays them out at absolute
' cell positions. GenerazioneBlocchiFinali runs two passes in a fixed order.
' CreaGrigliaBlocchiFinali measures every block and groups blocks whose row ancestry or column
' ancestry match, and each group becomes a grid row or column sized by its largest block.
' DeterminaPosizioniAssoluteBlocchiFinali then walks that grid row by row, inserting one-cell
' spacers between blocks and asking the engine to render each block at its computed offset. The
' class fields carry the state the second pass reads from the first, and
' ComparatorePosizioniInLivelli fixes the order of grid rows and columns.
Imports AppBasics

''' <summary>
''' ReportGridVisual must be set before GenerazioneBlocchiFinali is called, because both passes
''' reach the engine and the grid preferences through it.
''' </summary>
Public Class QuadroBlocchiFinaliReport

    Public ReportGridVisual As ReportingEngine.ReportGridVisual
    ''' <summary>
    ''' Maps each grid coordinate (grid row, grid column) to the block placed there, comparing keys
    ''' with IEC_RowColCoordinate; only the first block assigned to a coordinate is kept, and the
    ''' second pass renders only blocks found here.
    ''' </summary>
    Public ListaBlocchiFinali As New DictionaryX(Of RowColCoordinate, BloccoReport)(IEC_RowColCoordinate)

    ''' <summary>
    ''' One entry per distinct row-position group, in comparator order, so an entry's list index
    ''' equals its Sequenziale.
    ''' </summary>
    Public RigheQuadroBlocchiFinaliReport As New List(Of RigaQuadroBlocchiFinali)
    Public ColonneQuadroBlocchiFinaliReport As New List(Of ColonnaQuadroBlocchiFinali)

    ''' <summary>
    ''' Highest grid column index assigned in the first pass; the second pass iterates grid columns
    ''' from 0 up to this value.
    ''' </summary>
    Private MaxColonnaQuadro As Integer

    ''' <summary>
    ''' A grid row; MaxAltezzaBlocchi is the tallest complete-visual height among its blocks and is
    ''' what the absolute row offset advances by once the row is laid out.
    ''' </summary>
    Public Class RigaQuadroBlocchiFinali
        Public MaxAltezzaBlocchi As Integer
        Public Sequenziale As Integer
    End Class

    ''' <summary>
    ''' A grid column; MaxLarghezzaBlocchi is the widest complete-visual width among its blocks,
    ''' used to advance the absolute column offset only outside align-left mode.
    ''' </summary>
    Public Class ColonnaQuadroBlocchiFinali
        Public MaxLarghezzaBlocchi As Integer
        Public Sequenziale As Integer
    End Class

    ''' <summary>
    ''' Groups blocks that share one position list; Posizioni is the same list object held by the
    ''' group's first block, which is also the group's key in the sorted list.
    ''' </summary>
    Public Class PosizioniConBLocchi
        Public Posizioni As List(Of Integer)
        Public Blocchi As List(Of BloccoReport)
    End Class

    ''' <summary>
    ''' Order matters: the grid pass fills ListaBlocchiFinali, the row and column lists,
    ''' MaxColonnaQuadro and each block's LayoutBlocco, all of which the positioning pass reads. The
    ''' ByRef collections are only passed on to the engine's spacer and rendering calls; the reading
    ''' and parameter arguments go only to block measurement.
    ''' </summary>
    Sub GenerazioneBlocchiFinali(ByVal MessagingSystem As MessagingSystem, _
                                 ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                 ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByRef NewBlockIdentifiersRigaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByRef NewBlockIdentifiersColonnaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport), _
                                 ByVal ReadIsBounded As Boolean, _
                                 ByVal ReadBound As Integer, _
                                 ByVal ReadRandom As Boolean, _
                                 ByVal SamplingRate As Integer, _
                                 ByVal OverrideParameters As ListX(Of QueryParameter), _
                                 ByVal UseRecordInRepositoryToRegenerate As Boolean)
        Call CreaGrigliaBlocchiFinali(MessagingSystem, ReadIsBounded, ReadBound, ReadRandom, SamplingRate, OverrideParameters, UseRecordInRepositoryToRegenerate)
        Call DeterminaPosizioniAssoluteBlocchiFinali(MessagingSystem, _
                                                     NewSetOfCells, _
                                                     NewBlockIdentifiersRiga, _
                                                     NewBlockIdentifiersColonna, _
                                                     NewBlockIdentifiersPerTotaliRiga, _
                                                     NewBlockIdentifiersPerTotaliColonna, _
                                                     NewBlockIdentifiersRigaPerHeaders, _
                                                     NewBlockIdentifiersColonnaPerHeaders, _
                                                     NewBlockIdentifiersRigaPerHeaders_SectionsVert, _
                                                     NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz)
    End Sub

    ''' <summary>
    ''' funzione che crea una griglia di blocchi finali del report prendendoli dai blocchi incapsulati
    ''' </summary>
    Private Sub CreaGrigliaBlocchiFinali(ByVal MessagingSystem As MessagingSystem, _
                                         ByVal ReadIsBounded As Boolean, _
                                         ByVal ReadBound As Integer, _
                                         ByVal ReadRandom As Boolean, _
                                         ByVal SamplingRate As Integer, _
                                         ByVal OverrideParameters As ListX(Of QueryParameter), _
                                         ByVal UseRecordInRepositoryToRegenerate As Boolean)
        ' Both sorted lists use ComparatorePosizioniInLivelli, so groups come out ordered by
        ' outermost ancestor index first; lists that compare equal share one key and therefore one
        ' grid row or column.
        Dim TempPositionConBlocchiRiga As New SortedList(Of List(Of Integer), PosizioniConBLocchi)(New ComparatorePosizioniInLivelli)
        Dim TempPositionConBlocchiColonna As New SortedList(Of List(Of Integer), PosizioniConBLocchi)(New ComparatorePosizioniInLivelli)

        ' Clearing makes a repeated call rebuild the grid instead of appending to the previous
        ' one.
        RigheQuadroBlocchiFinaliReport.Clear()
        ColonneQuadroBlocchiFinaliReport.Clear()
        ListaBlocchiFinali.Clear()

        '*** segno nell'oggetto le posizioni assolute del blocco nelle varie dimensioni .
        'esempio : Area > Categoria > Province > Città se Area[2], Categoria[3], Province[1], Città[0] --> Blocchi Riga(Area:2), Riga(Cat.:1), Riga(Prov.:0) e Col(Città:0),Col (Prov:0), Col(Cat:0),Col(Area:0) 
        For Each TempBloccoReport In Me.ReportGridVisual.ReportGridEngine.BlocchiFinali
            With TempBloccoReport

                'posizionamento blocchi riga
                .PosizioniDeiBlocchiRiga = New List(Of Integer)
                ' Walks from the block up to the root, adding at each step the index of the
                ' current block's row child within its parent's BlocchiChildRiga, so the first
                ' element is the innermost level and the last the outermost; a block without a
                ' parent gets an empty list.
                Dim TempBloccoRiga As BloccoReport = TempBloccoReport
                Do While TempBloccoRiga.BloccoReportParent IsNot Nothing
                    .PosizioniDeiBlocchiRiga.Add(TempBloccoRiga.BloccoReportParent.BlocchiChildRiga.IndexOfKey(TempBloccoRiga.BloccoChildRiga.BlockIdentifier))
                    TempBloccoRiga = TempBloccoRiga.BloccoReportParent
                Loop

                'posizionamento blocchi colonna
                .PosizioniDeiBlocchiColonna = New List(Of Integer)
                ' Same walk on the column side, using BlocchiChildColonna and BloccoChildColonna.
                Dim TempBloccoColonna As BloccoReport = TempBloccoReport
                Do While TempBloccoColonna.BloccoReportParent IsNot Nothing
                    .PosizioniDeiBlocchiColonna.Add(TempBloccoColonna.BloccoReportParent.BlocchiChildColonna.IndexOfKey(TempBloccoColonna.BloccoChildColonna.BlockIdentifier))
                    TempBloccoColonna = TempBloccoColonna.BloccoReportParent
                Loop
                ' A fresh LayoutBlocco is attached and measured here; the row heights, column
                ' widths and absolute advances computed later all read its
                ' SizeBloccoVisualeCompleto.
                .LayoutBlocco = New LayoutBlocco
                .LayoutBlocco.BloccoReport = TempBloccoReport
                .LayoutBlocco.MisurazioneElementiBlocco(MessagingSystem:=MessagingSystem, _
                                                        ReadIsBounded:=ReadIsBounded, _
                                                        ReadBound:=ReadBound, _
                                                        ReadRandom:=ReadRandom, _
                                                        SamplingRate:=SamplingRate, _
                                                        OverrideParameters:=OverrideParameters, _
                                                        UseRecordInRepositoryToRegenerate:=UseRecordInRepositoryToRegenerate)
            End With
        Next

        'raggruppo i blocchi con posizionamenti di blocchi uguali 
        For Each TempBloccoReport In Me.ReportGridVisual.ReportGridEngine.BlocchiFinali
            With TempBloccoReport

                'posizionamento blocchi riga
                Dim TempPosizioneConBlocchiRiga As PosizioniConBLocchi
                ' ContainsKey and the indexer go through the comparator, so a block whose list
                ' compares equal to an existing key joins that group instead of starting a new
                ' one.
                If Not TempPositionConBlocchiRiga.ContainsKey(.PosizioniDeiBlocchiRiga) Then
                    TempPosizioneConBlocchiRiga = New PosizioniConBLocchi
                    With TempPosizioneConBlocchiRiga
                        .Posizioni = TempBloccoReport.PosizioniDeiBlocchiRiga
                        .Blocchi = New List(Of BloccoReport)
                    End With
                    TempPositionConBlocchiRiga.Add(TempBloccoReport.PosizioniDeiBlocchiRiga, TempPosizioneConBlocchiRiga)
                Else
                    TempPosizioneConBlocchiRiga = TempPositionConBlocchiRiga(.PosizioniDeiBlocchiRiga)
                End If
                TempPosizioneConBlocchiRiga.Blocchi.Add(TempBloccoReport)

                'posizionamento blocchi colonna
                Dim TempPosizioneConBlocchiColonna As PosizioniConBLocchi
                If Not TempPositionConBlocchiColonna.ContainsKey(.PosizioniDeiBlocchiColonna) Then
                    TempPosizioneConBlocchiColonna = New PosizioniConBLocchi
                    With TempPosizioneConBlocchiColonna
                        .Posizioni = TempBloccoReport.PosizioniDeiBlocchiColonna
                        .Blocchi = New List(Of BloccoReport)
                    End With
                    TempPositionConBlocchiColonna.Add(TempBloccoReport.PosizioniDeiBlocchiColonna, TempPosizioneConBlocchiColonna)
                Else
                    TempPosizioneConBlocchiColonna = TempPositionConBlocchiColonna(.PosizioniDeiBlocchiColonna)
                End If
                TempPosizioneConBlocchiColonna.Blocchi.Add(TempBloccoReport)

            End With
        Next

        'numerazione delle righe
        Dim TempRiga As Integer = 0
        ' Values enumerate in key order, so grid row n is the n-th distinct row-position group;
        ' for example blocks of height 3 and 7 in one group give MaxAltezzaBlocchi 7.
        For Each TempPosizioneConBlocchi As PosizioniConBLocchi In TempPositionConBlocchiRiga.Values
            Dim TempRigaQuadroBlocchiFinali As New RigaQuadroBlocchiFinali
            With TempRigaQuadroBlocchiFinali
                .Sequenziale = TempRiga
                For Each TempBloccoReport As BloccoReport In TempPosizioneConBlocchi.Blocchi
                    .MaxAltezzaBlocchi = Math.Max(TempBloccoReport.LayoutBlocco.SizeBloccoVisualeCompleto.Height, .MaxAltezzaBlocchi)
                Next
            End With
            RigheQuadroBlocchiFinaliReport.Add(TempRigaQuadroBlocchiFinali)
            TempRiga += 1
        Next

        'numerazione delle colonne
        Dim TempColonna As Integer = 0
        ' Same numbering for columns, keeping the widest block; for example widths 5 and 2 in one
        ' group give MaxLarghezzaBlocchi 5.
        For Each TempPosizioneConBlocchi As PosizioniConBLocchi In TempPositionConBlocchiColonna.Values
            Dim TempColonnaQuadroBlocchiFinali As New ColonnaQuadroBlocchiFinali
            With TempColonnaQuadroBlocchiFinali
                .Sequenziale = TempColonna
                For Each TempBloccoReport As BloccoReport In TempPosizioneConBlocchi.Blocchi
                    .MaxLarghezzaBlocchi = Math.Max(TempBloccoReport.LayoutBlocco.SizeBloccoVisualeCompleto.Width, .MaxLarghezzaBlocchi)
                Next
            End With
            ColonneQuadroBlocchiFinaliReport.Add(TempColonnaQuadroBlocchiFinali)
            TempColonna += 1
        Next

        ' In align-left mode each grid row keeps its own next-column counter starting at 0, keyed
        ' by row index; one counter exists per grid row, so every row index looked up below is
        ' present.
        Dim TempStartingPositionColonna As New Dictionary(Of Integer, Integer)
        If Me.ReportGridVisual.ReportGridPreferences.AlignLeftBidimensionalGridOfBlock Then
            For i As Integer = 0 To Me.RigheQuadroBlocchiFinaliReport.Count - 1
                TempStartingPositionColonna.Add(i, 0)
            Next
        End If

        ' Reset before assignment so it reflects only the columns assigned in this run.
        Me.MaxColonnaQuadro = 0
        'assegnazione dei blocchi nella griglia con coordinata riga / coordinata colonna
        For Each TempBloccoFinale As BloccoReport In Me.ReportGridVisual.ReportGridEngine.BlocchiFinali
            With TempBloccoFinale
                ' IndexOfKey uses the same comparator as the numbering loops, so this index
                ' matches the Sequenziale of the block's RigaQuadroBlocchiFinali.
                Dim TempRigaGriglia As Integer = TempPositionConBlocchiRiga.IndexOfKey(.PosizioniDeiBlocchiRiga)
                Dim TempColonnaGriglia As Integer

                If Me.ReportGridVisual.ReportGridPreferences.AlignLeftBidimensionalGridOfBlock Then

                    ' Align-left mode ignores column ancestry: blocks take columns 0, 1, 2 in the
                    ' order BlocchiFinali yields them within their row, so each row packs to the
                    ' left with no empty slots.
                    TempColonnaGriglia = TempStartingPositionColonna(TempRigaGriglia)
                    TempStartingPositionColonna(TempRigaGriglia) = TempColonnaGriglia + 1

                Else

                    ' Otherwise the column is the index of the block's column-position group, so
                    ' blocks with matching column ancestry line up vertically across rows.
                    TempColonnaGriglia = TempPositionConBlocchiColonna.IndexOfKey(.PosizioniDeiBlocchiColonna)

                End If

                If TempColonnaGriglia > Me.MaxColonnaQuadro Then
                    Me.MaxColonnaQuadro = TempColonnaGriglia
                End If


                .LayoutBlocco.RowColCoordinateSuGrigliaBlocchi = New RowColCoordinate(TempRigaGriglia, TempColonnaGriglia)
                ' A later block landing on an occupied coordinate is not stored, so the next pass
                ' neither positions nor renders it.
                If Not Me.ListaBlocchiFinali.ContainsKey(.LayoutBlocco.RowColCoordinateSuGrigliaBlocchi) Then
                    Me.ListaBlocchiFinali.Add(.LayoutBlocco.RowColCoordinateSuGrigliaBlocchi, TempBloccoFinale)
                End If

            End With

        Next

    End Sub

    ''' <summary>
    ''' funzione che si occupa del reperimento delle posizioni dei blocchi
    ''' </summary>
    Private Sub DeterminaPosizioniAssoluteBlocchiFinali(ByVal MessagingSystem As MessagingSystem, _
                                                        ByRef NewSetOfCells As DictionaryX(Of RowColCoordinate, Cell), _
                                                        ByRef NewBlockIdentifiersRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                        ByRef NewBlockIdentifiersColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                        ByRef NewBlockIdentifiersPerTotaliRiga As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                        ByRef NewBlockIdentifiersPerTotaliColonna As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                        ByRef NewBlockIdentifiersRigaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                        ByRef NewBlockIdentifiersColonnaPerHeaders As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                        ByRef NewBlockIdentifiersRigaPerHeaders_SectionsVert As SortedListX(Of BlockIdentifier, BloccoReport), _
                                                        ByRef NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz As SortedListX(Of BlockIdentifier, BloccoReport))
        'definisco il blocco a x, y
        Dim TempRigaAssoluta As Integer = 0
        ' Absolute offsets are counted in cells; the column offset resets at the end of each grid
        ' row, and TempBloccoPrecedente holds the last rendered block, which each spacer insertion
        ' is anchored to.
        Dim TempColonnaAssoluta As Integer = 0
        Dim TempBloccoPrecedente As BloccoReport = Nothing

        ' Only the block stored under G_RowCol00 can get a block header here: it gets one when the
        ' engine has no row or column dimension fields of the interrupting or sectioning kind, or
        ' when it has interrupting column fields and the first dimension asked for no headers; in
        ' every other case the flag is left unchanged.
        If Me.ListaBlocchiFinali.ContainsKey(G_RowCol00) Then
            Dim TempBlocco As BloccoReport = Me.ListaBlocchiFinali(G_RowCol00)

            If Not Me.ReportGridVisual.ReportGridEngine.ContieneOggettiFieldReportDimensionColonnaInterrompentiOSezionanti AndAlso _
               Not Me.ReportGridVisual.ReportGridEngine.ContieneOggettiFieldReportDimensionRigaInterrompentiOSezionanti Then

                TempBlocco.LayoutBlocco.PossiedeHeaderDiBlocco = True

            ElseIf Me.ReportGridVisual.ReportGridEngine.ContieneOggettiFieldReportDimensionColonnaInterrompenti AndAlso _
                   Me.ReportGridVisual.ReportGridEngine.PrimaDimensioneNonHaRichiestoHeaders Then

                TempBlocco.LayoutBlocco.PossiedeHeaderDiBlocco = True

            End If

        End If


        For Each TempRiga As RigaQuadroBlocchiFinali In Me.RigheQuadroBlocchiFinaliReport
            With TempRiga

                'vado in orizzontale
                If .Sequenziale > 0 Then
                    ' Before every grid row except the first, one spacer row is inserted after the
                    ' last rendered block, and the absolute row moves on by one beyond the
                    ' previous row's MaxAltezzaBlocchi.
                    Me.ReportGridVisual.ReportGridEngine.InsertRowSpaceBlock(TempBloccoPrecedente, 1, NewSetOfCells, NewBlockIdentifiersRiga)
                    TempRigaAssoluta += 1
                End If
                ' In align-left mode a column index counts blocks within a row, so it can
                ' exceed the number of column groups. For example, three blocks in one row
                ' with two column groups give 2. The clamp applies only outside that mode;
                ' in align-left mode an index past the column groups gets a column of its own.
                If Not Me.ReportGridVisual.ReportGridPreferences.AlignLeftBidimensionalGridOfBlock Then
                    Me.MaxColonnaQuadro = Math.Min(Me.MaxColonnaQuadro, Me.ColonneQuadroBlocchiFinaliReport.Count - 1)
                End If
                For lbdColonna As Integer = 0 To Me.MaxColonnaQuadro
                    Dim TempColonna As ColonnaQuadroBlocchiFinali
                    ' An index past the column groups can arise only in align-left mode; a new
                    ' column object with that index and width 0 is used so the coordinate lookup
                    ' still runs, and its width never matters because that mode advances by block
                    ' width.
                    If lbdColonna < Me.ColonneQuadroBlocchiFinaliReport.Count Then
                        TempColonna = Me.ColonneQuadroBlocchiFinaliReport(lbdColonna)
                    Else
                        TempColonna = New ColonnaQuadroBlocchiFinali With {.Sequenziale = lbdColonna}
                    End If
                    With TempColonna
                        ' Coordinates with no block are skipped without rendering or spacer.
                        Dim TempRowColCoordinateBlocco As New RowColCoordinate(TempRiga.Sequenziale, TempColonna.Sequenziale)
                        If Me.ListaBlocchiFinali.ContainsKey(TempRowColCoordinateBlocco) Then
                            'vado poi in vertical
                            If .Sequenziale > 0 AndAlso TempBloccoPrecedente IsNot Nothing Then
                                ' A spacer column precedes every block outside grid column 0,
                                ' provided some block has already been rendered; an empty slot
                                ' gets no spacer, but outside align-left mode its column width is
                                ' still added below.
                                Me.ReportGridVisual.ReportGridEngine.InsertColSpaceBlock(TempBloccoPrecedente, 1, NewSetOfCells, NewBlockIdentifiersColonna)
                                TempColonnaAssoluta += 1
                            End If
                            TempBloccoPrecedente = Me.ListaBlocchiFinali(TempRowColCoordinateBlocco)
                            ' The block's absolute origin is set on its layout before the block is
                            ' passed to RenderingBloccoFinale.
                            TempBloccoPrecedente.LayoutBlocco.RowColCoordinateAssolutaBloccoVisualeCompleto = New RowColCoordinate(TempRigaAssoluta, TempColonnaAssoluta)
                            Me.ReportGridVisual.ReportGridEngine.RenderingBloccoFinale(MessagingSystem, _
                                                                                       NewSetOfCells, _
                                                                                       NewBlockIdentifiersRiga, _
                                                                                       NewBlockIdentifiersColonna, _
                                                                                       NewBlockIdentifiersPerTotaliRiga, _
                                                                                       NewBlockIdentifiersPerTotaliColonna, _
                                                                                       NewBlockIdentifiersRigaPerHeaders, _
                                                                                       NewBlockIdentifiersColonnaPerHeaders, _
                                                                                       NewBlockIdentifiersRigaPerHeaders_SectionsVert, _
                                                                                       NewBlockIdentifiersColonnaPerHeaders_SectionsHoriz, _
                                                                                       TempBloccoPrecedente)
                            ' Align-left mode advances by the block's own width; for example
                            ' widths 4 and 6 in one row place the blocks at columns 0 and 5, which
                            ' is 4 plus 1 for the spacer.
                            If Me.ReportGridVisual.ReportGridPreferences.AlignLeftBidimensionalGridOfBlock Then
                                TempColonnaAssoluta += TempBloccoPrecedente.LayoutBlocco.SizeBloccoVisualeCompleto.Width
                            End If
                        End If

                        ' Otherwise every grid column advances by its widest block whether or not
                        ' this row has a block there; for example column widths 5 and 3 with both
                        ' slots filled put the blocks at 0 and 6, leaving the offset at 9.
                        If Not Me.ReportGridVisual.ReportGridPreferences.AlignLeftBidimensionalGridOfBlock Then
                            TempColonnaAssoluta += TempColonna.MaxLarghezzaBlocchi
                        End If
                    End With
                Next
                ' After each grid row the column offset returns to 0 and the row offset moves down
                ' by the row's tallest block; for example height 4 starting at row 0 makes the
                ' next row begin at 5 once its spacer row is added.
                TempColonnaAssoluta = 0
                TempRigaAssoluta += .MaxAltezzaBlocchi
            End With
        Next
    End Sub

    ' confronto le righe in base alle varie posizioni: è importante generare prima i blocchi finali del report più a sinistra
    Public Class ComparatorePosizioniInLivelli
        Implements IComparer(Of List(Of Integer))
        ''' <summary>
        ''' Compares the lists element by element from the highest index they share down to 0 and
        ''' returns the first non-zero result; since a position list ends with its outermost level,
        ''' equal-length lists sort by outermost index first, so [2,0] comes before [0,1] because 0
        ''' &lt; 1 at index 1. Lists that agree at every shared index, including any pair where one
        ''' is empty, compare equal.
        ''' </summary>
        Public Function Compare(ByVal x As List(Of Integer), ByVal y As List(Of Integer)) As Integer Implements IComparer(Of System.Collections.Generic.List(Of Integer)).Compare
            Dim TempResult As Integer
            For cnt As Integer = Math.Min(x.Count, y.Count) - 1 To 0 Step -1
                TempResult = Comparer(Of Integer).Default.Compare(x(cnt), y(cnt))
                If TempResult <> 0 Then Return TempResult
            Next
            Return 0
        End Function
    End Class

End Class

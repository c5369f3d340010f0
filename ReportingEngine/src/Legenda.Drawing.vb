Imports AppBasics

Partial Public Class Legenda

    ''' <summary>
    ''' Base defaults plus the common style of the items: black 9 pixel text with no background.
    ''' </summary>
    Public Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
        DrawStyleComune = New DrawStyle
        With DrawStyleComune
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Near
            .Forecolor = Color.Black
            .BackColor = Color.White
            .ShowBackColor = False
            .OpacityPercentage_Forecolor = 100
            .OpacityPercentage_BackColor = 100
            .Font = New Font(Drawing.FontFamily.GenericSansSerif, 9, FontStyle.Regular, GraphicsUnit.Pixel)
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    ''' <summary>
    ''' Lays out the legend inside the margins of RettangoloRiferimento. There is one item per active
    ''' row label (RappresentaRighe) or column label, in label order; with ShowValues its text also
    ''' lists the values of the chart cells in that row or column. The icon is as high as a line of
    ''' the common font and takes the label colour. Cells share one width and one height, the
    ''' largest needed. With DrawRowsFirst items fill the rows left to right, as many columns as
    ''' fit in the width. Otherwise they fill the columns top to bottom: with DrawFlushBottom each
    ''' column goes down as far as the height allows, without it there are as many columns as fit
    ''' in the width. Fills Righe, Colonne and CelleLegenda for DrawChart.
    ''' </summary>
    Private Sub CreaLegenda(ByVal Graphics As Graphics, ByVal RettangoloRiferimento As Rectangle)
        Righe = New List(Of RigaLegenda)
        Colonne = New List(Of ColonnaLegenda)
        CelleLegenda = New DictionaryXSequential(Of Integer, LegendItem)(EqualityComparer(Of Integer).Default)
        NumeroColonne = 0
        NumeroRighe = 0
        If MultichartLinkedToGrid.LabelReplicatedRowActive Is Nothing OrElse MultichartLinkedToGrid.LabelReplicatedColActive Is Nothing Then Exit Sub

        Dim LabelRappresentate As SortedListX(Of Integer, LabelReplicata)
        Dim LabelIncrociate As SortedListX(Of Integer, LabelReplicata)
        If RappresentaRighe Then
            LabelRappresentate = MultichartLinkedToGrid.LabelReplicatedRowActive
            LabelIncrociate = MultichartLinkedToGrid.LabelReplicatedColActive
        Else
            LabelRappresentate = MultichartLinkedToGrid.LabelReplicatedColActive
            LabelIncrociate = MultichartLinkedToGrid.LabelReplicatedRowActive
        End If

        DimensioneIcona = CInt(Math.Ceiling(DrawStyleComune.Font.GetHeight(Graphics)))
        LarghezzaColonne = 0
        AltezzaRighe = DimensioneIcona
        Dim Items As New List(Of LegendItem)
        For Each LabelReplicata As LabelReplicata In LabelRappresentate.Values
            Dim LegendItem As New LegendItem
            With LegendItem
                If ShowValues Then
                    Dim Valori As New List(Of Cell)
                    For Each LabelIncrociata As LabelReplicata In LabelIncrociate.Values
                        Dim Coordinate As RowColCoordinate
                        If RappresentaRighe Then
                            Coordinate = New RowColCoordinate(LabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente, LabelIncrociata.PosizioneAssolutaInGridPerBloccoCorrente)
                        Else
                            Coordinate = New RowColCoordinate(LabelIncrociata.PosizioneAssolutaInGridPerBloccoCorrente, LabelReplicata.PosizioneAssolutaInGridPerBloccoCorrente)
                        End If
                        If MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ContainsKey(Coordinate) Then
                            Dim Cella As Cell = MultichartLinkedToGrid.InsiemeDiCelleInChartSezionato.ValueFromKey(Coordinate)
                            If Cella.Value IsNot Nothing Then Valori.Add(Cella)
                        End If
                    Next
                    .StringaItem = CreaStringaLabelLegenda(LabelReplicata, Valori)
                Else
                    .StringaItem = LabelReplicata.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                End If
                .ColoreIcona = LabelReplicata.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                .sizeLabel = Graphics.MeasureString(.StringaItem, DrawStyleComune.Font, New PointF(0, 0), DrawStyleComune.StringFormat)
                .SizeCella = New Size(DimensioneIcona + SpaziaturaIconaLabel + CInt(Math.Ceiling(.sizeLabel.Width)), Math.Max(DimensioneIcona, CInt(Math.Ceiling(.sizeLabel.Height))))
                LarghezzaColonne = Math.Max(LarghezzaColonne, .SizeCella.Width)
                AltezzaRighe = Math.Max(AltezzaRighe, .SizeCella.Height)
            End With
            Items.Add(LegendItem)
        Next
        If Items.Count = 0 Then Exit Sub

        Dim R As Rectangle = RettangoloDisegnoDaRettangoloRiferimento(RettangoloRiferimento)
        Dim ColonneCheEntrano As Integer = Math.Max(1, (R.Width + SpaziaturaColonne) \ (LarghezzaColonne + SpaziaturaColonne))
        Dim RigheCheEntrano As Integer = Math.Max(1, (R.Height + SpaziaturaRighe) \ (AltezzaRighe + SpaziaturaRighe))
        If Not DrawRowsFirst AndAlso DrawFlushBottom Then
            NumeroRighe = Math.Min(Items.Count, RigheCheEntrano)
            NumeroColonne = (Items.Count + NumeroRighe - 1) \ NumeroRighe
        Else
            NumeroColonne = Math.Min(Items.Count, ColonneCheEntrano)
            NumeroRighe = (Items.Count + NumeroColonne - 1) \ NumeroColonne
        End If

        For I As Integer = 0 To NumeroRighe - 1
            Righe.Add(New RigaLegenda With {.Indice = I, .YTop = R.Y + I * (AltezzaRighe + SpaziaturaRighe)})
        Next
        For J As Integer = 0 To NumeroColonne - 1
            Colonne.Add(New ColonnaLegenda With {.Indice = J, .XLeft = R.X + J * (LarghezzaColonne + SpaziaturaColonne)})
        Next

        For N As Integer = 0 To Items.Count - 1
            With Items(N)
                If DrawRowsFirst Then
                    .Riga = Righe(N \ NumeroColonne)
                    .Colonna = Colonne(N Mod NumeroColonne)
                Else
                    .Riga = Righe(N Mod NumeroRighe)
                    .Colonna = Colonne(N \ NumeroRighe)
                End If
                .RettangoloIcona = New Rectangle(.Colonna.XLeft, .Riga.YTop + (AltezzaRighe - DimensioneIcona) \ 2, DimensioneIcona, DimensioneIcona)
            End With
            CelleLegenda.AddSeq(N, Items(N))
        Next
    End Sub

End Class

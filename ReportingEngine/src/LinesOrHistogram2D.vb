' Lays out and draws the geometry shared by two-dimensional line and bar charts built from grid
' cells. It also assigns default draw styles, saves and restores them with their tree-node links,
' and picks the runtime-link type for the line or histogram subclass. CreaLinesOrHistogram2D walks
' the active row and column labels and turns each numeric cell into a GraphicElement2D with a
' position and width along the category axis; it also records the largest label and value text
' sizes in private fields. TracciaGriglia_Asse reads those sizes to place the value band, label
' band and chart base, then draws grid and axis, so it must run after the layout pass. The Ruotato
' flag swaps the axes: unrotated charts lay categories along X and values along Y, and rotated
' ones do the reverse.
Imports GDI = GDIRoutines.DrawingRoutines
Imports AppBasics
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports AppBasics.PublicEnumerations
Imports System.Windows.Forms

''' <summary>
''' Public settings fields are serialized; the NonSerialized fields hold results computed by
''' CreaLinesOrHistogram2D and TracciaGriglia_Asse and are not kept across serialization.
''' </summary>
<Serializable()> Public MustInherit Class LinesOrHistogram2D
    Inherits LinkedChart2D

    Public LineSize As Integer = 3
    Public BallRadius As Integer = 6
    Public TypeOfLinesOrHistogram2DMode As TypeOfLinesOrHistogram2D
    Public WrapUp As Boolean
    ''' <summary>
    ''' Gap between consecutive elements of one group, as a percentage of one element's axial width;
    ''' with the default 20 and elements 50 px wide the gap is 10 px.
    ''' </summary>
    Public Space_Elements_Percentage As Integer = 20
    ''' <summary>
    ''' Gap between groups, as a percentage of one element's width; the default 200 gives a gap of
    ''' two element widths.
    ''' </summary>
    Public Space_Group_Percentage As Integer = 200
    ''' <summary>
    ''' Space between the label band and the chart base, as a percentage of the reference
    ''' rectangle's height when unrotated or its width when rotated.
    ''' </summary>
    Public Space_Labels_Histogram As Integer = 0
    ''' <summary>
    ''' Space before the first element on the category axis, as a percentage of the rectangle's
    ''' width when unrotated or its height when rotated.
    ''' </summary>
    Public Space_Axis_Histogram As Integer = 10
    ''' <summary>
    ''' Space left after the last element, computed from the rectangle width in both orientations.
    ''' </summary>
    Public Space_GridEnd_Histogram As Integer = 10
    'HISTOGRAM DEFAULTS
    Public TipoColorazioneIstogramma As TipoColorazioneIstogramma = PublicEnumerations.TipoColorazioneIstogramma.Coerente_SetColor
    Public LightGain As Integer = 70
    Public DarkGain As Integer = 100
    ''' <summary>
    ''' When True, elements are laid along Y and values grow along X; when False, elements run along
    ''' X and values grow upward.
    ''' </summary>
    Public Ruotato As Boolean = True
    Public ColonneSovrapposte As Boolean = False
    Public DrawBorder As Boolean = True
    Public ShowValues As Boolean = True
    Public ShowLabels As Boolean = True
    Public ShowGrid As Boolean = True
    Public ShowAxis As Boolean = True
    ''' <summary>
    ''' When True, column labels form the inner set and row labels the outer set in
    ''' CreaLinesOrHistogram2D; False swaps them.
    ''' </summary>
    Public MakeBlocksByColumn As Boolean = True
    ''' <summary>
    ''' Label slant in degrees, used through sine and cosine to size the label band and the left
    ''' overhang.
    ''' </summary>
    Public LabelAngle As Integer = 90
    Public PosizioneValoreSuIstogramma As PosizioneValoreSuIstogramma = PosizioneValoreSuIstogramma.SuSferaSotto
    Public ValueTopOuterDistance As Integer = 5
    Public ValueTopInnerDistance As Integer = 5
    Public ValueBottomDistance As Integer = 5
    ''' <summary>
    ''' Number of value-axis intervals; TracciaGriglia_Asse draws one more grid line than this, and
    ''' a value of zero skips the grid.
    ''' </summary>
    Public NumeroSuddivisioniAsse As Integer = 10
    Public AntialiasLabels As Boolean
    Public AntialiasValues As Boolean
    ''' <summary>
    ''' When True, each inner label's cells are scaled by the inverse of that label's own maximum
    ''' instead of the inverse of MaxValoriRappresentati.
    ''' </summary>
    Public EqualizeBlockSectors As Boolean = False
    Public DrawStyleLabels As DrawStyle
    Public DrawStyleValues As DrawStyle
    Public DrawStyleAxis As DrawStyle
    Public DrawStyleGrid As DrawStyle
    ''' <summary>
    ''' Value-axis limit in pixels: the top Y when unrotated, the right X when rotated; set by
    ''' TracciaGriglia_Asse.
    ''' </summary>
    <NonSerialized()> Public QuotaSuperiore As Integer
    ''' <summary>
    ''' Pixel coordinate of the base line from which values grow: a Y coordinate when unrotated, an
    ''' X coordinate when rotated.
    ''' </summary>
    <NonSerialized()> Public CoordinataBaseChart As Integer
    <NonSerialized()> Public PosizioneArrivoLabels As Integer 'Separa l'area dell'istogramma da quella della label sui lati
    ''' <summary>
    ''' One entry per label of the inner set, rebuilt from scratch by each CreaLinesOrHistogram2D
    ''' call.
    ''' </summary>
    <NonSerialized()> Protected SequenzeElementiGrafici As List(Of SequenzaElementiGrafici)
    ''' <summary>
    ''' Largest label and value text extents found in the last layout pass; TracciaGriglia_Asse
    ''' reserves bands of these sizes.
    ''' </summary>
    <NonSerialized()> Private AltezzaAreaLabelPerGraficoNonRuotato As Integer
    <NonSerialized()> Private AltezzaAreaValoriPerGraficoNonRuotato As Integer
    <NonSerialized()> Private LarghezzaAreaLabelPerGraficoRuotato As Integer
    <NonSerialized()> Private LarghezzaAreaValoriPerGraficoRuotato As Integer
    <NonSerialized()> Public SequenceGraphicElements2DPropertiesForm As SequenceGraphicElements2DPropertiesForm

    'DEFAULT CONSTRUCTOR 
    Sub New(ByVal MultichartLinkedToGrid As MultichartLinkedToGrid)
        MyBase.New(MultichartLinkedToGrid)
        ' AssignDefaults is overridable, so a subclass override runs from this constructor too.
        AssignDefaults()
    End Sub

    ''' <summary>
    ''' Calls the base defaults first, then replaces the bounding-box style and creates this class's
    ''' four styles. RecomputeFormatFlags_CreateBrushesAndPens comes last in each block, after every
    ''' property of that style is set.
    ''' </summary>
    Overrides Sub AssignDefaults()
        MyBase.AssignDefaults()
        'DrawStyles
        DrawStyleBoundingBox = New DrawStyle
        With DrawStyleBoundingBox
            .BackColor = Color.Ivory
            .OpacityPercentage_BackColor = 100
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        DrawStyleAxis = New DrawStyle
        With DrawStyleAxis
            .Forecolor = Color.RoyalBlue
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        DrawStyleGrid = New DrawStyle
        With DrawStyleGrid
            .Forecolor = Color.Gainsboro
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        DrawStyleLabels = New DrawStyle
        With DrawStyleLabels
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .BackColor = Color.White
            .Forecolor = Color.Black
            .ShowBackColor = False
            ' Sizes are in pixels through GraphicsUnit.Pixel, so the text size does not follow the
            ' display DPI.
            .Font = New Font(Drawing.FontFamily.GenericSansSerif, 9, GraphicsUnit.Pixel)
            .OpacityPercentage_Forecolor = 100
            .OpacityPercentage_BackColor = 100
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
        DrawStyleValues = New DrawStyle
        With DrawStyleValues
            .Alignment = StringAlignment.Center
            .LineAlignment = StringAlignment.Center
            .BackColor = Color.White
            .Forecolor = Color.Black
            .ShowBackColor = False
            .Font = New Font(Drawing.FontFamily.GenericSansSerif, 9, FontStyle.Regular, GraphicsUnit.Pixel)
            .OpacityPercentage_Forecolor = 100
            .OpacityPercentage_BackColor = 100
            .RecomputeFormatFlags_CreateBrushesAndPens()
        End With
    End Sub

    ''' <summary>
    ''' Backs up base state first, then each style that exists; styles left as Nothing are skipped.
    ''' </summary>
    Overrides Sub Backup()
        MyBase.Backup()
        'save settings for linked objects
        If Not DrawStyleLabels Is Nothing Then DrawStyleLabels.Backup_DrawStyle()
        If Not DrawStyleValues Is Nothing Then DrawStyleValues.Backup_DrawStyle()
        If Not DrawStyleAxis Is Nothing Then DrawStyleAxis.Backup_DrawStyle()
        If Not DrawStyleGrid Is Nothing Then DrawStyleGrid.Backup_DrawStyle()
    End Sub

    ''' <summary>
    ''' RuntimeLinks must be a Runtimelinks_LinesOrHistogram2D, since CType throws
    ''' InvalidCastException for any other type. The chart's own tree nodes go to the base restore,
    ''' and each style gets its own node set.
    ''' </summary>
    Public Overloads Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        With CType(RuntimeLinks, Runtimelinks_LinesOrHistogram2D)
            MyBase.Restore(MessagingSystem, New RuntimeLinks_LinkedChart2D(.MultichartLinkedToGrid, .TreeNodesAssociated_Chart, .TreeNodesAssociated_DrawStyleBoundingBox))
            If Not DrawStyleLabels Is Nothing Then DrawStyleLabels.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleLabels))
            If Not DrawStyleValues Is Nothing Then DrawStyleValues.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleValues))
            If Not DrawStyleAxis Is Nothing Then DrawStyleAxis.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleAxis))
            If Not DrawStyleGrid Is Nothing Then DrawStyleGrid.Restore_DrawStyle(MessagingSystem, New RuntimeLinks_DrawStyle(.TreeNodesAssociated_DrawStyleGrid))
        End With
    End Sub

    ''' <summary>
    ''' Builds the runtime-link object for the subclass selected by TypeOfLinesOrHistogram2DMode.
    ''' ModificaObjectTreeNodes carries over the tree nodes currently attached to the chart and its
    ''' five styles. CreaNodes passes only the MultichartLinkedToGrid argument and leaves every node
    ''' slot as Nothing. Any other mode or chart type throws.
    ''' </summary>
    Public Overloads Function CreateRuntimeLinksForLinesOrHistogram2DChilds(ByVal ChildRuntimeLinksCreationMode As ChildRuntimeLinksCreationMode, ByVal MultichartLinkedToGrid As MultichartLinkedToGrid) As Object
        Select Case ChildRuntimeLinksCreationMode
            Case PublicEnumerations.ChildRuntimeLinksCreationMode.ModificaObjectTreeNodes
                Select Case TypeOfLinesOrHistogram2DMode
                    Case PublicEnumerations.TypeOfLinesOrHistogram2D.Lines
                        ' Converting Me to Lines2D throws at run time if the mode says Lines but
                        ' the instance is not a Lines2D; the Histogram2D branch works the same
                        ' way.
                        Dim Me_Linechart2D As Lines2D = Me
                        With Me_Linechart2D
                            ' Uses the inherited MultichartLinkedToGrid; the parameter of the same
                            ' name is read only in the CreaNodes branch.
                            Return New RuntimeLinks_Lines2D(MyBase.MultichartLinkedToGrid, MyBase.TreeNodesAssociated, DrawStyleLabels.TreeNodesAssociated_DrawStyle, DrawStyleValues.TreeNodesAssociated_DrawStyle, DrawStyleAxis.TreeNodesAssociated_DrawStyle, DrawStyleGrid.TreeNodesAssociated_DrawStyle, DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
                        End With
                    Case PublicEnumerations.TypeOfLinesOrHistogram2D.Histogram
                        Dim Me_Histogram2D As Histogram2D = Me
                        With Me_Histogram2D
                            Return New RuntimeLinks_Histogram2D(MyBase.MultichartLinkedToGrid, MyBase.TreeNodesAssociated, DrawStyleLabels.TreeNodesAssociated_DrawStyle, DrawStyleValues.TreeNodesAssociated_DrawStyle, DrawStyleAxis.TreeNodesAssociated_DrawStyle, DrawStyleGrid.TreeNodesAssociated_DrawStyle, DrawStyleBoundingBox.TreeNodesAssociated_DrawStyle)
                        End With
                    Case Else
                        Throw New Exception("Unexpected event")
                End Select
            Case PublicEnumerations.ChildRuntimeLinksCreationMode.CreaNodes
                Select Case TypeOfLinesOrHistogram2DMode
                    Case PublicEnumerations.TypeOfLinesOrHistogram2D.Lines
                        Return New RuntimeLinks_Lines2D(MultichartLinkedToGrid, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    Case PublicEnumerations.TypeOfLinesOrHistogram2D.Histogram
                        Return New RuntimeLinks_Histogram2D(MultichartLinkedToGrid, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    Case Else
                        Throw New Exception("Unexpected event")
                End Select
            Case Else
                Throw New Exception("unexpected event")
        End Select

    End Function

    ''' <summary>
    ''' Crea una sequenza di rettangoli, uno per ogni cella numerica, raggruppati per label,
    ''' calcolandone le quote nell'area del grafico.
    ''' </summary>
    Public Sub CreaLinesOrHistogram2D(ByVal Graphics As Graphics, ByVal RettangoloRiferimento As Rectangle)
        ' Each call discards the previous sequences; if either active label set is Nothing, the
        ' list stays empty.
        SequenzeElementiGrafici = New List(Of SequenzaElementiGrafici)
        With MultichartLinkedToGrid
            If .LabelReplicatedRowActive IsNot Nothing AndAlso Not .LabelReplicatedColActive Is Nothing Then
                'PASSO 1: determinazione delle quote dei singoli rettangoli
                Dim RapportoValoreRettangoloZona As Double 'semplifica molto i conti
                Dim AmpiezzaRiferimento As Double
                Dim QuotaAreaBloccoGrafico As Double 'Quota della zona di bordi e spazi
                Dim Space_Axis As Double
                Dim SpaceLongitudinal As Double
                Dim GroupGap As Double 'Gap fra elementi di gruppo
                Dim MinGap As Double 'Quota minima fra elementi
                Dim RelativizerMultiplicator As Double
                Dim InsiemeLabelChartInterno As SortedListX(Of Integer, LabelReplicata)
                Dim InsiemeLabelChartEsterno As SortedListX(Of Integer, LabelReplicata)
                Dim NumeroElementiRettangolo As Integer 'Numero di elementi nel rettangolo
                Dim NumeroRappresentazioniGruppo As Integer
                Dim AmpiezzaAssialeRiferimento As Double
                Dim OffsetAreaGrafico As Double
                ' Values are scaled by the inverse of the largest shown value; a maximum of zero
                ' gives infinity, so the factor falls back to 1.
                RelativizerMultiplicator = 1 / .MaxValoriRappresentati
                If Double.IsInfinity(RelativizerMultiplicator) OrElse Double.IsNaN(RelativizerMultiplicator) Then
                    RelativizerMultiplicator = 1
                End If
                If MakeBlocksByColumn Then
                    InsiemeLabelChartInterno = .LabelReplicatedColActive
                    InsiemeLabelChartEsterno = .LabelReplicatedRowActive
                Else
                    InsiemeLabelChartInterno = .LabelReplicatedRowActive
                    InsiemeLabelChartEsterno = .LabelReplicatedColActive
                End If
                ' NumeroElementiRettangolo is the number of slots on the category axis and
                ' NumeroRappresentazioniGruppo the number of groups they fall into. Wrapped lines
                ' form one group with a slot per outer label, because every sequence reuses the
                ' same positions. Wrapped histograms make one group per outer label, and unwrapped
                ' charts make one group per inner label. Histograms and unwrapped charts count one
                ' slot per cell.
                If WrapUp Then
                    Select Case TypeOfLinesOrHistogram2DMode
                        Case PublicEnumerations.TypeOfLinesOrHistogram2D.Lines
                            NumeroRappresentazioniGruppo = 1
                            NumeroElementiRettangolo = InsiemeLabelChartEsterno.Count
                        Case PublicEnumerations.TypeOfLinesOrHistogram2D.Histogram
                            NumeroRappresentazioniGruppo = InsiemeLabelChartEsterno.Count
                            NumeroElementiRettangolo = .InsiemeDiCelleInChartSezionato.Count
                        Case Else
                            ' Any other mode leaves both counts at zero after the message.
                            MsgBox("Unexpected event")
                    End Select
                Else
                    NumeroRappresentazioniGruppo = InsiemeLabelChartInterno.Count
                    NumeroElementiRettangolo = .InsiemeDiCelleInChartSezionato.Count
                End If
                ' The far-end space uses the rectangle width even when the chart is rotated.
                SpaceLongitudinal = (Space_GridEnd_Histogram * RettangoloRiferimento.Width) / 100
                If Not Ruotato Then
                    Space_Axis = (Space_Axis_Histogram * RettangoloRiferimento.Width) / 100
                    Dim ValoreMinimoDistanzaLabelAreaGrafico As Integer
                    ' The inner set is passed into DeterminaSporgenza's InsiemeLabelChartEsterno
                    ' parameter and the outer set into its InsiemeLabelChartInterno parameter.
                    ValoreMinimoDistanzaLabelAreaGrafico = DeterminaSporgenza(Graphics, .InsiemeDiCelleInChartSezionato, InsiemeLabelChartInterno, InsiemeLabelChartEsterno)
                    OffsetAreaGrafico = Space_Axis + ValoreMinimoDistanzaLabelAreaGrafico
                    ' Usable X length is the width minus both margins, the left offset and the
                    ' far-end space; AmpiezzaAssialeRiferimento starts at the first element's near
                    ' edge.
                    AmpiezzaRiferimento = RettangoloRiferimento.Width - BoundingBoxLeftMargin - OffsetAreaGrafico - SpaceLongitudinal - BoundingBoxRightMargin
                    AmpiezzaAssialeRiferimento = RettangoloRiferimento.X + BoundingBoxLeftMargin + OffsetAreaGrafico
                Else
                    'Condizione di grafico ruotato
                    Space_Axis = (Space_Axis_Histogram * RettangoloRiferimento.Height) / 100
                    ' Rotated charts lay elements along Y, and the left label overhang plays no
                    ' part here.
                    AmpiezzaRiferimento = RettangoloRiferimento.Height - BoundingBoxTopMargin - Space_Axis - SpaceLongitudinal - BoundingBoxBottomMargin
                    AmpiezzaAssialeRiferimento = RettangoloRiferimento.Y + BoundingBoxTopMargin + Space_Axis
                End If

                ' Total length in units of one element width: one unit per element,
                ' Space_Group_Percentage/100 per gap between groups and
                ' Space_Elements_Percentage/100 per gap inside a group. With 6 elements in 3
                ' groups and the defaults, this is 6 + 2*2 + 3*0.2 = 10.6 units. Over 530 usable
                ' px that gives elements 50 px wide, MinGap 10 and GroupGap 100.
                QuotaAreaBloccoGrafico = NumeroElementiRettangolo + (NumeroRappresentazioniGruppo - 1) * Space_Group_Percentage / 100 + (NumeroElementiRettangolo - NumeroRappresentazioniGruppo) * Space_Elements_Percentage / 100
                RapportoValoreRettangoloZona = AmpiezzaRiferimento / QuotaAreaBloccoGrafico
                ' A zero unit count gives infinity or NaN; the element width then becomes 0 and
                ' every element collapses onto its start position.
                If Double.IsInfinity(RapportoValoreRettangoloZona) OrElse Double.IsNaN(RapportoValoreRettangoloZona) Then RapportoValoreRettangoloZona = 0
                MinGap = RapportoValoreRettangoloZona * Space_Elements_Percentage / 100
                GroupGap = RapportoValoreRettangoloZona * Space_Group_Percentage / 100

                'CalcMaxDiGruppo
                If EqualizeBlockSectors Then
                    ' For each inner label, scans its cells across every outer label for the
                    ' largest numeric value, ignoring missing or non-numeric cells. An empty outer
                    ' set sets the maximum to 0, which later yields a factor of 1.
                    For Each LabelChartInterna In InsiemeLabelChartInterno.Values
                        If InsiemeLabelChartEsterno.Count > 0 Then
                            LabelChartInterna.MaxDiGruppo = Double.MinValue
                            For Each LabelChartEsterna In InsiemeLabelChartEsterno.Values
                                Dim CellaTrovata As Cell
                                If MakeBlocksByColumn Then
                                    ' With MakeBlocksByColumn, the outer label supplies the row
                                    ' and the inner label the column; otherwise the roles swap.
                                    CellaTrovata = .InsiemeDiCelleInChartSezionato.ValueFromKey(New RowColCoordinate(LabelChartEsterna.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartInterna.PosizioneAssolutaInGridPerBloccoCorrente))
                                Else
                                    CellaTrovata = .InsiemeDiCelleInChartSezionato.ValueFromKey(New RowColCoordinate(LabelChartInterna.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartEsterna.PosizioneAssolutaInGridPerBloccoCorrente))
                                End If
                                If Not CellaTrovata Is Nothing AndAlso Not CellaTrovata.Value Is Nothing AndAlso IsNumeric(CellaTrovata.Value) Then
                                    LabelChartInterna.MaxDiGruppo = Math.Max(LabelChartInterna.MaxDiGruppo, CDbl(CellaTrovata.Value))
                                End If
                            Next
                        Else
                            LabelChartInterna.MaxDiGruppo = 0
                        End If
                    Next
                End If

                'PASSO 2: Creazione della serie di rettangoli senza posizionarli
                'Predispongo le variabili di lavoro
                Dim AmpiezzaAssialeBloccoCorrente As Double
                Dim QuotaFuoriLabel As Double
                'Calcolo la dimensione delle aree delle label e della barra dei valori
                AltezzaAreaLabelPerGraficoNonRuotato = 0
                AltezzaAreaValoriPerGraficoNonRuotato = 0
                LarghezzaAreaLabelPerGraficoRuotato = 0
                LarghezzaAreaValoriPerGraficoRuotato = 0

                ' Walks the inner label set, naming each item LabelChartEsterna, while the nested
                ' loop walks the outer set. Each pass yields one SequenzaElementiGrafici that is
                ' tagged with the inner-set label.
                For Each LabelChartEsterna In InsiemeLabelChartInterno.Values
                    'Creo la nuova struttura dati per i rettangoli con etichetta esterna uguali
                    Dim SequenzaElementiGrafici As New SequenzaElementiGrafici
                    With SequenzaElementiGrafici
                        .LabelChartEsterna = LabelChartEsterna
                        .ElementiGrafici = New List(Of GraphicElement2D)
                        .LinesOrHistogram2D = Me
                    End With
                    If EqualizeBlockSectors Then
                        ' Replaces the global factor with this label's own maximum; a zero maximum
                        ' gives infinity and falls back to 1.
                        RelativizerMultiplicator = 1 / LabelChartEsterna.MaxDiGruppo
                        If Double.IsInfinity(RelativizerMultiplicator) OrElse Double.IsNaN(RelativizerMultiplicator) Then
                            RelativizerMultiplicator = 1
                        End If
                    End If

                    ' Wrapped charts restart each sequence at the start of the axis, and wrapped
                    ' lines add no jump, so every line shares the same positions. Unwrapped charts
                    ' keep AmpiezzaAssialeBloccoCorrente at 0 and continue from where the previous
                    ' sequence ended, plus GroupGap.
                    If WrapUp Then
                        Select Case TypeOfLinesOrHistogram2DMode
                            Case PublicEnumerations.TypeOfLinesOrHistogram2D.Lines
                                If Not Ruotato Then
                                    AmpiezzaAssialeRiferimento = RettangoloRiferimento.X + BoundingBoxLeftMargin + OffsetAreaGrafico
                                Else
                                    AmpiezzaAssialeRiferimento = RettangoloRiferimento.Y + BoundingBoxTopMargin + Space_Axis
                                End If
                                AmpiezzaAssialeBloccoCorrente = 0
                            Case PublicEnumerations.TypeOfLinesOrHistogram2D.Histogram
                                'Metto il nuovo rettangolo all'inizio del gruppo
                                If Not Ruotato Then
                                    ' QuotaFuoriLabel shifts sequence k by k slots of element
                                    ' width plus MinGap; with 50 px elements and MinGap 10, the
                                    ' third sequence starts 120 px into each group.
                                    AmpiezzaAssialeRiferimento = RettangoloRiferimento.X + BoundingBoxLeftMargin + OffsetAreaGrafico + QuotaFuoriLabel
                                Else
                                    AmpiezzaAssialeRiferimento = RettangoloRiferimento.Y + BoundingBoxTopMargin + Space_Axis + QuotaFuoriLabel
                                End If
                                ' In wrapped histograms each sequence puts one bar in every
                                ' group. After a bar, the position jumps past the bars of the
                                ' other sequences plus a group gap. With bars 50, MinGap 10, 3
                                ' inner labels and GroupGap 100, the step is 60*2-10+100 = 210,
                                ' so the next bar of the same sequence starts 50+10+210 = 270
                                ' further on.
                                AmpiezzaAssialeBloccoCorrente = ((RapportoValoreRettangoloZona + MinGap) * (InsiemeLabelChartInterno.Count - 1)) - MinGap + GroupGap
                        End Select
                    End If
                    ' Coordinates absent from the cell set produce no element and take no space.
                    ' Cells present with a missing or non-numeric value still take a slot as a
                    ' placeholder.
                    For Each LabelChartInterna In InsiemeLabelChartEsterno.Values
                        Dim CoordinateCelle As RowColCoordinate
                        If MakeBlocksByColumn Then
                            CoordinateCelle = New RowColCoordinate(LabelChartInterna.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartEsterna.PosizioneAssolutaInGridPerBloccoCorrente)
                        Else
                            CoordinateCelle = New RowColCoordinate(LabelChartEsterna.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartInterna.PosizioneAssolutaInGridPerBloccoCorrente)
                        End If
                        If .InsiemeDiCelleInChartSezionato.ContainsKey(CoordinateCelle) Then
                            Dim CellaTrovata As Cell = .InsiemeDiCelleInChartSezionato.ValueFromKey(CoordinateCelle)
                            If Not CellaTrovata.Value Is Nothing AndAlso IsNumeric(CellaTrovata.Value) Then
                                'esiste il rettangolo e vanno riempite le sue quote
                                Dim GraphicElement2D As New GraphicElement2D
                                With GraphicElement2D
                                    .LabelChartInterna = LabelChartInterna
                                    .LabelChartEsterna = LabelChartEsterna
                                    .SequenzaElementiGrafici = SequenzaElementiGrafici
                                    .CellaRappresentata = CellaTrovata
                                    ' Near and far edges on the category axis; the far edge is the
                                    ' near edge plus one element width.
                                    .PosizioneNearAssiale = AmpiezzaAssialeRiferimento
                                    .AmpiezzaAssialeRettangolo = RapportoValoreRettangoloZona
                                    .PosizioneFarAssiale = AmpiezzaAssialeRiferimento + RapportoValoreRettangoloZona
                                    .FattoreRelativizzazione = RelativizerMultiplicator
                                    'Verifica la stringa della label interna e vede se l'altezza della stessa e' nei limiti.
                                    'la misurazione della label viene fatta qui perchè quella della barra dei valori va fatta
                                    'dopo in quanto poi il testo va spostato a seconda se è interno o esterno
                                    ImpostaTextPerLabel(Graphics)
                                    If ShowLabels Then
                                        ' In wrapped histograms, the near label is the sequence's
                                        ' label and the far label is the group's. Otherwise the
                                        ' near label comes from the nested loop. Wrapped lines get
                                        ' no far label.
                                        Select Case TypeOfLinesOrHistogram2DMode
                                            Case PublicEnumerations.TypeOfLinesOrHistogram2D.Histogram
                                                If WrapUp Then
                                                    .StringaLabel_Vicina = LabelChartEsterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                                    .StringaLabel_Lontana = LabelChartInterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                                Else
                                                    .StringaLabel_Vicina = LabelChartInterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                                    .StringaLabel_Lontana = LabelChartEsterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                                End If
                                            Case PublicEnumerations.TypeOfLinesOrHistogram2D.Lines
                                                If WrapUp Then
                                                    .StringaLabel_Vicina = LabelChartInterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                                    .StringaLabel_Lontana = Nothing
                                                Else
                                                    .StringaLabel_Vicina = LabelChartInterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                                    .StringaLabel_Lontana = LabelChartEsterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart
                                                End If
                                        End Select
                                        .SizeLabel_Vicina = Graphics.MeasureString(.StringaLabel_Vicina, DrawStyleLabels.Font, New PointF(0, 0), DrawStyleLabels.StringFormat)
                                        .SizeLabel_Lontana = Graphics.MeasureString(.StringaLabel_Lontana, DrawStyleLabels.Font, New PointF(0, 0), DrawStyleLabels.StringFormat)
                                        If Not Ruotato Then
                                            Dim AngoloRadianti As Double = (LabelAngle / 180) * Math.PI
                                            ' Vertical space the near label needs below the chart:
                                            ' its width times sin(LabelAngle), less half its
                                            ' height times the same sine. A 40 by 10 px label at
                                            ' 90 degrees needs 40 - 5 = 35 px, and at 0 degrees
                                            ' none. The Integer assignment rounds, and the far
                                            ' label does not count.
                                            Dim AreaMaxOccupataDallaLabel As Integer = .SizeLabel_Vicina.Width * Math.Sin(AngoloRadianti) - ((.SizeLabel_Vicina.Height / 2) * Math.Sin(AngoloRadianti))
                                            If AltezzaAreaLabelPerGraficoNonRuotato < AreaMaxOccupataDallaLabel Then AltezzaAreaLabelPerGraficoNonRuotato = AreaMaxOccupataDallaLabel
                                        Else
                                            ' Rotated charts put labels on the left, so only the
                                            ' widest near label matters.
                                            If LarghezzaAreaLabelPerGraficoRuotato < .SizeLabel_Vicina.Width Then LarghezzaAreaLabelPerGraficoRuotato = .SizeLabel_Vicina.Width
                                        End If
                                    End If

                                    ImpostaTextPerValues(Graphics)
                                    If ShowValues Then
                                        ' Value text is the cell value rounded to two decimals and
                                        ' formatted with the current culture.
                                        .StringaValore = Math.Round(CDbl(.CellaRappresentata.Value), 2).ToString
                                        .SizeValore = Graphics.MeasureString(.StringaValore, DrawStyleValues.Font, New PointF(0, 0), DrawStyleValues.StringFormat)
                                        If Not Ruotato Then
                                            ' The band keeps the largest size, rounded up to whole
                                            ' pixels.
                                            If AltezzaAreaValoriPerGraficoNonRuotato < .SizeValore.Height Then AltezzaAreaValoriPerGraficoNonRuotato = Math.Ceiling(.SizeValore.Height)
                                        Else
                                            If LarghezzaAreaValoriPerGraficoRuotato < .SizeValore.Width Then LarghezzaAreaValoriPerGraficoRuotato = Math.Ceiling(.SizeValore.Width)
                                        End If
                                    End If
                                    ' The next element starts one MinGap after this one, plus the
                                    ' wrapped-histogram jump when that is set.
                                    AmpiezzaAssialeRiferimento = .PosizioneFarAssiale + MinGap + AmpiezzaAssialeBloccoCorrente
                                End With
                                SequenzaElementiGrafici.ElementiGrafici.Add(GraphicElement2D)
                            Else
                                'Rettangolo e valore non trovato, ne genera uno nullo
                                Dim ValoreMancante As New GraphicElement2D
                                With ValoreMancante
                                    .CellOrValueIsNothing = True
                                    .CellaRappresentata = CellaTrovata
                                    .PosizioneNearAssiale = AmpiezzaAssialeRiferimento
                                    .AmpiezzaAssialeRettangolo = RapportoValoreRettangoloZona
                                    .PosizioneFarAssiale = AmpiezzaAssialeRiferimento + RapportoValoreRettangoloZona
                                    .FattoreRelativizzazione = RelativizerMultiplicator
                                    AmpiezzaAssialeRiferimento = .PosizioneFarAssiale + MinGap + AmpiezzaAssialeBloccoCorrente
                                End With
                                SequenzaElementiGrafici.ElementiGrafici.Add(ValoreMancante)
                            End If
                        End If
                    Next
                    ' Removes the gap added after the last element, then adds the group gap before
                    ' the next sequence; wrapped charts reset the position at the next sequence
                    ' anyway.
                    If SequenzaElementiGrafici.ElementiGrafici.Count > 0 Then AmpiezzaAssialeRiferimento -= MinGap
                    AmpiezzaAssialeRiferimento += GroupGap
                    Me.SequenzeElementiGrafici.Add(SequenzaElementiGrafici)
                    ' Adds one slot per sequence for the wrapped-histogram offset; it grows even
                    ' when the sequence produced no elements.
                    QuotaFuoriLabel += (RapportoValoreRettangoloZona + MinGap)
                Next
            End If
        End With
    End Sub

    'Funzione che permette di determinare il possibile sforamento della label esterna dall'area del grafico.
    Public Function DeterminaSporgenza(ByVal Graphics As Graphics, ByVal InsiemeDiCelleInChartSezionato As SubsetOfDictionaryX(Of RowColCoordinate, Cell), ByVal InsiemeLabelChartEsterno As SortedListX(Of Integer, LabelReplicata), ByVal InsiemeLabelChartInterno As SortedListX(Of Integer, LabelReplicata)) As Integer
        Dim CellaTrovata As Cell
        Dim SizeLabel_Odg As SizeF
        Dim MaxDistanza As Integer

        For Each LabelChartEsterna In InsiemeLabelChartEsterno.Values
            For Each LabelChartInterna In InsiemeLabelChartInterno.Values
                'Cerco una cella da valutare per misurare la dimensione di una Label
                If MakeBlocksByColumn Then
                    ' Same coordinate rule as the layout pass: with MakeBlocksByColumn, the
                    ' InsiemeLabelChartInterno item gives the row.
                    CellaTrovata = InsiemeDiCelleInChartSezionato.ValueFromKey(New RowColCoordinate(LabelChartInterna.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartEsterna.PosizioneAssolutaInGridPerBloccoCorrente))
                Else
                    CellaTrovata = InsiemeDiCelleInChartSezionato.ValueFromKey(New RowColCoordinate(LabelChartEsterna.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartInterna.PosizioneAssolutaInGridPerBloccoCorrente))
                End If
                If Not CellaTrovata Is Nothing Then
                    ImpostaTextPerLabel(Graphics)
                    If ShowLabels Then
                        SizeLabel_Odg = Graphics.MeasureString(LabelChartInterna.LabelChartDistinta.GetSettingsForLabelChart.CustomStringInChart, DrawStyleLabels.Font, New PointF(0, 0), DrawStyleLabels.StringFormat)
                        ' A 40 by 10 px label at 60 degrees gives Ceiling(40*0.5 + 10) = 30;
                        ' cos(-a) equals cos(a), so the sign of the angle does not matter.
                        MaxDistanza = Math.Ceiling(SizeLabel_Odg.Width * Math.Cos(-LabelAngle * Math.PI / 180) + SizeLabel_Odg.Height)
                        ' Leaves both loops after the first measurement, so later labels are never
                        ' compared.
                        GoTo EXITSUB
                    End If
                End If
            Next
        Next
EXITSUB:
        Return MaxDistanza
    End Function

    ''' <summary>
    ''' Sets the hint on the Graphics passed in, where it stays in effect for later text calls.
    ''' Slanted labels on unrotated charts are antialiased even when AntialiasLabels is off.
    ''' </summary>
    Public Sub ImpostaTextPerLabel(ByVal Graphics As Graphics)
        If AntialiasLabels Then
            Graphics.TextRenderingHint = TextRenderingHint.AntiAlias
        ElseIf Not Ruotato AndAlso LabelAngle <> 0 Then
            Graphics.TextRenderingHint = TextRenderingHint.AntiAlias
        Else
            Graphics.TextRenderingHint = TextRenderingHint.SystemDefault
        End If
    End Sub

    Public Sub ImpostaTextPerValues(ByVal Graphics As Graphics)
        If Me.AntialiasValues Then
            Graphics.TextRenderingHint = TextRenderingHint.AntiAlias
        Else
            Graphics.TextRenderingHint = TextRenderingHint.SystemDefault
        End If
    End Sub

    ''' <summary>
    ''' Places the value axis using the band sizes from the last CreaLinesOrHistogram2D call and
    ''' stores QuotaSuperiore, CoordinataBaseChart and PosizioneArrivoLabels. It then draws the grid
    ''' and axis and returns the pixel span between base and limit. An unlisted
    ''' PosizioneValoreSuIstogramma value skips all drawing and returns 0.
    ''' </summary>
    Protected Function TracciaGriglia_Asse(ByVal Graphics As Graphics, ByRef RettangoloRiferimento As Rectangle) As Integer
        'Setta la posizione della linea di grigliato massimo e il punto finale di sfondo del grafico
        Dim ValoreDivisionePerLabel As Integer
        Dim SpaceLabel As Double
        Dim RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati As Double
        ' Both pens are disposed at ExitFunction on every path.
        Dim PennaGriglia As New Pen(Me.DrawStyleGrid.Forecolor)
        Dim PennaAsse As New Pen(Me.DrawStyleAxis.Forecolor)
        If Me.Ruotato = False Then
            ' Label spacing is a percentage of the rectangle height.
            SpaceLabel = (Space_Labels_Histogram * RettangoloRiferimento.Height) / 100
            Me.QuotaSuperiore = RettangoloRiferimento.Top + Me.BoundingBoxTopMargin
            Select Case Me.PosizioneValoreSuIstogramma
                ' These two positions reserve a band above the limit for the tallest value text
                ' plus ValueTopOuterDistance; the other listed positions reserve none.
                Case PosizioneValoreSuIstogramma.SuSferaSotto, PosizioneValoreSuIstogramma.SuCilindroSotto
                    Me.QuotaSuperiore += Me.AltezzaAreaValoriPerGraficoNonRuotato
                    Me.QuotaSuperiore += Me.ValueTopOuterDistance
                Case PosizioneValoreSuIstogramma.SuBarraLabel_InterniAdAssenonAllineati
                Case PosizioneValoreSuIstogramma.SuOttimoPercoloSuNode
                Case PosizioneValoreSuIstogramma.SuSferaInterno_CilindroInterno_AssenonAllineati
                Case Else
                    'Non può succedere
                    GoTo ExitFunction
            End Select
            ' With top 0, bottom 300, margins 10, a value band of 12, outer distance 5, a label
            ' band of 35 and SpaceLabel 15, the limit is 27, labels end at 255, the base sits at
            ' 240 and the span is 213.
            Me.PosizioneArrivoLabels = RettangoloRiferimento.Bottom - BoundingBoxBottomMargin - Me.AltezzaAreaLabelPerGraficoNonRuotato
            Me.CoordinataBaseChart = Me.PosizioneArrivoLabels - SpaceLabel
            ValoreDivisionePerLabel = Me.CoordinataBaseChart - Me.QuotaSuperiore
            Dim LineaSinistra As Integer 'Linea di sinistra del grafico
            Dim LineaDestra As Integer 'Linea di destra del grafico
            LineaSinistra = RettangoloRiferimento.Left + BoundingBoxLeftMargin
            LineaDestra = RettangoloRiferimento.Right - BoundingBoxRightMargin

            ' Pixel step between grid lines; zero subdivisions give infinity or NaN and skip the
            ' grid.
            RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati = ValoreDivisionePerLabel / NumeroSuddivisioniAsse
            If Not Double.IsInfinity(RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati) AndAlso Not Double.IsNaN(RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati) Then
                If Me.ShowGrid Then
                    Dim ValoreRiferimentoInRefOsservato As Double = Me.QuotaSuperiore
                    Dim ValoreRiferimentoInRefOsservatoInt As Integer
                    ' Draws NumeroSuddivisioniAsse + 1 lines from the limit down to the base; a
                    ' 200 px span with 10 subdivisions puts them 20 px apart. The position stays
                    ' Double and is converted to Integer per line, so rounding does not
                    ' accumulate.
                    For Progressivo As Integer = 1 To NumeroSuddivisioniAsse + 1
                        'Disegna la linea della griglia stessa
                        'Disegna il pezzetto a sinistra, come perno della linea della griglia
                        ValoreRiferimentoInRefOsservatoInt = ValoreRiferimentoInRefOsservato
                        Graphics.DrawLine(PennaGriglia, New Point(LineaSinistra, ValoreRiferimentoInRefOsservatoInt), New Point(LineaDestra, ValoreRiferimentoInRefOsservatoInt)) 'riga
                        ' The 3 px tick sticks out to the left of the chart edge.
                        If Me.ShowAxis = True Then Graphics.DrawLine(PennaAsse, New Point(LineaSinistra - 3, ValoreRiferimentoInRefOsservatoInt), New Point(LineaSinistra, ValoreRiferimentoInRefOsservatoInt)) 'asse
                        'Setta il valore di riferimento per la prossima riga della griglia
                        ValoreRiferimentoInRefOsservato += RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati
                    Next Progressivo
                    'Traccia l'ultima riga della griglia se serve
                    Graphics.DrawLine(PennaGriglia, _
                              New Point(LineaDestra, Me.QuotaSuperiore), _
                              New Point(LineaDestra, Me.CoordinataBaseChart))
                End If
            End If
            'disegna la linea degli assi
            If Me.ShowAxis = True Then
                ' The left axis uses the axis pen, or the grid pen when only the grid is shown.
                Graphics.DrawLine(PennaAsse, New Point(LineaSinistra, Me.CoordinataBaseChart), New Point(LineaSinistra, Me.QuotaSuperiore)) 'asse
            ElseIf Me.ShowGrid = True Then
                Graphics.DrawLine(PennaGriglia, New Point(LineaSinistra, Me.CoordinataBaseChart), New Point(LineaSinistra, Me.QuotaSuperiore)) 'asse
            End If
        Else
            ' In rotated charts values grow rightward; the limit is the right edge minus its
            ' margin, reduced by the widest value band for the same two positions.
            Me.QuotaSuperiore = RettangoloRiferimento.Right - Me.BoundingBoxRightMargin
            SpaceLabel = (Me.Space_Labels_Histogram * RettangoloRiferimento.Width) / 100
            Select Case Me.PosizioneValoreSuIstogramma
                Case PosizioneValoreSuIstogramma.SuSferaSotto, PosizioneValoreSuIstogramma.SuCilindroSotto
                    Me.QuotaSuperiore -= Me.LarghezzaAreaValoriPerGraficoRuotato
                    Me.QuotaSuperiore -= Me.ValueTopOuterDistance
                Case PosizioneValoreSuIstogramma.SuBarraLabel_InterniAdAssenonAllineati
                Case PosizioneValoreSuIstogramma.SuOttimoPercoloSuNode
                Case PosizioneValoreSuIstogramma.SuSferaInterno_CilindroInterno_AssenonAllineati
                Case Else
                    'Non può succedere
                    GoTo ExitFunction
            End Select

            ' Labels fill a band on the left, and the base lies SpaceLabel to its right.
            Me.PosizioneArrivoLabels = RettangoloRiferimento.Left + Me.BoundingBoxLeftMargin + Me.LarghezzaAreaLabelPerGraficoRuotato
            Me.CoordinataBaseChart = Me.PosizioneArrivoLabels + SpaceLabel
            ValoreDivisionePerLabel = Me.QuotaSuperiore - Me.CoordinataBaseChart
            Dim LineaSu As Integer 'Linea di Su del grafico
            Dim LineaGiù As Integer 'Linea di Giù del grafico
            LineaSu = RettangoloRiferimento.Top + Me.BoundingBoxTopMargin
            LineaGiù = RettangoloRiferimento.Bottom - Me.BoundingBoxBottomMargin
            RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati = ValoreDivisionePerLabel / NumeroSuddivisioniAsse
            If Not Double.IsInfinity(RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati) AndAlso Not Double.IsNaN(RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati) Then
                If Me.ShowGrid Then
                    Dim PosizionePrecedente As Double = Me.CoordinataBaseChart
                    Dim PosizionePrecedenteInt As Integer
                    ' Vertical grid lines run from the base rightward, and each tick runs 3 px
                    ' down from the top edge, inside the chart.
                    For Progressivo As Integer = 1 To NumeroSuddivisioniAsse + 1
                        'Disegna la linea della griglia stessa
                        'Disegna il pezzetto in alto, come perno della linea della griglia
                        PosizionePrecedenteInt = PosizionePrecedente
                        Graphics.DrawLine(PennaGriglia, New Point(PosizionePrecedenteInt, LineaSu), New Point(PosizionePrecedenteInt, LineaGiù))
                        If Me.ShowAxis = True Then Graphics.DrawLine(PennaAsse, New Point(PosizionePrecedenteInt, LineaSu + 3), New Point(PosizionePrecedenteInt, LineaSu))
                        PosizionePrecedente += RapportoMassimoRiferimentoLabelChartDivisoValoriRappresentati
                    Next Progressivo
                    ' Closes the grid with a horizontal line along the bottom edge.
                    Graphics.DrawLine(PennaGriglia, New Point(Me.CoordinataBaseChart, LineaGiù), New Point(Me.QuotaSuperiore, LineaGiù))
                End If
            End If
            If Me.ShowAxis = True Then
                ' The value axis runs along the top edge, from the base to the limit.
                Graphics.DrawLine(PennaAsse, New Point(Me.CoordinataBaseChart, LineaSu), New Point(Me.QuotaSuperiore, LineaSu))
            ElseIf Me.ShowGrid = True Then
                Graphics.DrawLine(PennaGriglia, New Point(Me.CoordinataBaseChart, LineaSu), New Point(Me.QuotaSuperiore, LineaSu))
            End If
        End If
ExitFunction:
        PennaGriglia.Dispose()
        PennaAsse.Dispose()
        Return ValoreDivisionePerLabel
    End Function

    ''' <summary>
    ''' The type that Restore casts its RuntimeLinks argument to.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType As System.Type
        Get
            Return GetType(Runtimelinks_LinesOrHistogram2D)
        End Get
    End Property
End Class

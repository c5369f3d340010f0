' Binds a multi-type chart to a report grid. Distinct labels are built for the grid's measures or
' functions, its row blocks and its column blocks. Cells whose three labels are all visible are
' selected, and each selected cell gets a color mixed from its labels' colors. The chosen chart is
' then rendered to a bitmap. Update_MultichartLinkedToGrid runs these stages in order: labels,
' then cell selection and replicated row/column labels, then colors, then bitmap invalidation.
' Coloring and drawing depend on InsiemeDiCelleInChartSezionato and the two Active lists, which
' the selection stage fills. Backup and Restore save the grid link as a key and rebuild it, along
' with every existing chart and label list.
Imports System.Collections.Generic

Imports System.Windows.Forms
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports GDIRoutines
Imports System.Drawing

''' <summary>
''' A serializable chart container. Its live links to the grid, the selected cells, the replicated
''' labels, the statistics and the editor form are marked NonSerialized, so after deserialization
''' they are Nothing until Restore and a fresh update rebuild them.
''' </summary>
<Serializable()> Public Class MultichartLinkedToGrid
    Inherits MultipleChart

    ''' <summary>
    ''' Not serialized: Backup stores only its key and Restore looks the object up again. Label
    ''' building and cell selection read the grid engine and its cells through this reference, so it
    ''' must be set before Update_MultichartLinkedToGrid runs.
    ''' </summary>
    <NonSerialized()> Public ReportGridVisual As ReportGridVisual

    ''' <summary>
    ''' Filled by Backup with the grid's key in the report document, so that Restore can reconnect
    ''' ReportGridVisual after deserialization.
    ''' </summary>
    Public RuntimeRetrievalInfo_MultichartLinkedToGrid As RuntimeRetrievalInfo_MultichartLinkedToGrid

    ''' <summary>
    ''' Selects which of the eight chart fields ChartCorrente returns and
    ''' CreateChartOfCurrentTypeIfNecessary creates. Histogram3D is both the default and the
    ''' fallback for any value not matched in ChartCorrente.
    ''' </summary>
    Public TipoMultichartLinkedToGrid As TipoMultichartLinkedToGrid = TipoMultichartLinkedToGrid.Histogram3D

    ''' <summary>
    ''' Distinct labels for measures or functions, rows and columns. Each value is added as False;
    ''' visibility lives on each key's ShowLabelChart instead. Every label regeneration replaces
    ''' these lists wholesale through EreditaEAssumiNuoveLabel.
    ''' </summary>
    Public LabelChartDistinteMisuraoFunzione As SortedListX(Of LabelChart, Boolean)
    Public LabelChartDistinteRiga As SortedListX(Of LabelChart, Boolean)
    Public LabelChartDistinteColonna As SortedListX(Of LabelChart, Boolean)

    ''' <summary>
    ''' Lazily created chart instances, at most one per chart type. Backup and Restore skip any
    ''' field that is still Nothing, so only charts that were ever created are persisted.
    ''' </summary>
    Public Histogram3D As Histogram3D
    Public Pie3D As Pie3D
    Public Doughnut3D As Doughnut3D
    Public Strips3D As Strips3D
    Public Histogram2D As Histogram2D
    Public Lines2D As Lines2D
    Public Pie2D As Pie2D
    Public Legenda As Legenda


    ''' <summary>
    ''' Chooses which label colors CreaColoriInsiemeCelleInChartComponendoColoriLabelMarginali
    ''' combines for each cell. The default PerBlocco gives each cell the color of its row label
    ''' alone.
    ''' </summary>
    Public TipoColorazioneMultichartLinkedToGrid As TipoColorazioneMultichartLinkedToGrid = TipoColorazioneMultichartLinkedToGrid.PerBlocco
    Public MixingModesEnabled As Boolean
    ''' <summary>
    ''' Bitwise operator that ColoreRisultante applies to the 32-bit ARGB values of two or three
    ''' colors. The alpha byte is combined along with the color channels.
    ''' </summary>
    Public ColorMixingMode As ColorMixingMode = ColorMixingMode.And1

    Public LetItRoll As Boolean = True
    ''' <summary>
    ''' When set, the matching Active list is created with a reversed integer comparer, so
    ''' replicated labels sort by descending grid position instead of ascending.
    ''' </summary>
    Public ReverseRowLabel As Boolean
    Public ReverseColumnLabel As Boolean

    ''' <summary>
    ''' Cells that passed the visibility filter on the last selection pass. It is Nothing after
    ''' construction or deserialization, which makes Crea_Bitmap_DaVettoriale run a full update
    ''' before drawing.
    ''' </summary>
    <NonSerialized()> Public InsiemeDiCelleInChartSezionato As SubsetOfDictionaryX(Of RowColCoordinate, Cell)

    ''' <summary>
    ''' Keyed by absolute grid row, or column, of a selected cell. Each position holds one
    ''' LabelReplicata, the first one met during selection.
    ''' </summary>
    <NonSerialized()> Public LabelReplicatedRowActive As SortedListX(Of Integer, LabelReplicata)
    <NonSerialized()> Public LabelReplicatedColActive As SortedListX(Of Integer, LabelReplicata)

    'valori
    <NonSerialized()> Public SommaValoriRappresentati As Double
    ''' <summary>
    ''' Together with SommaValoriRappresentati, these hold the sum, maximum and minimum of the
    ''' numeric values in the selected cells. If no selected cell is numeric, Min stays
    ''' Double.MaxValue, Max stays Double.MinValue and the sum stays 0.
    ''' </summary>
    <NonSerialized()> Public MaxValoriRappresentati As Double
    <NonSerialized()> Public MinValoriRappresentati As Double

    ''' <summary>
    ''' Number of measure or function labels whose ShowLabelChart was True at the last selection
    ''' pass.
    ''' </summary>
    <NonSerialized()> Public NumeroMisureDistinteSelezionate As Integer

    ''' <summary>
    ''' The one editor window for this chart. EditOggetto reuses it while it is open and recreates
    ''' it once it has been disposed.
    ''' </summary>
    <NonSerialized()> Public MultichartLinkedToGridEditorForm As MultichartEditorForm

    ''' <summary>
    ''' The base class receives only the report document; the grid reference is stored here for
    ''' label building and Restore.
    ''' </summary>
    Sub New(ByVal MessagingSystem As MessagingSystem, ByVal ReportDocument As ReportDocument, ByVal ReportGridVisual As ReportGridVisual)
        MyBase.New(ReportDocument)
        Me.ReportGridVisual = ReportGridVisual
    End Sub

    ''' <summary>
    ''' Persists the grid link as a key, then backs up each label list and each chart that exists.
    ''' </summary>
    Public Overrides Sub Backup()
        MyBase.Backup()
        ' A fresh retrieval info is made on every backup. The key is filled only when a grid is
        ' linked, otherwise it stays at its default.
        Me.RuntimeRetrievalInfo_MultichartLinkedToGrid = New RuntimeRetrievalInfo_MultichartLinkedToGrid
        With Me.RuntimeRetrievalInfo_MultichartLinkedToGrid
            If Me.ReportGridVisual IsNot Nothing Then
                .KeyReportGridVisual = Me.ReportGridVisual.KeyName_ObjectInReportDocument
            End If
        End With
        ' The label lists are backed up before the charts, in the same order Restore later reads
        ' them back.
        If Me.LabelChartDistinteMisuraoFunzione IsNot Nothing Then Me.LabelChartDistinteMisuraoFunzione.Backup_SortedListX()
        If Me.LabelChartDistinteRiga IsNot Nothing Then Me.LabelChartDistinteRiga.Backup_SortedListX()
        If Me.LabelChartDistinteColonna IsNot Nothing Then Me.LabelChartDistinteColonna.Backup_SortedListX()
        If Me.Histogram3D IsNot Nothing Then Me.Histogram3D.Backup()
        If Me.Pie3D IsNot Nothing Then Me.Pie3D.Backup()
        If Me.Doughnut3D IsNot Nothing Then Me.Doughnut3D.Backup()
        If Me.Strips3D IsNot Nothing Then Me.Strips3D.Backup()
        If Me.Histogram2D IsNot Nothing Then Me.Histogram2D.Backup()
        If Me.Lines2D IsNot Nothing Then Me.Lines2D.Backup()
        If Me.Pie2D IsNot Nothing Then Me.Pie2D.Backup()
        If Me.Legenda IsNot Nothing Then Me.Legenda.Backup()
    End Sub

    ''' <summary>
    ''' Reverses Backup. It restores the base class, relinks the grid by key, then restores the
    ''' label lists and charts with this object as their parent.
    ''' </summary>
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        Dim myRuntimeLinks As RuntimeLinks_MultichartLinkedToGrid = CType(RuntimeLinks, RuntimeLinks_MultichartLinkedToGrid)
        With myRuntimeLinks
            ' The base class needs only the document and the two tree-node collections, so a
            ' Multichart links object is built from this object's own links.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_Multichart(.ReportDocument, .TreeNodesAssociated_ObjectInReportDocument, .TreeNodesAssociated_DrawStyleTransparent))
        End With
        If Me.RuntimeRetrievalInfo_MultichartLinkedToGrid IsNot Nothing Then
            With Me.RuntimeRetrievalInfo_MultichartLinkedToGrid
                ' The grid is relinked only when the saved key exists in the document's object
                ' list. Otherwise ReportGridVisual keeps its current value, which is Nothing after
                ' deserialization.
                If ((.KeyReportGridVisual IsNot Nothing) AndAlso (Me.ReportDocument.ListOfObjectInReportDocument.ListaKey_Oggetti.ContainsKey(.KeyReportGridVisual))) Then
                    Me.ReportGridVisual = CType(Me.ReportDocument.ListOfObjectInReportDocument.ListaKey_Oggetti(.KeyReportGridVisual), ReportGridVisual)
                End If
            End With
        End If
        ' Without a linked grid, the label lists and charts are left unrestored.
        If Me.ReportGridVisual Is Nothing Then Exit Sub
        ' All three label lists share one links object that names this chart as the labels'
        ' parent.
        Dim lcRuntimeLinks As New AppBasics.RuntimeLinks_SortedListX_keyValue(New RuntimeLinks_LabelChart(Me, Nothing), Nothing)
        If Me.LabelChartDistinteMisuraoFunzione IsNot Nothing Then Me.LabelChartDistinteMisuraoFunzione.Restore_SortedListX(MessagingSystem, lcRuntimeLinks)
        If Me.LabelChartDistinteRiga IsNot Nothing Then Me.LabelChartDistinteRiga.Restore_SortedListX(MessagingSystem, lcRuntimeLinks)
        If Me.LabelChartDistinteColonna IsNot Nothing Then Me.LabelChartDistinteColonna.Restore_SortedListX(MessagingSystem, lcRuntimeLinks)
        ' Each chart is given links with this object as its parent and Nothing in every other
        ' slot.
        If Me.Histogram3D IsNot Nothing Then Me.Histogram3D.Restore(MessagingSystem, New RuntimeLinks_Histogram3D(Me, Nothing, Nothing))
        If Me.Pie3D IsNot Nothing Then Me.Pie3D.Restore(MessagingSystem, New RuntimeLinks_Pie3D(Me, Nothing, Nothing))
        If Me.Doughnut3D IsNot Nothing Then Me.Doughnut3D.Restore(MessagingSystem, New RuntimeLinks_Doughnut3D(Me, Nothing, Nothing))
        If Me.Strips3D IsNot Nothing Then Me.Strips3D.Restore(MessagingSystem, New RuntimeLinks_Strips3D(Me, Nothing, Nothing))
        If Me.Legenda IsNot Nothing Then Me.Legenda.Restore(MessagingSystem, New RuntimeLinks_Legenda(Me, Nothing, Nothing, Nothing))
        If Me.Histogram2D IsNot Nothing Then Me.Histogram2D.Restore(MessagingSystem, New RuntimeLinks_Histogram2D(Me, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
        If Me.Lines2D IsNot Nothing Then Me.Lines2D.Restore(MessagingSystem, New RuntimeLinks_Lines2D(Me, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
        If Me.Pie2D IsNot Nothing Then Me.Pie2D.Restore(MessagingSystem, New RuntimeLinks_Pie2D(Me, Nothing, Nothing, Nothing))
    End Sub

    ''' <summary>
    ''' Renders the current chart into Me.Image, sized to the chart's bounding box, and records that
    ''' size in SizeReportImageBox.
    ''' </summary>
    Public Overrides Sub Crea_Bitmap_DaVettoriale(ByVal MessagingSystem As MessagingSystem)

        ' On the first render, or after deserialization, a full update runs: labels are
        ' regenerated uncut with no dimension limit, then selection, colors and invalidation
        ' follow.
        If Me.InsiemeDiCelleInChartSezionato Is Nothing Then
            Me.Update_MultichartLinkedToGrid(MessagingSystem, True, False, False, 0, True, True, True)
        End If
        Dim Chart1 As Chart = Me.ChartCorrente
        With Chart1
            ' A 1x1 throwaway surface gives TracciaChart a Graphics with the same quality settings
            ' as the final one. TracciaChart runs before BoundingBox is read to size the image.
            Using ScratchBitmap As New Bitmap(1, 1, Imaging.PixelFormat.Format32bppPArgb), Graph As Graphics = Graphics.FromImage(ScratchBitmap)
                With Graph
                    .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                    .TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
                End With
                .TracciaChart(MessagingSystem, Graph, Me.InsiemeDiCelleInChartSezionato, Point.Empty, True)

            End Using

            ' Bitmap dimensions must be positive, so a zero-size bounding box still yields at
            ' least a 1-pixel side. For example, a box of 0x120 gives a 1x120 image.
            Me.Image = New Bitmap(Math.Max(1, .BoundingBox.Size.Width), Math.Max(1, .BoundingBox.Size.Height), Imaging.PixelFormat.Format32bppPArgb)

            Using Graph As Graphics = Graphics.FromImage(Me.Image)
                With Graph
                    .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                    .TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
                End With
                ' With no selected cells, the new blank bitmap stays as Me.Image and the method
                ' returns before SizeReportImageBox is set.
                If Me.InsiemeDiCelleInChartSezionato.Count = 0 Then Exit Sub
                If TypeOf Chart1 Is LinkedChart3D Then
                    With CType(Chart1, LinkedChart3D)
                        ' The projection offsets are saved and then shifted so the scene is drawn
                        ' relative to the image origin. For example, LastDistanceXFromBoundingBox
                        ' 30 plus BoundingBoxLeftMargin 5 gives an X offset of 35.
                        Dim OldXOffsetProjection As Integer = .XOffsetProjection
                        Dim OldYOffsetProjection As Integer = .YOffsetProjection
                        .XOffsetProjection = .LastDistanceXFromBoundingBox + .BoundingBoxLeftMargin
                        .YOffsetProjection = .LastDistanceYFromBoundingBox + .BoundingBoxTopMargin
                        ' When CalcolaScena returns False, nothing is drawn.
                        If Not .CalcolaScena Then Exit Sub
                        ' The background fill covers the whole image before the scene is drawn on
                        ' top of it.
                        If Chart1.FillBoundingBox Then
                            Graph.FillRectangle(Chart1.DrawStyleBoundingBox.Brush_BackColor, New Rectangle(Point.Empty, Me.Image.Size))
                        End If
                        .DisegnaScena(Graph)
                        ' Restoring the saved offsets keeps the 3D chart's normal on-screen
                        ' projection unchanged by this render.
                        .XOffsetProjection = OldXOffsetProjection
                        .YOffsetProjection = OldYOffsetProjection
                    End With
                Else
                    ' 2D charts draw into a rectangle at the origin with the bounding box's size.
                    ' Clearing with the box back color replaces the fill used on the 3D path.
                    Dim Rect As Rectangle = New Rectangle(Point.Empty, .BoundingBox.Size)
                    If .FillBoundingBox Then
                        Graph.Clear(.DrawStyleBoundingBox.BackColor)
                    End If
                    .DrawChart(Graph, Rect)
                End If
            End Using
        End With
        ' The report image box takes the rendered size, at least 1x1 because of the Max above.
        Me.SizeReportImageBox = Me.Image.Size
    End Sub
    ''' <summary>
    ''' Opens the chart editor. If a live editor already exists it is brought to the front instead,
    ''' so one instance never has two editors.
    ''' </summary>
    Public Overrides Sub EditOggetto(ByVal OwnerForm As System.Windows.Forms.Form, ByVal ObjectInReportDocument_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)

        ' A form that was closed reports IsDisposed, so a new editor is created in that case as
        ' well.
        If Me.MultichartLinkedToGridEditorForm Is Nothing OrElse Me.MultichartLinkedToGridEditorForm.IsDisposed Then
            Me.MultichartLinkedToGridEditorForm = New MultichartEditorForm
            With Me.MultichartLinkedToGridEditorForm
                .MultichartLinkedToGrid = Me
                ' The editor gets the caller's notification delegate so it can report status
                ' changes back.
                .MultichartLinkedToGrid_RemoteNotificationStatusChanged = ObjectInReportDocument_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            With Me.MultichartLinkedToGridEditorForm
                .Activate()
            End With
        End If
        ' Pumps pending window messages so the shown or activated form is processed right away.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Runs the rebuild stages in order. Each stage that runs forces every later one, so any flag
    ''' implies all the stages after it. For example, RicreaColori True with the first two flags
    ''' False recolors cells and invalidates the bitmap, but keeps the labels and the selection.
    ''' </summary>
    Public Sub Update_MultichartLinkedToGrid(ByVal MessagingSystem As MessagingSystem, _
                                      ByVal RicreaLabelDistinte_RegenerateLabels As Boolean, _
                                      ByVal CutLabels As Boolean, ByVal ForceStringRegeneration As Boolean, ByVal MaxNumberOfDimensionsInLabels As Integer, _
                                      ByVal RicreaLabelReplicate_Visibility_Sort As Boolean, _
                                      ByVal RicreaColori As Boolean, _
                                      ByVal InvalidateChartsBitmap As Boolean)

        ' New labels invalidate the replicated labels and the selection, so that stage is forced.
        If RicreaLabelDistinte_RegenerateLabels Then
            Me.CreaLabelDistinte_ReplaceOldOnes(MessagingSystem, CutLabels, ForceStringRegeneration, MaxNumberOfDimensionsInLabels)
            RicreaLabelReplicate_Visibility_Sort = True
        End If

        ' A new selection changes which cells need colors, so recoloring is forced.
        If RicreaLabelReplicate_Visibility_Sort Then
            Me.CreaLabelsReplicate_Visibility_Sorting(MessagingSystem)
            RicreaColori = True
        End If


        ' New colors make the cached bitmap stale, so invalidation is forced.
        If RicreaColori Then
            Me.CreaColoriInsiemeCelleInChartComponendoColoriLabelMarginali(MessagingSystem)
            InvalidateChartsBitmap = True
        End If

        If InvalidateChartsBitmap Then
            Me.Bitmap_Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Builds fresh label lists, moves visibility and tree links over from the old lists, and
    ''' guarantees some labels are visible.
    ''' </summary>
    Private Sub CreaLabelDistinte_ReplaceOldOnes(ByVal MessagingSystem As MessagingSystem, ByVal CutLabels As Boolean, ByVal ForceStringRegeneration As Boolean, ByVal MaxNumberOfDimensionsInLabels As Integer)
        Dim ChartDimensesEnabled As Boolean = False
        ' All three lists being Nothing marks the first build; the flag later caps visibility at
        ' 20 labels per dimension.
        If Me.LabelChartDistinteMisuraoFunzione Is Nothing AndAlso Me.LabelChartDistinteRiga Is Nothing AndAlso Me.LabelChartDistinteColonna Is Nothing Then ChartDimensesEnabled = True Else ChartDimensesEnabled = False

        ' Empty old lists are created if missing, so inheritance below always has a list to
        ' search.
        If Me.LabelChartDistinteMisuraoFunzione Is Nothing Then Me.LabelChartDistinteMisuraoFunzione = New SortedListX(Of LabelChart, Boolean)(ProgramObjectsManagement.CLabelChart)
        If Me.LabelChartDistinteRiga Is Nothing Then Me.LabelChartDistinteRiga = New SortedListX(Of LabelChart, Boolean)(ProgramObjectsManagement.CLabelChart)
        If Me.LabelChartDistinteColonna Is Nothing Then Me.LabelChartDistinteColonna = New SortedListX(Of LabelChart, Boolean)(ProgramObjectsManagement.CLabelChart)
        Dim NewLabelChartDistinteMisuraoFunzione As New SortedListX(Of LabelChart, Boolean)(ProgramObjectsManagement.CLabelChart)
        Dim NewLabelChartDistinteRiga As New SortedListX(Of LabelChart, Boolean)(ProgramObjectsManagement.CLabelChart)
        Dim NewLabelChartDistinteColonna As New SortedListX(Of LabelChart, Boolean)(ProgramObjectsManagement.CLabelChart)
        Dim NumeroLabelVisibili As Integer
        ' Fills the three new lists from the grid's fields and cells.
        CreaLabelDistinte(MessagingSystem, NewLabelChartDistinteMisuraoFunzione, NewLabelChartDistinteRiga, NewLabelChartDistinteColonna, CutLabels, ForceStringRegeneration, MaxNumberOfDimensionsInLabels)
        ' Copies visibility from matching old labels, swaps the new lists into the fields, and
        ' counts visible labels across all three lists.
        EreditaEAssumiNuoveLabelChart(MessagingSystem, NewLabelChartDistinteMisuraoFunzione, NewLabelChartDistinteRiga, NewLabelChartDistinteColonna, NumeroLabelVisibili)
        If NumeroLabelVisibili = 0 Then
            MessagingSystem.StoreMultilineErrorText("There are no entries visible." & vbCrLf & "An attempt will be made to make visible a few entries to avoid an empty chart." & vbCrLf & "Click use ""Section and Colors"" to control the item visibility as appropriate")
        End If
        ' On a first build, or when nothing is visible, the first 20 labels of each list are shown
        ' and the rest hidden.
        If (ChartDimensesEnabled) OrElse (NumeroLabelVisibili = 0) Then
            Me.ImpostaVisibiliAlPiuAlcune(MessagingSystem, Me.LabelChartDistinteMisuraoFunzione, Me.LabelChartDistinteRiga, Me.LabelChartDistinteColonna)
        End If
    End Sub
    ''' <summary>
    ''' Creates one label per measure or function field, then one row and one column label per
    ''' distinct block met in the cells. Each cell is pointed at the shared instance of its labels.
    ''' </summary>
    Private Sub CreaLabelDistinte(ByVal MessagingSystem As MessagingSystem, ByRef NewLabelChartDistinteMisuraoFunzione As SortedListX(Of LabelChart, Boolean), ByRef NewLabelChartDistinteRiga As SortedListX(Of LabelChart, Boolean), ByRef NewLabelChartDistinteColonna As SortedListX(Of LabelChart, Boolean), ByVal CutLabels As Boolean, ByVal ForceStringRegeneration As Boolean, ByVal MaxNumberOfDimensionsInLabels As Integer)
        Dim IndexOf As Integer

        ' Cutting labels always rebuilds strings, and a limit of 0 becomes 1, so KeyName gets at
        ' least one dimension.
        If CutLabels Then
            ForceStringRegeneration = True
            If MaxNumberOfDimensionsInLabels = 0 Then MaxNumberOfDimensionsInLabels = 1
        End If

        ' The first pass replaces each field's LabelChartMisura and adds it to the measure list in
        ' the field's OrderedSequence order.
        For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiMisureReportGridFieldUsatiInReport.OrderedSequence
            With RF
                .LabelChartMisura = New LabelChart
                With .LabelChartMisura
                    .ReportFieldMeasureOFunctionForGrid = RF
                    .MultichartLinkedToGridParent = Me
                    .DimensioneLabelChart = DimensioneLabelChart.Measure
                    ' A Measure gives a Value label and a Funzione gives a Funzione label; other
                    ' field types keep the label's default type.
                    Select Case RF.TipoReportField
                        Case TipoReportField.Measure
                            .TipoLabelChart = TipoLabelChart.Value
                        Case TipoReportField.Funzione
                            .TipoLabelChart = TipoLabelChart.Funzione
                    End Select
                    With .ReportFieldMeasureOFunctionForGrid
                        If .SettingsForLabelChart Is Nothing Then .SettingsForLabelChart = New SettingsForLabelChart
                        With .SettingsForLabelChart
                            ' Label settings live on the ReportField or block identifier, so a
                            ' color is assigned only while BackColor is Transparent and then
                            ' persists across regenerations. The same holds for the custom string
                            ' unless regeneration is forced.
                            If .DrawStyle.BackColor = Color.Transparent Then .DrawStyle.BackColor = Variabili_Interface.G_GeneratoreCircolareColori.RilasciaColorePieno
                            If .CustomStringInChart Is Nothing OrElse ForceStringRegeneration Then
                                .CustomStringInChart = RF.UserName
                            End If
                        End With
                    End With
                End With
                NewLabelChartDistinteMisuraoFunzione.Add(.LabelChartMisura, False)
            End With
        Next
        ' The second pass visits every value cell of every measure field, building row and column
        ' labels for block cells only.
        For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiMisureReportGridFieldUsatiInReport.OrderedSequence
            With RF
                For Each RowColC As RowColCoordinate In .CelleValue.Keys
                    Dim Cella As Cell = .CelleValue.ValueFromKey(RowColC)
                    With Cella
                        Select Case .CellValueType
                            Case CellValueType.BlockText, CellValueType.BlockValue
                                Select Case .CellRole
                                    ' Gradient cells take their row label from the row block
                                    ' identifier and their column label from the cell's measure
                                    ' field.
                                    Case CellRole.GradientBlockText, CellRole.GradientBlockValue
                                        .LabelChartDistintaRiga = New LabelChart
                                        With .LabelChartDistintaRiga
                                            .MultichartLinkedToGridParent = Me
                                            .TipoLabelChart = TipoLabelChart.Series
                                            .DimensioneLabelChart = DimensioneLabelChart.Row
                                            .BlockIdentifier = Cella.BlockIdentifierRiga
                                            With .BlockIdentifier
                                                If .SettingsForLabelChart Is Nothing Then .SettingsForLabelChart = New SettingsForLabelChart
                                                With .SettingsForLabelChart
                                                    If .DrawStyle.BackColor = Color.Transparent Then .DrawStyle.BackColor = Variabili_Interface.G_GeneratoreCircolareColori.RilasciaColorePieno
                                                    If .CustomStringInChart Is Nothing OrElse ForceStringRegeneration Then
                                                        ' Cut labels show only the first
                                                        ' MaxNumberOfDimensionsInLabels dimensions of the
                                                        ' key. Otherwise Int32.MaxValue keeps every
                                                        ' dimension.
                                                        If CutLabels Then
                                                            .CustomStringInChart = Cella.BlockIdentifierRiga.KeyName(MaxNumberOfDimensionsInLabels)
                                                        Else
                                                            .CustomStringInChart = Cella.BlockIdentifierRiga.KeyName(Int32.MaxValue)
                                                        End If
                                                    End If
                                                End With
                                            End With
                                        End With
                                        ' When the list's comparer finds an equal label, the cell
                                        ' is repointed at that existing instance, so all cells of
                                        ' one block share a single LabelChart.
                                        IndexOf = NewLabelChartDistinteRiga.IndexOfKey(.LabelChartDistintaRiga)
                                        If IndexOf > -1 Then
                                            .LabelChartDistintaRiga = NewLabelChartDistinteRiga.Keys(IndexOf)
                                        Else
                                            NewLabelChartDistinteRiga.Add(.LabelChartDistintaRiga, False)
                                        End If

                                        .LabelChartDistintaColonna = .ReportField.LabelChartMisura
                                        .LabelChartDistintaColonna = New LabelChart
                                        With .LabelChartDistintaColonna
                                            .MultichartLinkedToGridParent = Me
                                            ' GradientBlockText gives a Value column label and
                                            ' GradientBlockValue gives a Funzione one.
                                            If Cella.CellRole = CellRole.GradientBlockText Then
                                                .TipoLabelChart = TipoLabelChart.Value
                                            Else
                                                .TipoLabelChart = TipoLabelChart.Funzione
                                            End If
                                            .DimensioneLabelChart = DimensioneLabelChart.Col
                                            .ReportFieldMeasureOFunctionForGrid = Cella.ReportField
                                            With .ReportFieldMeasureOFunctionForGrid
                                                If .SettingsForLabelChart Is Nothing Then .SettingsForLabelChart = New SettingsForLabelChart
                                                With .SettingsForLabelChart
                                                    If .DrawStyle.BackColor = Color.Transparent Then .DrawStyle.BackColor = Variabili_Interface.G_GeneratoreCircolareColori.RilasciaColorePieno
                                                    If .CustomStringInChart Is Nothing OrElse ForceStringRegeneration Then
                                                        .CustomStringInChart = Cella.ReportField.UserName
                                                    End If
                                                End With
                                            End With
                                        End With
                                        ' Column labels are deduplicated the same way, so cells of
                                        ' the same field share one column label.
                                        IndexOf = NewLabelChartDistinteColonna.IndexOfKey(.LabelChartDistintaColonna)
                                        If IndexOf > -1 Then
                                            .LabelChartDistintaColonna = NewLabelChartDistinteColonna.Keys(IndexOf)
                                        Else
                                            NewLabelChartDistinteColonna.Add(.LabelChartDistintaColonna, False)
                                        End If


                                    ' White block cells take both labels from block identifiers,
                                    ' the row one from the row block and the column one from the
                                    ' column block.
                                    Case CellRole.WhiteBlockText
                                        .LabelChartDistintaRiga = New LabelChart
                                        With .LabelChartDistintaRiga
                                            .MultichartLinkedToGridParent = Me
                                            .TipoLabelChart = TipoLabelChart.Series
                                            .DimensioneLabelChart = DimensioneLabelChart.Row
                                            .BlockIdentifier = Cella.BlockIdentifierRiga
                                            With .BlockIdentifier
                                                If .SettingsForLabelChart Is Nothing Then .SettingsForLabelChart = New SettingsForLabelChart
                                                With .SettingsForLabelChart
                                                    If .DrawStyle.BackColor = Color.Transparent Then .DrawStyle.BackColor = Variabili_Interface.G_GeneratoreCircolareColori.RilasciaColorePieno
                                                    If .CustomStringInChart Is Nothing OrElse ForceStringRegeneration Then
                                                        If CutLabels Then
                                                            .CustomStringInChart = Cella.BlockIdentifierRiga.KeyName(MaxNumberOfDimensionsInLabels)
                                                        Else
                                                            .CustomStringInChart = Cella.BlockIdentifierRiga.KeyName(Int32.MaxValue)
                                                        End If
                                                    End If
                                                End With
                                            End With

                                        End With
                                        IndexOf = NewLabelChartDistinteRiga.IndexOfKey(.LabelChartDistintaRiga)
                                        If IndexOf > -1 Then
                                            .LabelChartDistintaRiga = NewLabelChartDistinteRiga.Keys(IndexOf)
                                        Else
                                            NewLabelChartDistinteRiga.Add(.LabelChartDistintaRiga, False)
                                        End If

                                        .LabelChartDistintaColonna = New LabelChart
                                        With .LabelChartDistintaColonna
                                            .MultichartLinkedToGridParent = Me
                                            .TipoLabelChart = TipoLabelChart.Series
                                            .DimensioneLabelChart = DimensioneLabelChart.Col
                                            .BlockIdentifier = Cella.BlockIdentifierColonna
                                            With .BlockIdentifier
                                                If .SettingsForLabelChart Is Nothing Then .SettingsForLabelChart = New SettingsForLabelChart
                                                With .SettingsForLabelChart
                                                    If .DrawStyle.BackColor = Color.Transparent Then .DrawStyle.BackColor = Variabili_Interface.G_GeneratoreCircolareColori.RilasciaColorePieno
                                                    If .CustomStringInChart Is Nothing OrElse ForceStringRegeneration Then
                                                        If CutLabels Then
                                                            .CustomStringInChart = Cella.BlockIdentifierColonna.KeyName(MaxNumberOfDimensionsInLabels)
                                                        Else
                                                            .CustomStringInChart = Cella.BlockIdentifierColonna.KeyName(Int32.MaxValue)
                                                        End If
                                                    End If
                                                End With

                                            End With

                                        End With
                                        IndexOf = NewLabelChartDistinteColonna.IndexOfKey(.LabelChartDistintaColonna)
                                        If IndexOf > -1 Then
                                            .LabelChartDistintaColonna = NewLabelChartDistinteColonna.Keys(IndexOf)
                                        Else
                                            NewLabelChartDistinteColonna.Add(.LabelChartDistintaColonna, False)
                                        End If


                                    ' Measure cells take their row label from the cell's field and
                                    ' their column label from the column block identifier.
                                    Case CellRole.MeasureFormula, CellRole.MeasureValue
                                        .LabelChartDistintaRiga = .ReportField.LabelChartMisura
                                        .LabelChartDistintaRiga = New LabelChart
                                        With .LabelChartDistintaRiga
                                            .MultichartLinkedToGridParent = Me
                                            ' MeasureFormula gives a Value row label and
                                            ' MeasureValue gives a Funzione one.
                                            If Cella.CellRole = CellRole.MeasureFormula Then
                                                .TipoLabelChart = TipoLabelChart.Value
                                            Else
                                                .TipoLabelChart = TipoLabelChart.Funzione
                                            End If
                                            .DimensioneLabelChart = DimensioneLabelChart.Row
                                            .ReportFieldMeasureOFunctionForGrid = Cella.ReportField
                                            With .ReportFieldMeasureOFunctionForGrid
                                                If .SettingsForLabelChart Is Nothing Then .SettingsForLabelChart = New SettingsForLabelChart
                                                With .SettingsForLabelChart
                                                    If .DrawStyle.BackColor = Color.Transparent Then .DrawStyle.BackColor = Variabili_Interface.G_GeneratoreCircolareColori.RilasciaColorePieno
                                                    If .CustomStringInChart Is Nothing OrElse ForceStringRegeneration Then
                                                        .CustomStringInChart = Cella.ReportField.UserName
                                                    End If
                                                End With
                                            End With
                                        End With
                                        ' Row labels built from a field are deduplicated like the
                                        ' others, so one instance serves every cell of that field.
                                        IndexOf = NewLabelChartDistinteRiga.IndexOfKey(.LabelChartDistintaRiga)
                                        If IndexOf > -1 Then
                                            .LabelChartDistintaRiga = NewLabelChartDistinteRiga.Keys(IndexOf)
                                        Else
                                            NewLabelChartDistinteRiga.Add(.LabelChartDistintaRiga, False)
                                        End If


                                        .LabelChartDistintaColonna = New LabelChart
                                        With .LabelChartDistintaColonna
                                            .MultichartLinkedToGridParent = Me
                                            .TipoLabelChart = TipoLabelChart.Series
                                            .DimensioneLabelChart = DimensioneLabelChart.Col
                                            .BlockIdentifier = Cella.BlockIdentifierColonna
                                            With .BlockIdentifier
                                                If .SettingsForLabelChart Is Nothing Then .SettingsForLabelChart = New SettingsForLabelChart
                                                With .SettingsForLabelChart
                                                    If .DrawStyle.BackColor = Color.Transparent Then .DrawStyle.BackColor = Variabili_Interface.G_GeneratoreCircolareColori.RilasciaColorePieno
                                                    If .CustomStringInChart Is Nothing OrElse ForceStringRegeneration Then
                                                        If CutLabels Then
                                                            .CustomStringInChart = Cella.BlockIdentifierColonna.KeyName(MaxNumberOfDimensionsInLabels)
                                                        Else
                                                            .CustomStringInChart = Cella.BlockIdentifierColonna.KeyName(Int32.MaxValue)
                                                        End If
                                                    End If
                                                End With
                                            End With
                                        End With
                                        ' Column labels from the same column block collapse to one
                                        ' shared instance.
                                        IndexOf = NewLabelChartDistinteColonna.IndexOfKey(.LabelChartDistintaColonna)
                                        If IndexOf > -1 Then
                                            .LabelChartDistintaColonna = NewLabelChartDistinteColonna.Keys(IndexOf)
                                        Else
                                            NewLabelChartDistinteColonna.Add(.LabelChartDistintaColonna, False)
                                        End If

                                End Select
                        End Select
                    End With
                Next
            End With
        Next

    End Sub
    ''' <summary>
    ''' Selects the cells to chart, records one replicated label per used grid row and column, and
    ''' computes value statistics.
    ''' </summary>
    Private Sub CreaLabelsReplicate_Visibility_Sorting(ByVal MessagingSystem As MessagingSystem)
        Me.NumeroMisureDistinteSelezionate = 0
        ' Counts visible measure labels before selection begins.
        For Each LabelChart1 As LabelChart In Me.LabelChartDistinteMisuraoFunzione.Keys
            If LabelChart1.ShowLabelChart Then Me.NumeroMisureDistinteSelezionate += 1
        Next
        ' The selection subset is created over the grid's cell dictionary, or emptied if it
        ' already exists, so each pass starts from no selected cells.
        SubsetOfDictionaryX(Of RowColCoordinate, Cell).NewIfNothingOrElseClear(Me.InsiemeDiCelleInChartSezionato, Me.ReportGridVisual.CelleReportGrid)
        If Me.ReverseRowLabel Then
            ' New Active lists are built on every pass, so a change of ReverseRowLabel or
            ' ReverseColumnLabel takes effect on the next selection.
            Me.LabelReplicatedRowActive = New SortedListX(Of Integer, LabelReplicata)(New AppBasics.ComparatoriOrdinamenti.ComparerOfIntegerReversed)
        Else
            Me.LabelReplicatedRowActive = New SortedListX(Of Integer, LabelReplicata)(Comparer(Of Integer).Default)
        End If
        If Me.ReverseColumnLabel Then
            Me.LabelReplicatedColActive = New SortedListX(Of Integer, LabelReplicata)(New AppBasics.ComparatoriOrdinamenti.ComparerOfIntegerReversed)
        Else
            Me.LabelReplicatedColActive = New SortedListX(Of Integer, LabelReplicata)(Comparer(Of Integer).Default)
        End If

        Dim valAppoggio As Double
        ' Starting Min at MaxValue and Max at MinValue lets the first numeric value replace both.
        ' For example, values 4 and 9 give Min 4, Max 9 and Sum 13.
        Me.SommaValoriRappresentati = 0
        Me.MinValoriRappresentati = Double.MaxValue
        Me.MaxValoriRappresentati = Double.MinValue

        For Each RF As ReportField In Me.ReportGridVisual.ReportGridEngine.OggettiMisureReportGridFieldUsatiInReport.OrderedSequence
            With RF
                Dim LabelChartDistinta_Misuraoppure_formulaTetta_in_inrow_or_incolumn As LabelChart
                ' The field's measure label is the third visibility gate for each of its cells.
                LabelChartDistinta_Misuraoppure_formulaTetta_in_inrow_or_incolumn = .LabelChartMisura
                For Each RowColC As RowColCoordinate In .CelleValue.Keys
                    Dim Cella As Cell = .CelleValue.ValueFromKey(RowColC)
                    With Cella
                        Select Case .CellValueType
                            Case CellValueType.BlockValue, CellValueType.BlockText
                                ' A LabelReplicata is built for every block cell, but the Active
                                ' lists keep only the first one seen at each position.
                                Dim LabelChartDistinta_LabelRiga, LabelChartDistinta_LabelColonna As LabelReplicata
                                LabelChartDistinta_LabelRiga = New LabelReplicata
                                With LabelChartDistinta_LabelRiga
                                    .LabelChartDistinta = Cella.LabelChartDistintaRiga
                                    .PosizioneAssolutaInGridPerBloccoCorrente = Cella.RowColCoordinate.Row
                                End With
                                LabelChartDistinta_LabelColonna = New LabelReplicata
                                With LabelChartDistinta_LabelColonna
                                    .LabelChartDistinta = Cella.LabelChartDistintaColonna
                                    .PosizioneAssolutaInGridPerBloccoCorrente = Cella.RowColCoordinate.Col
                                End With
                                ' A cell is selected only when its row label, its column label and
                                ' its field's measure label are all shown.
                                If LabelChartDistinta_LabelRiga.LabelChartDistinta.ShowLabelChart AndAlso _
                                LabelChartDistinta_LabelColonna.LabelChartDistinta.ShowLabelChart AndAlso _
                                 LabelChartDistinta_Misuraoppure_formulaTetta_in_inrow_or_incolumn.ShowLabelChart Then
                                    ' Non-numeric selected cells are still charted; they only stay
                                    ' out of the sum, the minimum and the maximum.
                                    If IsNumericUsefulToDouble(.Value, valAppoggio) Then
                                        Me.SommaValoriRappresentati += valAppoggio
                                        If valAppoggio > Me.MaxValoriRappresentati Then Me.MaxValoriRappresentati = valAppoggio
                                        If valAppoggio < Me.MinValoriRappresentati Then Me.MinValoriRappresentati = valAppoggio
                                    End If

                                    Me.InsiemeDiCelleInChartSezionato.Add(RowColC)
                                    ' Row and column positions are recorded once each. Because
                                    ' every selected cell registers both positions, the coloring
                                    ' lookups by row and column always find an entry.
                                    If Not Me.LabelReplicatedRowActive.ContainsKey(LabelChartDistinta_LabelRiga.PosizioneAssolutaInGridPerBloccoCorrente) Then Me.LabelReplicatedRowActive.Add(LabelChartDistinta_LabelRiga.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartDistinta_LabelRiga)
                                    If Not Me.LabelReplicatedColActive.ContainsKey(LabelChartDistinta_LabelColonna.PosizioneAssolutaInGridPerBloccoCorrente) Then Me.LabelReplicatedColActive.Add(LabelChartDistinta_LabelColonna.PosizioneAssolutaInGridPerBloccoCorrente, LabelChartDistinta_LabelColonna)
                                End If

                        End Select
                    End With
                Next
            End With
        Next
    End Sub
    ''' <summary>
    ''' Sets ColoreRisultanteComposizioneColoriLabels on every selected cell, using the colors of
    ''' its row, column and measure labels as TipoColorazioneMultichartLinkedToGrid selects.
    ''' </summary>
    Private Sub CreaColoriInsiemeCelleInChartComponendoColoriLabelMarginali(ByVal MessagingSystem As MessagingSystem)
        Dim cpRiga, cpCol As LabelReplicata
        Dim CRiga, CColonna, CMisureOffunzioni As Color
        Dim CMis As Color
        Dim cp3 As LabelReplicata
        Dim CRiga3, CRiga4 As Color
        Dim cp4 As LabelReplicata
        Dim CColonna4 As Color
        ' Only selected cells are recolored; other cells keep whatever color they already had.
        For Each rowCol As RowColCoordinate In Me.InsiemeDiCelleInChartSezionato.Keys
            With Me.InsiemeDiCelleInChartSezionato.ValueFromKey(rowCol)
                Select Case Me.TipoColorazioneMultichartLinkedToGrid
                    ' PerSerie uses the column label's color, PerBlocco the row label's color.
                    Case TipoColorazioneMultichartLinkedToGrid.PerSerie
                        cpCol = Me.LabelReplicatedColActive(.RowColCoordinate.Col)
                        .ColoreRisultanteComposizioneColoriLabels = cpCol.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                    Case TipoColorazioneMultichartLinkedToGrid.PerBlocco
                        cpRiga = Me.LabelReplicatedRowActive(.RowColCoordinate.Row)
                        .ColoreRisultanteComposizioneColoriLabels = cpRiga.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor

                    ' A cell without a field gets an info message and keeps its old color.
                    Case TipoColorazioneMultichartLinkedToGrid.PerMisura_o_Funzione
                        If .ReportField IsNot Nothing Then
                            .ColoreRisultanteComposizioneColoriLabels = .ReportField.SettingsForLabelChart.DrawStyle.BackColor
                        Else
                            MessagingSystem.StoreMultiLineInfoText("No measure associated with cell " & rowCol.ToString)
                            Continue For
                        End If

                    ' The measure color is mixed with the row label color through the current
                    ' ColorMixingMode.
                    Case TipoColorazioneMultichartLinkedToGrid.PerMisuraOFunzionePerBloccoRiga
                        If .ReportField IsNot Nothing Then
                            CMis = .ReportField.SettingsForLabelChart.DrawStyle.BackColor
                            cpRiga = Me.LabelReplicatedRowActive(.RowColCoordinate.Row)
                            CRiga = cpRiga.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                            .ColoreRisultanteComposizioneColoriLabels = ColoreRisultante(CMis, CRiga)
                        Else
                            MessagingSystem.StoreMultiLineInfoText("No measure associated with cell " & rowCol.ToString)
                            Continue For
                        End If


                    ' Without a field, the cell keeps its previous color and no message is stored.
                    Case TipoColorazioneMultichartLinkedToGrid.PerMisuraOFunzionePerBloccoColonna
                        If .ReportField IsNot Nothing Then
                            CMisureOffunzioni = .ReportField.SettingsForLabelChart.DrawStyle.BackColor
                            cpCol = Me.LabelReplicatedColActive(.RowColCoordinate.Col)
                            CColonna = cpCol.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                            .ColoreRisultanteComposizioneColoriLabels = ColoreRisultante(CMisureOffunzioni, CColonna)
                        End If

                    ' The row and column label colors are mixed; the measure color plays no part.
                    Case TipoColorazioneMultichartLinkedToGrid.PerBloccoRigaColonna

                        cp4 = Me.LabelReplicatedRowActive(.RowColCoordinate.Row)
                        CRiga4 = cp4.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                        cp3 = Me.LabelReplicatedColActive(.RowColCoordinate.Col)
                        CColonna = cp3.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                        .ColoreRisultanteComposizioneColoriLabels = ColoreRisultante(CRiga4, CColonna)

                    ' All three colors, measure, row and column, are mixed together by the
                    ' three-argument overload.
                    Case TipoColorazioneMultichartLinkedToGrid.PerMisuraOFunzioneXBlocchi_RigaColonna
                        cp3 = Me.LabelReplicatedRowActive(.RowColCoordinate.Row)
                        CRiga3 = cp3.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                        cp4 = Me.LabelReplicatedColActive(.RowColCoordinate.Col)
                        CColonna4 = cp4.LabelChartDistinta.GetSettingsForLabelChart.DrawStyle.BackColor
                        CMisureOffunzioni = .ReportField.SettingsForLabelChart.DrawStyle.BackColor
                        .ColoreRisultanteComposizioneColoriLabels = ColoreRisultante(CMisureOffunzioni, CRiga3, CColonna4)

                End Select
            End With
        Next

    End Sub
    ''' <summary>
    ''' Returns the chart field for the current type. That field may still be Nothing until
    ''' CreateChartOfCurrentTypeIfNecessary has run for the type.
    ''' </summary>
    Public Function ChartCorrente() As Chart
        Select Case Me.TipoMultichartLinkedToGrid
            Case TipoMultichartLinkedToGrid.Strips3D
                Return Me.Strips3D
            Case TipoMultichartLinkedToGrid.Doughnut3D
                Return Me.Doughnut3D
            Case TipoMultichartLinkedToGrid.Histogram3D
                Return Me.Histogram3D
            Case TipoMultichartLinkedToGrid.Pie3D
                Return Me.Pie3D

            Case TipoMultichartLinkedToGrid.Histogram2D
                Return Me.Histogram2D
            Case TipoMultichartLinkedToGrid.Lines2D
                Return Me.Lines2D
            Case TipoMultichartLinkedToGrid.Legend
                Return Me.Legenda
            Case TipoMultichartLinkedToGrid.Pie2D
                Return Me.Pie2D

            ' Any type not listed falls back to the 3D histogram, matching the field's default.
            Case Else
                Return Me.Histogram3D
        End Select
    End Function
    ''' <summary>
    ''' Shows at most the first 20 labels of each list in key order and hides the rest. If any label
    ''' is hidden, it stores an info message.
    ''' </summary>
    Private Sub ImpostaVisibiliAlPiuAlcune(ByVal MessagingSystem As MessagingSystem, ByVal LabelChartDistinteMisuraoFunzione As SortedListX(Of LabelChart, Boolean), ByVal LabelChartDistinteRiga As SortedListX(Of LabelChart, Boolean), ByVal LabelChartDistinteColonna As SortedListX(Of LabelChart, Boolean))
        Dim CambiaAutomaticamente As Boolean = False
        Dim counter As Integer = 0
        For Each LC As LabelChart In LabelChartDistinteMisuraoFunzione.Keys
            ' The counter reaches 20 after twenty shown labels. For example, with 25 row labels
            ' the first 20 are shown, the last 5 are hidden and the message is stored.
            If counter > 19 Then
                LC.ShowLabelChart = False
                CambiaAutomaticamente = True
            Else
                LC.ShowLabelChart = True
                counter += 1
            End If
        Next
        counter = 0
        For Each LC As LabelChart In LabelChartDistinteRiga.Keys
            If counter > 19 Then
                LC.ShowLabelChart = False
                CambiaAutomaticamente = True
            Else
                LC.ShowLabelChart = True
                counter += 1
            End If
        Next
        counter = 0
        For Each LC As LabelChart In LabelChartDistinteColonna.Keys
            If counter > 19 Then
                LC.ShowLabelChart = False
                CambiaAutomaticamente = True
            Else
                LC.ShowLabelChart = True
                counter += 1
            End If
        Next
        If CambiaAutomaticamente Then MessagingSystem.StoreMultiLineInfoText("There were more than " & 20 & " dimensional values along at least one dimension." & vbCrLf & "Please, notice that the display of some items has been disabled, to prevent a cluttered chart." & vbCrLf & "You can choose what items to represent. Click on ""Sections and Colors"" to change the visibility and colors of selected items")
    End Sub
    ''' <summary>
    ''' Applies the inheritance step to each dimension in turn, summing visible labels across all
    ''' three lists into one count.
    ''' </summary>
    Private Sub EreditaEAssumiNuoveLabelChart(ByRef MessagingSystem As MessagingSystem, ByRef NewLabelChartDistinteMisuraoFunzione As SortedListX(Of LabelChart, Boolean), ByRef NewLabelChartDistinteRiga As SortedListX(Of LabelChart, Boolean), ByRef NewLabelChartDistinteColonna As SortedListX(Of LabelChart, Boolean), ByRef NumeroLabelVisibili As Integer)
        EreditaEAssumiNuoveLabel(NewLabelChartDistinteMisuraoFunzione, Me.LabelChartDistinteMisuraoFunzione, NumeroLabelVisibili)
        EreditaEAssumiNuoveLabel(NewLabelChartDistinteRiga, Me.LabelChartDistinteRiga, NumeroLabelVisibili)
        EreditaEAssumiNuoveLabel(NewLabelChartDistinteColonna, Me.LabelChartDistinteColonna, NumeroLabelVisibili)
    End Sub
    ''' <summary>
    ''' For each new label, copies visibility and tree nodes from an equal old label, counts it if
    ''' visible, then makes the new list replace the old one.
    ''' </summary>
    Private Sub EreditaEAssumiNuoveLabel(ByRef NewLabelsList As SortedListX(Of LabelChart, Boolean), ByRef OldLabelsList As SortedListX(Of LabelChart, Boolean), ByRef NumeroLabelVisibili As Integer)
        For Each LabelChartIesima As LabelChart In NewLabelsList.Keys
            With LabelChartIesima
                ' Equality here is decided by the list's comparer, so a regenerated label matches
                ' its predecessor even though it is a different instance.
                Dim IndexOf As Integer = OldLabelsList.IndexOfKey(LabelChartIesima)
                If IndexOf > -1 Then
                    Dim OldLabelChartIesima As LabelChart = OldLabelsList.Keys(IndexOf)
                    ' Matched labels keep the user's visibility choice; unmatched ones keep
                    ' whatever ShowLabelChart a fresh LabelChart has.
                    .ShowLabelChart = OldLabelChartIesima.ShowLabelChart
                    If OldLabelChartIesima.TreeNodesAssociated IsNot Nothing Then
                        ' Tree nodes still attached to a TreeView are retagged to the new
                        ' instance, so editor trees keep acting on live labels.
                        For Each TreeNode1 As TreeNode In OldLabelChartIesima.TreeNodesAssociated
                            If TreeNode1.TreeView IsNot Nothing Then
                                TreeNode1.Tag = LabelChartIesima
                            End If
                        Next
                        .TreeNodesAssociated = OldLabelChartIesima.TreeNodesAssociated
                    End If
                End If
                ' NumeroLabelVisibili is ByRef and never reset here, so it accumulates over all
                ' three calls.
                If .ShowLabelChart Then NumeroLabelVisibili += 1
            End With
        Next
        ' The old list is emptied, then the ByRef parameter, which is the caller's field, is
        ' pointed at the new list.
        OldLabelsList.Clear()
        OldLabelsList = NewLabelsList
    End Sub
    ''' <summary>
    ''' Creates the chart for the current type only if its field is still Nothing, so existing chart
    ''' settings are never replaced.
    ''' </summary>
    Public Sub CreateChartOfCurrentTypeIfNecessary(ByVal MessagingSystem As MessagingSystem)
        Select Case Me.TipoMultichartLinkedToGrid
            Case TipoMultichartLinkedToGrid.Strips3D
                If Me.Strips3D Is Nothing Then
                    If Me.Strips3D Is Nothing Then Me.Strips3D = New Strips3D(Me)
                End If
            Case TipoMultichartLinkedToGrid.Doughnut3D
                If Me.Doughnut3D Is Nothing Then
                    If Me.Doughnut3D Is Nothing Then Me.Doughnut3D = New Doughnut3D(Me)
                End If
            Case TipoMultichartLinkedToGrid.Histogram3D
                If Me.Histogram3D Is Nothing Then
                    If Me.Histogram3D Is Nothing Then Me.Histogram3D = New Histogram3D(Me)
                End If
            Case TipoMultichartLinkedToGrid.Pie3D
                If Me.Pie3D Is Nothing Then
                    If Me.Pie3D Is Nothing Then Me.Pie3D = New Pie3D(Me)
                End If
            Case TipoMultichartLinkedToGrid.Histogram2D
                If Me.Histogram2D Is Nothing Then Me.Histogram2D = New Histogram2D(Me)
            Case TipoMultichartLinkedToGrid.Lines2D
                If Me.Lines2D Is Nothing Then Me.Lines2D = New Lines2D(Me)
            Case TipoMultichartLinkedToGrid.Legend
                If Me.Legenda Is Nothing Then Me.Legenda = New Legenda(Me)
            Case TipoMultichartLinkedToGrid.Pie2D
                If Me.Pie2D Is Nothing Then Me.Pie2D = New Pie2D(Me)
        End Select
    End Sub
    ''' <summary>
    ''' Mixes two colors by applying ColorMixingMode bitwise to their ARGB integers, alpha included.
    ''' For example, And1 on FFFF0000 and FFFFFF00 gives FFFF0000, while Xor1 on two opaque colors
    ''' yields alpha 00.
    ''' </summary>
    Public Function ColoreRisultante(ByVal Color1 As Color, ByVal Color2 As Color) As Color
        Select Case Me.ColorMixingMode
            Case ColorMixingMode.And1
                Return Color.FromArgb((Color1.ToArgb And Color2.ToArgb))
            Case ColorMixingMode.Or1
                Return Color.FromArgb((Color1.ToArgb Or Color2.ToArgb))
            Case ColorMixingMode.Xor1
                Return Color.FromArgb((Color1.ToArgb Xor Color2.ToArgb))
            Case ColorMixingMode.AndNot
                ' The Not variants invert every bit of the result. For example, Not(FFFF0000 And
                ' FFFFFF00) gives 0000FFFF, which is fully transparent.
                Return Color.FromArgb(Not (Color1.ToArgb And Color2.ToArgb))
            Case ColorMixingMode.OrNot
                Return Color.FromArgb(Not (Color1.ToArgb Or Color2.ToArgb))
            Case ColorMixingMode.XorNot
                Return Color.FromArgb(Not (Color1.ToArgb Xor Color2.ToArgb))
        End Select
    End Function
    ''' <summary>
    ''' The three-color overload applies the same operator across all three ARGB values, left to
    ''' right.
    ''' </summary>
    Public Function ColoreRisultante(ByVal Color1 As Color, ByVal Color2 As Color, ByVal Color3 As Color) As Color
        Select Case Me.ColorMixingMode
            Case ColorMixingMode.And1
                Return Color.FromArgb((Color1.ToArgb And Color2.ToArgb And Color3.ToArgb))
            Case ColorMixingMode.Or1
                Return Color.FromArgb((Color1.ToArgb Or Color2.ToArgb Or Color3.ToArgb))
            Case ColorMixingMode.Xor1
                Return Color.FromArgb((Color1.ToArgb Xor Color2.ToArgb Xor Color3.ToArgb))
            Case ColorMixingMode.AndNot
                Return Color.FromArgb(Not (Color1.ToArgb And Color2.ToArgb And Color3.ToArgb))
            Case ColorMixingMode.OrNot
                Return Color.FromArgb(Not (Color1.ToArgb Or Color2.ToArgb Or Color3.ToArgb))
            Case ColorMixingMode.XorNot
                Return Color.FromArgb(Not (Color1.ToArgb Xor Color2.ToArgb Xor Color3.ToArgb))

        End Select
    End Function

    ''' <summary>
    ''' Grows or shrinks the current 2D chart's or legend's fonts by Increment points, then
    ''' refreshes any open editor for that chart. 3D charts are left unchanged.
    ''' </summary>
    Public Sub ChangeCurrentFonts(ByVal MessagingSystem As MessagingSystem, ByVal Increment As Integer)

        Dim Chart1 As Chart = Me.ChartCorrente
        ' Charts of type LinkedChart3D take no font change here.
        If TypeOf Chart1 Is LinkedChart3D Then
        Else

            Select Case Me.TipoMultichartLinkedToGrid
                Case TipoMultichartLinkedToGrid.Legend
                    With Me.Legenda
                        With .DrawStyleComune
                            ' Font sizes are clamped to at least 1. For example, size 2 with
                            ' Increment -3 gives -1, which is raised to 1.
                            Dim NewFontSize As Single = .Font.Size + Increment
                            If NewFontSize < 1 Then NewFontSize = 1
                            .Font = New Font(.Font.FontFamily, NewFontSize, .Font.Style, .Font.Unit)
                        End With
                        ' An open, undisposed legend editor reloads its fields so it shows the new
                        ' font.
                        If .LegendEditorForm IsNot Nothing AndAlso Not .LegendEditorForm.IsDisposed Then
                            .LegendEditorForm.ReLoadClassToInterface()
                        End If
                    End With

                Case TipoMultichartLinkedToGrid.Histogram2D
                    With Me.Histogram2D
                        With .DrawStyleLabels
                            Dim NewFontSize As Single = .Font.Size + Increment
                            If NewFontSize < 1 Then NewFontSize = 1
                            .Font = New Font(.Font.FontFamily, NewFontSize, .Font.Style, .Font.Unit)
                        End With
                        ' Histogram2D scales its label font and its value font by the same
                        ' increment.
                        With .DrawStyleValues
                            Dim NewFontSize As Single = .Font.Size + Increment
                            If NewFontSize < 1 Then NewFontSize = 1
                            .Font = New Font(.Font.FontFamily, NewFontSize, .Font.Style, .Font.Unit)
                        End With
                        ' An open properties form is told to reload and refresh so it shows the
                        ' new fonts.
                        If .SequenceGraphicElements2DPropertiesForm IsNot Nothing AndAlso Not .SequenceGraphicElements2DPropertiesForm.IsDisposed Then
                            .SequenceGraphicElements2DPropertiesForm.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
                        End If
                    End With
                Case TipoMultichartLinkedToGrid.Lines2D
                    With Me.Lines2D
                        With .DrawStyleLabels
                            Dim NewFontSize As Single = .Font.Size + Increment
                            If NewFontSize < 1 Then NewFontSize = 1
                            .Font = New Font(.Font.FontFamily, NewFontSize, .Font.Style, .Font.Unit)
                        End With
                        ' Lines2D mirrors Histogram2D: its label and value fonts change together,
                        ' then any open properties form is refreshed.
                        With .DrawStyleValues
                            Dim NewFontSize As Single = .Font.Size + Increment
                            If NewFontSize < 1 Then NewFontSize = 1
                            .Font = New Font(.Font.FontFamily, NewFontSize, .Font.Style, .Font.Unit)
                        End With
                        If .SequenceGraphicElements2DPropertiesForm IsNot Nothing AndAlso Not .SequenceGraphicElements2DPropertiesForm.IsDisposed Then
                            .SequenceGraphicElements2DPropertiesForm.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
                        End If
                    End With
                Case TipoMultichartLinkedToGrid.Pie2D
                    With Me.Pie2D
                        ' Pie2D has a single style for labels and values, so only one font
                        ' changes.
                        With .DrawStyleLabelsAndValues
                            Dim NewFontSize As Single = .Font.Size + Increment
                            If NewFontSize < 1 Then NewFontSize = 1
                            .Font = New Font(.Font.FontFamily, NewFontSize, .Font.Style, .Font.Unit)
                        End With
                        If .Pie2DEditorForm IsNot Nothing AndAlso Not .Pie2DEditorForm.IsDisposed Then
                            .Pie2DEditorForm.ReLoadClassToInterface()
                        End If
                    End With

            End Select
        End If

    End Sub

#Region "Sessione Protetta"
#Region "Efficienza"

#End Region
#Region "Funzionalità"

#End Region

#End Region

    ''' <summary>
    ''' Tells callers which links type to build for Restore, matching the cast Restore performs on
    ''' its argument.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            Return GetType(RuntimeLinks_MultichartLinkedToGrid)
        End Get
    End Property
End Class

''' <summary>
''' The report designer: a report with a grid, a chart linked to it and a gauge linked
''' to one of its cells, saved and opened again as the Reports tab opens it. Each test builds its
''' own schema with two related tables on the database TORVIREL_PG names and drops it at the end.
''' </summary>
Public Class ReportDesignerTests
    Inherits SchemaDiProva

    Private ReadOnly Finestre As New List(Of System.Windows.Forms.Form)

    Public Sub New()
        MyBase.New("tvrep_")
        Esegui("CREATE TABLE " & Schema & ".customers (id integer PRIMARY KEY, name varchar(40), city varchar(40))")
        Esegui("CREATE TABLE " & Schema & ".orders (id integer PRIMARY KEY, customer_id integer REFERENCES " & Schema & ".customers (id), product varchar(40), amount numeric(10,2))")
        Esegui("INSERT INTO " & Schema & ".customers VALUES (1, 'Rossi', 'Milano'), (2, 'Bianchi', 'Roma'), (3, 'Verdi', 'Milano')")
        Esegui("INSERT INTO " & Schema & ".orders VALUES (1, 1, 'Pen', 10), (2, 1, 'Book', 25), (3, 2, 'Pen', 12), (4, 3, 'Lamp', 40), (5, 2, 'Book', 30)")
    End Sub

    Public Overrides Sub Dispose()
        For Each Finestra As System.Windows.Forms.Form In Finestre
            If Not Finestra.IsDisposed Then Finestra.Dispose()
        Next
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' A new report in its designer window, as the Reports tab opens it.
    ''' </summary>
    Private Function NuovoReport() As ReportDocument
        Dim Designer As New ReportDesignerForm
        Finestre.Add(Designer)
        Dim Documento As ReportDocument = ProgramObjectsManagement.CreateNewReportDocument(Ms, Designer)
        Documento.EditReportDocumentInComposer(Ms, Designer, Nothing, Nothing)
        Return Documento
    End Function

    ''' <summary>
    ''' A grid with the cities down, the products across and the amounts in the cells, placed as
    ''' the grid designer places dropped fields.
    ''' </summary>
    Private Function AggiungiGriglia(Documento As ReportDocument) As ReportGridVisual
        Dim Griglia As New ReportGridVisual(Ms, Documento, DataSourceSu("SELECT c.city, o.product, o.amount FROM " & Schema & ".customers c JOIN " & Schema & ".orders o ON o.customer_id = c.id"))
        With Griglia
            .KeyName_ObjectInReportDocument = "RG1"
            .UserName_ObjectInReportDocument = "ReportGrid1"
            .X = 80
            .Y = 80
        End With
        With Griglia.ReportGridEngine
            For Each RF As ReportField In .OggettiFieldReport.Values.ToList
                .OggettiFieldReportUsati.Add(RF.KeyName)
                Select Case RF.UserName
                    Case "city"
                        RF.DisposizioneReportField = DisposizioneReportField.Riga
                        .OggettiFieldReportRiga_Orig.AddSeq(RF.KeyName)
                        .OggettiFieldReportDimensionsInusate.Remove(RF.KeyName)
                    Case "product"
                        RF.DisposizioneReportField = DisposizioneReportField.Colonna
                        .OggettiFieldReportColonna_Orig.AddSeq(RF.KeyName)
                        .OggettiFieldReportDimensionsInusate.Remove(RF.KeyName)
                    Case "amount"
                        RF.DisposizioneReportField = DisposizioneReportField.Cross
                        .OggettiFieldReportCross.AddSeq(RF.KeyName)
                        .OggettiMisureReportGridFieldUsatiInReport.AddSeq(RF.KeyName)
                        .OggettiFieldReportMeasuresInusate.Remove(RF.KeyName)
                End Select
            Next
        End With
        Documento.ListOfObjectInReportDocument.AddSeq(Griglia.KeyName_ObjectInReportDocument, Griglia)
        Griglia.RegenerationReportGrid(Ms)
        Return Griglia
    End Function

    Private Shared Function CellaDiValore(Griglia As ReportGridVisual, Valore As Double) As Cell
        Return Griglia.CelleReportGrid.Values.First(Function(C) C.ReportField IsNot Nothing AndAlso C.ReportField.UserName = "amount" AndAlso IsNumeric(C.Value) AndAlso CDbl(C.Value) = Valore)
    End Function

    ''' <summary>
    ''' Saved as the designer's File menu saves, then opened as the Reports tab opens a report.
    ''' </summary>
    Private Function SalvaERiapri(Documento As ReportDocument) As ReportDocument
        Dim Info As New InformationAboutFile With {.TypeOfFile = TypeOfFile.BinaryReport, .NameOfAssociatedFile_InformationAboutFile = Path.Combine(Path.GetTempPath(), Schema & ".dtm")}
        Assert.True(CentralizzatoreIO.SaveMyObject(Ms, SaveType.Itself, False, Documento, Info, False))
        Dim Owner As New System.Windows.Forms.Form
        Finestre.Add(Owner)
        ProgramObjectsManagement.EditReportDocumentDaInformazioniFile(Ms, Nothing, Info, Owner, False)
        Dim Designer As ReportDesignerForm = Owner.OwnedForms.OfType(Of ReportDesignerForm).Single
        Finestre.Add(Designer)
        Return Designer.ReportDocument
    End Function

    ''' <summary>
    ''' A new report with the grid and a chart of the given type linked to it, added as the grid
    ''' menu adds it.
    ''' </summary>
    Private Function GraficoSuGriglia(ByVal Tipo As TipoMultichartLinkedToGrid) As MultichartLinkedToGrid
        Dim Documento As ReportDocument = NuovoReport()
        Documento.AggiungiNuovoOggetto(Ms, NuovoOggettoDaInserireSuPagina.MultichartLinkedToGrid, G_RowCol00, New Point(100, 500), Nothing, AggiungiGriglia(Documento), Nothing)
        Dim Grafico As MultichartLinkedToGrid = Documento.ListOfObjectInReportDocument.OrderedSequence.OfType(Of MultichartLinkedToGrid).Single
        Grafico.TipoMultichartLinkedToGrid = Tipo
        Grafico.CreateChartOfCurrentTypeIfNecessary(Ms)
        Return Grafico
    End Function

    <Fact>
    Public Sub ReportWithGridLinkedChartAndGauge_ReopensAndDraws()
        Dim Documento As ReportDocument = NuovoReport()
        Dim Griglia As ReportGridVisual = AggiungiGriglia(Documento)

        ' A chart linked to the grid, added as the grid menu adds it: it is drawn at once, with
        ' one element for each of the five amounts, and made a pie.
        Documento.AggiungiNuovoOggetto(Ms, NuovoOggettoDaInserireSuPagina.MultichartLinkedToGrid, G_RowCol00, New Point(100, 500), Nothing, Griglia, Nothing)
        Dim Grafico As MultichartLinkedToGrid = Documento.ListOfObjectInReportDocument.OrderedSequence.OfType(Of MultichartLinkedToGrid).Single
        Assert.NotNull(Grafico.Image)
        Assert.Equal(5, Grafico.InsiemeDiCelleInChartSezionato.Count)
        Grafico.TipoMultichartLinkedToGrid = TipoMultichartLinkedToGrid.Pie2D
        Grafico.CreateChartOfCurrentTypeIfNecessary(Ms)

        ' A gauge from the page menu, with a gauge's name; its first scale follows the cell of
        ' Milano's lamps.
        Documento.AggiungiNuovoOggetto(Ms, NuovoOggettoDaInserireSuPagina.Gauge, G_RowCol00, New Point(500, 500), Nothing, Nothing, Nothing)
        Dim Gauge As MultiGauge = Documento.ListOfObjectInReportDocument.OrderedSequence.OfType(Of MultiGauge).Single
        Assert.StartsWith("Gauge", Gauge.UserName_ObjectInReportDocument)
        Call New LinkedCellInfo(Ms, CellaDiValore(Griglia, 40)).AssociateToScala(Gauge.ScaleGraduateSenzaLinkedCellInfo.First)

        Dim Riaperto As ReportDocument = SalvaERiapri(Documento)
        Assert.Equal(String.Empty, Ms.MultiLineTextForErrors.ToString)
        Dim GraficoRiaperto As MultichartLinkedToGrid = Riaperto.ListOfObjectInReportDocument.OrderedSequence.OfType(Of MultichartLinkedToGrid).Single
        Assert.Same(Riaperto.ListOfObjectInReportDocument.OrderedSequence.OfType(Of ReportGridVisual).Single, GraficoRiaperto.ReportGridVisual)
        Assert.Equal(TipoMultichartLinkedToGrid.Pie2D, GraficoRiaperto.TipoMultichartLinkedToGrid)
        Assert.NotNull(GraficoRiaperto.Image)
        ' Drawn again from the reopened grid, it finds the same five amounts.
        GraficoRiaperto.Crea_Bitmap_DaVettoriale(Ms)
        Assert.Equal(5, GraficoRiaperto.InsiemeDiCelleInChartSezionato.Count)

        ' The gauge's layers belong to the reopened gauge, and the scale follows the same cell.
        Dim GaugeRiaperto As MultiGauge = Riaperto.ListOfObjectInReportDocument.OrderedSequence.OfType(Of MultiGauge).Single
        Assert.NotNull(GaugeRiaperto.Image)
        Assert.All(GaugeRiaperto.Layers, Sub(L) Assert.Same(GaugeRiaperto, L.MultiGauge))
        Dim Scala As ScalaGraduata = GaugeRiaperto.Layers.OfType(Of ScalaGraduata).Single(Function(S) S.LinkedCellInfo IsNot Nothing)
        Assert.Equal(40.0, CDbl(Scala.LinkedCellInfo.AssociatedCell.Value))
    End Sub

    ''' <summary>
    ''' A bar chart linked to the grid writes its labels (the products, left of the bars) and its
    ''' values (right of the longest bar) in black: with no bar borders, the text is all the
    ''' black there is.
    ''' </summary>
    <Fact>
    Public Sub BarChartLinkedToGrid_WritesLabelsAndValues()
        Dim Grafico As MultichartLinkedToGrid = GraficoSuGriglia(TipoMultichartLinkedToGrid.Histogram2D)
        Grafico.Histogram2D.DrawBorder = False
        Grafico.Crea_Bitmap_DaVettoriale(Ms)
        Dim Immagine As Bitmap = DirectCast(Grafico.Image, Bitmap)
        Dim NeriLabel, NeriValori As Integer
        For X As Integer = 0 To Immagine.Width - 1
            For Y As Integer = 0 To Immagine.Height - 1
                Dim Colore As Color = Immagine.GetPixel(X, Y)
                If Colore.A > 128 AndAlso Colore.R < 100 AndAlso Colore.G < 100 AndAlso Colore.B < 100 Then
                    If X < Grafico.Histogram2D.PosizioneArrivoLabels Then NeriLabel += 1
                    If X >= Grafico.Histogram2D.QuotaSuperiore Then NeriValori += 1
                End If
            Next
        Next
        Assert.True(NeriLabel > 0, "no label drawn")
        Assert.True(NeriValori > 0, "no value drawn")
    End Sub

    ''' <summary>
    ''' A bar chart with its sectors equalized draws although Roma has no lamp, so one pair of
    ''' labels has no cell.
    ''' </summary>
    <Fact>
    Public Sub BarChart_WithEqualizedSectors_DrawsAPairWithNoCell()
        Dim Grafico As MultichartLinkedToGrid = GraficoSuGriglia(TipoMultichartLinkedToGrid.Histogram2D)
        Grafico.Histogram2D.EqualizeBlockSectors = True
        Grafico.Crea_Bitmap_DaVettoriale(Ms)
        Assert.Equal(5, Grafico.InsiemeDiCelleInChartSezionato.Count)
    End Sub

    ''' <summary>
    ''' A pie in equal-arc mode draws amounts that are all zero.
    ''' </summary>
    <Fact>
    Public Sub PieWithEqualArcs_DrawsAmountsAllZero()
        Esegui("UPDATE " & Schema & ".orders SET amount = 0")
        Dim Grafico As MultichartLinkedToGrid = GraficoSuGriglia(TipoMultichartLinkedToGrid.Pie2D)
        Grafico.Pie2D.EqualArcMode = True
        Grafico.Crea_Bitmap_DaVettoriale(Ms)
        Assert.Equal(5, Grafico.InsiemeDiCelleInChartSezionato.Count)
    End Sub

    ''' <summary>
    ''' Two charts linked to the grid, and the grid brought to the front over them: the reopened
    ''' report keeps no chart without its grid.
    ''' </summary>
    <Fact>
    Public Sub ChartsBehindTheirGrid_NoneIsLeftWithoutGridInTheReopenedReport()
        Dim Documento As ReportDocument = NuovoReport()
        Dim Griglia As ReportGridVisual = AggiungiGriglia(Documento)
        Documento.AggiungiNuovoOggetto(Ms, NuovoOggettoDaInserireSuPagina.MultichartLinkedToGrid, G_RowCol00, New Point(100, 500), Nothing, Griglia, Nothing)
        Documento.AggiungiNuovoOggetto(Ms, NuovoOggettoDaInserireSuPagina.MultichartLinkedToGrid, G_RowCol00, New Point(500, 500), Nothing, Griglia, Nothing)
        Griglia.BringToFrontOggetto()
        Dim Riaperto As ReportDocument = SalvaERiapri(Documento)
        Assert.DoesNotContain(Riaperto.ListOfObjectInReportDocument.OrderedSequence.OfType(Of MultichartLinkedToGrid), Function(G) G.ReportGridVisual Is Nothing)
    End Sub

    ''' <summary>
    ''' A meter that the meter editor leaves at None is None again in the reopened report, which
    ''' draws amount's values with no error.
    ''' </summary>
    <Fact>
    Public Sub Meter_LeftAtNone_IsNoneInTheReopenedReport()
        Dim Documento As ReportDocument = NuovoReport()
        Dim Importo As ReportField = AggiungiGriglia(Documento).ReportGridEngine.OggettiFieldReport.Values.Single(Function(RF) RF.UserName = "amount")
        Importo.OpenMeterEditor(Nothing, Nothing)
        Ok(Importo.MeterEditorForm)
        Dim Riaperto As ReportDocument = SalvaERiapri(Documento)
        Dim Griglia As ReportGridVisual = Riaperto.ListOfObjectInReportDocument.OrderedSequence.OfType(Of ReportGridVisual).Single
        Assert.Equal(MeterLayout.MeterLayout_None, Griglia.ReportGridEngine.OggettiFieldReport.Values.Single(Function(RF) RF.UserName = "amount").ImageMeter.MeterLayout)
        Griglia.Update_ReportGrid(Ms, False, WidthProcessing.Standard, HeightProcessing.Standard, True, True, False, False, Nothing)
        Assert.Equal(String.Empty, Ms.MultiLineTextForErrors.ToString)
    End Sub

    ''' <summary>
    ''' A new alert on every amount cell, with a condition that always holds and an effect that
    ''' adds a 16 x 16 image in its default layout, as the alert menu, the condition selector and
    ''' the effect selector make them; the grid is fitted as an alert's change fits it.
    ''' </summary>
    Private Function NuovoAllarme(Griglia As ReportGridVisual) As AlarmInReportGrid
        Dim Condizione As New FunctionForGrid With {.ReportGridVisual = Griglia, .IsAConditionFunction = True, .KeyName_FunctionForGrid = "FUN1", .UserName_FunctionForGrid = "Function1",
            .CodiceInternoFunzione = "Public Function GridFunction(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell) As Boolean" & vbLf & "Return True" & vbLf & "End Function"}
        Dim Effetto As New AlarmEffect With {.ReportGridVisual = Griglia, .AlarmEffectKeyName = "EF1", .UserName_AlarmEffect = "Effect1",
            .ImageProperties = New ImageProperties With {.ImmagineOriginale = New Bitmap(16, 16), .SizeImmagineRidimensionata = New Size(16, 16)}}
        Dim Allarme As New AlarmInReportGrid With {.ReportGridVisual = Griglia, .KeyName_AlarmInReportGrid = "AL1", .UserName_AlarmInReportGrid = "Alert1", .FunctionForGridKeyName = "FUN1", .AlarmEffectKeyName = "EF1"}
        With Griglia.ReportGridPreferences
            .FunctionForGridCollection.Add("FUN1", Condizione)
            .AlarmEffectCollection.Add("EF1", Effetto)
            .AlarmCollection.Add("AL1", Allarme)
        End With
        Griglia.ReportGridEngine.OggettiFieldReport.Values.Single(Function(RF) RF.UserName = "amount").GerarchiaSegnalatori.AddSeq("AL1")
        Griglia.StatusChanged = True
        Griglia.Update_ReportGrid(Ms, False, WidthProcessing.Standard, HeightProcessing.Standard, True, True, False, False, Nothing)
        Return Allarme
    End Function

    ''' <summary>
    ''' The default layout draws the alert's image centred over the cell's text, so a cell with the
    ''' alert needs at least the room its text needs without it, and the image's.
    ''' </summary>
    <Fact>
    Public Sub Alert_InItsDefaultLayout_NeedsTheRoomOfTheText()
        Dim Griglia As ReportGridVisual = AggiungiGriglia(NuovoReport())
        Dim Larghezza As Integer = CellaDiValore(Griglia, 40).NecessaryWidth(Ms)
        Dim Altezza As Integer = CellaDiValore(Griglia, 40).NecessaryHeight(Ms)
        NuovoAllarme(Griglia)
        Dim Cella As Cell = CellaDiValore(Griglia, 40)
        Assert.NotNull(Cella.AlarmInReportGridAttivo)
        Assert.InRange(Cella.NecessaryWidth(Ms), Math.Max(Larghezza, 16), Integer.MaxValue)
        Assert.InRange(Cella.NecessaryHeight(Ms), Math.Max(Altezza, 16), Integer.MaxValue)
    End Sub

    ''' <summary>
    ''' An alert's layout set to AlertImageLayout_None, as the effect editor stores it, is
    ''' AlertImageLayout_None again in the reopened report.
    ''' </summary>
    <Fact>
    Public Sub Alert_SetToAlertImageLayoutNone_IsNoneInTheReopenedReport()
        Dim Documento As ReportDocument = NuovoReport()
        NuovoAllarme(AggiungiGriglia(Documento)).AlarmEffect.AlertImageLayout = AlertImageLayout.AlertImageLayout_None
        Dim Griglia As ReportGridVisual = SalvaERiapri(Documento).ListOfObjectInReportDocument.OrderedSequence.OfType(Of ReportGridVisual).Single
        Assert.Equal(AlertImageLayout.AlertImageLayout_None, Griglia.ReportGridPreferences.AlarmEffectCollection.Values.Single.AlertImageLayout)
    End Sub

End Class

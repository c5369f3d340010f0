''' <summary>
''' Grid fields: the aggregates of a measure on the rows of a PostgreSQL table, and the
''' field properties form's "All measures". Each test builds its own schema on the database
''' TORVIREL_PG names (see SchemaDiProva), and a plain table grid on it, as the program's "New
''' ReportGrid from the same Data Source" does.
''' </summary>
Public Class GridFieldTests
    Inherits SchemaDiProva

    Public Sub New()
        MyBase.New("tvgrid_")
        Esegui("CREATE TABLE " & Schema & ".orders (id integer PRIMARY KEY, city varchar(20), amount numeric(10,2), qty integer)")
        Dim Righe As Object()() = {New Object() {1, "Milano", 120.5D, 3}, New Object() {2, "Milano", 80D, 1}, New Object() {3, "Roma", 45.2D, 7},
                                   New Object() {4, "Roma", 300D, 2}, New Object() {5, "Roma", 140D, DBNull.Value}, New Object() {6, "Torino", 12.1D, 5}}
        For Each Riga As Object() In Righe
            Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", Riga)
        Next
    End Sub

    ''' <summary>
    ''' City of each row, then the aggregates SQL computes for it.
    ''' </summary>
    Private Function PerCittaDaSQL(Espressioni As String) As Dictionary(Of String, Double())
        Dim Risultato As New Dictionary(Of String, Double())
        Connessione.ReOPENConnectionSeNecessario(Ms)
        Using Comando = Connessione.CreaComandoConParametri("SELECT city, " & Espressioni & " FROM " & Schema & ".orders GROUP BY city")
            Using Reader = Comando.ExecuteReader()
                While Reader.Read()
                    Risultato.Add(CStr(Reader.GetValue(0)), Enumerable.Range(1, Reader.FieldCount - 1).Select(Function(i) Convert.ToDouble(Reader.GetValue(i))).ToArray)
                End While
            End Using
        End Using
        Return Risultato
    End Function

    ''' <summary>
    ''' A plain table grid on the query: one row per distinct value of its text columns, one
    ''' column per numeric column, generated.
    ''' </summary>
    Private Function Griglia(Colonne As String) As ReportGridVisual
        Dim Risultato As New ReportGridVisual(Ms, ProgramObjectsManagement.CreateNewReportDocument(Ms, Nothing), DataSourceSu("SELECT " & Colonne & " FROM " & Schema & ".orders ORDER BY id"))
        Risultato.DisponiComeTabellaDati()
        Risultato.RegenerationReportGrid(Ms)
        Assert.Equal("", Ms.MultiLineTextForErrors.ToString.Trim)
        Return Risultato
    End Function

    Private Shared Function Campo(Griglia As ReportGridVisual, Nome As String) As ReportField
        Return Griglia.ReportGridEngine.OggettiFieldReport.Values.Single(Function(RF) RF.UserName = Nome)
    End Function

    ''' <summary>
    ''' The value the measure shows in the row of each city.
    ''' </summary>
    Private Shared Function PerCitta(Griglia As ReportGridVisual, Misura As ReportField) As Dictionary(Of String, Object)
        Dim Citta As ReportField = Campo(Griglia, "city")
        Dim Risultato As New Dictionary(Of String, Object)
        For Each CellaCitta As Cell In Citta.CelleValue.Keys.Select(Function(k) Citta.CelleValue.ValueFromKey(k))
            Dim CellaMisura As Cell = Misura.CelleValue.Keys.Select(Function(k) Misura.CelleValue.ValueFromKey(k)).Single(Function(c) c.RowColCoordinate.Row = CellaCitta.RowColCoordinate.Row)
            Risultato.Add(CStr(CellaCitta.Value), CellaMisura.Value)
        Next
        Return Risultato
    End Function

    <Fact>
    Public Sub MeasureAggregates_GiveWhatSQLGivesPerCity_AndTheUserAggregateTestSumsEveryRecord()
        Dim G As ReportGridVisual = Griglia("city, amount, qty")
        Dim Importo As ReportFieldMeasure = DirectCast(Campo(G, "amount"), ReportFieldMeasure)
        Dim SQL As Dictionary(Of String, Double()) = PerCittaDaSQL("sum(amount), count(qty), avg(amount), max(qty) * 1.0")
        Dim Quantita As ReportFieldMeasure = DirectCast(Campo(G, "qty"), ReportFieldMeasure)
        ' Each predefined version gives the statistic it names (the column of SQL's row); "(text)"
        ' and "(number and slash)" name only a display form.
        For Each Caso As Tuple(Of ReportFieldMeasure, String, Integer) In {Tuple.Create(Importo, "Sum", 0), Tuple.Create(Importo, "Mean (text)", 2), Tuple.Create(Quantita, "Count (number and slash)", 1), Tuple.Create(Quantita, "Max", 3)}
            Caso.Item1.FunctionForAggregationKeyName = Caso.Item2
            G.RegenerationReportGrid(Ms)
            For Each Valore As KeyValuePair(Of String, Object) In PerCitta(G, Caso.Item1)
                Assert.Equal(SQL(Valore.Key)(Caso.Item3), CDbl(Valore.Value), 6)
            Next
        Next
        ' The variances and the relative standard deviation, on Roma's three amounts as the grid
        ' read them (city is the query's first column), give what SQL gives.
        Dim Roma As List(Of Object()) = G.ReportGridEngine.DBDataSource.Records.Where(Function(R) "Roma".Equals(R(0))).ToList
        Dim Varianze As Double() = PerCittaDaSQL("var_pop(amount), coalesce(var_samp(amount), 0), 100 * stddev_pop(amount) / avg(amount)")("Roma")
        For Each Caso As Tuple(Of AggregateFunctionVersion, Integer) In {Tuple.Create(AggregateFunctionVersion.PopulationVariance, 0), Tuple.Create(AggregateFunctionVersion.VarianceWithoutFactor_N_over_N_minus_1, 0),
                                                                        Tuple.Create(AggregateFunctionVersion.SampleVariance, 1), Tuple.Create(AggregateFunctionVersion.RelativeStandardDeviationPercentualeOverMean, 2)}
            Assert.Equal(Varianze(Caso.Item2), CDbl(New FunctionForAggregation With {.AggregateFunctionVersion = Caso.Item1}.CalcoliStat(Ms, Roma, Importo)), 6)
        Next

        ' The Test of a user aggregate runs it on the records read, which the reader hands over in
        ' one buffer: every record must count, not the last one six times.
        Dim Utente As New FunctionForAggregation With {.UserName_FunctionForAggregation = "Somma", .IsAUserFunction = True}
        Utente.CodiceInternoFunzione = "Public Function Aggregate(ByVal MessagingSystem As MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object" & vbCrLf &
                                       "    Dim Totale As Double = 0" & vbCrLf &
                                       "    For Each Record As Object() In Records : Totale += CDbl(Record(ReportFieldMeasure.FieldOrdinal)) : Next" & vbCrLf &
                                       "    Return Totale" & vbCrLf & "End Function"
        Ms.StartMessagingLoop()
        Utente.TestCondizione_FunctionForAggregation(Ms, Importo)
        Assert.Equal("", Ms.MultiLineTextForErrors.ToString.Trim)
        Dim Messaggio As String = Ms.MultiLineTextForInfo.ToString
        Dim Risultato As String = Messaggio.Substring(Messaggio.IndexOf("Result:") + 7).Split(ControlChars.Cr, ControlChars.Lf)(0)
        Assert.Equal(SQL.Values.Sum(Function(v) v(0)), CDbl(Risultato), 6)
        Ms.CloseMessagingLoop()
    End Sub

    ''' <summary>
    ''' Generated twice from the records stored with the report, with a filter keeping Roma's rows
    ''' alone and a group showing Roma as "Sud": the one row and the total sum Roma's amounts each
    ''' time, and the stored records keep their cities.
    ''' </summary>
    <Fact>
    Public Sub GeneratedFromTheStoredRecords_WithAFilterAndAGroup_KeepsTheStoredRecordsAsTheyWere()
        Dim G As ReportGridVisual = Griglia("city, amount")
        Dim Citta As ReportFieldDimension = DirectCast(Campo(G, "city"), ReportFieldDimension)
        Citta.FiltraRegexNotMatching = True
        Citta.RegexNotMatching = "^Roma$"
        Citta.GroupsOfValues = New List(Of GroupOfValues) From {New GroupOfValues With {.ValuesInGroup = New Dictionary(Of String, Boolean) From {{"Roma", True}}, .SubstituteValue = "Sud"}}
        ' Stored as the designer's button stores the records read.
        G.ReportGridPreferences.RecordRepository = G.ReportGridEngine.DBDataSource.Records
        Dim CittaSalvate As String() = G.ReportGridPreferences.RecordRepository.Select(Function(R) CStr(R(0))).ToArray
        Dim Importo As ReportFieldMeasure = DirectCast(Campo(G, "amount"), ReportFieldMeasure)
        For Volta As Integer = 1 To 2
            G.RegenerationReportGrid(Ms, Nothing, True)
            Dim Righe As Dictionary(Of String, Object) = PerCitta(G, Importo)
            Assert.Equal({"Sud"}, Righe.Keys)
            Assert.Equal(485.2, CDbl(Righe("Sud")), 6)
            Dim Totale As TotalForMeasure = Importo.TotalForMeasures.OrderedSequence(0)
            Assert.Equal(485.2, CDbl(Totale.CelleTotali.Keys.Select(Function(K) Totale.CelleTotali.ValueFromKey(K).Value).Single), 6)
        Next
        Assert.Equal(CittaSalvate, G.ReportGridPreferences.RecordRepository.Select(Function(R) CStr(R(0))))
    End Sub

    <Fact>
    Public Sub FieldPropertiesForm_AllMeasures_GivesTheDecimalsToTheOtherMeasureOnly()
        Dim G As ReportGridVisual = Griglia("city, amount, qty")
        Dim Importo As ReportField = Campo(G, "amount")
        Dim Notifiche As New List(Of Object)
        Importo.EditReportField(Nothing, Sub(Oggetto As Object, Effetto As RemoteRealTimeEffectType) Notifiche.Add(Oggetto))
        Dim Modulo As ReportFieldPropertyForm = Importo.ReportFieldPropertyForm
        Try
            DirectCast(Modulo.Controls.Find("MyNumeric_UpDownDecimalPlaces", True).Single, System.Windows.Forms.NumericUpDown).Value = 0
            System.Windows.Forms.Application.DoEvents()
            Assert.Equal(0, Importo.DecimalPlaces)
            DirectCast(Modulo.Controls.Find("ButtonDecimalPlacesApplyAllMeasures", True).Single, System.Windows.Forms.Button).PerformClick()
            System.Windows.Forms.Application.DoEvents()
        Finally
            DirectCast(Modulo.Controls.Find("ButtonOK", True).Single, System.Windows.Forms.Button).PerformClick()
        End Try

        Dim Quantita As ReportField = Campo(G, "qty")
        Assert.Equal(0, Quantita.DecimalPlaces)
        Assert.Equal(Procedures_Application.NumberFormatString(0, Quantita.UseDigitSeparator), Quantita.NumericalFormatString)
        Assert.Contains(Quantita, Notifiche)
        Assert.Equal(2, Campo(G, "city").DecimalPlaces)
    End Sub

    ''' <summary>
    ''' A meter whose range ends far below the values (the editor starts at 0 to 1000) is drawn
    ''' with no more symbols than one image can hold under Mono, where a wider image aborts the
    ''' program; every value cell keeps its meter.
    ''' </summary>
    <Fact>
    Public Sub Meter_OfValuesFarAboveItsRange_IsDrawnAsWideAsAnImageCanBe()
        Dim G As ReportGridVisual = Griglia("city, amount")
        Dim Importo As ReportField = Campo(G, "amount")
        Importo.ImageMeter = New ImageMeter(Importo) With {.MeterLayout = MeterLayout.MeterLayout_VDx, .ValoreMax = 0.01}
        Importo.ImageMeter.ImagePropertiesSymbolImage = New ImageProperties With {.ImmagineOriginale = New Bitmap(12, 12), .SizeImmagineRidimensionata = New Size(12, 12)}
        G.Update_ReportGrid(Ms, False, WidthProcessing.Standard, HeightProcessing.Standard, True, False, False, False, Importo)
        Assert.Equal("", Ms.MultiLineTextForErrors.ToString.Trim)
        Dim Immagini As List(Of Bitmap) = Importo.CelleValue.Keys.Select(Function(k) Importo.CelleValue.ValueFromKey(k).MeterImg).ToList
        Assert.Equal(3, Immagini.Count)
        Assert.All(Immagini, Sub(Immagine) Assert.InRange(Immagine.Width, 1, 32767))
    End Sub

    Private Shared Iterator Function Discendenti(Controllo As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        For Each Figlio As System.Windows.Forms.Control In Controllo.Controls
            Yield Figlio
            For Each Nipote As System.Windows.Forms.Control In Discendenti(Figlio)
                Yield Nipote
            Next
        Next
    End Function

    ''' <summary>
    ''' "User defined" chosen in the measure editor before any user aggregate exists waits: the
    ''' grid is asked to generate again only once New has defined one, and then gives the sums.
    ''' </summary>
    <Fact>
    Public Sub MeasureEditor_UserDefined_WaitsForAnAggregateBeforeTheGridIsGeneratedAgain()
        Dim G As ReportGridVisual = Griglia("city, amount")
        Dim Importo As ReportFieldMeasure = DirectCast(Campo(G, "amount"), ReportFieldMeasure)
        Dim Errori As New List(Of String)
        Dim Rigenerazioni As Integer = 0
        Importo.EditReportField(Nothing, Nothing, Sub(Oggetto As Object, Effetto As RemoteRealTimeEffectType)
                                                      If Effetto <> RemoteRealTimeEffectType.RefreshWanted Then Exit Sub
                                                      Rigenerazioni += 1
                                                      Try
                                                          G.RegenerationReportGrid(Ms)
                                                      Catch ex As Exception
                                                          Errori.Add(ex.Message)
                                                      End Try
                                                  End Sub)
        Dim Modulo As MeasureEditorForm = Importo.MeasureEditorForm
        Dim Pulsante = Function(Testo As String) Discendenti(Modulo).Single(Function(C) C.Text = Testo)
        Try
            DirectCast(Pulsante("User defined"), System.Windows.Forms.RadioButton).Checked = True
            System.Windows.Forms.Application.DoEvents()
            Assert.True(Importo.UseUserFunction)
            Assert.Equal(0, Rigenerazioni)
            DirectCast(Pulsante("New"), System.Windows.Forms.Button).PerformClick()
            System.Windows.Forms.Application.DoEvents()
            Assert.NotNull(Importo.FunctionForAggregation_UserDefined)
            Assert.NotEqual(0, Rigenerazioni)
        Finally
            DirectCast(Pulsante("OK"), System.Windows.Forms.Button).PerformClick()
        End Try
        Assert.Empty(Errori)
        Dim SQL As Dictionary(Of String, Double()) = PerCittaDaSQL("sum(amount)")
        For Each Valore As KeyValuePair(Of String, Object) In PerCitta(G, Importo)
            Assert.Equal(SQL(Valore.Key)(0), CDbl(Valore.Value), 6)
        Next
    End Sub

    ''' <summary>
    ''' amount's total set to a user defined function before any user aggregate exists: the grid
    ''' is still generated, with the sums per city, and the total cell marked as an error.
    ''' </summary>
    <Fact>
    Public Sub MeasureTotal_UserDefinedWithNoAggregate_IsAnError_AndTheGridIsGenerated()
        Dim G As ReportGridVisual = Griglia("city, amount")
        Dim Importo As ReportFieldMeasure = DirectCast(Campo(G, "amount"), ReportFieldMeasure)
        Dim Totale As TotalForMeasure = Importo.TotalForMeasures.OrderedSequence(0)
        ' As the totals editor's "User defined function" button stores it.
        Totale.UseUserFunction = True
        G.RegenerationReportGrid(Ms)

        Assert.Contains("User function not defined on Total for measure ""amount""", Ms.MultiLineTextForErrors.ToString)
        Assert.Equal(CellValueType.Errore, Totale.CelleTotali.ValueFromKey(Totale.CelleTotali.Keys.Single).CellValueType)
        Dim SQL As Dictionary(Of String, Double()) = PerCittaDaSQL("sum(amount)")
        For Each Valore As KeyValuePair(Of String, Object) In PerCitta(G, Importo)
            Assert.Equal(SQL(Valore.Key)(0), CDbl(Valore.Value), 6)
        Next
    End Sub

End Class

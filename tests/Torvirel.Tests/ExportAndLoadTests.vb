Imports System.Xml.Linq

''' <summary>
''' Exports and load tasks: a grid written as an XML Spreadsheet, records written as
''' text, and a load task whose data source has an ETL field. Each test works in its own schema on
''' the database TORVIREL_PG names (see SchemaDiProva) and drops it at the end.
''' </summary>
Public Class ExportAndLoadTests
    Inherits SchemaDiProva

    Private Shared ReadOnly SS As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"

    Private ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "tvexp_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        MyBase.New("tvexp_")
        Directory.CreateDirectory(Cartella)
        Esegui("CREATE TABLE " & Schema & ".orders (id integer PRIMARY KEY, customer varchar(40), amount numeric(10,2), ordered_on date)")
        Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", 10, "Rossi", 12.5D, New Date(2024, 3, 5))
        Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", 11, "O'Brien, Ltd", 7.25D, New Date(2024, 11, 20))
        Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", 12, DBNull.Value, 3D, New Date(2025, 1, 2))
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Directory.Delete(Cartella, True)
    End Sub

    Private Function DataSourceOrdini() As DBDataSource
        Return DataSourceSu("SELECT id, customer, amount, ordered_on FROM " & Schema & ".orders ORDER BY id")
    End Function

    <Fact>
    Public Sub ReportGrid_ExportedAsSpreadsheetML_HoldsTheGridsValues()
        Dim DataSource As DBDataSource = DataSourceOrdini()
        Dim Griglia As New ReportGridVisual(Ms, ProgramObjectsManagement.CreateNewReportDocument(Ms, Nothing), DataSource) With {.UserName_ObjectInReportDocument = "Orders: 2024/25"}
        Griglia.DisponiComeTabellaDati()
        Griglia.RegenerationReportGrid(Ms)
        Assert.Equal("", Ms.MultiLineTextForErrors.ToString)
        Dim NomeFile As String = Path.Combine(Cartella, "grid.xml")

        SpreadsheetMLWriter.EsportaReportGrid(Ms, Griglia, NomeFile)

        Dim Foglio As XElement = XDocument.Load(NomeFile).Root.Element(SS + "Worksheet")
        Assert.Equal("Orders_ 2024_25", Foglio.Attribute(SS + "Name").Value)
        Dim Righe = Foglio.Element(SS + "Table").Elements(SS + "Row").Select(Function(R) R.Elements(SS + "Cell").Select(Function(C) If(C.Element(SS + "Data") Is Nothing, "", C.Element(SS + "Data").Attribute(SS + "Type").Value & ":" & C.Value)).ToList).ToList
        Dim Testo As String = String.Join("|", Righe.Select(Function(R) String.Join(",", R)))
        Assert.Contains("String:Rossi", Testo)
        Assert.Contains("String:O'Brien, Ltd", Testo)
        Assert.Contains("Number:12.5", Testo)
        Assert.Contains("Number:7.25", Testo)
        Assert.Equal(Griglia.ColonneGrid.OrderedSequence.Count, Foglio.Element(SS + "Table").Elements(SS + "Column").Count)
    End Sub

    <Fact>
    Public Sub Records_ExportedAsCSVAndSpacedColumns_EqualTheQueryRows()
        Dim DataSource As DBDataSource = DataSourceOrdini()
        Dim Proprieta As VirtualDBObjectProperties = DataSource.DBObjectResultingFromQueryOrETL.VirtualDBObjectProperties
        Dim NomeFile As String = Path.Combine(Cartella, "orders.txt")
        Proprieta.TextExportMode = TextExportMode.CSV
        Proprieta.TextLineBreaker = vbLf
        Proprieta.TextualExportNullFilling = "NULL"

        TextExportWriter.EsportaRecords(Ms, DataSource, NomeFile)
        Assert.Equal("id,customer,amount,ordered_on" & vbLf & "10,Rossi,12.50,2024-03-05" & vbLf & "11,""O'Brien, Ltd"",7.25,2024-11-20" & vbLf & "12,NULL,3.00,2025-01-02" & vbLf, File.ReadAllText(NomeFile))

        Proprieta.TextExportMode = TextExportMode.SpacedColumns
        Proprieta.WriteFieldNamesOnTextExport = False
        TextExportWriter.DeterminaDimensioniCampi(Ms, DataSource)
        For Each Campo As DBField In DataSource.DBObjectResultingFromQueryOrETL.DBFields.OrderedSequence
            Campo.TextExportSpacing = 1
        Next
        TextExportWriter.EsportaRecords(Ms, DataSource, NomeFile)
        Assert.Equal({"10 Rossi        12.50  2024-03-05", "11 O'Brien, Ltd 7.25   2024-11-20", "12 NULL         3.00   2025-01-02"}, File.ReadAllLines(NomeFile))

        ' A value longer than its column stops the export, unless cutting it is allowed.
        DataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Oggetti("customer").CharExportSize = 5
        Assert.Throws(Of Exception)(Sub() TextExportWriter.EsportaRecords(Ms, DataSource, NomeFile))
        Proprieta.TextExportOnTruncationContinue = True
        TextExportWriter.EsportaRecords(Ms, DataSource, NomeFile)
        Assert.Equal("11 O'Bri 7.25   2024-11-20", File.ReadAllLines(NomeFile)(1))
    End Sub

    <Fact>
    Public Sub LoadTask_OfADataSourceWithETLFields_CopiesItsRowsIntoTheTarget_AndAppendsThemOnTheNextRun()
        ' The sample transformation gives two fields: the id and a text made of id and customer.
        Dim Origine As DBDataSource = DataSourceSu("SELECT id, customer FROM " & Schema & ".orders ORDER BY id", True)
        Dim Tabella As DBObject_QueryResult = Origine.DBObjectResultingFromQueryOrETL
        Tabella.Name_DBObject = Schema & "_loaded"
        Tabella.VirtualDBObjectProperties.DBDataSourceRemota = Origine
        Tabella.DBObjectRoleInDesigner = DBObjectRoleInDesigner.Table
        For Each Campo As DBField In Tabella.DBFields.OrderedSequence
            Campo.CheckedForInclusionInQuery = True
        Next

        ' As the wizard does: the data source is an object of the task, its fields in use give the join path.
        Dim Compito As New DBLoadTask(Ms, NuovaConnessione(StringaConnessione))
        Compito.Restore(Ms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
        With Compito.QueryBuildingInfo
            .UniverseOfDBItemsComplete.DBObjects.Add(Tabella.KeyDBObject, Tabella)
            .UniverseOfDBItemsUsed.FillUpdateUniverseOfDBItemsUsed(.UniverseOfDBItemsComplete, False)
        End With
        Compito.SelectionExaminationAndPossibleGeneration(Ms, New TreeView, New GroupBox, Nothing)
        Compito.UploadProcessProperties.RunTheJoin = False
        Dim Righe As New List(Of String)
        Try
            ' The second run finds the table made by the first: by default the rows are appended.
            Compito.EseguiLoadTask(Ms, False, Nothing)
            Compito.EseguiLoadTask(Ms, False, Nothing)
            Assert.Equal("", Ms.MultiLineTextForErrors.ToString)
            Connessione.ReOPENConnectionSeNecessario(Ms)
            Using Comando = Connessione.CreaComandoConParametri("SELECT * FROM " & Schema & "_loaded ORDER BY 1")
                Using Reader = Comando.ExecuteReader()
                    While Reader.Read()
                        Righe.Add(Reader.GetValue(0).ToString & "|" & Reader.GetValue(1).ToString)
                    End While
                End Using
            End Using
        Finally
            Esegui("DROP TABLE IF EXISTS " & Schema & "_loaded")
        End Try
        Assert.Equal({"10|10, Rossi", "10|10, Rossi", "11|11, O'Brien, Ltd", "11|11, O'Brien, Ltd", "12|", "12|"}, Righe)
    End Sub

    <Fact>
    Public Sub Report_WithATextBoxOfANewStyle_ExportedAsWebPage_GivesTheBoxItsStyleClass()
        ' A new DrawStyle has a one-pixel border and no border type, and is drawn with no border:
        ' its CSS says so instead of stopping the styles of the page.
        Dim Report As ReportDocument = ProgramObjectsManagement.CreateNewReportDocument(Ms, Nothing)
        Dim Box As ReportTextBox = Report.CreaReportTextBox_BigText(New Size(300, 60))
        Box.KeyName_ObjectInReportDocument = "TB1"
        Report.ListOfObjectInReportDocument.AddSeq(Box.KeyName_ObjectInReportDocument, Box)
        Dim Pagina As New InformationAboutFile With {.NameOfAssociatedFile_InformationAboutFile = Path.Combine(Cartella, "page.htm"), .TypeOfFile = TypeOfFile.Html}

        Report.ExportToHTML(Ms, Pagina, False, False)

        Assert.DoesNotContain("unexpected event", Ms.MultiLineTextForInfo.ToString & Ms.MultiLineTextForErrors.ToString)
        Dim Testo As String = File.ReadAllText(Pagina.NameOfAssociatedFile_InformationAboutFile)
        Assert.Contains("<table class=""textStyle0""", Testo)
        Assert.Contains(".textStyle0{;border-style:none;", Testo)
        Assert.Contains("border-style:none", New DrawStyle With {.TypeOfCellBorder = TypeOfCellBorder.Full}.CSS_CellProperties())
    End Sub

End Class

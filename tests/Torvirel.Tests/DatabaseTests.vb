''' <summary>
''' Databases on PostgreSQL: connection, catalogue, reading rows, creating a table and
''' copying rows into it. Each test builds its own schema, two related tables, on the database the
''' connection string in TORVIREL_PG names (default: the local test database .ci/run creates), and
''' drops it at the end.
''' </summary>
Public Class DatabaseTests
    Inherits SchemaDiProva

    Public Sub New()
        MyBase.New("tvtest_")
        Esegui("CREATE TABLE " & Schema & ".customers (id integer PRIMARY KEY, name varchar(40))")
        Esegui("CREATE TABLE " & Schema & ".orders (id integer PRIMARY KEY, customer_id integer REFERENCES " & Schema & ".customers (id), amount numeric(10,2), ordered_on timestamp)")
        Esegui("INSERT INTO " & Schema & ".customers VALUES (@p0, @p1)", 1, "Rossi")
        Esegui("INSERT INTO " & Schema & ".customers VALUES (@p0, @p1)", 2, "O'Brien")
        Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", 10, 1, 12.5D, New Date(2024, 3, 5, 9, 5, 7))
        Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", 11, 2, 7.25D, New Date(2024, 11, 20, 18, 30, 0))
        Esegui("INSERT INTO " & Schema & ".orders VALUES (@p0, @p1, @p2, @p3)", 12, 2, 3D, New Date(2025, 1, 2, 0, 0, 0))
    End Sub

    Private Function Conta(Tabella As String) As Integer
        Connessione.ReOPENConnectionSeNecessario(Ms)
        Using Comando = Connessione.CreaComandoConParametri("SELECT count(*) FROM " & Tabella)
            Using Reader = Comando.ExecuteReader()
                Reader.Read()
                Return Convert.ToInt32(Reader.GetValue(0))
            End Using
        End Using
    End Function

    Private Function DataSourceOrdini() As DBDataSource
        Return DataSourceSu("SELECT id, customer_id, amount, ordered_on FROM " & Schema & ".orders ORDER BY id")
    End Function

    <Fact>
    Public Sub DBExtractor_ReadsTablesTypedFieldsAndTheForeignKey()
        Connessione.KeyAndOLEDBDataTypesOnFirstConnection(Ms)
        Dim ExtractionInfo As New ExtractionInfo(Connessione)
        Call New DBExtractor(ExtractionInfo).FillDBStructureUpdatingExistingUniverse(Ms, True, Nothing)

        Dim Universo As UniverseOfDBItems = ExtractionInfo.DBStructure.UniverseOfDBItems
        Dim Clienti As DBObject = Universo.DBObjects(Schema & ".customers")
        Dim Ordini As DBObject = Universo.DBObjects(Schema & ".orders")
        Assert.Equal(DBObjectTypeCategory.Table, Ordini.TypeOfDBObject.KnownCategoryFromTypeName)
        Assert.Equal({"id", "customer_id", "amount", "ordered_on"}, Ordini.DBFields.OrderedSequence.Select(Function(f) f.NameInObjectFieldList_DBField))
        Assert.Equal(GetType(Decimal), Ordini.DBFields.ListaKey_Oggetti("amount").DataType)
        Assert.Equal(TipoSintetico.DateTime, Ordini.DBFields.ListaKey_Oggetti("ordered_on").TipoSintetico)
        Assert.Equal("character varying", Clienti.DBFields.ListaKey_Oggetti("name").OLEDBDataType.TargetFields.Values.First.Nome)

        Dim Relazione As DBRelationship = Universo.DBRelationships.Values.Single(Function(r) r.DBFieldFK.DBObject Is Ordini)
        Assert.Same(Clienti.DBFields.ListaKey_Oggetti("id"), Relazione.DBFieldPK)
        Assert.Same(Ordini.DBFields.ListaKey_Oggetti("customer_id"), Relazione.DBFieldFK)
        Assert.True(Ordini.HasExternaRelationshipInCompleteUniverse)
        Assert.Equal(Schema & ".customers.""id"" = " & Schema & ".orders.""customer_id""", Relazione.FinalExpression)

        ' With every relationship removed, as the relationships panel removes them, orders keeps none.
        Universo.DBRelationships.Clear()
        Universo.CreateRelationshipsInformationOnObjects(Ms)
        Assert.False(Ordini.HasExternaRelationshipInCompleteUniverse)
        Assert.Null(Ordini.SoloNomiDBFieldsFK)
    End Sub

    <Fact>
    Public Sub GetRecords_Reader_FillsRecords_DBReader_OnlyCallsBack()
        Dim DataSource As DBDataSource = DataSourceOrdini()
        Dim Letti As New List(Of Object())
        Dim Provider As New DBDataSourceRecordProvider With {
            .WorkingMode = WorkingModeDBReader.Reader,
            .DBObject_QueryResult = DataSource.DBObjectResultingFromQueryOrETL,
            .DBDataSourceTarget = DataSource,
            .CloseOriginConnection = True,
            .AfterRecordRead = Sub(m As MessagingSystem, ByRef Record As Object()) Letti.Add(CType(Record.Clone, Object()))}
        Provider.GetRecords(Ms, Nothing, Nothing)
        Assert.Equal(3, DataSource.Records.Count)
        Assert.Equal(3, Letti.Count)
        Assert.Equal(New Object() {10, 1, 12.5D, New Date(2024, 3, 5, 9, 5, 7)}, DataSource.Records(0))

        DataSource.Records = Nothing
        Letti.Clear()
        Provider.WorkingMode = WorkingModeDBReader.DBReader
        Provider.GetRecords(Ms, Nothing, Nothing)
        Assert.Equal(3, Letti.Count)
        Assert.Equal(11, Letti(1)(0))
        Assert.Null(DataSource.Records)
    End Sub

    Private Function LettoConETL(ByVal Query As String) As DBDataSource
        Dim DataSource As DBDataSource = DataSourceSu(Query, True)
        Dim Provider As New DBDataSourceRecordProvider With {
            .WorkingMode = WorkingModeDBReader.Reader,
            .DBObject_QueryResult = DataSource.DBObjectResultingFromQueryOrETL,
            .DBDataSourceTarget = DataSource,
            .AfterRecordRead = Sub(m As MessagingSystem, ByRef Record As Object()) Return}
        Provider.GetRecords(Ms, Nothing, Nothing)
        Return DataSource
    End Function

    <Fact>
    Public Sub GetRecords_ETL_PassesEachRecordThroughTheGeneratedSampleTransformation()
        Dim DataSource As DBDataSource = LettoConETL("SELECT id, name FROM " & Schema & ".customers ORDER BY id")
        Assert.Equal({"NewField1", "NewField2"}, DataSource.DBObject_QueryResultWithETL.DBFields.OrderedSequence.Select(Function(f) f.NameInObjectFieldList_DBField))
        Assert.Equal(New Object() {2, "2, O'Brien"}, DataSource.Records(1))

        ' A first field with a space in its name is read by the sample under its declared name.
        Assert.Equal(New Object() {2, "2, O'Brien"}, LettoConETL("SELECT id AS ""order no"", name FROM " & Schema & ".customers ORDER BY id").Records(1))
    End Sub

    <Fact>
    Public Sub LoadTask_CreateDBTable_ThenGetRecordsFromDBObject_CopiesTheRows()
        Dim DataSource As DBDataSource = DataSourceOrdini()
        Dim Copia As DBObject_QueryResult = DataSource.DBObjectVirtual
        Copia.Name_DBObject = Schema & "_Copy"
        Copia.VirtualDBObjectProperties.TakeOnlyColumnsUsedandkeys = False
        Connessione.KeyAndOLEDBDataTypesOnFirstConnection(Ms)
        Dim Campi As List(Of DBField) = Copia.GeneraListaDBFieldsUploadConTipoSintetico(Ms, Nothing, True)

        Connessione.CreateDBTable(Ms, Copia, True, Campi, False, False, Nothing)
        Assert.Contains(Copia.Name_DBObject, Connessione.EstrazioneListaTabelle(Ms, True).Keys)
        Try
            Dim Provider As New DBDataSourceRecordProvider With {
                .WorkingMode = WorkingModeDBReader.FromDBObject,
                .DBObject_QueryResult = Copia,
                .DBDataSourceTarget = New DBDataSource(Ms, NuovaConnessione(StringaConnessione)),
                .DBFieldsUpload = Campi}
            Provider.GetRecords(Ms, Nothing, Nothing)
            Assert.Equal(3, Conta(Copia.NameSchemaObject))
            ' A target that takes its dates in USA order, with the default separator, gets them too.
            Provider.DBDataSourceTarget.DBConnection.TargetDateFormat = PublicEnumerations.DateFormat.USA
            Provider.GetRecords(Ms, Nothing, Nothing)
            Provider.DBDataSourceTarget.DBConnection.CloseConnectionIfApplicable(Ms)
            Assert.Equal(6, Conta(Copia.NameSchemaObject & " c JOIN " & Schema & ".orders o ON o.ordered_on = c.ordered_on"))
        Finally
            Connessione.DropDBTable(Ms, Copia.NameSchemaObject, False, False, Nothing)
        End Try
        Assert.DoesNotContain(Copia.Name_DBObject, Connessione.EstrazioneListaTabelle(Ms, True).Keys)
    End Sub

    <Fact>
    Public Sub DBConnection_SavedOpenAsOle_ReadsBackWithItsCatalogue_AndConnects()
        Connessione.KeyAndOLEDBDataTypesOnFirstConnection(Ms)
        Dim Cartella As String = Path.Combine(Path.GetTempPath(), Schema)
        Directory.CreateDirectory(Cartella)
        Dim Info As New InformationAboutFile With {.NameOfAssociatedFile_InformationAboutFile = Path.Combine(Cartella, "postgres.ole"), .TypeOfFile = TypeOfFile.DBConnection}

        Assert.True(CentralizzatoreIO.SaveMyObject(Ms, SaveType.Itself, False, Connessione, Info, False), Ms.MultiLineTextForErrors.ToString)
        Dim Letto As Object = Nothing
        Assert.True(CentralizzatoreIO.LoadTorviRelObject(Ms, Info, Letto))
        Dim Riletta As DBConnection = DirectCast(Letto, DBConnection)
        Riletta.Restore(Ms, New RuntimeLinks_DBConnection)

        Assert.Equal(Connessione.KeyDBConnection, Riletta.KeyDBConnection)
        Assert.Equal(Connessione.OLEDBDataTypes.Count, Riletta.OLEDBDataTypes.Count)
        Assert.True(Riletta.ConnettiADatabase(Ms, Nothing, True), Ms.MultiLineTextForErrors.ToString)
        Riletta.CloseConnectionIfApplicable(Ms)
        Directory.Delete(Cartella, True)
    End Sub

    <Fact>
    Public Sub ConnettiADatabase_WrongPassword_IsReportedNotThrown()
        Dim Builder As New System.Data.Common.DbConnectionStringBuilder With {.ConnectionString = StringaConnessione}
        Builder("Password") = "not-the-password"
        Dim Sbagliata As DBConnection = NuovaConnessione(Builder.ConnectionString)
        Dim Messaggi As New MessagingSystem

        Assert.False(Sbagliata.ConnettiADatabase(Messaggi, Nothing, False))
        Assert.Contains("password authentication failed", Messaggi.MultiLineTextForErrors.ToString)
        Assert.DoesNotContain("not-the-password", Sbagliata.KeyDBConnection)
    End Sub

    <Fact>
    Public Sub DelimitaNome_FollowsTheDialect()
        Dim PostgreSQL As DBConnection = NuovaConnessione(StringaConnessione)
        Assert.Equal("orders", PostgreSQL.DelimitaNome("orders", False))
        Assert.Equal("""Orders""", PostgreSQL.DelimitaNome("Orders", False))
        Assert.Equal("""orders""", PostgreSQL.DelimitaNome("orders", True))
        Assert.Equal("""a""""b""", PostgreSQL.DelimitaNome("a""b", True))
        Assert.Equal("""x"".""y""", PostgreSQL.DelimitaNome("""x"".""y""", False))

        Dim SQLServer As DBConnection = NuovaConnessione(StringaConnessione)
        SQLServer.TypeOfConnection_UserChoice = TypeOfConnection.SQLServerOleDB
        Assert.Equal("[order details]", SQLServer.DelimitaNome("order details", False))
        Assert.Equal("Orders", SQLServer.DelimitaNome("Orders", False))
        Assert.Contains("2024-03-05 09:05:07", Procedures_DataTypes.AdattaDelimitaDatoSecondoTipoColonna(New Date(2024, 3, 5, 9, 5, 7), TipoSintetico.DateTime, SQLServer.TypeOfConnection_Inferred, PublicEnumerations.DateFormat.ISO8601, True, SQLServer.DelimiterUtente_Date, ChrW(0)))
        ' Under a culture whose date separator is a dot, the formats keep their slashes.
        Dim Cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            For Each Atteso In {("05/03/2024", PublicEnumerations.DateFormat.Europa), ("03/05/2024", PublicEnumerations.DateFormat.USA), ("2024/03/05", PublicEnumerations.DateFormat.Asia)}
                Assert.Equal(Atteso.Item1, Procedures_DataTypes.AdattaDatoComeStringaPerINSERT(New Date(2024, 3, 5), TipoSintetico.DateTime, SQLServer.TypeOfConnection_Inferred, Atteso.Item2, False, ChrW(0)))
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Cultura
        End Try
        Assert.Equal(CreateTableFromQueryCommandScheme.WithSubQueryInFromInSelectStarInto, SQLServer.CreateTableFromQueryCommandScheme_User)
        Assert.Equal(CreateTableFromQueryCommandScheme.AsSubQueryInCreateTable, PostgreSQL.CreateTableFromQueryCommandScheme_User)
    End Sub

End Class

Imports System.Text

''' <summary>
''' The data source's query built by the wizard: the objects and fields of the design,
''' the relationship set DBDataSource.SelectionExaminationAndPossibleGeneration finds, the
''' partition GeneratorePartizioniJoinPath makes of it and the conditions of SQLConditionEditorControl,
''' written by the partition's QueryProcessor as the Query step writes them. Each test builds its own
''' schema, with customers, a table named "order" and products, on the database TORVIREL_PG names.
''' </summary>
Public Class QueryBuildingTests
    Inherits SchemaDiProva

    Private ReadOnly DataSource As DBDataSource

    Public Sub New()
        MyBase.New("tvquery_")
        Esegui("CREATE TABLE " & Schema & ".customers (id integer PRIMARY KEY, name varchar(40), city varchar(40), opens time)")
        Esegui("CREATE TABLE " & Schema & ".""order"" (id integer PRIMARY KEY, customer_id integer REFERENCES " & Schema & ".customers (id), amount numeric(10,2))")
        Esegui("CREATE TABLE " & Schema & ".products (id integer PRIMARY KEY, name varchar(40))")
        For Each Cliente As Object() In {New Object() {1, "Anna", "Rome"}, New Object() {2, "Bruno", "Milan"}, New Object() {3, "Carla", "Rome"}}
            Esegui("INSERT INTO " & Schema & ".customers VALUES (@p0, @p1, @p2)", Cliente)
        Next
        For Each Ordine As Object() In {New Object() {10, 1, 3.5D}, New Object() {11, 1, 12D}, New Object() {12, 2, 25D}, New Object() {13, 3, 120D}}
            Esegui("INSERT INTO " & Schema & ".""order"" VALUES (@p0, @p1, @p2)", Ordine)
        Next
        ' The data source as the wizard starts it: the connection's structure read, then restored.
        Connessione.KeyAndOLEDBDataTypesOnFirstConnection(Ms)
        DataSource = New DBDataSource(Ms, Connessione)
        DataSource.ExtractionInfo = New ExtractionInfo(Connessione)
        Call New DBExtractor(DataSource.ExtractionInfo).FillDBStructureUpdatingExistingUniverse(Ms, True, Nothing)
        DataSource.Restore(Ms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
    End Sub

    ''' <summary>
    ''' The rows of a query, each as its values joined by "|", sorted.
    ''' </summary>
    Private Function Righe(TestoSQL As String) As List(Of String)
        Dim Lette As New List(Of String)
        Using Comando = Connessione.CreaComandoConParametri(TestoSQL)
            Using Reader = Comando.ExecuteReader()
                While Reader.Read()
                    Dim Valori(Reader.FieldCount - 1) As Object
                    Reader.GetValues(Valori)
                    Lette.Add(String.Join("|", Valori.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))))
                End While
            End Using
        End Using
        Lette.Sort(StringComparer.Ordinal)
        Return Lette
    End Function

    ''' <summary>
    ''' The field's distinct values as the Conditions step lists them, one per line, delimited.
    ''' </summary>
    Private Function ValoriDistinti(DBField As DBField) As String()
        Using Valori As New RichTextBox
            DBField.ScanDistinctSuRichTextBox(Ms, Nothing, Nothing, UseOfCustomQuery.UseStandardQuery, DBField.DBObject.DBConnectionEstrazione, Connessione, Valori, False, True)
            Return Valori.Lines.Select(Function(l) l.Trim).Where(Function(l) l <> String.Empty).ToArray
        End Using
    End Function

    Private Function Campo(Tabella As String, Nome As String) As DBField
        Dim Oggetto As DBObject = DataSource.QueryBuildingInfo.UniverseOfDBItemsComplete.DBObjects.Values.Single(Function(o) o.NomeSchema = Schema AndAlso o.Name_DBObject = Tabella)
        Return Oggetto.DBFields.ListaKey_Oggetti(Nome)
    End Function

    ''' <summary>
    ''' What the design step leaves: the objects of the fields on the panel, the fields checked.
    ''' </summary>
    Private Sub Progetta(ParamArray Campi As DBField())
        For Each DBField As DBField In Campi
            DBField.DBObject.DBObjectRoleInDesigner = DBObjectRoleInDesigner.OnPanel
            DBField.CheckedForInclusionInQuery = True
        Next
        With DataSource.QueryBuildingInfo
            .UniverseOfDBItemsUsed.FillUpdateUniverseOfDBItemsUsed(.UniverseOfDBItemsComplete, True)
        End With
    End Sub

    <Fact>
    Public Sub JoinPathWithACondition_OnAValuePicked_GivesTheQuery_ThatReadsTheRowsOfTheJoin()
        Dim Citta As DBField = Campo("customers", "city")
        Progetta(Campo("customers", "name"), Citta, Campo("order", "amount"))
        Assert.Equal(PathGenerationResult.PathAlreadyPresent, DataSource.SelectionExaminationAndPossibleGeneration(Ms, New TreeView, New GroupBox, Nothing))

        ' The value picked among the field's distinct values, in a condition ANDed with another.
        Dim ValoriLetti As String() = ValoriDistinti(Citta)
        Assert.Equal({"'Milan'", "'Rome'"}, ValoriLetti)
        Dim Ammontare As String = Campo("order", "amount").NameFieldWithObject(False, NameUsageInSQL.SelectField)
        DataSource.QueryBuildingInfo.RuntimeRetrievalInfo_QueryBuildingInfo = New RuntimeRetrievalInfo_QueryBuildingInfo With {.PuntiGrigliaConControlli = New List(Of PuntoGriglia) From {
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 0, .Condizione = Citta.NameFieldWithObject(False, NameUsageInSQL.SelectField) & " = " & ValoriLetti(1)},
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 1, .OperatoreCorrente = ListaOperatori.AND_Sql},
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 2, .Condizione = Ammontare & " >= 10"}}}
        Dim Query As String = QueryCondizionata()
        Assert.Contains(Schema & ".""order""", Query)
        Assert.Contains("INNER JOIN ", Query)
        Assert.Equal({"Anna|Rome|12.00", "Carla|Rome|120.00"}, Righe(Query))

        ' A value with a double quote is picked as it is, and its condition reads its row.
        Esegui("UPDATE " & Schema & ".customers SET city = @p0 WHERE id = 2", "Milan ""Centre""")
        Dim Centro As String = ValoriDistinti(Citta).First(Function(l) l.StartsWith("'Milan"))
        Assert.Equal({"Bruno"}, Righe("SELECT name FROM " & Schema & ".customers WHERE city = " & Centro))

        ' A time column's value is picked as a time, and its condition reads its row.
        Esegui("UPDATE " & Schema & ".customers SET opens = '09:05:07' WHERE id = 1")
        Dim Ora As String = ValoriDistinti(Campo("customers", "opens")).Single
        Assert.Equal({"Anna"}, Righe("SELECT name FROM " & Schema & ".customers WHERE opens = " & Ora))
    End Sub

    ''' <summary>
    ''' The query of the join path's partition with the conditions of the grid points, read by the
    ''' condition editor as the Conditions step reads them.
    ''' </summary>
    Private Function QueryCondizionata() As String
        Dim Generatore As New GeneratorePartizioniJoinPath With {.DBDataSource = DataSource}
        Generatore.CreaPartizioni_Visualizza(Ms, False)
        Dim Partizione As IOggettoConQueryProcessor = Generatore.PartizioneResiduale
        Using Finestra As New Form
            Dim Editor As New SQLConditionEditorControl With {
                .DBDataSource = DataSource,
                .MessagingSystemForWinforms = New MessagingSystemForWinforms(Finestra, New ToolStripStatusLabel, New ToolStripStatusLabel, New ToolStripProgressBar, Nothing),
                .CondizioniChanged = Sub(s, e) Return}
            Editor.Initialize_SQLConditionEditorControl()
            Editor.Restore_SQLConditionEditorControl()
            Editor.AggiornaEspressioneLogicaEtIntepreta()
        End Using

        Dim Query As New StringBuilder
        With DataSource.QueryBuildingInfo
            Partizione.QueryProcessor.CondizionaQuerySQL(Ms, Query, .ReplicheQuerySuCondizioni, Partizione.DBQuery.QueryText, Connessione, .UniverseOfDBItemsUsed.DBRelationshipsTraCoppieDBObjects)
        End With
        Return Query.ToString
    End Function

    ''' <summary>
    ''' A nested AND group, (city = 'Rome' AND amount >= 10), ORed at level 0 with a condition after it.
    ''' </summary>
    <Fact>
    Public Sub NestedGroupOredWithAConditionAfterIt_GivesTheQuery_ThatReadsOnlyTheRowsOfEither()
        Progetta(Campo("customers", "name"), Campo("customers", "city"), Campo("order", "amount"))
        Assert.Equal(PathGenerationResult.PathAlreadyPresent, DataSource.SelectionExaminationAndPossibleGeneration(Ms, New TreeView, New GroupBox, Nothing))

        Dim Citta As String = Campo("customers", "city").NameFieldWithObject(False, NameUsageInSQL.SelectField)
        DataSource.QueryBuildingInfo.RuntimeRetrievalInfo_QueryBuildingInfo = New RuntimeRetrievalInfo_QueryBuildingInfo With {.PuntiGrigliaConControlli = New List(Of PuntoGriglia) From {
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 0, .IndiceGuidaVerticale = 1, .Condizione = Citta & " = 'Rome'"},
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 1, .IndiceGuidaVerticale = 1, .OperatoreCorrente = ListaOperatori.AND_Sql},
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 2, .IndiceGuidaVerticale = 1, .Condizione = Campo("order", "amount").NameFieldWithObject(False, NameUsageInSQL.SelectField) & " >= 10"},
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 3, .IndiceGuidaVerticale = 0, .OperatoreCorrente = ListaOperatori.OR_Sql},
            New PuntoGriglia With {.IndiceGuidaOrizzontale = 4, .IndiceGuidaVerticale = 0, .Condizione = Citta & " = 'Milan'"}}}
        Assert.Equal({"Anna|Rome|12.00", "Bruno|Milan|25.00", "Carla|Rome|120.00"}, Righe(QueryCondizionata()))
    End Sub

    <Fact>
    Public Sub NoObject_OrObjectsWithNoRelationship_GiveTheProgramsMessage_AndNoRelationshipSet()
        Progetta()
        Assert.Equal(PathGenerationResult.NoDBObjectPresent, DataSource.SelectionExaminationAndPossibleGeneration(Ms, New TreeView, New GroupBox, Nothing))
        Assert.Contains("No object selected", Ms.MultiLineTextForInfo.ToString)

        Progetta(Campo("customers", "name"), Campo("products", "name"))
        Assert.Equal(PathGenerationResult.IsolatedDBObjectPresent, DataSource.SelectionExaminationAndPossibleGeneration(Ms, New TreeView, New GroupBox, Nothing))
        Assert.Contains("Isolated objects", Ms.MultiLineTextForInfo.ToString)
        Assert.Null(DataSource.QueryBuildingInfo.JoinPathClusterCorrente)
    End Sub

    ''' <summary>
    ''' A new data source, a field ticked (the designer panel then marks it changed),
    ''' taken to the Query step, whose start clears StatusChanged: closing still offers to save it,
    ''' and no longer once saved.
    ''' </summary>
    <Fact>
    Public Sub NewDataSource_ClosedAtTheQueryStep_IsOfferedForSaving_UntilSaved()
        Using Wizard As DBDataSourceWizardForm = ProgramObjectsManagement.OpenDBDataSourceWizard_RestoreDBDataSource(Ms, DataSource, Nothing, Nothing, False, 0, False)
            Progetta(Campo("customers", "name"))
            DataSource.SegnalaModificatoImpostaStepEProgresso()
            DataSource.FunzionalitaWizard.WizardSteps(3).Button.PerformClick()
            Assert.Contains("FROM " & Schema & ".customers", DataSource.DBQuery.QueryText)
            Assert.True(DataSource.FunzionalitaWizard.ModificheNonSalvate)

            Dim NomeFile As String = Path.Combine(Path.GetTempPath(), Schema & ".ds")
            DataSource.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile = NomeFile
            Wizard.ButtonSave_Click_IC()
            Assert.False(DataSource.FunzionalitaWizard.ModificheNonSalvate)
            File.Delete(NomeFile)
        End Using
    End Sub

    <Fact>
    Public Sub UnionOfTheTablesConvertedToText_InPostgreSQLsDialect_Runs()
        Dim Ordini As String = Campo("order", "amount").DBObject.NameSchemaObject
        Assert.Equal(Schema & ".""order""", Ordini)
        Dim Unione As String = "SELECT " & Connessione.EspressioneComeTesto(Connessione.DelimitaNome("id", True)) & " AS " & Connessione.DelimitaNome("user", False) & " FROM " & Schema & ".customers" &
            " UNION SELECT " & Connessione.EspressioneComeTesto(Connessione.DelimitaNome("amount", True)) & " FROM " & Ordini
        Assert.Equal({"1", "12.00", "120.00", "2", "25.00", "3", "3.50"}, Righe(Unione))
    End Sub

End Class

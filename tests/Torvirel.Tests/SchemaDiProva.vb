''' <summary>
''' The base of the test classes that work on PostgreSQL: each test gets a schema of its own, its
''' name starting with Prefisso, on the database the connection string in TORVIREL_PG names
''' (default: the local test database .ci/run creates), and a connection to it; the schema is
''' dropped at the end.
''' </summary>
Public MustInherit Class SchemaDiProva
    Implements IDisposable

    Protected Shared ReadOnly StringaConnessione As String = If(Environment.GetEnvironmentVariable("TORVIREL_PG"), "Host=localhost;Database=torvirel_test;Username=torvirel;Password=torvirel")

    Protected ReadOnly Ms As New MessagingSystem
    Protected ReadOnly Schema As String
    Protected ReadOnly Connessione As DBConnection

    Protected Sub New(Prefisso As String)
        Procedures_Application.CaricamentoVariabiliGlobali()
        Schema = Prefisso & Guid.NewGuid.ToString("N").Substring(0, 12)
        Connessione = NuovaConnessione(StringaConnessione)
        Assert.True(Connessione.ConnettiADatabase(Ms, Nothing, False), Ms.MultiLineTextForErrors.ToString)
        Esegui("CREATE SCHEMA " & Schema)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Esegui("DROP SCHEMA " & Schema & " CASCADE")
        Connessione.CloseConnectionIfApplicable(Ms)
    End Sub

    Protected Shared Function NuovaConnessione(Stringa As String) As DBConnection
        Return New DBConnection With {.TypeOfConnection_UserChoice = TypeOfConnection.PostgreSQLNpgsqlDotNET, .StringaConnessione = Stringa}
    End Function

    Protected Sub Esegui(TestoSQL As String, ParamArray Valori As Object())
        Connessione.ReOPENConnectionSeNecessario(Ms)
        Using Comando = Connessione.CreaComandoConParametri(TestoSQL, Valori)
            Comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Clicks the OK button of an editor window.
    ''' </summary>
    Protected Shared Sub Ok(Form As Form)
        Form.Controls.OfType(Of Button).Single(Function(B) B.Text = "OK").PerformClick()
    End Sub

    ''' <summary>
    ''' A data source on the query, with its result and fields made (through the transformation's
    ''' sample code when ETLTransformEnabled).
    ''' </summary>
    Protected Function DataSourceSu(TestoSQL As String, Optional ETLTransformEnabled As Boolean = False) As DBDataSource
        Dim DataSource As New DBDataSource(Ms, Connessione)
        DataSource.DBQuery.QueryText = TestoSQL
        DataSource.ETLTransformEnabled = ETLTransformEnabled
        Assert.True(DataSource.CreateDBObjectQueryAndFieldsIfNecessary(Ms), Ms.MultiLineTextForErrors.ToString)
        Return DataSource
    End Function

End Class

Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports System.Data.OleDb
Imports System.Text

''' <summary>
''' A database connection of the project, saved as a .ole file: the kind of database, the
''' connection string, the SQL dialect settings and the type catalogue read at the first
''' connection. The live connection is not serialized; it is opened again when needed.
''' </summary>
<Serializable()> Public Class DBConnection
    Implements IoggettoInteractive

    <NonSerialized()> Private _StatusChanged As Boolean
    Private _ItsFirstTimeEdit As Boolean = True

    ''' <summary>
    ''' The file entry of the .ole file; set by the caller after loading.
    ''' </summary>
    <NonSerialized()> Public InformationAboutFile As InformationAboutFile

    <NonSerialized()> Private _OleDbConnection As OleDbConnection

    Public TypeOfConnection_UserChoice As TypeOfConnection = TypeOfConnection.NonImpostato
    ''' <summary>
    ''' The connection string as the provider reads it (for PostgreSQL:
    ''' Host=...;Database=...;Username=...;Password=...).
    ''' </summary>
    Public StringaConnessione As String = String.Empty
    ''' <summary>
    ''' The database file of file-based connections (dBase, Excel).
    ''' </summary>
    Public InformationAboutFileDatabase As New InformationAboutFile
    Public SintesiDatiConnessione As String

    Public UseSemicolonInSQLCommands As Boolean
    Public TargetDateFormat As DateFormat = DateFormat.ISO8601
    Public InsertTimeAlso As Boolean = True
    Public SeparatorUtente_Date As Char = ChrW(0)
    Private _DelimiterUtente_Date As Delimiter
    Private _CreateTableFromQueryCommandScheme_User As CreateTableFromQueryCommandScheme = CreateTableFromQueryCommandScheme.NonImpostato

    ''' <summary>
    ''' The type catalogue read by KeyAndOLEDBDataTypesOnFirstConnection, keyed by provider type
    ''' code.
    ''' </summary>
    Public OLEDBDataTypes As New DictionaryX(Of Integer, OLEDBDataType)(EqualityComparer(Of Integer).Default)
    ''' <summary>
    ''' For each .NET type name, the name of the catalogue type that best holds it.
    ''' </summary>
    Public TipiDBPerTipoNET As New Dictionary(Of String, String)(StringComparer.InvariantCulture)

#Region "IoggettoInteractive"
    Public Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Public Property ItsFirstTimeEdit As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

    Public Sub Backup() Implements IoggettoInteractive.Backup
        If OLEDBDataTypes IsNot Nothing Then OLEDBDataTypes.Backup_DictionaryX()
    End Sub

    Public Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoInteractive.Restore
        Dim RuntimeLinks_DBConnection As RuntimeLinks_DBConnection = DirectCast(RuntimeLinks, RuntimeLinks_DBConnection)
        If OLEDBDataTypes IsNot Nothing Then OLEDBDataTypes.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_OLEDBDataType, Nothing)
    End Sub

    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_DBConnection)
        End Get
    End Property
#End Region

#Region "Identity"
    ''' <summary>
    ''' The kind of database and the connection string without its password: two connections
    ''' with the same key reach the same database as the same user.
    ''' </summary>
    Public ReadOnly Property KeyDBConnection As String
        Get
            Return TypeOfConnection_UserChoice.ToString & ": " & StringaConnessioneSenzaPassword()
        End Get
    End Property

    Public Sub GeneraSintesiDatiConnessione()
        SintesiDatiConnessione = KeyDBConnection
        If IsFileDatabase() AndAlso InformationAboutFileDatabase.NameOfAssociatedFile_InformationAboutFile IsNot Nothing Then
            SintesiDatiConnessione &= " (" & InformationAboutFileDatabase.NameOfAssociatedFile_InformationAboutFile & ")"
        End If
    End Sub

    Private Function StringaConnessioneSenzaPassword() As String
        Dim Builder As New System.Data.Common.DbConnectionStringBuilder
        Try
            Builder.ConnectionString = StringaConnessione
        Catch ex As ArgumentException
            ' A string the builder cannot parse is shown as it is typed, less nothing.
            Return StringaConnessione
        End Try
        For Each Chiave As String In New String() {"Password", "Pwd"}
            If Builder.ContainsKey(Chiave) Then Builder.Remove(Chiave)
        Next
        Return Builder.ConnectionString
    End Function

    ''' <summary>
    ''' The choice of the user; the dialect of every SQL text follows it.
    ''' </summary>
    Public ReadOnly Property TypeOfConnection_Inferred As TypeOfConnection
        Get
            Return TypeOfConnection_UserChoice
        End Get
    End Property

    Private Function IsFileDatabase() As Boolean
        Select Case TypeOfConnection_UserChoice
            Case TypeOfConnection.dBase, TypeOfConnection.dBase3, TypeOfConnection.dBase4, TypeOfConnection.dBase5, TypeOfConnection.MSExcel92
                Return True
        End Select
        Return False
    End Function
#End Region

#Region "Live connection"
    ''' <summary>
    ''' The live connection, created (not opened) on first use.
    ''' </summary>
    Public ReadOnly Property OleDbConnection As OleDbConnection
        Get
            If _OleDbConnection Is Nothing Then _OleDbConnection = New OleDbConnection(StringaConnessioneEffettiva())
            Return _OleDbConnection
        End Get
    End Property

    Private Function StringaConnessioneEffettiva() As String
        If IsFileDatabase() AndAlso InformationAboutFileDatabase.NameOfAssociatedFile_InformationAboutFile IsNot Nothing Then
            Dim Builder As New System.Data.Common.DbConnectionStringBuilder
            Builder.ConnectionString = StringaConnessione
            Builder("Data Source") = InformationAboutFileDatabase.NameOfAssociatedFile_InformationAboutFile
            Return Builder.ConnectionString
        End If
        Return StringaConnessione
    End Function

    ''' <summary>
    ''' Opens the connection. A failure (unreachable server, wrong password ...) is reported on
    ''' MessagingSystem and gives False; the connection is then left closed. With
    ''' RiusaConnessioneAperta an already open connection is kept, otherwise it is opened again
    ''' with the current data.
    ''' </summary>
    Public Function ConnettiADatabase(MessagingSystem As MessagingSystem, ProjectSettings As ProjectSettings, RiusaConnessioneAperta As Boolean) As Boolean
        If RiusaConnessioneAperta AndAlso _OleDbConnection IsNot Nothing AndAlso _OleDbConnection.State = ConnectionState.Open Then Return True
        ChiudiEliminaConnessione()
        Try
            MessagingSystem.StatusLineSend("Connecting " & KeyDBConnection)
            OleDbConnection.Open()
            Return True
        Catch ex As Exception
            ChiudiEliminaConnessione()
            MessagingSystem.StoreMultilineErrorText("Connection to " & KeyDBConnection & " failed:" & vbCrLf & ExpandException(ex))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the connection if it is not open; a failure throws.
    ''' </summary>
    Public Sub ReOPENConnectionSeNecessario(MessagingSystem As MessagingSystem)
        If OleDbConnection.State = ConnectionState.Open Then Return
        If OleDbConnection.State <> ConnectionState.Closed Then ChiudiEliminaConnessione()
        Try
            OleDbConnection.Open()
        Catch ex As Exception
            ChiudiEliminaConnessione()
            Throw New Exception("Connection to " & KeyDBConnection & " failed: " & ex.Message, ex)
        End Try
    End Sub

    Public Sub CloseConnectionIfApplicable(MessagingSystem As MessagingSystem)
        If _OleDbConnection IsNot Nothing AndAlso _OleDbConnection.State <> ConnectionState.Closed Then _OleDbConnection.Close()
    End Sub

    Private Sub ChiudiEliminaConnessione()
        If _OleDbConnection IsNot Nothing Then
            _OleDbConnection.Dispose()
            _OleDbConnection = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Asks the user for the database file of a file-based connection. The name stays Nothing if
    ''' the user cancels.
    ''' </summary>
    Public Sub RichiediNomeFileDatabaseDaAprire(MessagingSystem As MessagingSystem)
        With InformationAboutFileDatabase
            If TypeOfConnection_UserChoice = TypeOfConnection.MSExcel92 Then
                .TypeOfFile = TypeOfFile.Excel
            Else
                .TypeOfFile = TypeOfFile.FileDatabase
            End If
            .NameOfAssociatedFile_InformationAboutFile = Nothing
            Using Dialog As New OpenFileDialog
                .ImpostaProprietaDialogSecondoTypeOfFile(MessagingSystem, Dialog, False, False, Nothing)
                If Dialog.ShowDialog = DialogResult.OK Then .NameOfAssociatedFile_InformationAboutFile = Dialog.FileName
            End Using
        End With
    End Sub
#End Region

#Region "Dialect"
    Private Function SintassiSQLServerAccess() As Boolean
        Select Case TypeOfConnection_Inferred
            Case TypeOfConnection.SQLServer, TypeOfConnection.SQLServer2005, TypeOfConnection.SQLServer2005mdf,
                 TypeOfConnection.SQLServerDotNet, TypeOfConnection.SQLServerOleDB, TypeOfConnection.SQLServerOleDBWithUser,
                 TypeOfConnection.SqlServerOdbc, TypeOfConnection.Access, TypeOfConnection.AccessOdbc,
                 TypeOfConnection.Excel, TypeOfConnection.MSExcel92, TypeOfConnection.Sybase
                Return True
        End Select
        Return False
    End Function

    Private Function SintassiMySQL() As Boolean
        Return TypeOfConnection_Inferred = TypeOfConnection.MySQL OrElse TypeOfConnection_Inferred = TypeOfConnection.MySQLOledb
    End Function

    Private Function SintassiPostgreSQL() As Boolean
        Return TypeOfConnection_Inferred = TypeOfConnection.PostgreSQLNpgsqlDotNET OrElse TypeOfConnection_Inferred = TypeOfConnection.PostgreSQLOledb
    End Function

    ''' <summary>
    ''' Oracle, DB2 and AS400 keep unquoted names in upper case.
    ''' </summary>
    Private Function SintassiMaiuscola() As Boolean
        Select Case TypeOfConnection_Inferred
            Case TypeOfConnection.Oracle, TypeOfConnection.OracleODBC, TypeOfConnection.OracleOledb, TypeOfConnection.OracleOledbLegacy,
                 TypeOfConnection.OracleSQLClientDotNet, TypeOfConnection.DB2, TypeOfConnection.AS400
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The words PostgreSQL reserves: as a name they must be delimited (order, user, group ...).
    ''' </summary>
    Private Shared ReadOnly ParoleRiservatePostgreSQL As New HashSet(Of String)((
        "all analyse analyze and any array as asc asymmetric authorization binary both case cast check collate collation " &
        "column concurrently constraint create cross current_catalog current_date current_role current_schema current_time " &
        "current_timestamp current_user default deferrable desc distinct do else end except false fetch for foreign freeze " &
        "from full grant group having ilike in initially inner intersect into is isnull join lateral leading left like limit " &
        "localtime localtimestamp natural not notnull null offset on only or order outer overlaps placing primary references " &
        "returning right select session_user similar some symmetric system_user table tablesample then to trailing true " &
        "union unique user using variadic verbose when where window with").Split(" "c), StringComparer.Ordinal)

    ''' <summary>
    ''' Delimits a name for SQL text in the dialect of the connection: [x] for SQL Server and
    ''' Access, `x` for MySQL, "x" for the others; a delimiter inside the name is doubled. With
    ''' SempreDelimita False the name is delimited only when it needs it (a name the database
    ''' would not read back as written, or a word PostgreSQL reserves), and a name already
    ''' delimited is returned as it is.
    ''' </summary>
    Public Function DelimitaNome(Nome As String, SempreDelimita As Boolean) As String
        Dim Sinistro As String, Destro As String
        If SintassiSQLServerAccess() Then
            Sinistro = "[" : Destro = "]"
        ElseIf SintassiMySQL() Then
            Sinistro = "`" : Destro = "`"
        Else
            Sinistro = """" : Destro = """"
        End If
        If Not SempreDelimita Then
            If Nome.StartsWith(Sinistro) Then Return Nome
            Dim NomeSemplice As String
            If SintassiPostgreSQL() Then
                NomeSemplice = "^[a-z_][a-z0-9_]*$"
            ElseIf SintassiMaiuscola() Then
                NomeSemplice = "^[A-Z_][A-Z0-9_]*$"
            Else
                NomeSemplice = "^[A-Za-z_][A-Za-z0-9_]*$"
            End If
            If System.Text.RegularExpressions.Regex.IsMatch(Nome, NomeSemplice) AndAlso Not (SintassiPostgreSQL() AndAlso ParoleRiservatePostgreSQL.Contains(Nome)) Then Return Nome
        End If
        Return Sinistro & Nome.Replace(Destro, Destro & Destro) & Destro
    End Function

    ''' <summary>
    ''' The SQL expression Espressione as text, NULL as the empty string, in the dialect of the
    ''' connection: iif/IsNull/cstr for Access, ISNULL/CAST for SQL Server, IFNULL/CAST for MySQL,
    ''' COALESCE/CAST for the others.
    ''' </summary>
    Public Function EspressioneComeTesto(Espressione As String) As String
        Select Case TypeOfConnection_Inferred
            Case TypeOfConnection.Access, TypeOfConnection.AccessOdbc, TypeOfConnection.Excel, TypeOfConnection.MSExcel92
                Return "iif(IsNull(" & Espressione & "),"""",cstr(" & Espressione & "))"
        End Select
        If SintassiSQLServerAccess() Then Return "ISNULL(CAST(" & Espressione & " AS nvarchar(max)),'')"
        If SintassiMySQL() Then Return "IFNULL(CAST(" & Espressione & " AS CHAR),'')"
        If SintassiPostgreSQL() Then Return "COALESCE(CAST(" & Espressione & " AS varchar),'')"
        Return "COALESCE(CAST(" & Espressione & " AS VARCHAR(4000)),'')"
    End Function

    ''' <summary>
    ''' Date literals: #...# for Access, '...' for the others, unless the user set another one.
    ''' </summary>
    Public Property DelimiterUtente_Date As Delimiter
        Get
            If _DelimiterUtente_Date Is Nothing Then
                Select Case TypeOfConnection_Inferred
                    Case TypeOfConnection.Access, TypeOfConnection.AccessOdbc
                        Return New Delimiter("Cancelletto", "#", "#", TipoDelimiterSQL.Cancelletto)
                    Case Else
                        Return New Delimiter("Apici", "'", "'", TipoDelimiterSQL.Apici)
                End Select
            End If
            Return _DelimiterUtente_Date
        End Get
        Set(value As Delimiter)
            _DelimiterUtente_Date = value
        End Set
    End Property

    ''' <summary>
    ''' How a table is created from a query: SELECT ... INTO for SQL Server and Access,
    ''' CREATE TABLE ... AS (...) for the others, unless the user set another scheme.
    ''' </summary>
    Public Property CreateTableFromQueryCommandScheme_User As CreateTableFromQueryCommandScheme
        Get
            If _CreateTableFromQueryCommandScheme_User = CreateTableFromQueryCommandScheme.NonImpostato Then
                If SintassiSQLServerAccess() Then Return CreateTableFromQueryCommandScheme.WithSubQueryInFromInSelectStarInto
                Return CreateTableFromQueryCommandScheme.AsSubQueryInCreateTable
            End If
            Return _CreateTableFromQueryCommandScheme_User
        End Get
        Set(value As CreateTableFromQueryCommandScheme)
            _CreateTableFromQueryCommandScheme_User = value
        End Set
    End Property

    Private Function FineComando(Comando As String) As String
        If UseSemicolonInSQLCommands AndAlso Not Comando.EndsWith(";") Then Return Comando & ";"
        Return Comando
    End Function
#End Region

#Region "Catalogue and DDL"
    ''' <summary>
    ''' Reads the type catalogue of the database (one OLEDBDataType for each provider type code,
    ''' with the type names that hold it) and, for each .NET type, the database type that best
    ''' holds it.
    ''' </summary>
    Public Sub KeyAndOLEDBDataTypesOnFirstConnection(MessagingSystem As MessagingSystem)
        ReOPENConnectionSeNecessario(MessagingSystem)
        MessagingSystem.StatusLineSend("Reading data types of " & KeyDBConnection)
        Dim Tipi As DataTable = OleDbConnection.GetSchema("DataTypes")
        DictionaryX(Of Integer, OLEDBDataType).NewIfNothingOrElseClear(OLEDBDataTypes, EqualityComparer(Of Integer).Default)
        If TipiDBPerTipoNET Is Nothing Then TipiDBPerTipoNET = New Dictionary(Of String, String)(StringComparer.InvariantCulture) Else TipiDBPerTipoNET.Clear()
        For Each Riga As DataRow In Tipi.Rows
            If Riga.IsNull("TypeName") OrElse Riga.IsNull("ProviderDbType") Then Continue For
            Dim Codice As Integer = Convert.ToInt32(Riga("ProviderDbType"))
            Dim TargetField As New TargetField
            With TargetField
                .Nome = CStr(Riga("TypeName"))
                .ProviderType = Codice
                If Not Riga.IsNull("LiteralPrefix") Then .LiteralPrefix = CStr(Riga("LiteralPrefix"))
                If Not Riga.IsNull("LiteralSuffix") Then .LiteralSuffix = CStr(Riga("LiteralSuffix"))
                If Not Riga.IsNull("CreateParameters") Then .CreateParams = CStr(Riga("CreateParameters"))
                If Not Riga.IsNull("IsNullable") Then .IsNullable = Convert.ToBoolean(Riga("IsNullable"))
                .DisallowsNull = Not .IsNullable
                If Not Riga.IsNull("IsFixedLength") Then .IsFixedLength = Convert.ToBoolean(Riga("IsFixedLength"))
                If Not Riga.IsNull("ColumnSize") Then .ColumnSize = CInt(Math.Min(Convert.ToInt64(Riga("ColumnSize")), Integer.MaxValue))
            End With
            Dim OLEDBDataType As OLEDBDataType = Nothing
            If Not OLEDBDataTypes.TryGetValue(Codice, OLEDBDataType) Then
                OLEDBDataType = New OLEDBDataType(Codice)
                OLEDBDataTypes.Add(Codice, OLEDBDataType)
            End If
            With OLEDBDataType
                If Not .TargetFields.ContainsKey(TargetField.Nome) Then .TargetFields.Add(TargetField.Nome, TargetField)
                If .TargetFieldMaxSize Is Nothing OrElse TargetField.ColumnSize > .TargetFieldMaxSize.ColumnSize Then .TargetFieldMaxSize = TargetField
            End With
            If Not Riga.IsNull("DataType") AndAlso Not Riga.IsNull("IsBestMatch") AndAlso Convert.ToBoolean(Riga("IsBestMatch")) Then
                Dim TipoNET As String = CStr(Riga("DataType"))
                If TipoNET <> String.Empty AndAlso Not TipiDBPerTipoNET.ContainsKey(TipoNET) Then TipiDBPerTipoNET.Add(TipoNET, TargetField.Nome)
            End If
        Next
        MessagingSystem.StatusLineSend(OLEDBDataTypes.Count & " data types read")
    End Sub

    ''' <summary>
    ''' The catalogue type with this name, or Nothing.
    ''' </summary>
    Public Function TargetFieldDaNome(NomeTipo As String) As TargetField
        If OLEDBDataTypes Is Nothing Then Return Nothing
        For Each OLEDBDataType As OLEDBDataType In OLEDBDataTypes.Values
            If OLEDBDataType.TargetFields.ContainsKey(NomeTipo) Then Return OLEDBDataType.TargetFields(NomeTipo)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The column type for a field in a table created on this connection: the type chosen for it,
    ''' else the catalogue type that best holds its .NET type, else a type of its kind.
    ''' </summary>
    Public Function NomeTipoColonnaPerDBField(DBField As DBField) As String
        If DBField.TargetFieldOnDestination IsNot Nothing Then Return DBField.TargetFieldOnDestination.NomeConEventualiParametri
        If DBField.DataType IsNot Nothing AndAlso TipiDBPerTipoNET IsNot Nothing AndAlso TipiDBPerTipoNET.ContainsKey(DBField.DataType.FullName) Then
            Return TipiDBPerTipoNET(DBField.DataType.FullName)
        End If
        Select Case DBField.TipoSintetico
            Case TipoSintetico.TrattabileComeNumero
                Return If(SintassiSQLServerAccess(), "float", "numeric")
            Case TipoSintetico.DateTime
                Return If(SintassiSQLServerAccess() OrElse SintassiMySQL(), "datetime", "timestamp")
            Case TipoSintetico.Booleano
                Return If(SintassiSQLServerAccess(), "bit", "boolean")
            Case TipoSintetico.DatoBinario
                Return If(SintassiPostgreSQL(), "bytea", "varbinary(max)")
            Case Else
                Return If(SintassiSQLServerAccess(), "nvarchar(max)", "text")
        End Select
    End Function

    ''' <summary>
    ''' CREATE TABLE for the given fields, in their order; each field supplies the separator before
    ''' it (PreviousSeparatorForCreateOrInsertCommand).
    ''' </summary>
    Public Function CreaStringaComandoCreazioneTabella(NomeTabella As String, DBFields As List(Of DBField)) As String
        Dim Comando As New StringBuilder
        Comando.Append("CREATE TABLE " & DelimitaNome(NomeTabella, False) & " (")
        For Each DBField As DBField In DBFields
            Comando.Append(DBField.PreviousSeparatorForCreateOrInsertCommand & DelimitaNome(DBField.NameInObjectFieldList_DBField, True) & " " & NomeTipoColonnaPerDBField(DBField))
        Next
        Comando.Append(")")
        Return FineComando(Comando.ToString)
    End Function

    ''' <summary>
    ''' Runs the table's CreateTableCommand on this connection (written by the caller; built from
    ''' the fields when empty), or writes it to the dump file in dump mode.
    ''' </summary>
    Public Sub CreateDBTable(MessagingSystem As MessagingSystem, DBObject_QueryResult As DBObject_QueryResult, ToBeUsedInJoin As Boolean, DBFieldsUpload As List(Of DBField),
                             CloseConnection As Boolean, DumpFileMode As Boolean, BufferedTextWriter As BufferedTextWriter)
        With DBObject_QueryResult.VirtualDBObjectProperties
            If .CreateTableCommand Is Nothing OrElse .CreateTableCommand.Trim = String.Empty Then
                .CreateTableCommand = CreaStringaComandoCreazioneTabella(DBObject_QueryResult.Name_DBObject, DBFieldsUpload)
            End If
            EseguiComando(MessagingSystem, .CreateTableCommand, "Creating table " & DBObject_QueryResult.Name_DBObject, CloseConnection, DumpFileMode, BufferedTextWriter)
        End With
    End Sub

    Public Sub DropDBTable(MessagingSystem As MessagingSystem, NomeTabella As String, CloseConnection As Boolean, DumpFileMode As Boolean, BufferedTextWriter As BufferedTextWriter)
        EseguiComando(MessagingSystem, FineComando("DROP TABLE " & DelimitaNome(NomeTabella, False)), "Dropping table " & NomeTabella, CloseConnection, DumpFileMode, BufferedTextWriter)
    End Sub

    Private Sub EseguiComando(MessagingSystem As MessagingSystem, Comando As String, Descrizione As String, CloseConnection As Boolean, DumpFileMode As Boolean, BufferedTextWriter As BufferedTextWriter)
        If DumpFileMode Then
            Dim Testo As String = Comando.TrimEnd(";"c, " "c) & ";"
            BufferedTextWriter.WriteTextPortion(vbCrLf & Testo)
            Return
        End If
        MessagingSystem.StoreMultiLineInfoText(vbCrLf & Descrizione & " on " & KeyDBConnection & vbCrLf & Comando)
        ReOPENConnectionSeNecessario(MessagingSystem)
        Try
            Using OleDbCommand As New OleDbCommand(Comando, OleDbConnection)
                OleDbCommand.ExecuteNonQuery()
            End Using
        Finally
            If CloseConnection Then OleDbConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Schemas holding the database's own objects, left out of the lists of user objects.
    ''' </summary>
    Public Function SchemiDiSistema() As String()
        If SintassiPostgreSQL() Then Return New String() {"pg_catalog", "information_schema"}
        If SintassiMySQL() Then Return New String() {"mysql", "information_schema", "performance_schema", "sys"}
        If SintassiSQLServerAccess() Then Return New String() {"INFORMATION_SCHEMA", "sys"}
        Return New String() {"INFORMATION_SCHEMA"}
    End Function

    ''' <summary>
    ''' A command on this connection whose text names the given values as @p0, @p1 ...
    ''' </summary>
    Public Function CreaComandoConParametri(TestoSQL As String, ParamArray Valori As Object()) As OleDbCommand
        Dim OleDbCommand As New OleDbCommand(TestoSQL, OleDbConnection)
        For Indice As Integer = 0 To Valori.Length - 1
            OleDbCommand.Parameters.AddWithValue("p" & Indice, Valori(Indice))
        Next
        Return OleDbCommand
    End Function

    ''' <summary>
    ''' The tables already on the database (names without schema, case ignored), each with False.
    ''' With EscludiOggettiDiSistema the database's own tables are left out. A failure is reported
    ''' and gives Nothing.
    ''' </summary>
    Public Function EstrazioneListaTabelle(MessagingSystem As MessagingSystem, EscludiOggettiDiSistema As Boolean) As Dictionary(Of String, Boolean)
        Try
            ReOPENConnectionSeNecessario(MessagingSystem)
            Dim Schemi As String() = SchemiDiSistema()
            Dim TestoSQL As String = "SELECT table_name FROM information_schema.tables WHERE table_type = 'BASE TABLE'"
            If EscludiOggettiDiSistema Then
                Dim Segnaposti As New List(Of String)
                For Indice As Integer = 0 To Schemi.Length - 1
                    Segnaposti.Add("@p" & Indice)
                Next
                TestoSQL &= " AND table_schema NOT IN (" & String.Join(", ", Segnaposti) & ")"
            Else
                Schemi = New String() {}
            End If
            Dim Tabelle As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
            Using OleDbCommand As OleDbCommand = CreaComandoConParametri(TestoSQL, Schemi)
                Using Reader As OleDbDataReader = OleDbCommand.ExecuteReader()
                    While Reader.Read
                        Tabelle(CStr(Reader.GetValue(0))) = False
                    End While
                End Using
            End Using
            Return Tabelle
        Catch ex As Exception
            MessagingSystem.StoreMultilineErrorText("Reading the list of tables of " & KeyDBConnection & " failed:" & vbCrLf & ExpandException(ex))
            Return Nothing
        End Try
    End Function
#End Region

End Class

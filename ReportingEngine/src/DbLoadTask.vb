' Runs a load task that copies each data source of the current join path from its own source
' connection into tables on the task's target connection, then can run a join query there and drop
' the tables flagged for removal. ExecutionSchedulerEvent is the scheduled entry point: it checks
' that a join path exists, runs the preliminary table checks and drops, then calls EseguiLoadTask
' either directly or with a dump writer. EseguiLoadTask opens the target and, when tables are
' uploaded, each distinct source connection, repeats the preliminary checks, and for each source
' object asks TableCreationToBeDone and DataInsertToBeDone whether to create and fill its table.
' Every step reads its switches from UploadProcessProperties. In dump file mode the commands go to
' the BufferedTextWriter, and connection and check failures are logged instead of thrown.
Imports AppBasics
Imports AppBasics.PublicEnumerations

<Serializable()> Public Class DBLoadTask
    Inherits DBDataSource

    ''' <summary>
    ''' Marks the instance as a load task and gives it a new InformationAboutFile of type LoadTask,
    ''' whose description is built from that object's own DateCreated and the target connection
    ''' summary.
    ''' </summary>
    Sub New(ByVal MessagingSystem As MessagingSystem, ByVal DBConnection As DBConnection)
        MyBase.New(MessagingSystem, DBConnection)
        IsDBLoadTask = True
        InformationAboutFile = New InformationAboutFile
        With InformationAboutFile
            .Description = "Load Task created " & .DateCreated.ToLongDateString & " " & .DateCreated.ToLongTimeString & " to " & Me.DBConnection.SintesiDatiConnessione
            .TypeOfFile = TypeOfFile.LoadTask
        End With
    End Sub

    ''' <summary>
    ''' Run-wide switches read by every step below. With the class defaults, tables are uploaded,
    ''' the join is run into "NewTable", and an existing table counts as DoNotTouchTable.
    ''' </summary>
    Public UploadProcessProperties As New UploadProcessProperties


    ''' <summary>
    ''' Main body of the task. Order matters: connections are opened, preliminary checks and drops
    ''' run, tables are created and filled per source connection, then the join runs and flagged
    ''' tables are dropped. The Finally block closes the target and every pooled source connection
    ''' on every exit path, including the early Exit Sub returns.
    ''' </summary>
    Public Sub EseguiLoadTask(ByVal MessagingSystem As MessagingSystem, ByVal DumpFileMode As Boolean, ByVal BufferedTextWriter As BufferedTextWriter)

        ' Shared by both Catch blocks below, so a dump-mode failure is reported with the same
        ' explanation before the error text.
        Dim MessagioErroreInScriptType As String = "There was an error connecting to destination DBMS. Being, in ""file dump mode"" the error will be ignored." & vbNewLine & _
                    "The setting about the behavior or the procedure if the target table exists may be no more honored and " & vbNewLine & _
                    "the dump script will contain a CREATE TABLE command. If necessary edit manually the dump file." & vbNewLine & "The error being ignored is:" & vbNewLine & vbNewLine

        ' Outside dump mode a target that cannot be opened stops the task. In dump mode the script
        ' can still be written, so the error is only logged.
        Try ' per gestire dump file mode per connessione a server
            Me.DBConnection.ReOPENConnectionSeNecessario(MessagingSystem)
        Catch ex As Exception
            If DumpFileMode = True Then
                MessagingSystem.StoreMultiLineInfoText(MessagioErroreInScriptType & ExpandException(ex))
            Else
                Throw
            End If
        End Try

        ' Declared before the Try so the Finally block can test it for Nothing when the failure
        ' happens before the dictionary is built.
        Dim ConnectionGestorePoolConnessioni As Dictionary(Of String, DBConnection) = Nothing ' connessioni di tipo OLE nel caso di estrazione, pool di connessioni
        ' gestore da chiudere alla fine
        Try

            ' Keys are compared ignoring case, so two objects whose connection keys differ only in
            ' letter case share one pooled connection.
            ConnectionGestorePoolConnessioni = New Dictionary(Of String, DBConnection)(StringComparer.InvariantCultureIgnoreCase)
            If QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath IsNot Nothing Then
                With QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
                    ' Source connections are collected only when tables are uploaded. A join-only
                    ' run touches just the target connection.
                    If UploadProcessProperties.UploadTables = True Then
                        For Each DBObjectJP As DBObject_QueryResult In .DBObjectsInPath.OrderedSequence
                            With DBObjectJP.VirtualDBObjectProperties
                                Dim ConnessioneDaOpLocal As DBConnection = .DBDataSourceRemota.DBConnection
                                If ConnectionGestorePoolConnessioni.ContainsKey(ConnessioneDaOpLocal.KeyDBConnection) = False Then
                                    ConnectionGestorePoolConnessioni.Add(ConnessioneDaOpLocal.KeyDBConnection, ConnessioneDaOpLocal)
                                End If
                            End With
                        Next
                    End If
                End With
            End If
            ' Each distinct source connection is opened once here, before any extraction, so a
            ' failing source stops the task before the target is changed.
            For Each ConnessioneDaOperational As DBConnection In ConnectionGestorePoolConnessioni.Values
                ConnessioneDaOperational.ReOPENConnectionSeNecessario(MessagingSystem)
            Next

            MessagingSystem.StoreMultiLineInfoText("Preliminary extraction of DB information" & vbNewLine & vbNewLine)

            ' Declared outside the inner Try. When a dump-mode failure is swallowed it can stay
            ' Nothing, and TableCreationToBeDone and DataInsertToBeDone then take their Nothing
            ' branch, which in dump mode answers True.
            Dim ListaTabellePreesistentiSuServer_DropTablesStatementGenerato As Dictionary(Of String, Boolean) = Nothing
            Try
                ListaTabellePreesistentiSuServer_DropTablesStatementGenerato = DBConnection.EstrazioneListaTabelle(MessagingSystem, True)
                ' Nothing means the extraction reported its own error. The Exit Sub still runs the
                ' outer Finally, so the connections are closed.
                If ListaTabellePreesistentiSuServer_DropTablesStatementGenerato Is Nothing Then

                    Exit Sub
                End If ' si è verificato errore di IO

                ' False stops the task. The checks can also throw when an existing table blocks
                ' the run, and that exception is handled by the Catch below.
                If CheckPreliminari_DropPreliminari(MessagingSystem, ListaTabellePreesistentiSuServer_DropTablesStatementGenerato, DumpFileMode, BufferedTextWriter) = False Then
                    Exit Sub
                End If
            Catch ex As Exception
                If DumpFileMode = True Then
                    MessagingSystem.StoreMultiLineInfoText(MessagioErroreInScriptType & ExpandException(ex))
                Else
                    Throw
                End If
            End Try

            ' Start time is kept so the closing message can report the elapsed time through
            ' ElapsedDa.
            Dim now_inizio As Date = Now
            MessagingSystem.StoreMultiLineInfoText(vbNewLine & vbNewLine & "Task started " & now_inizio.ToLongDateString & " " & now_inizio.ToLongTimeString)

            If UploadProcessProperties.UploadTables = True Then

                If QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath IsNot Nothing Then
                    With QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
                        ' creare lista di records provider con connessioni DB e dizionario  selectCommand da abbinare al RP_Iterator
                        Dim RecordProviderList As Dictionary(Of String, List(Of DBObject)) = New Dictionary(Of String, List(Of DBObject))(StringComparer.InvariantCultureIgnoreCase)
                        ' Holds one DBConnection per key, so the outer loop below visits each
                        ' source connection once. The keys match those of RecordProviderList, so
                        ' the lookup at the start of that loop always finds a list.
                        Dim DifferentConnectionsUsedDictionary As New Dictionary(Of String, DBConnection)(StringComparer.InvariantCultureIgnoreCase)
                        For Each DBObjectJP As DBObject_QueryResult In .DBObjectsInPath.OrderedSequence
                            With DBObjectJP.VirtualDBObjectProperties
                                ' Objects that are neither created nor filled get no entry at all,
                                ' so their connection is not visited unless another object uses
                                ' it.
                                If .CreateTableOnTarget = False AndAlso .InsertDataIntoTable = False Then
                                    Continue For
                                End If
                                Dim ConnessioneDaOperational As DBConnection = .DBDataSourceRemota.DBConnection
                                ' dizionario e lista di record provider
                                Dim RecordProviderListaDBObjectType As List(Of DBObject)
                                If RecordProviderList.ContainsKey(ConnessioneDaOperational.KeyDBConnection) = False Then
                                    RecordProviderListaDBObjectType = New List(Of DBObject)
                                    RecordProviderList.Add(ConnessioneDaOperational.KeyDBConnection, RecordProviderListaDBObjectType)
                                Else
                                    RecordProviderListaDBObjectType = RecordProviderList.Item(ConnessioneDaOperational.KeyDBConnection)
                                End If
                                RecordProviderListaDBObjectType.Add(DBObjectJP)
                                If DifferentConnectionsUsedDictionary.ContainsKey(ConnessioneDaOperational.KeyDBConnection) = False Then
                                    DifferentConnectionsUsedDictionary.Add(ConnessioneDaOperational.KeyDBConnection, ConnessioneDaOperational)
                                End If
                            End With
                        Next

                        ' For each source connection, every object it feeds first gets its upload
                        ' field list, then its table created if needed, then its data inserted.
                        For Each ConnessioneDaOperational As DBConnection In DifferentConnectionsUsedDictionary.Values
                            Dim RecordProviderListaDBObjectType As List(Of DBObject) = RecordProviderList(ConnessioneDaOperational.KeyDBConnection)
                            For Each DBObjectJP As DBObject_QueryResult In RecordProviderListaDBObjectType
                                ' The last argument is True only when the join path holds exactly
                                ' one object. The same value is passed to CreateDBTable below as
                                ' ToBeUsedInJoin.
                                Dim DBFieldsUpload As List(Of DBField) = DBObjectJP.GeneraListaDBFieldsUploadConTipoSintetico(MessagingSystem, _
                                                                                           QueryBuildingInfo.UniverseOfDBItemsUsed.DBFieldsInUso, _
                                                                                           QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath.DBObjectsInPath.OrderedSequence.Count = 1)

                                'Creazione table DB target preliminare e insert dei dati
                                If TableCreationToBeDone(DBObjectJP, ListaTabellePreesistentiSuServer_DropTablesStatementGenerato, DumpFileMode) = True Then
                                    'creare il testo delle create tables commands In Hash VirtualDBObjectProperties
                                    If DBObjectJP.VirtualDBObjectProperties.CreateTableIsManualCommand = False Then
                                        ' A manually entered create command is kept as it is.
                                        ' Otherwise the command is generated from the object's
                                        ' name and its upload fields, through the object's own
                                        ' connection.
                                        DBObjectJP.VirtualDBObjectProperties.CreateTableCommand = DBObjectJP.DBConnection.CreaStringaComandoCreazioneTabella(DBObjectJP.Name_DBObject, DBFieldsUpload)
                                    End If
                                    Dim ToBeUsedInJoin As Boolean = QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath.DBObjectsInPath.OrderedSequence.Count = 1
                                    ' The table is created on the target connection. In dump mode
                                    ' the writer is passed along with the flag, so the command can
                                    ' go to the script.
                                    Me.DBConnection.CreateDBTable(MessagingSystem, DBObjectJP, ToBeUsedInJoin, DBFieldsUpload, False, DumpFileMode, BufferedTextWriter)
                                End If
                                ' Checked independently of creation, so an existing table that is
                                ' kept as it is can still receive rows, depending on
                                ' ActionIfTableExists.
                                If DataInsertToBeDone(DBObjectJP, ListaTabellePreesistentiSuServer_DropTablesStatementGenerato, DumpFileMode) = True Then
                                    InsertData(MessagingSystem, DBObjectJP, DBFieldsUpload, DumpFileMode, BufferedTextWriter)
                                End If

                            Next
                            ' The target connection stays open for the join that follows. Any
                            ' other source connection is closed as soon as all of its objects are
                            ' loaded.
                            If ConnessioneDaOperational.KeyDBConnection <> Me.DBConnection.KeyDBConnection Then
                                ConnessioneDaOperational.OleDbConnection.Close()
                            End If
                        Next
                    End With
                End If
            End If

            Dim JoinFallita As Boolean = False
            ' Runs the join only when RunTheJoin is set. JoinTables executes this data source's
            ' query on the target connection.
            If UploadProcessProperties.RunTheJoin = True Then
                'perform the join with _tmp and if ok drop the jointables
                JoinTables(MessagingSystem, UploadProcessProperties.JoinTableName, False, DumpFileMode, BufferedTextWriter)
            End If

            ' JoinFallita is passed as False here, so every object flagged DropTableAtEndOfTask is
            ' dropped whatever DoNotDropTableIfJoinFails says.
            DropJoinTables(MessagingSystem, JoinFallita, False, DumpFileMode, BufferedTextWriter)

            Dim now_fine As Date = Now
            MessagingSystem.StoreMultiLineInfoText(vbNewLine & vbNewLine & "Task finished " & now_fine.ToLongDateString & " " & now_fine.ToLongTimeString & _
                                                  " Elapsed " & ElapsedDa(now_inizio, now_fine))

        Finally
            ' Runs after success, failure or an early return. The target and the pooled source
            ' connections are each closed through CloseConnectionIfApplicable.
            Me.DBConnection.CloseConnectionIfApplicable(MessagingSystem)
            If ConnectionGestorePoolConnessioni IsNot Nothing Then
                For Each ConnessioneToClose As DBConnection In ConnectionGestorePoolConnessioni.Values
                    ConnessioneToClose.CloseConnectionIfApplicable(MessagingSystem)
                Next
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Entry point for a scheduled run. The preliminary extraction, checks and drops run here with
    ''' DumpFileMode False and no writer before EseguiLoadTask repeats them, so a table dropped here
    ''' no longer appears in EseguiLoadTask's own table list.
    ''' </summary>
    Public Sub ExecutionSchedulerEvent(ByVal MessagingSystem As MessagingSystem, ByVal ScheduledEvent As ScheduledEvent)
        ' A load task given no data source has no join path: nothing to load.
        If QueryBuildingInfo Is Nothing OrElse QueryBuildingInfo.JoinPathClusterCorrente Is Nothing OrElse QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath Is Nothing Then
            ' The error is also appended to the scheduler log file when logging is enabled, since
            ' a scheduled run may have no one watching the messages.
            MessagingSystem.StoreMultilineErrorText_AppendingToFile(vbNewLine & "The load task has no data source to load: add one in its design step", VariabiliGlobali.G_ProgramInformation.LogFileScheduler, VariabiliGlobali.G_ProgramInformation.LogFileEnabled)
            Exit Sub
        End If
        MessagingSystem.StoreMultiLineInfoText(vbNewLine & "Preliminary extraction of DB information")


        Dim ListaTabellePreesistentiSuServer_DropTablesStatementGenerato As Dictionary(Of String, Boolean)
        ListaTabellePreesistentiSuServer_DropTablesStatementGenerato = DBConnection.EstrazioneListaTabelle(MessagingSystem, True)
        ' The extraction reports its own errors, so the method only stops here.
        If ListaTabellePreesistentiSuServer_DropTablesStatementGenerato Is Nothing Then ' errore gestito e segnalato all'interno
            Exit Sub
        End If ' si è verificato errore di IO
        ' Passing False and Nothing makes these checks strict: an existing table that blocks the
        ' run throws even when the task itself will only produce a dump.
        If Me.CheckPreliminari_DropPreliminari(MessagingSystem, ListaTabellePreesistentiSuServer_DropTablesStatementGenerato, False, Nothing) = False Then
            Exit Sub
        End If

        Dim Now_Inizio As Date = Now
        MessagingSystem.StoreMultiLineInfoText(vbNewLine & vbNewLine & "Task started " & Now_Inizio.ToLongDateString & " " & Now_Inizio.ToLongTimeString)

        ' In dump mode the writer is started on NameFileDump, handed to the task and ended after it.
        If UploadProcessProperties.DumpFileMode = True Then
            Dim BufferedTextWriter As BufferedTextWriter

            ' This local variable hides the task's own InformationAboutFile inside this block. It
            ' only carries the dump file type and the name of the file to write.
            Dim InformationAboutFile As New InformationAboutFile
            With InformationAboutFile
                .TypeOfFile = TypeOfFile.ReportingDumpFile
                .NameOfAssociatedFile_InformationAboutFile = UploadProcessProperties.NameFileDump
            End With
            BufferedTextWriter = New BufferedTextWriter
            With BufferedTextWriter
                ' The writer is started on NameFileDump before the task runs, so every create,
                ' drop, insert and join command of the run goes to that one file.
                .StartBufferedTextWriter(MessagingSystem, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
            End With
            ' The writer keeps the script in its buffer until it is ended, also when the task fails.
            Try
                EseguiLoadTask(MessagingSystem, True, BufferedTextWriter)
            Finally
                BufferedTextWriter.EndBufferedTextWriter(MessagingSystem)
            End Try
        Else
            ' Without dump mode no writer is created, and the commands run directly on the
            ' connections.
            EseguiLoadTask(MessagingSystem, False, Nothing)
        End If


        Dim Now_Fine As Date = Now
        ' Unlike the start message, the finish message is also appended to the scheduler log file.
        MessagingSystem.StoreMultiLineInfoText_AppendingToFile(vbNewLine & vbNewLine & "Task finished " & Now_Fine.ToLongDateString & " " & Now_Fine.ToLongTimeString & _
                                        " Elapsed " & ElapsedDa(Now_Inizio, Now_Fine), VariabiliGlobali.G_ProgramInformation.LogFileScheduler, VariabiliGlobali.G_ProgramInformation.LogFileEnabled)
    End Sub


    ''' <summary>
    ''' Returns True once the drops are done. Outside dump mode it first checks the join target,
    ''' when the join is run, and the uploaded tables, when tables are uploaded. In dump mode the
    ''' existence checks are skipped, so the dump can still be produced, but
    ''' DropExistingTablesToDrop always runs.
    ''' </summary>
    Public Function CheckPreliminari_DropPreliminari(ByVal MessagingSystem As MessagingSystem, ByVal ListaTabellePreesistentiSuServer As Dictionary(Of String, Boolean), ByVal DumpFileMode As Boolean, ByVal BufferedTextWriter As BufferedTextWriter) As Boolean
        If DumpFileMode = False Then ' altrimenti stop solo se nel caso non voglio scrivere anche nel file, ma comunque con ingresso
            If UploadProcessProperties.RunTheJoin = True Then
                If Me.CheckEsistenzaTableTarget(MessagingSystem, ListaTabellePreesistentiSuServer, UploadProcessProperties.JoinTableName) = False Then
                    Return False
                End If
            End If
            If UploadProcessProperties.UploadTables = True Then
                If Me.CheckEsistenzaTablesNonDropOSkip(MessagingSystem, ListaTabellePreesistentiSuServer) = False Then
                    Return False
                End If
            End If
        End If
        ' The drops run with CloseConnection False, so the target stays open for the creates and
        ' inserts that follow.
        Me.DropExistingTablesToDrop(MessagingSystem, UploadProcessProperties.JoinTableName, ListaTabellePreesistentiSuServer, Me.DBConnection, False, DumpFileMode, BufferedTextWriter)
        Return True
    End Function

    ''' <summary>
    ''' Decides whether the target table for one object must be created. With a table list, a table
    ''' that does not exist is always created. For an existing one the answer depends on
    ''' ActionIfTableExists, and any value not listed below, such as AccodaSovrapponendo, reaches
    ''' the end of the function and returns False. Without a list, the answer is True only in dump
    ''' mode.
    ''' </summary>
    Public Function TableCreationToBeDone(ByVal DBObject_QueryResult As DBObject_QueryResult, ByVal ListaTabellePreesistentiSuServer As Dictionary(Of String, Boolean), ByVal DumpFileMode As Boolean) As Boolean
        With DBObject_QueryResult
            If .VirtualDBObjectProperties.CreateTableOnTarget = False Then
                Return False
            End If
            ' A Nothing list with DumpFileMode False skips the inner Return and ends the function,
            ' so the answer is False.
            If ListaTabellePreesistentiSuServer Is Nothing Then ' caso che io non sto eseguendo le check preliminari poichè produco un dump
                If DumpFileMode = True Then
                    Return True ' drop fittizio , create eseguibili
                End If
            Else
                ' The lookup uses Name_DBObject, the same key the table list was filled with.
                If ListaTabellePreesistentiSuServer.ContainsKey(.Name_DBObject) = True Then ' commento msg relativo alle gestioni particolari della tabella preesistente
                    Select Case .VirtualDBObjectProperties.ActionIfTableExists
                        Case PublicEnumerations.ActionIfTableExists.DropTable
                            ' Case drop table, drop tables were check and verified to be done before connecting
                            Return True
                        ' A truncated table keeps its structure, so no create command is needed,
                        ' and DataInsertToBeDone still fills it.
                        Case PublicEnumerations.ActionIfTableExists.TruncateTable
                            Return False
                        ' The structure is created even though DataInsertToBeDone returns False
                        ' for this value, so the table is created but not filled.
                        Case PublicEnumerations.ActionIfTableExists.DoNotChangeExistingTableStructure_Value
                            Return True
                        Case PublicEnumerations.ActionIfTableExists.DoNotTouchTable
                            ' Outside dump mode the table is left alone. In dump mode the create
                            ' is still written, so the script shows every table.
                            If DumpFileMode = False Then Return False Else Return True 'altrimenti non posso visionare dump file
                    End Select
                Else
                    ' Se non esisteva la tabella comunque faccio tutto : create e insert
                    Return True
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' For an existing table, DropTable, TruncateTable and AccodaSovrapponendo (the default: the
    ''' rows are appended to the table as it is) get data, DoNotChangeExistingTableStructure_Value
    ''' does not, and DoNotTouchTable does only in dump mode. A table that does not exist gets data whenever InsertDataIntoTable is set.
    ''' </summary>
    Public Function DataInsertToBeDone(ByVal DBObject_QueryResult As DBObject_QueryResult, ByVal ListaTabellePreesistentiSuServer As Dictionary(Of String, Boolean), ByVal DumpFileMode As Boolean) As Boolean
        ' Caso che io non sto eseguendo le check preliminari poichè produco un dump
        With DBObject_QueryResult
            ' An object with InsertDataIntoTable off is never filled, whatever the state of its
            ' table.
            If .VirtualDBObjectProperties.InsertDataIntoTable = False Then
                Return False
            End If
            ' A Nothing list with DumpFileMode False skips the inner Return and ends the function,
            ' so the answer is False.
            If ListaTabellePreesistentiSuServer Is Nothing Then
                If DumpFileMode = True Then
                    Return True ' drop fittizio , create eseguibili
                End If
            Else
                If ListaTabellePreesistentiSuServer.ContainsKey(.Name_DBObject) = True Then
                    Select Case .VirtualDBObjectProperties.ActionIfTableExists
                        Case PublicEnumerations.ActionIfTableExists.DoNotChangeExistingTableStructure_Value
                            Return False
                        Case PublicEnumerations.ActionIfTableExists.DropTable, PublicEnumerations.ActionIfTableExists.TruncateTable, PublicEnumerations.ActionIfTableExists.AccodaSovrapponendo
                            Return True
                        Case PublicEnumerations.ActionIfTableExists.DoNotTouchTable
                            ' Same rule as in TableCreationToBeDone, so in dump mode an untouched
                            ' table still gets its insert commands in the script.
                            If DumpFileMode = False Then Return False Else Return True ' altrimenti non posso visionare dump file
                    End Select
                Else
                    Return True
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Only the join target is checked, against the run-wide ActionIfTableExists rather than a
    ''' per-table setting. Throws when the table exists and that setting is DoNotTouchTable or
    ''' StopAndWarn ("Stop Process" in the wizard). Otherwise returns True.
    ''' </summary>
    Private Function CheckEsistenzaTableTarget(ByVal MessagingSystem As MessagingSystem, ByVal ListaTabellePreesistentiSuServer As Dictionary(Of String, Boolean), ByVal NomeNewTable As String) As Boolean
        ' The join target is looked up by the plain NomeNewTable name.
        If ListaTabellePreesistentiSuServer.ContainsKey(NomeNewTable) = True Then
            If UploadProcessProperties.ActionIfTableExists = PublicEnumerations.ActionIfTableExists.DoNotTouchTable OrElse UploadProcessProperties.ActionIfTableExists = PublicEnumerations.ActionIfTableExists.StopAndWarn Then
                Dim MessaggioStop As String = vbNewLine & "Target table " & NomeNewTable & " already exists. Set ""Drop existing table"" on the current panel to remove it"
                Throw New Exception(MessaggioStop)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Goes through the objects of the join path that are created or filled, and throws on the
    ''' first whose table already exists with DoNotTouchTable. Every other case returns True. Values
    ''' not listed in the Select, such as AccodaSovrapponendo, pass without error.
    ''' </summary>
    Private Function CheckEsistenzaTablesNonDropOSkip(ByVal MessagingSystem As MessagingSystem, ByVal ListaTabellePreesistentiSuServer As Dictionary(Of String, Boolean)) As Boolean

        With QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
            For Each DBObj_QueryResult As DBObject_QueryResult In .DBObjectsInPath.OrderedSequence
                With DBObj_QueryResult
                    If .VirtualDBObjectProperties.CreateTableOnTarget = False AndAlso .VirtualDBObjectProperties.InsertDataIntoTable = False Then
                        Continue For
                    End If
                    ' The lookup uses Name_DBObject, while the error message shows
                    ' NameSchemaObject.
                    If ListaTabellePreesistentiSuServer.ContainsKey(.Name_DBObject) = True Then ' commento msg relativo alle gestioni particolari della tabella preesistente
                        Select Case .VirtualDBObjectProperties.ActionIfTableExists

                            Case PublicEnumerations.ActionIfTableExists.DropTable, PublicEnumerations.ActionIfTableExists.TruncateTable, PublicEnumerations.ActionIfTableExists.DoNotChangeExistingTableStructure_Value
                                ' Case drop table, drop tables were check and verified to be done before connecting
                            Case PublicEnumerations.ActionIfTableExists.DoNotTouchTable
                                ' The message tells the user which per-table setting to change so
                                ' that the next run can go ahead.
                                Dim MessaggioStop As String = vbNewLine & "Table " & .NameSchemaObject & " already exists. You may want to change ""Table Setup"" to drop it ( Tables > Table Setup, for each table ) "
                                Throw New Exception(MessaggioStop)

                        End Select
                    Else
                        ' Se non esisteva la tabella comunque faccio tutto : create e insert
                    End If
                End With
            Next
        End With
        Return True
    End Function
    ''' <summary>
    ''' The join target is dropped only when the join is run, it exists and the run-wide action is
    ''' DropTable. Each object of the path whose table exists with DropTable is dropped by its
    ''' NameSchemaObject. Unlike the checks, this loop does not skip objects that are neither
    ''' created nor filled.
    ''' </summary>
    Private Sub DropExistingTablesToDrop(ByVal MessagingSystem As MessagingSystem, ByVal NomeNewTable As String, ByVal ListaTabellePreesistentiSuServer As Dictionary(Of String, Boolean), ByVal ConnessioneServer As DBConnection, ByVal CloseConnection As Boolean, ByVal DumpFileMode As Boolean, ByVal BufferedTextWriter As BufferedTextWriter)

        If UploadProcessProperties.RunTheJoin = True Then
            If ListaTabellePreesistentiSuServer.ContainsKey(NomeNewTable) = True Then
                If UploadProcessProperties.ActionIfTableExists = PublicEnumerations.ActionIfTableExists.DropTable Then
                    ' CloseConnection and DumpFileMode are passed through, so in dump mode
                    ' DropDBTable receives the writer along with the flag.
                    ConnessioneServer.DropDBTable(MessagingSystem, NomeNewTable, CloseConnection, DumpFileMode, BufferedTextWriter)
                End If
            End If
        End If
        If UploadProcessProperties.UploadTables = True Then
            If QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath IsNot Nothing Then
                With QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
                    For Each DBObj_QueryResult As DBObject_QueryResult In .DBObjectsInPath.OrderedSequence
                        With DBObj_QueryResult
                            If ListaTabellePreesistentiSuServer.ContainsKey(.Name_DBObject) = True Then ' commento msg relativo alle gestioni particolari della tabella preesistente
                                Select Case .VirtualDBObjectProperties.ActionIfTableExists
                                    Case PublicEnumerations.ActionIfTableExists.DropTable
                                        ' The drop is announced before it runs, so a failure in
                                        ' DropDBTable follows the name of the table it was working
                                        ' on.
                                        MessagingSystem.StoreMultiLineInfoText(vbNewLine & "Dropping table " & DBObj_QueryResult.NameSchemaObject)
                                        ConnessioneServer.DropDBTable(MessagingSystem, DBObj_QueryResult.NameSchemaObject, CloseConnection, DumpFileMode, BufferedTextWriter)
                                    ' These tables are kept. TruncateTable and
                                    ' DoNotChangeExistingTableStructure_Value are handled later by
                                    ' the create and insert decisions.
                                    Case PublicEnumerations.ActionIfTableExists.TruncateTable, PublicEnumerations.ActionIfTableExists.DoNotChangeExistingTableStructure_Value
                                        ' Case drop table, drop tables were check and verified to be done before connecting
                                    Case PublicEnumerations.ActionIfTableExists.DoNotTouchTable
                                        ' Outside dump mode an untouched existing table asks the
                                        ' messaging loop to abort. In dump mode nothing is done,
                                        ' so the rest of the script can still be written.
                                        If DumpFileMode = False Then ' altrimenti non posso neanche segnalare l'eccezione se non bloccando i ddl di esecuzione dump
                                            MessagingSystem.RequestMessagingLoopAbort()
                                        End If
                                End Select
                            Else
                                ' Se non esisteva la tabella comunque faccio tutto : create e insert
                            End If
                        End With
                    Next
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Logs which source and target are used, with the extraction query text, then hands the copy
    ''' to a DBDataSourceRecordProvider. GetRecords reads the rows from the object's source and
    ''' writes them to this data source as target, or to the writer in dump mode.
    ''' </summary>
    Private Sub InsertData(ByVal MessagingSystem As MessagingSystem, ByVal DBObject_QueryResult As DBObject_QueryResult, ByVal DBFieldsUpload As List(Of DBField), ByVal DumpFileMode As Boolean, ByVal BufferedTextWriter As BufferedTextWriter)


        Dim MessaggioPreliminare As String
        If DumpFileMode = False Then
            MessaggioPreliminare = "Uploading Data Source"
        Else
            MessaggioPreliminare = "Dumping Data Source"
        End If


        MessagingSystem.StoreMultiLineInfoText(vbNewLine & vbNewLine & MessaggioPreliminare & " """ & DBObject_QueryResult.NameSchemaObject & """" & vbNewLine & _
                                               "source " & DBObject_QueryResult.DBConnectionEstrazione.KeyDBConnection & vbNewLine & _
                                               "target:" & DBConnection.KeyDBConnection & vbNewLine & vbNewLine & _
                                               "Data Source code (for extraction):" & vbNewLine & vbNewLine & _
                                               DBObject_QueryResult.VirtualDBObjectProperties.DBDataSourceRemota.DBQuery.QueryText)

        Dim DBDataSourceRecordProvider As New DBDataSourceRecordProvider()
        With DBDataSourceRecordProvider
            .WorkingMode = WorkingModeDBReader.FromDBObject
            .DBObject_QueryResult = DBObject_QueryResult
            .DBDataSourceTarget = Me
            .DBFieldsUpload = DBFieldsUpload
            ' CloseOriginConnection True asks the provider to close the source connection once it
            ' has read the rows.
            .CloseOriginConnection = True
            .DumpFileMode = DumpFileMode
            .GetRecords(MessagingSystem, BufferedTextWriter, Nothing)
        End With

    End Sub


    ''' <summary>
    ''' Drops each object of the path flagged DropTableAtEndOfTask. When JoinFallita is True,
    ''' objects flagged DoNotDropTableIfJoinFails are kept. A failing drop is logged and the loop
    ''' goes on, so one error does not keep the other tables.
    ''' </summary>
    Private Sub DropJoinTables(ByVal MessagingSystem As MessagingSystem, ByVal JoinFallita As Boolean, ByVal CloseConnection As Boolean, ByVal DumpFileMode As Boolean, ByVal BufferedTextWriter As BufferedTextWriter)
        If QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath IsNot Nothing Then
            With QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath
                For Each DBObj_QueryResult As DBObject_QueryResult In .DBObjectsInPath.OrderedSequence
                    With DBObj_QueryResult
                        If .VirtualDBObjectProperties.DropTableAtEndOfTask = True Then
                            ' With JoinFallita False the whole condition is True, so every flagged
                            ' table is dropped. With True, only tables without
                            ' DoNotDropTableIfJoinFails are dropped.
                            If JoinFallita = False OrElse (JoinFallita = True AndAlso _
                                        .VirtualDBObjectProperties.DoNotDropTableIfJoinFails = False) Then
                                Try
                                    Me.DBConnection.DropDBTable(MessagingSystem, DBObj_QueryResult.NameSchemaObject, CloseConnection, DumpFileMode, BufferedTextWriter)
                                Catch ex As Exception
                                    MessagingSystem.StoreMultilineErrorText("Error executing drop command:" & vbNewLine & ExpandException(ex))
                                End Try
                            End If
                        End If
                    End With
                Next
            End With
        End If

    End Sub


    ''' <summary>
    ''' Wraps the query text of this data source into a create-table command, using the scheme
    ''' chosen on the target connection and the table name delimited by DelimitaNome. For example,
    ''' with SelectStarToTable and query Q the result is "SELECT * INTO TABLE &lt;delimited name&gt;
    ''' FROM ( Q ) tmp". The two wrapping forms alias the subquery as tmp.
    ''' </summary>
    Public Function GeneraComandoCreazioneTableDaQuery(ByVal DBQuery As DBQuery, ByVal NomeNewTable As String) As String
        Dim OriginalQueryText As String = Me.DBQuery.QueryText
        Dim NomeTableDelimited As String = Me.DBConnection.DelimitaNome(NomeNewTable, True)
        Select Case Me.DBConnection.CreateTableFromQueryCommandScheme_User

            Case PublicEnumerations.CreateTableFromQueryCommandScheme.WithSubQueryInFromInSelectStarInto
                OriginalQueryText = "SELECT * INTO " & NomeTableDelimited & " FROM (" & vbNewLine & OriginalQueryText & vbNewLine & " ) tmp"
            Case PublicEnumerations.CreateTableFromQueryCommandScheme.SelectStarToTable
                OriginalQueryText = "SELECT * INTO TABLE " & NomeTableDelimited & " FROM (" & vbNewLine & OriginalQueryText & vbNewLine & " ) tmp"
            Case PublicEnumerations.CreateTableFromQueryCommandScheme.AsSubQueryInCreateTable
                OriginalQueryText = "CREATE TABLE " & NomeTableDelimited & " AS (" & vbNewLine & OriginalQueryText & vbNewLine & " )"
            Case PublicEnumerations.CreateTableFromQueryCommandScheme.AsQueryInBlockInCreateTable
                ' The query is appended after the name with no brackets, so it must already be in
                ' the form the target DBMS expects after CREATE TABLE name.
                OriginalQueryText = "CREATE TABLE " & NomeTableDelimited & " " & vbNewLine & OriginalQueryText
            Case PublicEnumerations.CreateTableFromQueryCommandScheme.AsQueryInInsertInto
                OriginalQueryText = "INSERT INTO " & NomeTableDelimited & vbNewLine & OriginalQueryText
            Case Else
                ' A scheme value not handled above throws instead of returning an unwrapped query.
                Throw New Exception("Unexpected event")
        End Select

        Return OriginalQueryText

    End Function
    ' Common Methods
    Private Sub JoinTables(ByVal MessagingSystem As MessagingSystem, ByVal NomeNewTable As String, ByVal CloseConnection As Boolean, ByVal DumpFileMode As Boolean, ByVal BufferedTextWriter As BufferedTextWriter)
        If DumpFileMode = False Then
            DBConnection.ReOPENConnectionSeNecessario(MessagingSystem)
            Dim QueryText As String = DBQuery.QueryText

            MessagingSystem.StoreMultiLineInfoText(vbNewLine & vbNewLine & "Creating target table """ & NomeNewTable & """ on " & _
                               DBConnection.KeyDBConnection & vbNewLine & vbNewLine & _
                                                   "Command:" & vbNewLine & vbNewLine & QueryText)
            Try
                Using CCreaTable As New System.Data.OleDb.OleDbCommand(QueryText, Me.DBConnection.OleDbConnection)
                    With CCreaTable
                        .ExecuteNonQuery()
                    End With
                    ' Clears the status line after the command ends without error.
                    MessagingSystem.StatusLineSend(String.Empty)
                End Using
            Finally
                If CloseConnection = True Then
                    Me.DBConnection.OleDbConnection.Close()
                End If
                ' The cursor is reset and pending window messages processed in the Finally block,
                ' so the user interface recovers even when the command throws.
                If Not (System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default) Then System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                System.Windows.Forms.Application.DoEvents()
            End Try
        Else

            ' Trailing semicolons and spaces are trimmed before exactly one semicolon is added.
            ' For example "SELECT 1 ;; " becomes "SELECT 1" and then "SELECT 1;", so each command
            ' in the dump ends with a single terminator.
            Dim Testo As String = DBQuery.QueryText.TrimEnd(";"c, " "c)
            Testo = Testo & ";"
            BufferedTextWriter.WriteTextPortion(vbNewLine & Testo)

        End If
    End Sub

End Class

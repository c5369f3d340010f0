' Creates, loads, restores, opens and saves a project's objects (report documents, database
' connections, data sources and load tasks) and opens the forms that edit them, with
' ProjectSettings holding the project's per-type lists of file descriptors. The "open from file"
' routines share one path: they scan the owner's owned forms for an editor already bound to the
' same file name (compared case-insensitively) and activate it. Otherwise they load the object
' through CentralizzatoreIO.LoadTorviRelObject, check its type, attach the caller's
' InformationAboutFile, call Restore with fresh runtime links, and open a non-modal editor. Saves
' go through CentralizzatoreIO.SaveMyObject, usually followed by a manager GUI refresh and a
' silent save of ProjectSettings. RelinkRelationship points deserialized relationships at the
' objects of an existing universe and counts added, broken and cut-away ones.
Option Explicit On
Option Strict On

Imports AppBasics

Public Module ProgramObjectsManagement
    Private DataPreviewerForm As DataPreviewerForm
    ''' <summary>
    ''' A single comparer instance created at module load; every caller shares it because module
    ''' fields are shared.
    ''' </summary>
    Public CLabelChart As New Comparer_LabelChart
    'Parte della generazione multi Block Reports
    'Per generare più blocchi nel report originati da una stessa linea di flusso
    'Il comparer diverge dal normale order in quanto ogni campo totale in un
    'blocco è la somma del campo totale dello stesso blocco nella pagina precedente E del campo
    'dato nel caso in questione (relativo alla riga del flusso)
    'E.g. Nr di Pesi totali del Fustino in una pagina calcolato =
    'Nr. di Pesi totali del Fustino nella pagina precedente + nr di pesi del Fustino corrente
    '(quello riferito a questa riga del Flusso origine
    'La logica Left to Right del Report delle Righe non può essere soddisfatta perché
    'Non è detto che i record che generano le pagine corrispondano ai blocchi ==> viene
    'Alterata la sequenza naturale dei record che invece non viene rispettata dalle
    'Allocazioni delle aree
    Public CCellOnBlockIdentifierPerTotali As New Comparer_CellOnBlockIdentifierPerTotali
#Region "Create New Objects"
    ''' <summary>
    ''' Wires the new document to the designer form, then gives it page and print settings that are
    ''' built around the document itself and reset to their defaults; the MessagingSystem argument
    ''' is not consulted here.
    ''' </summary>
    Public Function CreateNewReportDocument(ByVal MessagingSystem As MessagingSystem, ByVal ReportDesignerForm As ReportDesignerForm) As ReportDocument
        Dim ReportDocument As New ReportDocument
        With ReportDocument
             .ReportDesignerForm = ReportDesignerForm
            'Will be overille by a Save Ok
            .ReportPageSettings = New ReportPageSettings(ReportDocument)
            .ReportPageSettings.SettaReportPageSettingsDefault
            .ReportPrintSettings = New ReportPrintSettings(ReportDocument)
            .ReportPrintSettings.SettaReportPrintSettingsDefault
        End With
        Return ReportDocument
    End Function
    ''' <summary>
    ''' Same construction as CreateNewReportDocument, except the document is flagged as a background
    ''' document and its change notification is routed to the given BackgroundDocumentsForm.
    ''' </summary>
    Public Function CreateNewBackgroundDocument(ByVal MessagingSystem As MessagingSystem, _
                                                ByVal ReportDesignerForm As ReportDesignerForm, _
                                                ByVal BackgroundDocumentsForm As BackgroundDocumentsForm) As ReportDocument
        Dim ReportDocument As New ReportDocument
        With ReportDocument
            .BackgroundDocumentMode = True
            .ReportDesignerForm = ReportDesignerForm
            ' AddressOf on an instance method binds the delegate to this particular form instance,
            ' so the document keeps a reference to that form for as long as it holds the handler.
            .BackgroundDocumentChanged = New EventHandler(AddressOf BackgroundDocumentsForm.BackgroundDocumentChanged)
            'Will be overilled by a Save Ok
            .ReportPageSettings = New ReportPageSettings(ReportDocument)
            .ReportPageSettings.SettaReportPageSettingsDefault
            .ReportPrintSettings = New ReportPrintSettings(ReportDocument)
            .ReportPrintSettings.SettaReportPrintSettingsDefault
        End With
        Return ReportDocument
    End Function
#End Region
#Region "Restore Relationship"
    ''' <summary>
    ''' Four cases, chosen by whether the PK-side and FK-side objects exist by key in the existing
    ''' universe: both present relinks and possibly adds, only one present appends a Broken line and
    ''' flags TrovataBroken, neither present only increments NumberOfCutAway. TrovataBroken is only
    ''' ever set to True and the counters only grow, so a caller looping over many relationships
    ''' must initialise them once beforehand. Example: one good, one missing only its PK object, one
    ''' missing both gives NumberOfAdded +1, TrovataBroken True, NumberOfCutAway +1.
    ''' </summary>
    Public Sub RelinkRelationship(ByVal MessagingSystem As MessagingSystem, ByVal DBRelationship As DBRelationship, _
                                  ByVal ExistingUniverseOfDBItems As UniverseOfDBItems, _
                                  ByRef TrovataBroken As Boolean, _
                                  ByRef ListaFiltrataDBRelationships As DictionaryX(Of String, DBRelationship), _
                                  ByVal SbInfoAdded As System.Text.StringBuilder, ByVal SbInfoBroken As System.Text.StringBuilder, _
                                  ByRef NumberOfCutAway As Integer, ByRef NumberOfAdded As Integer)

        With ExistingUniverseOfDBItems
            ' The lookup key comes from the relationship's own deserialized objects, and it is
            ' matched against the universe that is currently loaded.
            If .DBObjects.ContainsKey(DBRelationship.DBFieldPK.DBObject.KeyDBObject) AndAlso _
               .DBObjects.ContainsKey(DBRelationship.DBFieldFK.DBObject.KeyDBObject) Then 'E' corretta

                ' The object reference is replaced before the field lookup on the next line, so
                ' that lookup searches the universe's object rather than the stale deserialized
                ' copy.
                DBRelationship.DBFieldPK.DBObject = .DBObjects(DBRelationship.DBFieldPK.DBObject.KeyDBObject)
                ' The field is found by its name inside the new object's field list; a name that
                ' no longer exists there fails inside ListaKey_Oggetti.
                DBRelationship.DBFieldPK = DBRelationship.DBFieldPK.DBObject.DBFields.ListaKey_Oggetti(DBRelationship.DBFieldPK.NameInObjectFieldList_DBField)

                ' Same two-step relink for the FK side: object first, then field by name.
                DBRelationship.DBFieldFK.DBObject = .DBObjects(DBRelationship.DBFieldFK.DBObject.KeyDBObject)
                ' After this line both endpoint fields belong to objects owned by
                ' ExistingUniverseOfDBItems.
                DBRelationship.DBFieldFK = DBRelationship.DBFieldFK.DBObject.DBFields.ListaKey_Oggetti(DBRelationship.DBFieldFK.NameInObjectFieldList_DBField)

                '******************************************************
                '18-05-2008
                'Agganciare la espressione utente direttamente a like
                'la final expression
                If Not ListaFiltrataDBRelationships.ContainsKey(DBRelationship.KeyDBRelationship) Then
                    'Scarto presenti
                    ListaFiltrataDBRelationships.Add(DBRelationship.KeyDBRelationship, DBRelationship)
                    ' Only relationships added for the first time get UserExpression overwritten
                    ' with FinalExpression; a relationship whose key is already in the list keeps
                    ' its values and is not counted again.
                    DBRelationship.UserExpression = DBRelationship.FinalExpression()
                    ' SbInfoAdded accumulates one line per added relationship, each starting with
                    ' a CRLF.
                    SbInfoAdded.Append(vbCrLf & "Added: " & DBRelationship.RappresentazioneDBRelationship)
                    ' NumberOfAdded counts only relationships that were actually added, so
                    ' duplicates by key leave it unchanged.
                    NumberOfAdded += 1
                End If
                'Fine modifica
                '*******************************************************

            ElseIf Not .DBObjects.ContainsKey(DBRelationship.DBFieldPK.DBObject.KeyDBObject) AndAlso _
                    .DBObjects.ContainsKey(DBRelationship.DBFieldFK.DBObject.KeyDBObject) Then 'Qui è errata
                ' For a PK-side break, the missing object key is written just before the
                ' relationship's representation.
                SbInfoBroken.Append(vbCrLf & "Broken on PK: " & DBRelationship.DBFieldPK.DBObject.KeyDBObject & DBRelationship.RappresentazioneDBRelationship)
                ' The flag is left set for the caller; nothing in this routine clears it.
                TrovataBroken = True

            ElseIf (.DBObjects.ContainsKey(DBRelationship.DBFieldPK.DBObject.KeyDBObject) AndAlso _
                    Not .DBObjects.ContainsKey(DBRelationship.DBFieldFK.DBObject.KeyDBObject)) Then 'Qui è errata
                ' For an FK-side break, only the representation is written, without the missing
                ' key.
                SbInfoBroken.Append(vbCrLf & "Broken on FK: " & DBRelationship.RappresentazioneDBRelationship)
                ' Relationships where both objects are absent do not reach this branch: they are
                ' counted as cut away and set no flag.
                TrovataBroken = True
            ElseIf Not .DBObjects.ContainsKey(DBRelationship.DBFieldPK.DBObject.KeyDBObject) AndAlso _
                    Not .DBObjects.ContainsKey(DBRelationship.DBFieldFK.DBObject.KeyDBObject) Then
                '15062006
                NumberOfCutAway += 1
            End If
        End With
    End Sub
#End Region
#Region "DBConnection"
    ''' <summary>
    ''' Marks the connection changed, makes sure file-based connections have a file name, then
    ''' connects, captures the key and OLE DB data types, builds the summary, gives the connection a
    ''' fresh descriptor, saves it, adds it to the connections tree and saves the project.
    ''' </summary>
    Public Sub SaveDBConnectionFirstTime_GUIUpdate_Save(ByVal MessagingSystem As MessagingSystem, ByVal DBConnection As DBConnection, ByVal ProjectSettings As ProjectSettings)
        'Ask for connection and Populate DBObjects, Save It
        DBConnection.StatusChanged = True
        With DBConnection
            ' Only the dBase variants and MSExcel92 need a file name up front; every other
            ' connection type falls through to Case Else and skips the prompt.
            Select Case .TypeOfConnection_UserChoice
                Case PublicEnumerations.TypeOfConnection.dBase _
                    , PublicEnumerations.TypeOfConnection.dBase3 _
                    , PublicEnumerations.TypeOfConnection.dBase4 _
                    , PublicEnumerations.TypeOfConnection.dBase5 _
                    , PublicEnumerations.TypeOfConnection.MSExcel92
                    ' The prompt appears when the name is Nothing or only whitespace.
                    If .InformationAboutFileDatabase.NameOfAssociatedFile_InformationAboutFile Is Nothing OrElse _
                    .InformationAboutFileDatabase.NameOfAssociatedFile_InformationAboutFile.Trim = String.Empty Then
                        'Chiedi pure il nome file
                        .RichiediNomeFileDatabaseDaAprire(MessagingSystem)
                        ' Only a Nothing name aborts after the prompt; a blank string returned by
                        ' the prompt lets the method carry on and try to connect.
                        If .InformationAboutFileDatabase.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
                    End If
                ' Intentionally empty, so server-type connections go straight to connecting.
                Case Else
            End Select

            ' The Finally block clears the status line on normal exit, on the early Exit Sub and
            ' when an exception propagates; exceptions are not caught here.
            Try
                ' The status line shows the connection key while the connect and the type
                ' discovery run.
                MessagingSystem.StatusLineSend("Connecting " & .KeyDBConnection)
                'Perforza dovà trovarsi the valid informations required
                .ConnettiADatabase(MessagingSystem, ProjectSettings, False)
                ' Key and data-type discovery need the open connection, so they must follow
                ' ConnettiADatabase.
                .KeyAndOLEDBDataTypesOnFirstConnection(MessagingSystem)
                .GeneraSintesiDatiConnessione()
                'Give connection informationAboutFile values for StartPath
                .InformationAboutFile = New InformationAboutFile
                With .InformationAboutFile
                    .TypeOfFile = PublicEnumerations.TypeOfFile.DBConnection
                End With

                'Primo salvataggio connection puro
                If CentralizzatoreIO.SaveMyObject(MessagingSystem, PublicEnumerations.SaveType.ToDisk, False, DBConnection, DBConnection.InformationAboutFile, True, Nothing, Nothing) Then
                    'tree addition
                    ProjectSettings.Manager_DBCONNECTIONS.AddInformationAboutFile_GUIUpdate(MessagingSystem, DBConnection.InformationAboutFile)
                    ' If the save fails, this whole block is skipped and the project settings are
                    ' still saved below; if the save succeeds but leaves no file name, the method
                    ' leaves without saving the project.
                    If .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
                End If
                'Catalog dettaglio DBOBJECTS per Server di Microsoft.
                'Non salvo, evito A.V.
                ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)


            Finally
                'Clear Messaging status line
                MessagingSystem.ClearStatusMessage()
            End Try
        End With
    End Sub


    ''' <summary>
    ''' Reuses an open explorer for the same connection file if there is one; otherwise loads the
    ''' connection from the file, restores it and opens a new explorer through EsploraDatabase.
    ''' </summary>
    Public Sub ExploreDatabaseDaInformazioniFile(ByVal MessagingSystem As MessagingSystem, _
                                                  ByVal ProjectSettings As ProjectSettings, _
                                                  ByVal InformationAboutFile As InformationAboutFile, _
                                                  ByVal OwnerForm As Form _
                                                 )
        'Cerca Di copiare roba dalla finestra originale
        Dim DBConnection As DBConnection
        For Each ChildForm As Form In OwnerForm.OwnedForms
            If TypeOf ChildForm Is DBExplorerForm Then
                Dim ExpDBExplorerForm As DBExplorerForm = DirectCast(ChildForm, DBExplorerForm)
                ' Compared with the invariant culture and ignoring case, so two paths that differ
                ' only in letter case count as the same file.
                If StringComparer.InvariantCultureIgnoreCase.Compare(ExpDBExplorerForm.ExtractionInfo.DBConnection.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) = 0 Then
                    'Trovata
                    ExpDBExplorerForm.Activate()
                    ' Lets the activated window process its messages before the routine returns.
                    Application.DoEvents()
                    Exit Sub
                End If
            End If
        Next
        Dim oggetto As Object = Nothing
        ' A failed load leaves silently; any reporting is left to CentralizzatoreIO.
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystem, InformationAboutFile, oggetto) Then Exit Sub
        ' A loaded object of any other type raises an exception that names both the actual and the
        ' expected type.
        If Not TypeOf oggetto Is DBConnection Then
            Throw New Exception("Unexpected type: " & oggetto.GetType.FullName & " (" & _
            GetType(DBConnection).FullName & " was expected) ")
        End If
        'Ok è veramente un TorviRelObject
        DBConnection = DirectCast(oggetto, DBConnection)
        'Assegnazione diretta informationAboutFile
        With DBConnection
            ' The caller's descriptor replaces the deserialized one before Restore runs, so
            ' Restore already sees the live file information.
            .InformationAboutFile = InformationAboutFile
            ' Each restore gets newly created runtime links.
            .Restore(MessagingSystem, New RuntimeLinks_DBConnection)
        End With
        ' Explores the restored connection in a new window owned by the caller's form.
        EsploraDatabase(MessagingSystem, DBConnection, ProjectSettings, OwnerForm)
    End Sub

    ''' <summary>
    ''' Opens the connection, then shows a non-modal explorer built on a new ExtractionInfo for it;
    ''' the routine returns while the explorer stays open.
    ''' </summary>
    Public Sub EsploraDatabase(ByVal MessagingSystem As MessagingSystem, _
                                ByVal DBConnection As DBConnection, _
                                ByVal ProjectSettings As ProjectSettings, _
                                ByVal OwnerForm As Form _
                                )
        With DBConnection
            'Senza far tanti casini apri il database e la Connection
            .ConnettiADatabase(MessagingSystem, ProjectSettings, True)
            Dim NewExplorer As New ReportingEngine.DBExplorerForm
            With NewExplorer
                .ExtractionInfo = New ExtractionInfo(DBConnection)
                .ProjectSettings = ProjectSettings
                .Owner = OwnerForm
                ' Sizes the explorer against its owner using the factors 0.95 and 0.9.
                FormProcedures.PiuPiccoloRispettoOwner(NewExplorer, 0.95, 0.9)
                .Show()
                Application.DoEvents()
            End With
        End With
    End Sub
#End Region
#Region "DBLoadTask Support"
    ''' <summary>
    ''' Opens the connection, writes it to disk, refreshes the connections manager, saves the
    ''' project silently, and returns a new load task built on the connection.
    ''' </summary>
    Public Function CreaNewDBLoadTaskDaConnessione(ByVal MessagingSystem As MessagingSystem, _
                                                   ByVal DBConnection As DBConnection, _
                                                   ByVal ProjectSettings As ProjectSettings) As DBLoadTask
        With DBConnection
            'Senza far tanti casini apri il database e la Connection
            .ConnettiADatabase(MessagingSystem, ProjectSettings, True)

            'Primo salvataggio connection puro
            CentralizzatoreIO.SaveMyObject(MessagingSystem, PublicEnumerations.SaveType.ToDisk, False, DBConnection, DBConnection.InformationAboutFile, False, Nothing, Nothing)

            ' The manager GUI is refreshed whatever the save returned, because the save result is
            ' not checked.
            ProjectSettings.Manager_DBCONNECTIONS.GUIUpdate()
            ' The project is saved silently; unlike the data source variant below, this path does
            ' not first check that the connection has a descriptor.
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)

            'Finche la expression che leva le tabelle di sistema e
            'un male's'ho fatta - provede: Non è il momento
            'Crea nuova DBLoadTask ra returna


        End With
        ' The load task is created after the connection is open and saved, so it receives a
        ' connected object.
        Return New DBLoadTask(MessagingSystem, DBConnection)
    End Function
    ''' <summary>
    ''' Same reuse-or-load path as the other "open from file" routines, ending in the load task
    ''' wizard.
    ''' </summary>
    Public Sub EditLoadTaskDaInformazioniFile(ByVal MessagingSystem As MessagingSystem, _
                                                  ByVal ProjectSettings As ProjectSettings, _
                                                  ByVal InformationAboutFile As InformationAboutFile, _
                                                  ByVal OwnerForm As Form _
                                                 )
        Dim dbloadtask As DBLoadTask
        'Cerca Di copiare roba dalla finestra originale
        For Each ChildForm As Form In OwnerForm.OwnedForms
            If TypeOf ChildForm Is LoadTaskBuilderWizardForm Then
                Dim LTWizard As LoadTaskBuilderWizardForm = DirectCast(ChildForm, LoadTaskBuilderWizardForm)
                ' An existing wizard matches on its load task's file name, ignoring case.
                If StringComparer.InvariantCultureIgnoreCase.Compare(LTWizard.DBLoadTask.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) = 0 Then
                    'Trovata
                    LTWizard.Activate()
                    Application.DoEvents()
                    Exit Sub
                End If
            End If
        Next
        Dim oggetto As Object = Nothing
        ' A failed load leaves without opening anything.
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystem, InformationAboutFile, oggetto) Then Exit Sub
        ' Anything other than a DBLoadTask raises an exception naming both types.
        If Not TypeOf oggetto Is DBLoadTask Then
            Throw New Exception("Unexpected type: " & oggetto.GetType.FullName & " (" & _
            GetType(DBLoadTask).FullName & " was expected) ")
        End If
        'Ok è veramente un TorviRelObject
        dbloadtask = DirectCast(oggetto, DBLoadTask)
        'Assegnazione diretta informationAboutFile
        With dbloadtask
            ' The caller's descriptor is attached before Restore.
            .InformationAboutFile = InformationAboutFile
            ' The load task is restored with data source runtime links whose two arguments are
            ' both Nothing.
            .Restore(MessagingSystem, New RuntimeLinks_DBDataSource(Nothing, Nothing))
        End With
        ' Opens the restored load task in a new maximized wizard.
        OpenLoadTaskInWizard(MessagingSystem, dbloadtask, ProjectSettings, OwnerForm)
    End Sub
#End Region
#Region "DBDATASOURCE Support"
    ''' <summary>
    ''' Opens the connection, saves it only if it already has a descriptor, then builds a data
    ''' source on it and, when FillDBStructure is True, extracts the database structure straight
    ''' away.
    ''' </summary>
    Public Function CreaNewDBDataSourceDaConnessione(ByVal MessagingSystem As MessagingSystem, _
                                                   ByVal DBConnection As DBConnection, _
                                                   ByVal ProjectSettings As ProjectSettings, _
                                                   ByVal FillDBStructure As Boolean, _
                                                   ByVal ExtractAndAttachDBRelationship As Boolean) As DBDataSource
        With DBConnection
            'Senza far tanti casini apri il database e la Connection
            .ConnettiADatabase(MessagingSystem, ProjectSettings, True)

            'Primo salvataggio connection puro
            If Not .InformationAboutFile Is Nothing Then
                CentralizzatoreIO.SaveMyObject(MessagingSystem, PublicEnumerations.SaveType.ToDisk, False, DBConnection, DBConnection.InformationAboutFile, False, Nothing, Nothing)
                ProjectSettings.Manager_DBCONNECTIONS.GUIUpdate()
                ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)
            End If

            'Finche la expression che leva le tabelle di sistema e
            'un male's'ho fatta - provede: Non è il momento
            'Crea nuova DBDataSource ra returna
        End With

        Dim DBDataSource = New DBDataSource(MessagingSystem, DBConnection)
        If FillDBStructure Then
            ' The extraction info is built from the data source's own connection, which is the
            ' connection passed in.
            DBDataSource.ExtractionInfo = New ExtractionInfo(DBDataSource.DBConnection)
            Dim DBE As New DBExtractor(DBDataSource.ExtractionInfo)
            ' ExtractAndAttachDBRelationship is handed straight to the extractor to decide whether
            ' relationships are extracted as well.
            DBE.FillDBStructureUpdatingExistingUniverse(MessagingSystem, ExtractAndAttachDBRelationship, Nothing)
        End If
        Return DBDataSource
    End Function

    ''' <summary>
    ''' Restores the data source, refuses to continue when it has no query text, builds its result
    ''' object if needed, and shows a query preview titled "Datasource".
    ''' </summary>
    Public Sub OpenDBDataSourceInManager(ByVal MessagingSystem As MessagingSystem, _
                                         ByVal DBDataSource As ReportingEngine.DBDataSource, _
                                         ByVal ProjectSettings As ReportingEngine.ProjectSettings, _
                                         ByVal OwnerForm As System.Windows.Forms.Form)
        With DBDataSource
            ' Restore has to run before the query text is read, because the runtime links are set
            ' up here.
            .Restore(MessagingSystem, New RuntimeLinks_DBDataSource(Nothing, Nothing))
            ' The text is trimmed, so a query of only whitespace counts as not set.
            If DBDataSource.DBQuery.QueryText.ToString.Trim = String.Empty Then
                ' The reason goes to the messaging system, and no window is opened.
                MessagingSystem.StoreMultiLineInfoText("Data source has not been completed by User and query text not set")
                Exit Sub
            End If
        End With
        ' May create the resulting object and its fields; when it ends as Nothing, the user sees a
        ' message box instead of a preview.
        DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystem)
        If DBDataSource.DBObjectResultingFromQueryOrETL Is Nothing Then
            MsgBox("This datasource provides no data", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' The preview is reached only when there is query text and a resulting object.
        Call QueryAndShowPreview(MessagingSystem, ProjectSettings, DBDataSource, "Datasource")
    End Sub
    ''' <summary>
    ''' Shows the wizard first, then starts its steps from the highest step already begun, storing
    ''' the returned step back. When ApriAlmenoAlivelloDato is True and LivelloDato is beyond that
    ''' step, it tries to open LivelloDato and stores that result as well. Example: step 2,
    ''' LivelloDato 4 and True attempt level 4; LivelloDato 1 does nothing.
    ''' </summary>
    Public Function OpenDBDataSourceWizard_RestoreDBDataSource(ByVal MessagingSystem As MessagingSystem, _
                                                         ByVal DBDataSource As DBDataSource, _
                                                         ByVal ProjectSettings As ProjectSettings, _
                                                         ByVal OwnerForm As Form, _
                                                         ByVal ApriAlmenoAlivelloDato As Boolean, ByVal LivelloDato As Integer, _
                                                         ByVal EmbeddedEditing As Boolean _
                                                         ) As DBDataSourceWizardForm
        With DBDataSource
            Dim DbDataSourceWizardForm As New DBDataSourceWizardForm
            DbDataSourceWizardForm.ProjectSettings = ProjectSettings
            DbDataSourceWizardForm.DBDataSource = DBDataSource
            DbDataSourceWizardForm.EmbeddedEditing = EmbeddedEditing
            DbDataSourceWizardForm.Owner = OwnerForm
            DbDataSourceWizardForm.WindowState = FormWindowState.Maximized
            ' Show is non-modal, and DoEvents lets the form paint before the wizard steps start on
            ' it.
            DbDataSourceWizardForm.Show()
            Application.DoEvents()
            'Tutto ok
            .QueryBuildingInfo.MaxWizardStepIniziato = .FunzionalitaWizard.AvviaWizardSteps(.QueryBuildingInfo.MaxWizardStepIniziato, True, .StatusChanged)
            ' Both conditions are needed: the flag alone with a lower or equal level never moves
            ' the wizard backwards.
            If ApriAlmenoAlivelloDato AndAlso LivelloDato > .QueryBuildingInfo.MaxWizardStepIniziato Then
                .QueryBuildingInfo.MaxWizardStepIniziato = .FunzionalitaWizard.TentaAttivazioneLivelloVisibile(.QueryBuildingInfo.MaxWizardStepIniziato, LivelloDato, .StatusChanged)
            End If
            ' Returns the open wizard; some callers ignore it.
            Return DbDataSourceWizardForm
        End With
    End Function
    ''' <summary>
    ''' Same sequence as the data source wizard without the level jump: show maximized, pump
    ''' messages, then start the steps from the recorded maximum.
    ''' </summary>
    Public Sub OpenLoadTaskInWizard(ByVal MessagingSystem As MessagingSystem, _
                                                ByVal DBLoadTask As DBLoadTask, _
                                                ByVal ProjectSettings As ProjectSettings, _
                                                ByVal OwnerForm As Form _
                                                )
        With DBLoadTask
            Dim dbLoadTaskWizardForm As New LoadTaskBuilderWizardForm
            dbLoadTaskWizardForm.DBLoadTask = DBLoadTask
            dbLoadTaskWizardForm.ProjectSettings = ProjectSettings
            dbLoadTaskWizardForm.Owner = OwnerForm
            dbLoadTaskWizardForm.WindowState = FormWindowState.Maximized
            dbLoadTaskWizardForm.Show()
            Application.DoEvents()
            'Tutto ok
            .QueryBuildingInfo.MaxWizardStepIniziato = .FunzionalitaWizard.AvviaWizardSteps(.QueryBuildingInfo.MaxWizardStepIniziato, True, .StatusChanged)
        End With
    End Sub

#End Region
#Region "Report Saving/Loading Support"
    ''' <summary>
    ''' A Nothing descriptor returns immediately; otherwise it activates a designer already showing
    ''' the same file, or loads, type-checks, restores and opens the report document in a new
    ''' designer.
    ''' </summary>
    Public Sub EditReportDocumentDaInformazioniFile(ByVal MessagingSystem As MessagingSystem, ByVal ProjectSettings As ProjectSettings, ByVal InformationAboutFile As InformationAboutFile, ByVal OwnerForm As Form, ByVal RemoteDesign As Boolean)
        If InformationAboutFile Is Nothing Then Exit Sub
        'Cerca Di copiare roba dalla finestra originale
        For Each ChildForm As Form In OwnerForm.OwnedForms
            If TypeOf ChildForm Is ReportDesignerForm Then
                Dim ExpReportDesigner As ReportDesignerForm = DirectCast(ChildForm, ReportDesignerForm)
                ' A designer matches when its document's file name is equal ignoring case.
                If StringComparer.InvariantCultureIgnoreCase.Compare(ExpReportDesigner.ReportDocument.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) = 0 Then
                    'Trovata
                    ExpReportDesigner.Activate()
                    Application.DoEvents()
                    Exit Sub
                End If
            End If
        Next
        'Ok lo portiamo in primo piano: carichiamolo con il metodo  SENZA OWNER
        Dim oggetto As Object = Nothing
        ' A failed load leaves with no window opened.
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystem, InformationAboutFile, oggetto) Then Exit Sub
        ' A wrong type raises an exception naming both the actual and the expected type.
        If Not TypeOf oggetto Is ReportDocument Then
            Throw New Exception("Unexpected type: " & oggetto.GetType.FullName & " (" & _
            GetType(ReportDocument).FullName & " was expected) ")
        End If
        'Ok è veramente un TorviRelObject
        Dim ReportDocument As ReportDocument
        ReportDocument = DirectCast(oggetto, ReportDocument)
        With ReportDocument
            'Assegnazione diretta informationAboutFile
            .InformationAboutFile = InformationAboutFile
        End With
        ' The restore runs after the descriptor is attached, with report runtime links built from
        ' Nothing.
        ReportDocument.Restore_ReportDocument(MessagingSystem, New RuntimeLinks_ReportDocument(Nothing))
        ' The new designer and the owner are both handed to EditReportDocumentInComposer, which
        ' makes the link between document, form and owner.
        Dim ReportDesignerForm As New ReportDesignerForm
        'Associazione a owner
        ReportDocument.EditReportDocumentInComposer(MessagingSystem, ReportDesignerForm, ProjectSettings, OwnerForm)
    End Sub

#End Region

    ''' <summary>
    ''' Reuse-or-load path for data sources; after restoring, it opens the wizard with no level to
    ''' jump to and without embedded editing.
    ''' </summary>
    Public Sub EditDataSourceDaInformazioniFile(ByVal MessagingSystem As MessagingSystem, _
                                                  ByVal ProjectSettings As ProjectSettings, _
                                                  ByVal InformationAboutFile As InformationAboutFile, _
                                                  ByVal OwnerForm As Form _
                                                 )
        Dim DBDataSource As DBDataSource
        'Cerca Di copiare roba dalla finestra originale
        For Each ChildForm As Form In OwnerForm.OwnedForms
            If TypeOf ChildForm Is DBDataSourceWizardForm Then
                Dim DBDataSourceWizardForm As DBDataSourceWizardForm = DirectCast(ChildForm, DBDataSourceWizardForm)
                ' A wizard matches on its data source's file name, ignoring case.
                If StringComparer.InvariantCultureIgnoreCase.Compare(DBDataSourceWizardForm.DBDataSource.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) = 0 Then
                    'Trovata
                    DBDataSourceWizardForm.Activate()
                    Application.DoEvents()
                    Exit Sub
                End If
            End If
        Next
        Dim oggetto As Object = Nothing
        ' A failed load leaves silently.
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystem, InformationAboutFile, oggetto) Then Exit Sub
        ' Anything other than a DBDataSource raises an exception naming both types.
        If Not TypeOf oggetto Is DBDataSource Then
            Throw New Exception("Unexpected type: " & oggetto.GetType.FullName & " (" & _
            GetType(DBDataSource).FullName & " was expected) ")
        End If
        'Ok è veramente un TorviRelObject
        DBDataSource = DirectCast(oggetto, DBDataSource)
        'Assegnazione diretta informationAboutFile
        With DBDataSource
            .InformationAboutFile = InformationAboutFile
            ' The wizard is opened with False, 0 and False, so no target level is tried and the
            ' wizard is not embedded.
            .Restore(MessagingSystem, New RuntimeLinks_DBDataSource(Nothing, Nothing))
            'è appena stato restorato non devo recuperare le
            'resources, sarebbero peggiori dell'ignoto
            OpenDBDataSourceWizard_RestoreDBDataSource(MessagingSystem, DBDataSource, ProjectSettings, OwnerForm, False, 0, False)

        End With
    End Sub

    ''' <summary>
    ''' Saves any project object to disk under the given descriptor; messages go to a newly created
    ''' MessagingSystem rather than one shared with the caller.
    ''' </summary>
    Public Sub SaveProjectObject(ByVal o As Object, ByVal InformationAboutFile As InformationAboutFile)
        If Not CentralizzatoreIO.SaveMyObject(New MessagingSystem, PublicEnumerations.SaveType.ToDisk, False, o, InformationAboutFile, False, Nothing, Nothing) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Opens a non-modal connection maker on a new empty DBConnection; ConnectionSaved is handed to
    ''' the form for it to raise.
    ''' </summary>
    Public Sub OpenOleDBConnectionCreator(ByVal MessagingSystem As MessagingSystem, ByVal ProjectSettings As ReportingEngine.ProjectSettings, ByVal OwnerForm As System.Windows.Forms.Form, ByVal ConnectionSaved As System.EventHandler)
        ' The form is reachable only through this With block and its Owner, so the caller gets no
        ' reference to it.
        With New ConnectionMakerForm
            .DBConnection = New DBConnection
            .ProjectSettings = ProjectSettings
            .ConnectionSaved = ConnectionSaved
            .Owner = OwnerForm
            .Show()
            Application.DoEvents()
        End With
    End Sub

    ''' <summary>
    ''' Activates a scheduler already bound to the same file, or opens a new one wired to the
    ''' project's schedule handlers and titled with the file name.
    ''' </summary>
    Public Sub OpenSchedulerForCurrentInformationAboutFile(ByVal MessagingSystem As MessagingSystem, _
                                                           ByVal InformationAboutFileCorrente As InformationAboutFile, _
                                                           ByVal ProjectSettings As ProjectSettings, ByVal OwnerForm As System.Windows.Forms.Form)
        'Da verificare quale finestra: per ora mono
        'Cerca Di copiare roba dalla finestra originale
        For Each ChildForm As Form In OwnerForm.OwnedForms
            If TypeOf ChildForm Is ActivityScheduleForm Then
                Dim ExistingScheduler As ActivityScheduleForm = DirectCast(ChildForm, ActivityScheduleForm)
                ' A scheduler matches when its descriptor names the same file, ignoring case.
                If StringComparer.InvariantCultureIgnoreCase.Compare(ExistingScheduler.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, InformationAboutFileCorrente.NameOfAssociatedFile_InformationAboutFile) = 0 Then
                    'Trovata
                    ExistingScheduler.Activate()
                    Application.DoEvents()
                    Exit Sub
                End If
            End If
        Next
        Dim NewScheduler As New ActivityScheduleForm
        With NewScheduler
            ' Both handlers are copied from ProjectSettings, so changes to the schedule are
            ' reported to whatever the project has wired there.
            .ScheduleChanged = ProjectSettings.ScheduleChanged
            .ShowScheduledEvents = ProjectSettings.ShowScheduledEvents
            .InformationAboutFile = InformationAboutFileCorrente
            ' Only the file name part is appended: a descriptor for a file Sales.dat in some
            ' folder turns the title into "<title> [Sales.dat]".
            .Text = .Text & " [" & System.IO.Path.GetFileName(InformationAboutFileCorrente.NameOfAssociatedFile_InformationAboutFile) & "]"
            .Owner = OwnerForm

            .Show()
            Application.DoEvents()
        End With
    End Sub

End Module
''' <summary>
''' Serializable project record: the four descriptor lists and _ItsFirstTimeEdit are persisted. The
''' fields marked NonSerialized (descriptor, handlers, manager controls, change flag) come back as
''' their defaults after deserialization and must be reassigned by the loader.
''' </summary>
<System.Serializable()> Public Class ProjectSettings
    Implements IoggettoInteractive

    ''' <summary>
    ''' Not persisted, so a reloaded project starts as unchanged.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean
    ''' <summary>
    ''' Persisted, and True for a newly constructed project.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True
    ''' <summary>
    ''' Not persisted; the save routines depend on it, so it has to be set again after a load.
    ''' </summary>
    <NonSerialized()> Public InformationAboutFile As InformationAboutFile
    <NonSerialized()> Public ScheduleChanged As EventHandler
    <NonSerialized()> Public ShowScheduledEvents As AppBasics.Delegates_AppBasics.HandlerProject
    ''' <summary>
    ''' Runtime GUI manager; the connection routines above refresh it and add tree entries through
    ''' it.
    ''' </summary>
    <NonSerialized()> Public Manager_DBCONNECTIONS As DBConnectionsControl
    <NonSerialized()> Public Manager_DBDATASOURCE As DBDataSourceManagerControl
    <NonSerialized()> Public Manager_REPORTS As ReportDocumentManagerControl
    <NonSerialized()> Public Manager_DBLOADTASK As DBLoadTaskManagerControl
    ''' <summary>
    ''' Keyed case-insensitively, so file keys that differ only in letter case collide.
    ''' </summary>
    Public DBConnectionList As New DictionaryX(Of String, InformationAboutFile)(System.StringComparer.InvariantCultureIgnoreCase)
    Public DBDataSourceList As New DictionaryX(Of String, InformationAboutFile)(System.StringComparer.InvariantCultureIgnoreCase)
    Public DBLoadTaskList As New DictionaryX(Of String, InformationAboutFile)(System.StringComparer.InvariantCultureIgnoreCase)
    Public ReportDocumentList As New DictionaryX(Of String, InformationAboutFile)(System.StringComparer.InvariantCultureIgnoreCase)

    Public Property StatusChanged() As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Public Property ItsFirstTimeEdit() As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

    ''' <summary>
    ''' A new project gets a descriptor typed ProjectSettings, described with its own creation date
    ''' and time.
    ''' </summary>
    Public Sub New()
        Me.InformationAboutFile = New InformationAboutFile
        With InformationAboutFile
            .Description = "Project created " & .DateCreated.ToLongDateString & " " & .DateCreated.ToLongTimeString
            .TypeOfFile = PublicEnumerations.TypeOfFile.ProjectSettings
        End With
    End Sub
    ''' <summary>
    ''' Backs up each list that is not Nothing; a list that is Nothing is skipped rather than
    ''' failing.
    ''' </summary>
    Public Sub Backup() Implements IoggettoInteractive.Backup
        If Not Me.DBConnectionList Is Nothing Then Me.DBConnectionList.Backup_DictionaryX()
        If Not Me.DBDataSourceList Is Nothing Then Me.DBDataSourceList.Backup_DictionaryX()
        If Not Me.DBLoadTaskList Is Nothing Then Me.DBLoadTaskList.Backup_DictionaryX()
        If Not Me.ReportDocumentList Is Nothing Then Me.ReportDocumentList.Backup_DictionaryX()
    End Sub
    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_ProjectSettings, otherwise DirectCast throws. One
    ''' RuntimeLinks_InformationAboutFile, built from its tree node list, is shared by all four list
    ''' restores.
    ''' </summary>
    Public Sub Restore_ProjectSettings(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoInteractive.Restore
        With DirectCast(RuntimeLinks, RuntimeLinks_ProjectSettings)
            Dim RuntimeLinks_IoggettoInteractive As RuntimeLinks_InformationAboutFile = _
            DirectCast(New RuntimeLinks_InformationAboutFile(.TreeNodesAssociated_InformationAboutFile), RuntimeLinks_InformationAboutFile)
            If Not Me.DBConnectionList Is Nothing Then _
                    Me.DBConnectionList.Restore_DictionaryX(MessagingSystem, RuntimeLinks_IoggettoInteractive, Nothing)
            If Not Me.DBDataSourceList Is Nothing Then _
                   Me.DBDataSourceList.Restore_DictionaryX(MessagingSystem, RuntimeLinks_IoggettoInteractive, Nothing)
            If Not Me.DBLoadTaskList Is Nothing Then _
                   Me.DBLoadTaskList.Restore_DictionaryX(MessagingSystem, RuntimeLinks_IoggettoInteractive, Nothing)
            If Not Me.ReportDocumentList Is Nothing Then _
                   Me.ReportDocumentList.Restore_DictionaryX(MessagingSystem, RuntimeLinks_IoggettoInteractive, Nothing)
        End With
    End Sub
    ''' <summary>
    ''' Writes the project to disk under its own descriptor; a failed save is not reported to the
    ''' caller.
    ''' </summary>
    Public Sub SalvataggioProjectSettings_Silente(ByVal MessagingSystem As MessagingSystem)
        If Not CentralizzatoreIO.SaveMyObject(MessagingSystem, PublicEnumerations.SaveType.ToDisk, False, Me, Me.InformationAboutFile, False, Nothing, Nothing) Then Exit Sub
    End Sub
    ''' <summary>
    ''' Reports the links type that Restore_ProjectSettings casts to, so that callers can build a
    ''' matching object.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ProjectSettings)
        End Get
    End Property
End Class
''' <summary>
''' Carries the tree nodes passed to Restore_ProjectSettings.
''' </summary>
Public Class RuntimeLinks_ProjectSettings

    Public TreeNodesAssociated_InformationAboutFile As List(Of TreeNode)
    ''' <summary>
    ''' Stores a reference to the caller's list, not a copy, so later changes to that list are seen
    ''' here.
    ''' </summary>
    Public Sub New(ByVal TreeNodesAssociated_InformationAboutFile As List(Of TreeNode))
        Me.TreeNodesAssociated_InformationAboutFile = TreeNodesAssociated_InformationAboutFile
    End Sub
End Class

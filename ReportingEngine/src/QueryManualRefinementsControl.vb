' A wizard step control that shows the data source's query in an embedded query editor and,
' outside restore mode, can fill that query with SQL generated from the current join path and
' partition. BeginWizardStep is the entry point for both first start and restore: it opens the
' messaging loop, builds InteractiveInterfaceInfo around this control's callbacks, points
' QueryEditorControl1 at the data source's connection and query, and may then replace the query
' text. Initialized stays false during that setup, and LoadClassToInterface and
' OttenutaVisibilitaSenzaRiavvio do nothing until it becomes true. Change notifications from the
' query, the connection and the data source all end in
' DBDataSource.SegnalaModificatoImpostaStepEProgresso.
Imports System.Windows.Forms
Imports AppBasics

Public Class QueryManualRefinementsControl
    Inherits System.Windows.Forms.UserControl
    Implements IWizardStepControl


    Private _AbilitaRiversamentoSuClasse As Boolean
    Property AbilitaRiversamentoSuClasse() As Boolean
        Get
            Return _AbilitaRiversamentoSuClasse
        End Get
        Set(ByVal value As Boolean)
            _AbilitaRiversamentoSuClasse = value
        End Set
    End Property

    Private _Initialized As Boolean
    ''' <summary>
    ''' False while BeginWizardStep runs and also after a failure that happens before setup
    ''' completes; LoadClassToInterface checks it before touching the editor.
    ''' </summary>
    Property Initialized() As Boolean Implements IWizardStepControl.Initialized
        Get
            Return _Initialized
        End Get
        Set(ByVal value As Boolean)
            _Initialized = value
        End Set
    End Property
    Public MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms

    Public DBDataSource As DBDataSource
    Public ProjectSettings As ProjectSettings

    ''' <summary>
    ''' Holds no state of its own; reads and writes go straight to QueryEditorControl1.
    ''' </summary>
    Property GroupBoxQueryVisibile() As Boolean
        Get
            Return QueryEditorControl1.GroupBoxQueryVisibile
        End Get
        Set(ByVal value As Boolean)
            Me.QueryEditorControl1.GroupBoxQueryVisibile = value
        End Set
    End Property


    Friend InteractiveInterfaceInfo As AppBasics.InteractiveInterfaceInfo

    ''' <summary>
    ''' Both reset and restore go through BeginWizardStep; only the RestoreMode flag differs, and
    ''' with False the generated query may overwrite the current text.
    ''' </summary>
    Sub InitializeOResetWizardStep() Implements IWizardStepControl.InitializeOResetWizardStep
        BeginWizardStep(False)
    End Sub


    Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente

    End Sub

    Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep
        BeginWizardStep(True)
    End Sub
    ''' <summary>
    ''' Passed to InteractiveInterfaceInfo as its notification callback; both arguments are ignored
    ''' and the data source is simply flagged as modified.
    ''' </summary>
    Sub DBDataSource_RemoteNotificationStatusChanged( _
        ByVal sender As Object, _
        ByVal RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)


        DBDataSource.SegnalaModificatoImpostaStepEProgresso()
    End Sub
    Public Sub BeginWizardStep(ByVal RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep
        ' Cleared first so that any LoadClassToInterface call made during setup returns early
        ' instead of reloading a half-configured editor.
        Initialized = False
        Try


            ' The loop opened here is closed in Finally, so it is closed on every path, including
            ' after Catch has stored an error.
            MessagingSystemForWinforms.StartMessagingLoop()

            InteractiveInterfaceInfo = New AppBasics.InteractiveInterfaceInfo( _
                Me, _
                DBDataSource, _
                AddressOf DBDataSource_RemoteNotificationStatusChanged, _
                AddressOf LoadClassToInterface, _
                AddressOf StoreSettingsOfControlsRefreshWanted, _
                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                AddressOf Display_InternalProcessing_NoEventRaising, _
                MessagingSystemForWinforms)


            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            With QueryEditorControl1
                'Creiamo una stringa con lo stile programmabile che vogliamo
                'DEve essere inizializzata per ogni connessione presente
                .StringaEDrawStyle = New StringaEDrawStyle

                ' Query and connection notifications raised by the editor are routed to this
                ' control's handlers, which mark the data source as modified.
                .DBQuery_RemoteNotificationStatusChanged = AddressOf DBQuery_RemoteNotificationStatusChanged
                .DBConnection_RemoteNotificationStatusChanged = AddressOf DBConnection_RemoteNotificationStatusChanged

                .ProjectSettings = ProjectSettings
                'assegniamo una connessione per la visualizzazione dello schema

                .DBConnection = DBDataSource.DBConnection
                ' The connection, query and project settings are assigned before
                ' Initialize_QueryEditorControl is called, which receives only the messaging
                ' system.
                .DBQuery = DBDataSource.DBQuery
                .Initialize_QueryEditorControl(MessagingSystemForWinforms)
            End With

            'carichiamo la query costruita sotto

            With DBDataSource

                ' In restore mode the existing query text is left as it is and no query is
                ' generated.
                If Not RestoreMode Then
                    With .QueryBuildingInfo

                        ' A query is generated only when both the join path cluster and the
                        ' partition are set; otherwise the current text is kept.
                        If Not .JoinPathClusterCorrente Is Nothing AndAlso _
                                Not .PartizioneOGemmazioneCorrente Is Nothing Then
                            Dim buildedquery As New Text.StringBuilder

                            ' Writes the generated SQL into buildedquery from the partition's own
                            ' query text, the replicas on conditions, the connection and the
                            ' relationships between object pairs.
                            .PartizioneOGemmazioneCorrente.QueryProcessor.CondizionaQuerySQL( _
                                 MessagingSystemForWinforms, _
                                buildedquery, _
                                 .ReplicheQuerySuCondizioni, _
                                 .PartizioneOGemmazioneCorrente.DBQuery.QueryText, _
                                DBDataSource.DBConnection, _
                                .UniverseOfDBItemsUsed.DBRelationshipsTraCoppieDBObjects)

                            ' Whitespace-only text counts as empty, so it is replaced without
                            ' asking; non-empty text is replaced only if the user answers OK, and
                            ' Cancel keeps it.
                            If DBDataSource.DBQuery.QueryText.Trim = String.Empty Then
                                DBDataSource.DBQuery.QueryText = buildedquery.ToString
                                ' For a load task, the text just assigned is passed through
                                ' DBQuery to GeneraComandoCreazioneTableDaQuery together with
                                ' JoinTableName, and the result overwrites it, so the assignment
                                ' above must come first.
                                If DBDataSource.IsDBLoadTask Then
                                    With CType(DBDataSource, DBLoadTask)
                                        DBDataSource.DBQuery.QueryText = .GeneraComandoCreazioneTableDaQuery(DBDataSource.DBQuery, .UploadProcessProperties.JoinTableName)
                                    End With
                                End If

                            ElseIf MsgBox("Your previous query will be replaced by the new one", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                                DBDataSource.DBQuery.QueryText = buildedquery.ToString
                                If DBDataSource.IsDBLoadTask Then
                                    With CType(DBDataSource, DBLoadTask)
                                        DBDataSource.DBQuery.QueryText = .GeneraComandoCreazioneTableDaQuery(DBDataSource.DBQuery, .UploadProcessProperties.JoinTableName)
                                    End With
                                End If
                            Else
                                If DBDataSource.DBQuery.QueryText.Trim = String.Empty Then
                                    DBDataSource.DBQuery.QueryText = buildedquery.ToString
                                    If DBDataSource.IsDBLoadTask Then
                                        With CType(DBDataSource, DBLoadTask)
                                            DBDataSource.DBQuery.QueryText = .GeneraComandoCreazioneTableDaQuery(DBDataSource.DBQuery, .UploadProcessProperties.JoinTableName)
                                        End With
                                    End If
                                End If
                            End If


                        End If
                    End With


                End If
            End With

            ' Set before the second PrepareClone call, so that call runs with the step already
            ' marked as ready.
            Initialized = True

            'allinea le proprietà di oggetto di stato con i componenti grafici
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()


        Catch err As Exception

            ' The exception is expanded into multiline text and stored rather than rethrown; if it
            ' happens before Initialized is set, the step stays uninitialized.
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.ExpandException(err))


        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()

        End Try

    End Sub

    Private Sub DBConnectionLoadedFromDisk(ByVal sender As Object, ByVal e As EventArgs)
        Dim NewConnectionLoaded As DBConnection = CType(sender, DBConnection)
        CopyObjectMembers(Me.DBDataSource.DBConnection, NewConnectionLoaded)
        MessagingSystemForWinforms.StoreMultiLineInfoText("Connection replaced. New connection:" & vbCrLf & Me.DBDataSource.DBConnection.SintesiDatiConnessione)
    End Sub
    ''' <summary>
    ''' Does nothing while the step is uninitialized; otherwise it reloads the editor from the data
    ''' source's current query.
    ''' </summary>
    Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio
        If Not Me.Initialized Then Exit Sub
        ' The connection may have been replaced meanwhile (ConnectionReplaceSave).
        LoadClassToInterface()

    End Sub

    ''' <summary>
    ''' Does nothing when there is no virtual object; otherwise it clears its
    ''' DBObjectVirtualIsUpdated flag.
    ''' </summary>
    Public Sub ResetStep() Implements IWizardStepControl.ResetStep

        With DBDataSource
            'This control permits to reset dbObject values to avoit cumulative sums
            If Not .DBObjectVirtual Is Nothing Then
                .DBObjectVirtual.DBObjectVirtualIsUpdated = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' The editor is re-pointed at DBDataSource.DBQuery before ReloadText, because the data source
    ''' may now hold a different query object than the one given during BeginWizardStep.
    ''' </summary>
    Private Sub LoadClassToInterface()
        'Se sono qui e non ho finito le inizializzazioni torno subito
        'Non può proseguire
        If Not Me.Initialized Then Exit Sub

        With Me.QueryEditorControl1
            .DBQuery = Me.DBDataSource.DBQuery
            .ReloadText()

        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Public Sub StoreSettingsOfControlsRefreshWanted() Implements IWizardStepControl.StoreSettingsOfControlsUserChoice
    End Sub
    Public Sub StoreSettingsOfControlsDoNotWantRefresh() Implements IWizardStepControl.StoreSettingsOfControlsDoNotWantRefresh
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()


    End Sub
    ''' <summary>
    ''' Uses the same handling as the data source callback: the arguments are ignored and the data
    ''' source is flagged as modified.
    ''' </summary>
    Private Sub DBQuery_RemoteNotificationStatusChanged( _
      ByVal sender As Object, _
      ByVal RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)

        'è lo stesso oggetto che approfitto per aggiornare
        DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub
    ''' <summary>
    ''' Ignores which object changed and always flags the whole data source as modified.
    ''' </summary>
    Private Sub DBConnection_RemoteNotificationStatusChanged( _
            ByVal ObjectChanged As Object, _
            ByVal RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)

        'è lo stesso oggetto che approfitto per aggiornare
        Me.DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub


    ''' <summary>
    ''' Does nothing if no messaging system has been assigned; otherwise the work runs inside the
    ''' messaging system's message and exception wrapper, which also receives the Initialized flag.
    ''' </summary>
    Private Sub ButtonSaveReplaceConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveReplaceConnection.Click

        If Not Me.MessagingSystemForWinforms Is Nothing Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler( _
                AddressOf ButtonSaveReplaceConnection_Click_IC, _
                Me.Initialized)

        End If
    End Sub

    Public Sub ButtonSaveReplaceConnection_Click_IC()
        ' The parent form and project settings are passed along; LoadClassToInterface, run when
        ' the step becomes visible again, then reloads the editor from the data source.
        DBDataSource.OpenConnectionReplaceSave(Me.ParentForm, ProjectSettings)
    End Sub


End Class

' Runs the main MDI window of a scheduler that also lives in the notification area. It keeps a
' single running instance, loads the program settings and licence, and turns each project's report
' and load-task definitions into daily and file-triggered events. CreateListOfEventsForAllProjects
' rebuilds DailyEvents and TriggeredEvents from the projects listed in G_ProgramInformation.
' RiSchedula_RefreshMonitor then picks the next events, arms TimerProssimoEvento and the folder
' watchers, and saves the settings. A timer tick or a watcher hands events to EsecuzioneEventi or
' ExecuteEvent, which run them, mail notifications and rebuild the schedule, while Initialized
' holds back closing logic and the wrapped handlers until Load has finished.
Imports AppBasics
Public Class Form1

#Region "Attributi generali"
    ''' <summary>
    ''' Single monitor window, created on first request and reused while not disposed;
    ''' RefreshEventualeScheduledEventsMonitorForm pushes events to it only while it is alive.
    ''' </summary>
    Private ScheduledEventsMonitorForm As ScheduledEventsMonitorForm
    ''' <summary>
    ''' Set when the window receives message 17, so the next Closing treats the close as forced and
    ''' asks one confirmation instead of hiding to the tray; Closing resets it.
    ''' </summary>
    Private SystemShutdown As Boolean = False
    ''' <summary>
    ''' VisibileSuTaskbar keeps the ShowInTaskbar value captured in Load, which RestoreWindow puts
    ''' back; HiddenInTRay makes HideInTrayIcon and RestoreWindow act only on a real change of
    ''' state.
    ''' </summary>
    Private VisibileSuTaskbar, HiddenInTRay As Boolean
    ''' <summary>
    ''' Window state saved by HideInTrayIcon before minimising and put back by RestoreWindow.
    ''' </summary>
    Private StatoFinestra As FormWindowState
    Private ProjectSelectorForm As ProjectSelectorForm
    Private MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    ''' <summary>
    ''' Becomes True only at the end of a successful Load; until then Closing does nothing,
    ''' ExecuteEvent returns at once, and the value is handed to the wrapped handlers.
    ''' </summary>
    Private Initialized As Boolean
#End Region

#Region "Caricamento e controlli iniziali"

    ''' <summary>
    ''' mutCreated ends False when another process had already created the named mutex; Load reads
    ''' it to tell a second instance from the first.
    ''' </summary>
    Dim mutCreated As Boolean
    ''' <summary>
    ''' Created while the form's fields are initialised, asking for initial ownership of the name;
    ''' keeping it in a field keeps the mutex alive as long as the form.
    ''' </summary>
    Dim mut As New System.Threading.Mutex(True, "myProgram", mutCreated)
    ''' <summary>
    ''' Set by the tray menu's close item so Closing skips the hide-to-tray path and asks for exit
    ''' confirmation instead.
    ''' </summary>
    Private ForzaChiusura As Boolean
    ''' <summary>
    ''' Message 1281 is the one a second instance sends from Load after storing its command line in
    ''' a user environment variable; it is consumed here without reaching the base handler, while
    ''' every other message goes on to the base procedure.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = 1281 Then
            ' Reads at user scope, the same target the sending instance writes to; when the
            ' variable is absent nothing is opened.
            Dim GetMessageString As String = Environment.GetEnvironmentVariable(G_CommandLineVariableName, EnvironmentVariableTarget.User)
            If GetMessageString IsNot Nothing Then
                ' The payload is the sender's G_CommandLine serialised with
                ' SerializeToBase64String, so it is cast back to List(Of String).
                Dim NewList As List(Of String) = DirectCast(DeserializeFromBase64String(GetMessageString), List(Of String))
                Me.NextProgramInstance(NewList)
            End If
        Else
            If m.Msg = 17 Then
                Me.SystemShutdown = True
            End If
            MyBase.WndProc(m)
        End If
    End Sub

    ''' <summary>
    ''' Opens the files passed by a later launch inside its own messaging loop; an exception is
    ''' logged instead of being thrown back into WndProc, and the loop is closed in every case.
    ''' </summary>
    Private Sub NextProgramInstance(ByVal CmdLine As List(Of String))
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            ApriFileRiconosciuti(CmdLine)
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub
    ''' <summary>
    ''' Load takes one of two paths: a second instance hands its command line to the first one and
    ''' closes, while the first instance shows the splash, loads settings and licence, builds the
    ''' schedule and then opens files or the project selector.
    ''' </summary>
    Private Sub TorviRelMainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If mutCreated = False Then
            ' The rest of this branch still runs after Close, to bring the earlier instance's
            ' window forward.
            Me.Close()
            Dim p As Process = PrevInstance()
            If p IsNot Nothing Then
                If p.MainWindowHandle <> IntPtr.Zero Then
                    Win32Calls.SetForegroundWindow(p.MainWindowHandle)
                    Win32Calls.ShowWindow(p.MainWindowHandle, 9)
                    ' Only a non-empty command line is forwarded, so launching again without
                    ' arguments just brings the first window forward; the variable is written
                    ' before SendMessage, which waits for the receiving window to handle the
                    ' message.
                    If G_CommandLine.Count > 0 Then
                        Environment.SetEnvironmentVariable(G_CommandLineVariableName, SerializeToBase64String(G_CommandLine), EnvironmentVariableTarget.User)
                        Win32Calls.SendMessage(p.MainWindowHandle, 1281, 0, IntPtr.Zero)
                    End If
                End If
                Exit Sub
            End If
        Else
            ' The splash is pumped once with DoEvents so it paints, then kept for one second
            ' before the Using disposes it.
            Using Splasher As New ReportingEngine.SplashScreen
                With Splasher
                    .Show()
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1000)
                End With
            End Using
            ' Built before any other step because every later call logs through it; status text,
            ' errors and progress go to the status strip controls.
            Me.MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Nothing)
            Dim RegistrazioneRifiutata As Boolean
            Using ImpostazioneFinestraPrincipale.It
                Try
                    With Me.MessagingSystemForWinforms
                        .StartMessagingLoop()
                        CaricamentoVariabiliGlobali()

                        ' Describes the settings file next to the program; the same path is tested
                        ' for existence below and named in the error text if start-up fails.
                        Dim InformationAboutFile As New AppBasics.InformationAboutFile
                        With InformationAboutFile
                            .NameOfAssociatedFile_InformationAboutFile = IO.Path.Combine(G_DirectoryApplicazione, "TorviRel" & ".cfg")
                            .TypeOfFile = PublicEnumerations.TypeOfFile.Cfg
                        End With
                        If IO.File.Exists(IO.Path.Combine(G_DirectoryApplicazione, "TorviRel" & ".cfg")) Then
                            Dim ObjectLoaded As Object = Nothing
                            ' A failed load leaves through Exit Sub, which still runs the Finally;
                            ' Initialized stays False, so a later Closing neither asks nor saves
                            ' settings.
                            If AppBasics.LoadTorviRelObject(DirectCast(Me.MessagingSystemForWinforms, AppBasics.MessagingSystem), InformationAboutFile, ObjectLoaded) = False Then Exit Sub
                            ' Any other type is thrown and reported by the Catch below, together
                            ' with the hint about deleting the settings file.
                            If Not TypeOf ObjectLoaded Is AppBasics.ProgramInformation Then
                                Throw New System.Exception("Unexpected type: " & ObjectLoaded.GetType.FullName & " (" & GetType(AppBasics.ProgramInformation).FullName & " was expected) ")
                            End If
                            Dim ProgramInformation As AppBasics.ProgramInformation = DirectCast(ObjectLoaded, AppBasics.ProgramInformation)
                            With ProgramInformation
                                .Restore_ProgramInformation(Me.MessagingSystemForWinforms, New AppBasics.RuntimeLinks_ProgramInformation)
                            End With
                            G_ProgramInformation = ProgramInformation
                            'con Global_Variables dovrebbe essere impostato al posto di G_ProgramInformation
                            If G_ProgramInformation Is Nothing Then
                                MsgBox("Program settings could not be loaded. They will be recreated")
                                G_ProgramInformation = New ProgramInformation
                            End If
                        Else
                            ' Without a settings file a fresh ProgramInformation is used; it is
                            ' first written to disk by ControlloLicenza after registration or by
                            ' RiSchedula_RefreshMonitor.
                            G_ProgramInformation = New ProgramInformation
                        End If

                        ' This must come after G_ProgramInformation is set, because it reads and
                        ' replaces UserLicense there.
                        ' A refused registration closes the form: the set-up stops here, so no
                        ' settings (and no licence) are saved.
                        RegistrazioneRifiutata = Not Me.ControlloLicenza()
                        If RegistrazioneRifiutata Then Exit Sub
                        'imposta la lista degli eventi
                        Me.CreateListOfEventsForAllProjects(Me.MessagingSystemForWinforms)

                        ' ExecutedToday is a subset over DailyEvents, so it can be restored only
                        ' after CreateListOfEventsForAllProjects has filled DailyEvents, which the
                        ' runtime links pass as parent; settings without it get an empty subset
                        ' over the same list.
                        If G_ProgramInformation.ExecutedToday IsNot Nothing Then
                            Dim RiferimentiRuntimeExecutedToday As New AppBasics.RuntimeLinks_SubsetSortedListX_keyValue(Of String, AppBasics.DailyEvent)(Me.DailyEvents, Nothing)
                            G_ProgramInformation.ExecutedToday.Restore_SortedListX(Me.MessagingSystemForWinforms, RiferimentiRuntimeExecutedToday)
                            G_ProgramInformation.EliminaExecutedTodayInesistenti()
                        Else
                            G_ProgramInformation.ExecutedToday = New AppBasics.SubsetSortedListX(Of String, AppBasics.DailyEvent)(Me.DailyEvents)
                        End If
                        ' The tray icon receives its menu here; whether it is visible is decided
                        ' by RiSchedula_RefreshMonitor.
                        NotifyIcon1.ContextMenuStrip = ContextMenuStripNotifyIcon
                        Me.VisibileSuTaskbar = ShowInTaskbar
                        ' Arms the timer and watchers for the first time and saves the settings,
                        ' including the restored ExecutedToday.
                        Me.RiSchedula_RefreshMonitor(Me.MessagingSystemForWinforms)
                        ' The project selector is shown when there is no command line, or when
                        ' none of its files was an existing .dtm report.
                        If G_CommandLine.Count > 0 Then
                            If ApriFileRiconosciuti(G_CommandLine) = False Then
                                Me.ShowProjectSelectorForm()
                            End If
                        Else
                            Me.ShowProjectSelectorForm()
                        End If

                        ' Set last, so a failure anywhere above leaves the form uninitialised.
                        Me.Initialized = True
                    End With
                Catch ex As Exception
                    ' Any exception during start-up is logged with a hint about the settings file
                    ' instead of stopping the program.
                    Me.MessagingSystemForWinforms.StoreMultilineErrorText("Some error occurred loading the program. It may be a problem due to an obsolete configuration file." + vbNewLine + _
                                                                          "In such a case, deleting the file " + IO.Path.Combine(G_DirectoryApplicazione, "TorviRel" & ".cfg") + " may be a solution" + vbNewLine + vbNewLine + _
                                                                          Procedures_Application.ExpandException(ex))
                Finally
                    ' The Finally also runs after the early Exit Sub for a failed settings load or
                    ' a refused registration.
                    Me.MessagingSystemForWinforms.ClearStatusMessage()
                    Me.MessagingSystemForWinforms.CloseMessagingLoop()
                    ' Load runs while Application.Run shows the form, and a form disposed there is
                    ' then shown, which throws. The close is posted after the last DoEvents of
                    ' Load, so the message loop runs it once the form is shown.
                    If RegistrazioneRifiutata Then Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
                End Try
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Shows the registration dialog when there is no licence or the stored one does not match the
    ''' hardware licence. The settings are saved only after the user is authenticated. Returns False
    ''' when the registration is refused.
    ''' </summary>
    Public Function ControlloLicenza() As Boolean
        'Il registry attuale non deve aver legame con il programma in uso
        If G_ProgramInformation.UserLicense Is Nothing OrElse G_ProgramInformation.UserLicense.MatchesWithHardLicense = False Then
            ' A fresh licence preset from the hardware licence replaces the missing or mismatching
            ' one before the registration dialog is shown.
            G_ProgramInformation.UserLicense = New AppBasics.UserLicense
            G_ProgramInformation.UserLicense.ImpostaPresetDaHardLicense()

            Using DialogoRegistrazioneUtente As New ReportingEngine.RegistrationForm
                With DialogoRegistrazioneUtente
                    .UserLicense = G_ProgramInformation.UserLicense
                    .UserLicense_RemoteNotificationStatusChanged = AddressOf UserLicense_RemoteNotificationStatusChanged
                    .Owner = Me
                    .ShowDialog()
                    ' Leaving the dialog without authentication returns False at once, so nothing
                    ' is saved and Load stops.
                    If .UtenteAutenticato = False Then Return False
                End With
            End Using
            ' DoEvents lets the closed dialog's pending messages run before the settings, now
            ' holding the new licence, are saved.
            Application.DoEvents()
            G_ProgramInformation.SalvataggioProgramInformation(DirectCast(Me.MessagingSystemForWinforms, AppBasics.MessagingSystem))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Looks for another process with the same process name and the same executable path, skipping
    ''' the current one; the first match is returned, or Nothing when there is none.
    ''' </summary>
    Public Function PrevInstance() As Process
        Dim curr As Process = Process.GetCurrentProcess
        For Each p As Process In Process.GetProcessesByName(curr.ProcessName)
            If Not p.Id = curr.Id Then
                If p.MainModule.FileName = curr.MainModule.FileName Then Return p
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Opens each listed file by its extension, compared case-insensitively: .dtm opens a report
    ''' editor, .prj shows the selector and adds the project to it, other extensions are passed
    ''' over, and missing files are logged. Returns True only if at least one existing .dtm was
    ''' opened; for example the list a.prj, b.txt returns False, so Load still shows the selector.
    ''' </summary>
    Private Function ApriFileRiconosciuti(ByVal FileNamesReport As List(Of String)) As Boolean

        Dim ProgramObjectsCreated As Boolean = False

        For Each ReportFile As String In FileNamesReport
            If IO.File.Exists(ReportFile) Then
                If StringComparer.InvariantCultureIgnoreCase.Compare(IO.Path.GetExtension(ReportFile), ".dtm") = 0 Then
                    Dim InformationAboutFile As New InformationAboutFile
                    With InformationAboutFile
                        .TypeOfFile = PublicEnumerations.TypeOfFile.ProjectReportDefinition
                        .NameOfAssociatedFile_InformationAboutFile = ReportFile
                    End With
                    Dim ProjectSettings As New ReportingEngine.ProjectSettings
                    If InformationAboutFile IsNot Nothing Then
                        'intanto do per scontato che tutto va bene e apro
                        'in seguito andrebbe fatto il check sulla finestra appena aperta
                        'e se è vuota la chiudo
                        ProgramObjectsCreated = True
                        ReportingEngine.ProgramObjectsManagement.EditReportDocumentDaInformazioniFile(MessagingSystemForWinforms, ProjectSettings, InformationAboutFile, Me, False)
                    End If
                ElseIf StringComparer.InvariantCultureIgnoreCase.Compare(IO.Path.GetExtension(ReportFile), ".prj") = 0 Then
                    ' The selector is created or activated first, so ProjectSelectorForm is set
                    ' for the With below.
                    Me.ShowProjectSelectorForm()
                    With Me.ProjectSelectorForm
                        Dim InformationAboutFile As New InformationAboutFile
                        With InformationAboutFile
                            .TypeOfFile = PublicEnumerations.TypeOfFile.ProjectDefinition
                            .NameOfAssociatedFile_InformationAboutFile = ReportFile
                        End With
                        .AddInformationAboutFile_GUIUpdate(Me.MessagingSystemForWinforms, InformationAboutFile)
                    End With
                End If
            Else
                Me.MessagingSystemForWinforms.StoreMultilineErrorText("Report " + Chr(34) + ReportFile + Chr(34) + " does not exist")
            End If
        Next
        Return ProgramObjectsCreated
    End Function
    Private Sub UserLicense_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        'potrebbe cambiare il registro di avviamento
    End Sub
#End Region

#Region "Costruzione finestra e menu"
    ''' <summary>
    ''' Creates the selector when there is none or the last one was closed and disposed, otherwise
    ''' activates it; DoEvents lets the window paint before the caller goes on.
    ''' </summary>
    Public Sub ShowProjectSelectorForm()
        If Me.ProjectSelectorForm Is Nothing OrElse Me.ProjectSelectorForm.IsDisposed = True Then
            Me.ProjectSelectorForm = New ProjectSelectorForm
            With Me.ProjectSelectorForm
                .OpenProjectManagerForm = AddressOf OpenProjectManagerForm_Root
                .Owner = Me
                .Show()
            End With
        Else
            Me.ProjectSelectorForm.Activate()
        End If
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Called by the selector with the chosen ProjectSettings as sender. An MDI child already
    ''' showing the same project file, matched by its file name string, is activated instead of
    ''' opening a second manager.
    ''' </summary>
    Private Sub OpenProjectManagerForm_Root(ByVal sender As Object, ByVal e As EventArgs)
        Dim ProjectSettings As ReportingEngine.ProjectSettings = DirectCast(sender, ReportingEngine.ProjectSettings)
        For Each MdiChild As Form In Me.MdiChildren
            If TypeOf MdiChild Is ProjectManagerForm Then
                Dim ProjectManagerForm As ProjectManagerForm = DirectCast(MdiChild, ProjectManagerForm)
                With ProjectManagerForm
                    If .ProjectSettings.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile = ProjectSettings.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Then
                        ProjectManagerForm.Activate()
                        Application.DoEvents()
                        Exit Sub
                    End If
                End With
            End If
        Next
        Dim ProjectManagerForm2 As New ProjectManagerForm
        With ProjectManagerForm2
            ' The callbacks are wired before Show, so the manager can open the monitor and report
            ' schedule changes, which rebuild the schedule through ProgramScheduleChanged.
            ProjectSettings.ShowScheduledEvents = AddressOf ShowScheduledEvents_Root
            .ProgramScheduleChanged = AddressOf ProgramScheduleChanged
            .ProjectSettings = ProjectSettings
            .MdiParent = Me
            .Show()
            Application.DoEvents()
        End With
    End Sub

    ''' <summary>
    ''' Undoes HideInTrayIcon: restores taskbar presence and the saved window state, turning a saved
    ''' Minimized into Normal so the window actually appears, then shows and activates owned forms
    ''' such as the project selector.
    ''' </summary>
    Private Sub RestoreWindow()
        If Me.HiddenInTRay = True Then
            ShowInTaskbar = Me.VisibileSuTaskbar
            ' Flags the ShowInTaskbar change so the next preventable Closing does not hide the
            ' window again; Closing clears the flag.
            Me.ShowInTaskbarJustChanged = True
            WindowState = Me.StatoFinestra
            If WindowState = FormWindowState.Minimized Then
                WindowState = FormWindowState.Normal
            End If
            Activate()
            For Each ofr As Form In OwnedForms
                ofr.Visible = True
                ofr.Activate()
            Next
            Me.HiddenInTRay = False
        End If
    End Sub
    ''' <summary>
    ''' Saves the current window state, minimises and removes the taskbar button; it acts only when
    ''' not already hidden, so a second call cannot overwrite the saved state with Minimized.
    ''' </summary>
    Private Sub HideInTrayIcon()
        If Me.HiddenInTRay = False Then
            Me.StatoFinestra = Me.WindowState
            WindowState = FormWindowState.Minimized
            ShowInTaskbar = False
            ShowInTaskbarJustChanged = True
            Me.HiddenInTRay = True
        End If
    End Sub

    ''' <summary>
    ''' Three outcomes: a forced close (shutdown message or tray menu) asks one confirmation; while
    ''' events are pending the close is cancelled and the window goes to the tray; otherwise the
    ''' user confirms the exit. Only a close that goes ahead disposes the tray icon and timer and
    ''' saves the settings.
    ''' </summary>
    Private Sub ContenitoreProjectManagersForm_Closing(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Before Load completes nothing here runs, so a second instance or a failed start closes
        ' without prompting or saving.
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            If Me.SystemShutdown OrElse Me.ForzaChiusura Then
                ' The flags are cleared before asking, so a cancelled forced close leaves the next
                ' close to follow the normal rules.
                Me.ForzaChiusura = False
                Me.SystemShutdown = False
                If MsgBox("You are shutting down Torvirel Scheduler. Ok?", MsgBoxStyle.OkCancel) = vbCancel Then
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                If Me.PreventClosing() Then
                    ' Right after a hide or restore the flag suppresses only this one hide; the
                    ' close is still cancelled.
                    If Me.HiddenInTRay = False AndAlso Me.ShowInTaskbarJustChanged = False Then
                        Me.HideInTrayIcon()
                    End If
                    Me.ShowInTaskbarJustChanged = False
                    e.Cancel = True
                    Exit Sub
                Else 'si prova a chiudere
                    If MsgBox("TorviRel will exit. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> vbOK Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If

            End If
            ' Hiding the icon before disposing removes it from the notification area at once;
            ' disposing the timer stops further scheduled runs during exit.
            Me.NotifyIcon1.Visible = False
            Me.NotifyIcon1.Dispose()
            Me.TimerProssimoEvento.Dispose()
            If G_ProgramInformation IsNot Nothing Then G_ProgramInformation.SalvataggioProgramInformation(DirectCast(Me.MessagingSystemForWinforms, AppBasics.MessagingSystem))
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub
    Private Sub ToolStripMenuItemCloseProgram_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemCloseProgram.Click
        ' Marks the close as forced so Closing asks for confirmation instead of sending the window
        ' to the tray.
        Me.ForzaChiusura = True
        Me.Close()
    End Sub
    Private Sub ToolStripshowWindow_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripshowWindow.Click
        RestoreWindow()
    End Sub
    Private Sub ToolStripMenuItemHideWindow_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItemHideWindow.Click
        Me.HideInTrayIcon()
    End Sub
    Private Sub ShowProjectsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowProjectsToolStripMenuItem.Click
        Me.ShowProjectSelectorForm()
    End Sub
    Private Sub ShowScheduledEventsToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles ShowScheduledEventsToolStripMenuItem1.Click
        If Me.MessagingSystemForWinforms IsNot Nothing Then
            ' The work runs inside the messaging system's wrapper, which receives Initialized;
            ' nothing happens before the messaging system exists.
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.GenericSub(AddressOf ShowScheduledEventsToolStripMenuItem1_Click_IC), Me.Initialized)
        End If

    End Sub
    Private Sub ShowScheduledEventsToolStripMenuItem1_Click_IC()
        Me.ShowScheduledEvents_Root(Me.MessagingSystemForWinforms, Nothing)
    End Sub
    Private Sub NotifyIconMain_DoubleClick(sender As System.Object, e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        RestoreWindow()
    End Sub

    ''' <summary>
    ''' Recomputes the schedule from DailyEvents, TriggeredEvents and ExecutedToday: finds the
    ''' events due next, shows or hides the tray icon, arms the timer, replaces the folder watchers,
    ''' refreshes an open monitor and saves the settings. The event lists must be rebuilt first, as
    ''' ProgramScheduleChanged_RC and EsecuzioneEventi do.
    ''' </summary>
    Private Sub RiSchedula_RefreshMonitor(ByVal MessagingSystem As MessagingSystem)
        'Aggancia la liste non ufficiali e calcola i dati di presentazione
        Me.TimerProssimoEvento.Stop()
        'Crea liste interne
        Dim DailyEvents As New List(Of DailyEvent)(Me.DailyEvents.Values)
        ' The copy is sorted with ComparaEventi, and the first loop below depends on this order to
        ' choose the reference distance.
        DailyEvents.Sort(New ComparaEventi)

        ' The subset lists are created once over DailyEvents and only emptied on later calls.
        If Me.DailyEventsNonEseguitiInGiornata Is Nothing Then
            Me.DailyEventsNonEseguitiInGiornata = New AppBasics.SubsetSortedListX(Of String, AppBasics.DailyEvent)(Me.DailyEvents)
        Else
            Me.DailyEventsNonEseguitiInGiornata.Clear()
        End If

        If Me.ProssimiDailyEvents Is Nothing Then
            Me.ProssimiDailyEvents = New AppBasics.SubsetSortedListX(Of String, AppBasics.DailyEvent)(Me.DailyEvents)
        Else
            Me.ProssimiDailyEvents.Clear()
        End If



        ' Distanza becomes the first positive DistanzaDaNow met in sorted order, used below as
        ' seconds to the next run. Example: sorted distances 0, 120, 300, 120 give Distanza 120;
        ' both events at 120 are queued unless in ExecutedToday, and the timer interval becomes
        ' 120000 ms. SkippedToday is tested only on events met before the loop stops.
        Dim Distanza As Integer = 0

        For Each DailyEvent As DailyEvent In DailyEvents
            With DailyEvent
                If .SkippedToday(G_ProgramInformation.ExecutedToday) Then
                    Me.DailyEventsNonEseguitiInGiornata.Add(DailyEvent.Key_ScheduledEvent)
                End If
                If .DistanzaDaNow > 0 Then
                    'per gli executedToday si salva le chiavi degli eventi che sono già stati eseguiti
                    'queste chiavi rimangono valide e intoccabili soltanto fino a quando si dovrebbe ripresentare lo stesso evento
                    'ovvero il giorno dopo (o il mese o l'anno dopo a secondo dei casi). Quindi può essere utile effettuare il controllo
                    'sulla validità e sulla conciliarità effettuada dentro scheduledEvent al primo avvio del programma
                    'In tutti questi casi (che sono i principali) se c'è la chiave (ovvero se il dailyEvent è stato già eseguito)
                    'la chiave falsa o il dailyEvent andrà eliminato. In più, se non fosse più esistente se non esiste (o in caso di cancop)
                    'qualsiasi chiave in executedToday che non sia mai esistita andrebbe eliminata
                    'Il controllo non viene fatto qui ma da scheduledEvent
                    If G_ProgramInformation.ExecutedToday.ContainsKey(.Key_ScheduledEvent) Then
                        ' Dropping the key of the event picked as next lets the second loop queue
                        ' it even though it ran earlier.
                        G_ProgramInformation.ExecutedToday.Remove(.Key_ScheduledEvent)
                    End If
                    Distanza = DailyEvent.DistanzaDaNow
                    Exit For
                End If
            End With
        Next
        ' Every event at the same distance as the chosen one is queued, so simultaneous events run
        ' in one batch.
        For Each DailyEvent As DailyEvent In DailyEvents
            With DailyEvent
                If .DistanzaDaNow = Distanza Then
                    If G_ProgramInformation.ExecutedToday.ContainsKey(.Key_ScheduledEvent) = False Then
                        'probabilmente non è nemmeno necessario il controllo se è stato eseguito perchè filtrato dalla proprietà DistanzaDaNow()
                        Me.ProssimiDailyEvents.Add(DailyEvent.Key_ScheduledEvent)
                    End If
                End If
            End With
        Next

        ' The tray icon is visible only while PreventClosing is True, that is while not suspended
        ' and with events pending.
        If Me.PreventClosing Then
            If Me.NotifyIcon1.Visible = False Then Me.NotifyIcon1.Visible = True
        Else
            If Me.NotifyIcon1.Visible = True Then Me.NotifyIcon1.Visible = False
        End If
        ' With no pending events the timer stays stopped, as it was stopped at the start of this
        ' method.
        If Me.ProssimiDailyEvents.Count > 0 Then
            Me.TimerProssimoEvento.Interval = CInt(Distanza * 1000)
            If Me.TimerProssimoEvento.Enabled = False Then Me.TimerProssimoEvento.Enabled = True
        End If

        ' Watchers from the previous schedule are disposed before new ones are made, so a rebuilt
        ' schedule does not keep watching old folders.
        If Me.FileSystemWatchers IsNot Nothing Then
            For Each w As System.IO.FileSystemWatcher In Me.FileSystemWatchers
                w.Dispose()
            Next
        End If

        Me.FileSystemWatchers = New List(Of System.IO.FileSystemWatcher)
        For Each TriggeredEvent As TriggeredEvent In Me.TriggeredEvents
            Try
                With TriggeredEvent
                    ' A leftover trigger file is deleted so it cannot fire the event; the watcher
                    ' then waits up to 1000 ms for a Created change before raising events.
                    If IO.File.Exists(.PathCompletaTriggerFile) Then IO.File.Delete(.PathCompletaTriggerFile)
                    .FileSystemWatcher = New System.IO.FileSystemWatcher
                    With .FileSystemWatcher
                        ' A missing folder is logged and the watcher gets no path, yet it is still
                        ' stored and disposed on the next rebuild.
                        If Not IO.Directory.Exists(TriggeredEvent.WatchedFolder) Then
                            MessagingSystem.StoreMultilineErrorText("Folder " & TriggeredEvent.WatchedFolder & vbNewLine & " to be watched for " & DirectCast(TriggeredEvent, ScheduledEvent).InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & vbNewLine & " does not exist")
                        Else
                            .Path = TriggeredEvent.WatchedFolder
                            .WaitForChanged(IO.WatcherChangeTypes.Created, 1000)
                            .EnableRaisingEvents = True
                        End If
                    End With
                    ' With ExecuteEvent pointing at LocalExecutor, a firing trigger goes through
                    ' the Sospeso check and the Invoke onto the form's thread.
                    .ExecuteEvent = AddressOf LocalExecutor
                    Me.FileSystemWatchers.Add(.FileSystemWatcher)
                End With
            Catch ex As System.Exception
                MessagingSystem.StoreMultilineErrorText(ex.Message)
            End Try
        Next

        Me.RefreshEventualeScheduledEventsMonitorForm()

        ' Saving at the end persists ExecutedToday after the removal above.
        G_ProgramInformation.SalvataggioProgramInformation(MessagingSystem)
    End Sub
    ''' <summary>
    ''' Runs a batch: all keys are first recorded in ExecutedToday, then each event is logged with
    ''' the same batch time stamp, executed, notified and, for daily events, has its project saved;
    ''' finally the lists and schedule are rebuilt. An exception from one event is logged and flags
    ''' it, and the batch goes on.
    ''' </summary>
    Public Sub EsecuzioneEventi(ByVal EventiDaEseguire As List(Of ScheduledEvent))
        ' Daily and triggered events (the monitor's "Execute now > All") share ScheduledEvent.
        For Each Evento As ScheduledEvent In EventiDaEseguire
            With Evento
                ' Recording keys before running means the rebuild at the end does not queue the
                ' same events again, even when one fails.
                If G_ProgramInformation.ExecutedToday.ContainsKey(.Key_ScheduledEvent) = False Then
                    G_ProgramInformation.ExecutedToday.Add(.Key_ScheduledEvent)
                End If
            End With
        Next
        ' The batch keeps a messaging loop open, so the loop of each ExecuteEvent is nested in it
        ' and leaves the log text in place for NotifyEvent to mail.
        Me.MessagingSystemForWinforms.StartMessagingLoop()
        Try
            Dim TimeEsecuzioneEventi As DateTime = Now
            For Each Evento As ScheduledEvent In EventiDaEseguire
                Try
                    Me.MessagingSystemForWinforms.StoreMultiLineInfoText(TimeEsecuzioneEventi.ToShortDateString & " " & TimeEsecuzioneEventi.ToLongTimeString & " " & Evento.Key_ScheduledEvent & vbNewLine)
                    Me.ExecuteEvent(Evento)
                Catch ex As Exception
                    Me.MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                    Evento.LastExecutionHasErrors = True
                End Try
                ' Notification also runs after a failure, so a failed event can still be mailed
                ' with LastExecutionHasErrors set.
                Me.NotifyEvent(Me.MessagingSystemForWinforms, Evento)
                ' Only a daily event knows the project to save.
                If TypeOf Evento Is DailyEvent Then
                    Try
                        Dim ProjectSettings As ReportingEngine.ProjectSettings = DirectCast(DirectCast(Evento, DailyEvent).ProjectSettings, ReportingEngine.ProjectSettings)
                        ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
                    Catch ex As Exception
                        Me.MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                    End Try
                End If
            Next
            ' The rebuild reloads every project from disk, picking up the saved project settings,
            ' and RiSchedula_RefreshMonitor re-arms the timer stopped by the tick.
            Me.CreateListOfEventsForAllProjects(Me.MessagingSystemForWinforms)
            Me.RiSchedula_RefreshMonitor(Me.MessagingSystemForWinforms)
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Delegate Sub dExecuteEvent(ByVal ScheduledEvent As ScheduledEvent)
    ''' <summary>
    ''' Entry for triggered events. Sospeso is read on the calling thread; Invoke then runs
    ''' ExecuteEvent on the form's thread and blocks until it returns, so the messaging system is
    ''' used from one thread.
    ''' </summary>
    Public Sub LocalExecutor(ByVal ScheduledEvent As ScheduledEvent)
        If Me.Sospeso Then Exit Sub
        Me.Invoke(Me.ExecuteEvent2, New Object() {ScheduledEvent})
    End Sub
    ''' <summary>
    ''' Delegate created once with the form and reused by every LocalExecutor call.
    ''' </summary>
    Dim ExecuteEvent2 As New dExecuteEvent(AddressOf ExecuteEvent)
    ''' <summary>
    ''' Runs one report or load task. Exceptions are logged here and flag the event as having
    ''' errors; they do not propagate to the caller.
    ''' Calls made before initialization are ignored.
    ''' </summary>
    Public Sub ExecuteEvent(ByVal ScheduledEvent As ScheduledEvent)
        If Not Me.Initialized Then Exit Sub
        Try
            ' When called from EsecuzioneEventi this loop nests inside the batch loop; the Finally
            ' closes it also on each Exit Sub below.
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            Me.MessagingSystemForWinforms.StoreMultiLineInfoText_AppendingToFile(vbNewLine & vbNewLine & AppBasics.Procedures_Application.TimeStamp & vbNewLine & "------------------------------------------------------" & vbNewLine & ScheduledEvent.DescriptionEvent & vbNewLine & "------------------------------------------------------" & vbNewLine, AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileScheduler, AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileEnabled)
            ' Reset before running, so the flag reflects only this run.
            ScheduledEvent.LastExecutionHasErrors = False
            Select Case ScheduledEvent.TypeOfScheduledEvent
                Case PublicEnumerations.TypeOfScheduledEvent.Report
                    If ScheduledEvent.ScheduledTaskProperties Is Nothing Then
                        ScheduledEvent.LastExecutionHasErrors = True
                        Me.MessagingSystemForWinforms.StoreMultiLineInfoText_AppendingToFile(vbNewLine & "Event properties for scheduled events have not been set (click on " & Chr(34) & "Event properties" & Chr(34) & " to set them up)", AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileScheduler, AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileEnabled)
                        Exit Sub
                    Else
                        Dim ObjectLoaded As Object = Nothing
                        If AppBasics.LoadTorviRelObject(Me.MessagingSystemForWinforms, ScheduledEvent.InformationAboutFile, ObjectLoaded) = False Then
                            Exit Sub
                        End If
                        If Not TypeOf ObjectLoaded Is ReportingEngine.ReportDocument Then
                            ScheduledEvent.LastExecutionHasErrors = True
                            Me.MessagingSystemForWinforms.StoreMultiLineInfoText_AppendingToFile(vbNewLine & "Unexpected type: " & ObjectLoaded.GetType.FullName & " (" & GetType(ReportingEngine.ReportDocument).FullName & " was expected)", AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileScheduler, AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileEnabled)
                            Exit Sub
                        Else
                            Dim ReportDocument As ReportingEngine.ReportDocument = DirectCast(ObjectLoaded, ReportingEngine.ReportDocument)
                            With ReportDocument
                                .InformationAboutFile = ScheduledEvent.InformationAboutFile
                                .Restore_ReportDocument(Me.MessagingSystemForWinforms, New ReportingEngine.RuntimeLinks_ReportDocument(Nothing))
                                .ExecutionSchedulerEvent(Me.MessagingSystemForWinforms, ScheduledEvent)
                                Try
                                    ' Every file directly in the temp folder is deleted after a
                                    ' report run; a failure only adds a warning and does not mark
                                    ' the event as failed.
                                    For Each f As String In IO.Directory.GetFiles(AppBasics.VariabiliGlobali.G_DirectoryTemp)
                                        IO.File.Delete(f)
                                    Next
                                Catch ex As System.Exception
                                    Me.MessagingSystemForWinforms.StoreMultilineErrorText("Warning: " & ex.Message)
                                End Try
                            End With
                        End If
                    End If
                Case PublicEnumerations.TypeOfScheduledEvent.LoadTask
                    Dim ObjectLoaded As Object = Nothing
                    If AppBasics.LoadTorviRelObject(Me.MessagingSystemForWinforms, ScheduledEvent.InformationAboutFile, ObjectLoaded) = False Then
                        Exit Sub
                    End If
                    If Not TypeOf ObjectLoaded Is ReportingEngine.DBLoadTask Then
                        ScheduledEvent.LastExecutionHasErrors = True
                        Me.MessagingSystemForWinforms.StoreMultiLineInfoText_AppendingToFile(vbNewLine & "Unexpected type: " & ObjectLoaded.GetType.FullName & " (" & GetType(ReportingEngine.DBLoadTask).FullName & " was expected)", AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileScheduler, AppBasics.VariabiliGlobali.G_ProgramInformation.LogFileEnabled)
                        Exit Sub
                    End If
                    Dim DBLoadTask As ReportingEngine.DBLoadTask = DirectCast(ObjectLoaded, ReportingEngine.DBLoadTask)
                    With DBLoadTask
                        .InformationAboutFile = ScheduledEvent.InformationAboutFile
                        .Restore(Me.MessagingSystemForWinforms, New ReportingEngine.RuntimeLinks_DBDataSource(Nothing, Nothing))
                        .ExecutionSchedulerEvent(Me.MessagingSystemForWinforms, ScheduledEvent)
                    End With
            End Select
        Catch ex As Exception
            ScheduledEvent.LastExecutionHasErrors = True
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub
    Public Sub NotifyEvent(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal ScheduledEvent As ScheduledEvent)
        With ScheduledEvent
            ' An event whose properties were never set up sends nothing, as ExecuteEvent runs no
            ' report for it.
            If .ScheduledTaskProperties IsNot Nothing AndAlso .ScheduledTaskProperties.SendEmailNotification = True Then
                .InvioNotificaADestinatari(MessagingSystem, My.Resources.mail)
            Else
                MessagingSystem.StoreMultiLineInfoText("Email Notification not selected by User")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Pushes the current DailyEvents and TriggeredEvents to the monitor only when it is open; a
    ''' closed or never-opened monitor is left alone.
    ''' </summary>
    Private Sub RefreshEventualeScheduledEventsMonitorForm()
        If Me.ScheduledEventsMonitorForm IsNot Nothing AndAlso Me.ScheduledEventsMonitorForm.IsDisposed = False Then
            With Me.ScheduledEventsMonitorForm
                .DisplayEvents(Me.DailyEvents, Me.TriggeredEvents)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens or re-shows the monitor owned by the caller's OwnerForm, then rebuilds the event lists
    ''' and shows them; the timer and watchers are not recomputed here. MessagingSystem must be a
    ''' MessagingSystemForWinforms, because the cast is direct.
    ''' </summary>
    Public Sub ShowScheduledEvents_Root(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal UserObject As Object)
        Dim MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms = DirectCast(MessagingSystem, AppBasics.MessagingSystemForWinforms)
        If Me.ScheduledEventsMonitorForm Is Nothing OrElse Me.ScheduledEventsMonitorForm.IsDisposed = True Then
            Me.ScheduledEventsMonitorForm = New ScheduledEventsMonitorForm
            With Me.ScheduledEventsMonitorForm
                .Form1 = Me
                .Owner = MessagingSystemForWinforms.OwnerForm
                .Show()
            End With
        Else
            ' A monitor hidden when the scheduler that owned it closed is shown again, owned by
            ' this caller (under Mono it still reads as visible, so Show alone would not map it).
            With Me.ScheduledEventsMonitorForm
                .Hide()
                .Owner = MessagingSystemForWinforms.OwnerForm
                .Show()
                .Activate()
            End With
        End If
        Application.DoEvents()
        Me.CreateListOfEventsForAllProjects(MessagingSystemForWinforms)
        Me.RefreshEventualeScheduledEventsMonitorForm()
    End Sub
    ''' <summary>
    ''' Callback given to each ProjectManagerForm; the rebuild runs inside the messaging wrapper and
    ''' only once the messaging system exists.
    ''' </summary>
    Public Sub ProgramScheduleChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.GenericSub(AddressOf ProgramScheduleChanged_RC), Me.Initialized)
        End If

    End Sub
    ''' <summary>
    ''' Order matters: RiSchedula_RefreshMonitor reads the DailyEvents and TriggeredEvents rebuilt
    ''' just before.
    ''' </summary>
    Private Sub ProgramScheduleChanged_RC()
        Me.CreateListOfEventsForAllProjects(Me.MessagingSystemForWinforms)
        Me.RiSchedula_RefreshMonitor(Me.MessagingSystemForWinforms)
    End Sub
    Private Sub TimerProssimoEvento_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerProssimoEvento.Tick
        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.GenericSub(AddressOf TimerProssimoEvento_Tick_IC), Me.Initialized)
        End If

    End Sub
    ''' <summary>
    ''' Stopping first keeps the timer from ticking again while the batch runs; EsecuzioneEventi
    ''' re-arms it through RiSchedula_RefreshMonitor.
    ''' </summary>
    Private Sub TimerProssimoEvento_Tick_IC()
        Me.TimerProssimoEvento.Stop()
        ' While suspended nothing runs; clearing Suspend in the monitor re-arms the timer.
        If Me.Sospeso Then Exit Sub
        Dim ListaEsecuzione As New List(Of ScheduledEvent)
        ' Events are copied into a list first, because EsecuzioneEventi clears and refills
        ' ProssimiDailyEvents while rebuilding.
        For Each ChiaveEvento As String In Me.ProssimiDailyEvents.Keys
            Dim Evento As DailyEvent = Me.ProssimiDailyEvents.SortedListX_Parent(ChiaveEvento)
            ListaEsecuzione.Add(Evento)
        Next
        Me.EsecuzioneEventi(ListaEsecuzione)
    End Sub
#End Region

#Region "Operazioni sui projects attuali"
    ''' <summary>
    ''' Daily events of all projects, keyed by Key_ScheduledEvent with case-insensitive
    ''' current-culture comparison; parent of the subset lists and of ExecutedToday.
    ''' </summary>
    Public DailyEvents As AppBasics.SortedListX(Of String, AppBasics.DailyEvent)
    ''' <summary>
    ''' Triggers completely defined to fire; each gets a folder watcher in
    ''' RiSchedula_RefreshMonitor.
    ''' </summary>
    Public TriggeredEvents As List(Of AppBasics.TriggeredEvent)
    Public DailyEventsNonEseguitiInGiornata As AppBasics.SubsetSortedListX(Of String, AppBasics.DailyEvent)
    ''' <summary>
    ''' Keys of the events due at the next timer tick, read by the tick handler and by
    ''' PreventClosing.
    ''' </summary>
    Public ProssimiDailyEvents As AppBasics.SubsetSortedListX(Of String, AppBasics.DailyEvent)
    ''' <summary>
    ''' Watchers of the current schedule, replaced on each refresh.
    ''' </summary>
    Public FileSystemWatchers As List(Of System.IO.FileSystemWatcher)
    ''' <summary>
    ''' Rebuilds both event lists by loading each project file listed in G_ProgramInformation, then
    ''' each existing report and load-task file in it, tagging every daily event with its kind,
    ''' file, project and task properties. Errors are contained per project and per file: a bad
    ''' report is logged and the rest of the project still loads. A summary is logged when anything
    ''' was found.
    ''' </summary>
    Public Sub CreateListOfEventsForAllProjects(ByVal MessagingSystem As AppBasics.MessagingSystem)

        ' Cleared rather than replaced, because the subset lists and ExecutedToday were
        ' constructed over this instance.
        If Me.DailyEvents Is Nothing Then
            Me.DailyEvents = New AppBasics.SortedListX(Of String, AppBasics.DailyEvent)(StringComparer.CurrentCultureIgnoreCase)
        Else
            Me.DailyEvents.Clear()
        End If
        If Me.TriggeredEvents Is Nothing Then
            Me.TriggeredEvents = New List(Of TriggeredEvent)
        Else
            Me.TriggeredEvents.Clear()
        End If
        Dim ResocontoProjects As New Text.StringBuilder

        For Each ProjectInformationAboutFile As AppBasics.InformationAboutFile In G_ProgramInformation.ListaProjects.Values
            Try
                If IO.File.Exists(ProjectInformationAboutFile.NameOfAssociatedFile_InformationAboutFile) Then

                    ResocontoProjects.AppendLine("Project " & ProjectInformationAboutFile.NameOfAssociatedFile_InformationAboutFile)

                    Dim ObjectLoaded As Object = Nothing
                    ' A project that cannot be loaded is skipped; a wrong type throws and is
                    ' logged by the project's Catch.
                    If AppBasics.LoadTorviRelObject(DirectCast(Me.MessagingSystemForWinforms, AppBasics.MessagingSystem), ProjectInformationAboutFile, ObjectLoaded) = False Then Continue For
                    If Not TypeOf ObjectLoaded Is ReportingEngine.ProjectSettings Then
                        Throw New System.Exception("Unexpected type: " & ObjectLoaded.GetType.FullName & " (" & GetType(ReportingEngine.ProjectSettings).FullName & " was expected) ")
                    End If
                    Dim ProjectSettings As ReportingEngine.ProjectSettings = DirectCast(ObjectLoaded, ReportingEngine.ProjectSettings)
                    With ProjectSettings
                        .Restore_ProjectSettings(DirectCast(Me.MessagingSystemForWinforms, AppBasics.MessagingSystem), New ReportingEngine.RuntimeLinks_ProjectSettings(Nothing))
                        ' The entry from ListaProjects is assigned after the restore, so the
                        ' settings point at the same file entry the program list holds.
                        .InformationAboutFile = ProjectInformationAboutFile
                    End With
                    With ProjectSettings
                        If .ReportDocumentList IsNot Nothing Then
                            For Each ReportInformationAboutFile As AppBasics.InformationAboutFile In .ReportDocumentList.Values
                                Try
                                    With ReportInformationAboutFile
                                        If IO.File.Exists(ReportInformationAboutFile.NameOfAssociatedFile_InformationAboutFile) Then

                                            If .DailyEvents.Count > 0 Then ResocontoProjects.AppendLine(VariabiliGlobali.G_MyTab & "Report " & .NameOfAssociatedFile_InformationAboutFile)

                                            For Each DailyEvent As AppBasics.DailyEvent In .DailyEvents
                                                With DailyEvent
                                                    .TypeOfScheduledEvent = PublicEnumerations.TypeOfScheduledEvent.Report
                                                    .InformationAboutFile = ReportInformationAboutFile
                                                    ' Only daily events carry ProjectSettings, which
                                                    ' EsecuzioneEventi uses to save the project after a
                                                    ' run.
                                                    .ProjectSettings = ProjectSettings
                                                    .ScheduledTaskProperties = ReportInformationAboutFile.ScheduledTaskProperties
                                                End With
                                                Me.DailyEvents.Add((DailyEvent.Key_ScheduledEvent), DailyEvent)

                                                ResocontoProjects.AppendLine(VariabiliGlobali.G_MyTab & VariabiliGlobali.G_MyTab & DailyEvent.DescriptionEvent)

                                            Next

                                            If ReportInformationAboutFile.TriggeredEvent.Enabled Then
                                                'Peeraltro può avere completamente definito soltanto uno degli eventi
                                                'è solo uno degli eventi può essere schedulato, sempre per questioni di interferenza
                                                'non si sa chi dei due va prima
                                                'Però visualizzo sempre il TriggeredEvent così il programmatore sa che è stato definito
                                                'nel progetto
                                                If ReportInformationAboutFile.TriggeredEvent.EnabledAndCompletelyDefinedToFire Then
                                                    With ReportInformationAboutFile.TriggeredEvent
                                                        .TypeOfScheduledEvent = PublicEnumerations.TypeOfScheduledEvent.Report
                                                        .InformationAboutFile = ReportInformationAboutFile
                                                        .ScheduledTaskProperties = ReportInformationAboutFile.ScheduledTaskProperties
                                                    End With
                                                    Me.TriggeredEvents.Add(ReportInformationAboutFile.TriggeredEvent)
                                                End If
                                                ResocontoProjects.AppendLine(VariabiliGlobali.G_MyTab & VariabiliGlobali.G_MyTab & ReportInformationAboutFile.TriggeredEvent.DescriptionEvent)
                                            End If
                                        End If
                                    End With
                                Catch ex As System.Exception
                                    MessagingSystem.StoreMultilineErrorText("Error processing " & ReportInformationAboutFile.NameOfAssociatedFile_InformationAboutFile & vbNewLine & ex.Message)
                                End Try
                            Next
                        End If
                        If .DBLoadTaskList IsNot Nothing Then
                            For Each LoadTaskinfo As AppBasics.InformationAboutFile In .DBLoadTaskList.Values
                                Try
                                    With LoadTaskinfo
                                        If IO.File.Exists(LoadTaskinfo.NameOfAssociatedFile_InformationAboutFile) Then

                                            If .DailyEvents.Count > 0 Then ResocontoProjects.AppendLine(vbNewLine _
                                                                                                        & VariabiliGlobali.G_MyTab & "Load Task " & .NameOfAssociatedFile_InformationAboutFile)
                                            For Each DailyEvent As AppBasics.DailyEvent In .DailyEvents
                                                With DailyEvent
                                                    .TypeOfScheduledEvent = PublicEnumerations.TypeOfScheduledEvent.LoadTask
                                                    .InformationAboutFile = LoadTaskinfo
                                                    .ProjectSettings = ProjectSettings
                                                    .ScheduledTaskProperties = LoadTaskinfo.ScheduledTaskProperties
                                                End With
                                                Me.DailyEvents.Add(DailyEvent.Key_ScheduledEvent, DailyEvent)
                                                ResocontoProjects.AppendLine(VariabiliGlobali.G_MyTab & VariabiliGlobali.G_MyTab & DailyEvent.DescriptionEvent)
                                            Next
                                            ' Same handling as for reports, with the kind set to
                                            ' LoadTask; triggers get no ProjectSettings, so a
                                            ' triggered run does not save its project.
                                            If LoadTaskinfo.TriggeredEvent.Enabled Then
                                                If LoadTaskinfo.TriggeredEvent.EnabledAndCompletelyDefinedToFire Then

                                                    With LoadTaskinfo.TriggeredEvent
                                                        .TypeOfScheduledEvent = PublicEnumerations.TypeOfScheduledEvent.LoadTask
                                                        .InformationAboutFile = LoadTaskinfo
                                                        .ScheduledTaskProperties = LoadTaskinfo.ScheduledTaskProperties
                                                    End With
                                                    Me.TriggeredEvents.Add(LoadTaskinfo.TriggeredEvent)
                                                End If
                                                ResocontoProjects.AppendLine(VariabiliGlobali.G_MyTab & VariabiliGlobali.G_MyTab & LoadTaskinfo.TriggeredEvent.DescriptionEvent)
                                            End If
                                        End If
                                    End With
                                Catch ex As System.Exception
                                    MessagingSystem.StoreMultilineErrorText("Error processing " & LoadTaskinfo.NameOfAssociatedFile_InformationAboutFile & vbNewLine & ex.Message)
                                End Try

                            Next
                        End If
                    End With
                End If
            Catch ex As System.Exception
                MessagingSystem.StoreMultilineErrorText("Error processing " & ProjectInformationAboutFile.NameOfAssociatedFile_InformationAboutFile & vbNewLine & ExpandException(ex))
            End Try
        Next
        ' The counts and the project summary are logged only when at least one event exists.
        If Me.DailyEvents.Count <> 0 OrElse Me.TriggeredEvents.Count <> 0 Then
            If Me.DailyEvents.Count > 0 Then
                MessagingSystem.StoreMultiLineInfoText("Daily events found and scheduled for execution: " & Me.DailyEvents.Count)
            End If
            If Me.TriggeredEvents.Count > 0 Then
                MessagingSystem.StoreMultiLineInfoText("Events scheduled for execution by trigger: " & Me.TriggeredEvents.Count)
            End If
            MessagingSystem.StoreMultiLineInfoText(vbNewLine & vbNewLine & ResocontoProjects.ToString)
        End If
    End Sub
#End Region

#Region "Attributi temporanei"
    Public Sospeso As Boolean = False                       'sigla temporanea per fare sospendere tutto al programma
    Private ShowInTaskbarJustChanged As Boolean             'sigla temporanea per evitare doppia esecuzione della condizione al cambiamento di ShowInTaskBar
#End Region

#Region "funzioni temporanee"
    ''' <summary>
    ''' True while not suspended and at least one event is due next. It needs ProssimiDailyEvents,
    ''' which the first refresh in Load creates; Closing reaches this only after Initialized is set.
    ''' </summary>
    Public Function PreventClosing() As Boolean
        If Me.Sospeso OrElse Me.ProssimiDailyEvents.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
#End Region

End Class

' Implements a wizard step that edits a load task's upload and join options and then runs that
' task. BeginWizardStep must run first: it starts the messaging loop, points messages at the
' embedded text box and sets Initialized. It then copies DBLoadTask.UploadProcessProperties into
' the controls through ReLoadClassToInterface. Control change events copy the values back through
' SaveAllStuff_InteractionRealTime. The InteractiveControls_SR flag keeps control changes made by
' code from being written back. The Start button hands the task to EseguiLoadTask, either into a
' buffered dump file or against the database.
Imports AppBasics
Imports AppBasics.Procedures_Application
Imports AppBasics.Delegates_AppBasics
Imports AppBasics.FormProcedures
Imports GDIRoutines.DrawProcedures
Imports GDIRoutines.ColorProcedures
Imports System.Drawing.Drawing2D
Imports AppBasics.CheckedList_Extension
Imports System.Data.Odbc
Imports AppBasics.SystemAttivita
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports GDIRoutines.GDISupport
Imports AppBasics.StringhePerEventLog
Imports AppBasics.EventLogEntries
Imports AppBasics.EventLogMsgs

Public Class LoadAndJoinProcessControl
    Implements IWizardStepControl


    ''' <summary>
    ''' ProjectSettings, DBLoadTask and MessagingSystemForWinforms are used without Nothing checks
    ''' by BeginWizardStep and the handlers, so the host must assign them before the step begins.
    ''' </summary>
    Public ProjectSettings As ProjectSettings
    Public DBLoadTask As DBLoadTask

    Private DBObjectCorrente As DBObject
    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    Private _Initialized As Boolean

    ''' <summary>
    ''' Re-entrancy guard: while True, the control-change handlers return at once, so values set by
    ''' code are not copied back into UploadProcessProperties.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    ''' <summary>
    ''' Kept as a field so the Finally block in ButtonStartTask_Click_IC can close the writer opened
    ''' for a dump run.
    ''' </summary>
    Private BufferedTextWriter As BufferedTextWriter


    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property Initialized() As Boolean Implements IWizardStepControl.Initialized
        Get
            Return _Initialized
        End Get
        Set(ByVal Value As Boolean)
            _Initialized = Value
        End Set
    End Property

    'Inizializza o resetta Tutto
    Public Sub InitializeOResetWizardStep() Implements IWizardStepControl.InitializeOResetWizardStep
        ' Both a fresh start and RestoreWizardStep go through BeginWizardStep and differ only in
        ' the flag passed.
        BeginWizardStep(False)
    End Sub

    Public Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente

    End Sub

    'Ripristina lo stato di visibilità salvato in precedenza
    Public Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep
        BeginWizardStep(True)
    End Sub

    ''' <summary>
    ''' The inner Try records any error as multiline text while the messaging loop is open. The
    ''' outer Finally closes the loop on every path, including after an error.
    ''' </summary>
    Public Sub BeginWizardStep(ByVal RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep
        Try

            Try
                MessagingSystemForWinforms.StartMessagingLoop()

                MessagingSystemForWinforms.SetNewDestinationRichTextBox(TextFileEditControl1.RichTextBoxTesto)
                With TextFileEditControl1
                    .StringaEDrawStyle = New StringaEDrawStyle
                    With .StringaEDrawStyle
                        .Stringa = String.Empty
                        .DrawStyle = New DrawStyle
                        With .DrawStyle
                            ' A 12-pixel monospace font keeps the columns of logged text aligned
                            ' in the step's text box.
                            .Font = New Font(FontFamily.GenericMonospace, 12, FontStyle.Regular, GraphicsUnit.Pixel)
                            .RecomputeFormatFlags_CreateBrushesAndPens()
                        End With
                    End With
                    ' Both callbacks return at once until Initialized is True, so notifications
                    ' raised during setup are ignored.
                    .StringaEDrawStyle_RemoteNotificationStatusChanged = AddressOf StringaEDrawStyle_RemoteNotificationStatusChanged
                    .Stringa_RemoteNotificationStatusChanged = AddressOf Stringa_RemoteNotificationStatusChanged
                    .Initialize_TextFileEditControl(MessagingSystemForWinforms)
                End With

                With TextFileEditControl1

                    ' The text is cleared before ReloadText, so each start of the step shows an
                    ' empty log.
                    .StringaEDrawStyle.Stringa = String.Empty

                    .ReloadText()
                End With

                With DBLoadTask.UploadProcessProperties
                    ' A blank or whitespace-only join table name is replaced by GeneraNuovoNome,
                    ' built from "UpTable" and the keys of the query's DBObjects dictionary. A
                    ' name the user already typed is kept.
                    If .JoinTableName Is Nothing OrElse .JoinTableName.Trim = String.Empty Then .JoinTableName = GeneraNuovoNome("UpTable", DBLoadTask.QueryBuildingInfo.UniverseOfDBItemsUsed.DBObjects.DictionaryOfKeys, True)
                End With

                ' Set before ReLoadClassToInterface, because the reload's own guard flag is what
                ' suppresses write-back, not Initialized.
                Initialized = True


                ReLoadClassToInterface()

            Catch ex As Exception
                MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
            End Try

        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio
        If Not Initialized Then Exit Sub
        ' On a return to the step without a restart, only the message destination is redirected
        ' back to this step's text box.
        MessagingSystemForWinforms.SetNewDestinationRichTextBox(TextFileEditControl1.RichTextBoxTesto)
    End Sub

    Public Sub ResetStep() Implements IWizardStepControl.ResetStep

    End Sub

    Public Sub StoreSettingsOfControlsUserChoice() Implements IWizardStepControl.StoreSettingsOfControlsUserChoice
        If Not Initialized Then Exit Sub
        ' Uses the same guard as InteractiveControls, so a host-requested save cannot nest inside
        ' a save already running.
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True
        SaveAllStuff_InteractionRealTime()
        InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' Every control of this step changes what the step shows, so none is stored without refresh.
    ''' </summary>
    Public Sub StoreSettingsOfControlsDoNotWantRefresh() Implements IWizardStepControl.StoreSettingsOfControlsDoNotWantRefresh
    End Sub

    Private Sub StringaEDrawStyle_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub

    End Sub

    Private Sub Stringa_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub

    End Sub


    ''' <summary>
    ''' The three handlers below mark the load task as modified and update its step and progress
    ''' once the step is initialized.
    ''' </summary>
    Private Sub DBRelationships_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        DBLoadTask.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    Private Sub DBObjects_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        DBLoadTask.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    Private Sub DBFieldChecked_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        DBLoadTask.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    Private Sub ReLoadClassToInterface()

        ' Raised here so that the CheckedChanged and TextChanged events fired by the assignments
        ' below skip SaveAllStuff_InteractionRealTime.
        InteractiveControls_SR = True

        With DBLoadTask.UploadProcessProperties

            CheckBoxRunTheJoin.Checked = .RunTheJoin
            CheckBoxUploadSelectedTables.Checked = .UploadTables

            ' Example: a stored DoNotTouchTable checks RadioButtonStopIfExisting, so any later
            ' save writes StopAndWarn back in its place.
            Select Case .ActionIfTableExists
                Case PublicEnumerations.ActionIfTableExists.DropTable
                    RadioButtonDropIfExisting.Checked = True
                Case PublicEnumerations.ActionIfTableExists.InsertDoNotCreateTable
                    RadioButtonTryToInsert.Checked = True
                Case PublicEnumerations.ActionIfTableExists.StopAndWarn, PublicEnumerations.ActionIfTableExists.DoNotTouchTable
                    ' DoNotTouchTable, the default, stops the task on an existing target table
                    ' as StopAndWarn does.
                    RadioButtonStopIfExisting.Checked = True
            End Select

            RadioButtonToDumpFile.Checked = .DumpFileMode
            ' Both radio buttons are set explicitly, so the pair matches the stored mode even if
            ' neither was checked before.
            RadioButtonToDatabase.Checked = Not .DumpFileMode
            TextBoxNameFileDump.Text = .NameFileDump
        End With

        Display_InternalProcessing_NoEventRaising()

        InteractiveControls_SR = False

    End Sub

    ''' <summary>
    ''' Changes only Enabled, which raises no CheckedChanged, so it is safe to call inside the
    ''' guarded sections.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()

        With DBLoadTask.UploadProcessProperties

            ' The target-table options apply only when the join runs, and the dump file controls
            ' only in dump mode.
            GroupBoxTargetTable.Enabled = .RunTheJoin
            TextBoxNameFileDump.Enabled = .DumpFileMode
            ButtonBrowse.Enabled = .DumpFileMode
            CheckBoxOpenDumpFileWhenDone.Enabled = .DumpFileMode

        End With

    End Sub

    ''' <summary>
    ''' Handles every editable option of the step, so any user change is saved straight into
    ''' UploadProcessProperties.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonStopIfExisting.CheckedChanged, RadioButtonDropIfExisting.CheckedChanged, RadioButtonTryToInsert.CheckedChanged, CheckBoxRunTheJoin.CheckedChanged, CheckBoxUploadSelectedTables.CheckedChanged, RadioButtonToDumpFile.CheckedChanged, TextBoxNameFileDump.TextChanged, CheckBoxOpenDumpFileWhenDone.CheckedChanged, RadioButtonToDatabase.CheckedChanged
        If Not Initialized Then Exit Sub

        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True

        SaveAllStuff_InteractionRealTime()

        InteractiveControls_SR = False

    End Sub

    ''' <summary>
    ''' Copies control values into UploadProcessProperties, flags the task as modified and refreshes
    ''' which controls are enabled.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()

        With DBLoadTask.UploadProcessProperties

            .RunTheJoin = CheckBoxRunTheJoin.Checked
            .UploadTables = CheckBoxUploadSelectedTables.Checked
            If RadioButtonDropIfExisting.Checked Then
                .ActionIfTableExists = PublicEnumerations.ActionIfTableExists.DropTable
            ElseIf RadioButtonTryToInsert.Checked Then
                .ActionIfTableExists = PublicEnumerations.ActionIfTableExists.InsertDoNotCreateTable
            ElseIf RadioButtonStopIfExisting.Checked Then
                .ActionIfTableExists = PublicEnumerations.ActionIfTableExists.StopAndWarn
            Else
                ' With no existence radio checked, the method returns before saving the dump
                ' settings, signalling the change or refreshing enablement.
                Exit Sub
            End If
            .DumpFileMode = RadioButtonToDumpFile.Checked
            .NameFileDump = TextBoxNameFileDump.Text
        End With

        DBLoadTask.SegnalaModificatoImpostaStepEProgresso()

        Display_InternalProcessing_NoEventRaising()

    End Sub

    ''' <summary>
    ''' Marks the task changed and refreshes enablement without copying any control value into the
    ''' properties.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not Initialized Then Exit Sub

        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True

        DBLoadTask.StatusChanged = True

        Display_InternalProcessing_NoEventRaising()

        InteractiveControls_SR = False
    End Sub


    ''' <summary>
    ''' Reloads the controls from the properties, reapplies enablement and marks the task changed.
    ''' </summary>
    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()

        ReLoadClassToInterface()

        Display_InternalProcessing_NoEventRaising()

        DBLoadTask.SegnalaModificatoImpostaStepEProgresso()

    End Sub


    ''' <summary>
    ''' Runs the task through the messaging wrapper, passing Initialized along, so errors reach the
    ''' message log and do not escape the click handler.
    ''' </summary>
    Private Sub ButtonStartTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStartTask.Click
        If MessagingSystemForWinforms Is Nothing Then Exit Sub

        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonStartTask_Click_IC, Initialized)

    End Sub

    Sub ButtonStartTask_Click_IC()

        ' Example: with a join path present but both UploadTables and RunTheJoin False, the info
        ' message is logged and nothing runs.
        With DBLoadTask
            ' With no join path there are no tables to copy and no join query to run.
            If .QueryBuildingInfo.JoinPathClusterCorrente Is Nothing OrElse .QueryBuildingInfo.JoinPathClusterCorrente.UnaJoinPath Is Nothing OrElse
               Not (.UploadProcessProperties.UploadTables OrElse .UploadProcessProperties.RunTheJoin) Then
                MessagingSystemForWinforms.StoreMultiLineInfoText("Nothing to run: add the data sources to load, choose how they join, and check ""Upload selected tables"" or ""Run the join creating the target table"".")
                Exit Sub
            End If
        End With

        Try
            If DBLoadTask.UploadProcessProperties.DumpFileMode Then

                Dim InformationAboutFile As New InformationAboutFile

                With InformationAboutFile
                    .TypeOfFile = PublicEnumerations.TypeOfFile.ReportingDumpFile
                    .NameOfAssociatedFile_InformationAboutFile = Nothing
                End With

                ' With a blank dump name, the save dialog supplies one. A dialog that returns no
                ' name ends the run before anything is written.
                If DBLoadTask.UploadProcessProperties.NameFileDump Is Nothing OrElse DBLoadTask.UploadProcessProperties.NameFileDump.Trim = String.Empty Then
                    ApriDialogSaveFileOggetto(MessagingSystemForWinforms, InformationAboutFile, True, False, Nothing)
                    If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
                    ' Setting the text raises TextChanged, which through InteractiveControls also
                    ' stores the chosen name in NameFileDump.
                    TextBoxNameFileDump.Text = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
                Else
                    With InformationAboutFile
                        ' Example: a stored name of " out.txt " is used as "out.txt".
                        .NameOfAssociatedFile_InformationAboutFile = DBLoadTask.UploadProcessProperties.NameFileDump.Trim
                    End With

                End If

                ' A new writer is created for each dump run and started on the chosen file before
                ' the task writes into it.
                BufferedTextWriter = New BufferedTextWriter

                With BufferedTextWriter
                    .StartBufferedTextWriter(MessagingSystemForWinforms, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
                End With

                ' The task receives the dump flag and the open writer, so its output goes to the
                ' file rather than to the database.
                DBLoadTask.EseguiLoadTask(MessagingSystemForWinforms, DBLoadTask.UploadProcessProperties.DumpFileMode, BufferedTextWriter)

                ' Runs only if EseguiLoadTask returns normally. An exception skips it but still
                ' passes through the Finally block.
                ApriFileTesto(MessagingSystemForWinforms, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
            Else
                ' In database mode the writer field is passed as it stands.
                DBLoadTask.EseguiLoadTask(MessagingSystemForWinforms, DBLoadTask.UploadProcessProperties.DumpFileMode, BufferedTextWriter)
            End If

        Finally
            ' Ends the writer only in dump mode and only when one exists, including when the task
            ' raised an exception.
            If DBLoadTask.UploadProcessProperties.DumpFileMode AndAlso Not BufferedTextWriter Is Nothing Then BufferedTextWriter.EndBufferedTextWriter(MessagingSystemForWinforms)
        End Try

    End Sub

    Private Sub ButtonExploreDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExploreDB.Click
        If MessagingSystemForWinforms Is Nothing Then Exit Sub

        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonExploreDatabase_Click_IC, Initialized)

    End Sub

    Sub ButtonExploreDatabase_Click_IC()
        EsploraDatabase(MessagingSystemForWinforms)
    End Sub


    Private Sub EsploraDatabase(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)

        ' The connection is made before the explorer form is built, because ExtractionInfo is
        ' created from the same DBConnection.
        DBLoadTask.DBConnection.ConnettiADatabase(MessagingSystemForWinforms, ProjectSettings, True)
        Dim DBExplorerForm As DBExplorerForm = New DBExplorerForm

        With DBExplorerForm
            .ExtractionInfo = New ExtractionInfo(DBLoadTask.DBConnection)
            .ProjectSettings = ProjectSettings

            .Owner = ParentForm

            ' The explorer is owned by the parent form, sized with factors 0.95 and 0.9 relative
            ' to it, and shown modelessly, so this method returns while the form stays open.
            PiuPiccoloRispettoOwner(DBExplorerForm, 0.95, 0.9)

            .Show()

            'Necessario per forzare il ridisegno del database
            Application.DoEvents()

        End With

    End Sub

    Private Sub ButtonBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonBrowseLocalWebPage_Click_IC, Initialized)
    End Sub

    Private Sub ButtonBrowseLocalWebPage_Click_IC()

        Dim InformationAboutFile As InformationAboutFile = New InformationAboutFile

        With InformationAboutFile
            .TypeOfFile = PublicEnumerations.TypeOfFile.ReportingDumpFile
            .NameOfAssociatedFile_InformationAboutFile = Nothing
        End With

        ' Unlike the Start path, the dialog is called with its first flag False. A cancelled
        ' choice leaves the current dump name unchanged.
        ApriDialogSaveFileOggetto(MessagingSystemForWinforms, InformationAboutFile, False, False, Nothing)

        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub

        Dim NomeFileDest As String = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile

        ' The TextChanged handler then saves this name into NameFileDump.
        TextBoxNameFileDump.Text = NomeFileDest

    End Sub

End Class

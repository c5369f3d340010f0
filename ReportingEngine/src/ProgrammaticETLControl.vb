' Runs a wizard step where the user switches a code-based transform of query results on or off,
' edits the transform class source in an editor, and can regenerate or preview it. BeginWizardStep
' loads the field list and the class code from DBDataSource, and ReLoadClassToInterface copies the
' enable flag into the check box. Edits in the editor or the check box are written back into
' DBDataSource, followed by SegnalaModificatoImpostaStepEProgresso. The flag
' InteractiveControls_SR keeps updates made by code from being handled as user edits.
' MessagingSystemForWinforms and DBDataSource are used without null checks, so both must be
' assigned before the step begins.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms
Imports AppBasics
Imports AppBasics.PublicEnumerations

Public Class ProgrammaticETLControl
    Implements IWizardStepControl

    Public MessagingSystemForWinforms As MessagingSystemForWinforms

    Public Property AbilitaRiversamentoSuClasse As Boolean

    ''' <summary>
    ''' Becomes True only at the end of a successful BeginWizardStep; every handler returns early
    ''' while it is False, so events raised during setup are ignored.
    ''' </summary>
    Public Property Initialized As Boolean Implements IWizardStepControl.Initialized

    Public ProjectSettings As ProjectSettings
    Public DBDataSource As DBDataSource

    Public Sub InitializeOResetWizardStep() Implements IWizardStepControl.InitializeOResetWizardStep

        Call BeginWizardStep(False)

    End Sub

    Public Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente


    End Sub

    Public Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep

        Call BeginWizardStep(True)

    End Sub

    ''' <summary>
    ''' Initialized is cleared first and set again only after ReLoadClassToInterface, so an
    ''' exception or the empty-query exit leaves the step uninitialized; the messaging loop opened
    ''' here is closed in Finally on every path, Exit Sub included.
    ''' </summary>
    Private Sub BeginWizardStep(RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep

        Me.Initialized = False

        Try

            ' Messages are routed to this step's RichTextBox1 before any call that may report one.
            Call MessagingSystemForWinforms.SetNewDestinationRichTextBox(RichTextBox1)
            Call MessagingSystemForWinforms.StartMessagingLoop()

            With TextFileEditControl1
                .StringaEDrawStyle = New StringaEDrawStyle
                With .StringaEDrawStyle
                    .DrawStyle = New DrawStyle
                    With .DrawStyle
                        ' A 12-pixel generic monospace font keeps code columns aligned; the
                        ' brushes and pens are recomputed only after the font is assigned.
                        .Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 12, FontStyle.Regular, GraphicsUnit.Pixel)
                        Call .RecomputeFormatFlags_CreateBrushesAndPens()
                    End With
                End With

                ' Both handlers are attached before Initialize_TextFileEditControl; the Stringa
                ' handler is the path by which edited text reaches CodiceInternoClasse.
                .StringaEDrawStyle_RemoteNotificationStatusChanged = New System.EventHandler(AddressOf StringaEDrawStyle_RemoteNotificationStatusChanged)
                .Stringa_RemoteNotificationStatusChanged = New System.EventHandler(AddressOf Stringa_RemoteNotificationStatusChanged)
                Call .Initialize_TextFileEditControl(MessagingSystemForWinforms)
            End With

            ' The input-variable list reuses the editor font so names look the same in both
            ' places.
            TextBoxInputVariables.Font = TextFileEditControl1.StringaEDrawStyle.DrawStyle.Font

            With Me.DBDataSource

                ' With no query text there are no fields or class to show, so the step stays
                ' uninitialized while Finally still closes the loop.
                If String.IsNullOrEmpty(.DBQuery.QueryText) Then
                    Exit Sub
                End If

                'messo prima tutto il normale grid virtual in modo da prendere gli eventuali default
                Call .CreateDBObjectVirtualIfNecessary(MessagingSystemForWinforms)

                Call .DBObjectVirtual.CreaCampiPerDBObjectIfNecessary(MessagingSystemForWinforms)
                Dim RowSources As New System.Text.StringBuilder
                ' Each field name is prefixed with vbCrLf in OrderedSequence order, so fields A
                ' and B produce vbCrLf & "A" & vbCrLf & "B", a list that starts with an empty
                ' line.
                For Each DBField As DBField In .DBObjectVirtual.DBFields.OrderedSequence
                    RowSources.Append(vbCrLf & DBField.NameInObjectFieldList_DBField)
                Next
                TextBoxInputVariables.Text = RowSources.ToString

                'prende la classe di transform dal database, se esiste, oppure la genera
                Call .CreateDBObject_QueryResultWithETLIfNecessary(MessagingSystemForWinforms)

                'potevo anche generare la class code qui, ma ritengo che sia meglio appena entrato nel wizard lo step generi il codice che poi l'utente potra modificare
                TextFileEditControl1.StringaEDrawStyle.Stringa = .DBObject_QueryResultWithETL.CodiceInternoClasse
                ' Setting Stringa alone is not enough: ReloadText makes the editor display the new
                ' text.
                TextFileEditControl1.ReloadText()

            End With

            Call ReLoadClassToInterface()

            Me.Initialized = True

        Catch ex As Exception
            ' Exceptions from any setup step are reported as multiline text and not rethrown.
            Call MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            Call MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    ''' <summary>
    ''' When the step is shown again, only the message destination is restored; nothing is reloaded.
    ''' </summary>
    Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio

        If Me.Initialized = False Then Exit Sub

        Call MessagingSystemForWinforms.SetNewDestinationRichTextBox(RichTextBox1)

    End Sub

    ''' <summary>
    ''' Clears the compiled instance and the updated flag, so the next use rebuilds from the current
    ''' code; when no ETL object exists it does nothing.
    ''' </summary>
    Public Sub ResetStep() Implements IWizardStepControl.ResetStep

        With Me.DBDataSource
            If Not .DBObject_QueryResultWithETL Is Nothing Then
                .DBObject_QueryResultWithETL.DBObject_QueryResultWithETLIsUpdated = False
                .DBObject_QueryResultWithETL.IstanzaClasse_ETL = Nothing
                Me.DBDataSource.DBObject_QueryResultWithETL.StatusChanged = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Uses the same guard and save path as the check box handler.
    ''' </summary>
    Public Sub StoreSettingsOfControlsUserChoice() Implements IWizardStepControl.StoreSettingsOfControlsUserChoice

        If Initialized = False Then Exit Sub
        If InteractiveControls_SR = True Then Exit Sub
        InteractiveControls_SR = True

        Call SaveAllStuff_InteractionRealTime()

        InteractiveControls_SR = False

    End Sub

    ''' <summary>
    ''' The code editor stores its text through Stringa_RemoteNotificationStatusChanged; the only
    ''' other control, the ETL switch, needs a refresh.
    ''' </summary>
    Public Sub StoreSettingsOfControlsDoNotWantRefresh() Implements IWizardStepControl.StoreSettingsOfControlsDoNotWantRefresh

    End Sub

    ''' <summary>
    ''' True while code writes to the controls or the data source; handlers that find it set return,
    ''' so setting Checked in ReLoadClassToInterface does not trigger a save.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    Private CompileReferencesForm As CompileReferencesForm

    ''' <summary>
    ''' Setting Checked raises CheckedChanged, which InteractiveControls ignores because the flag is
    ''' set.
    ''' </summary>
    Public Sub ReLoadClassToInterface()

        InteractiveControls_SR = True

        With Me.DBDataSource
            CheckBoxEnableETL.Checked = .ETLTransformEnabled
        End With

        Call Display_InternalProcessing_NoEventRaising()

        InteractiveControls_SR = False

    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()

        With Me.DBDataSource
            ' The content of SplitContainer1 can be used only while the transform is enabled.
            SplitContainer1.Enabled = .ETLTransformEnabled
        End With

    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) _
         Handles CheckBoxEnableETL.CheckedChanged


        If Initialized = False Then Exit Sub
        If InteractiveControls_SR = True Then Exit Sub
        InteractiveControls_SR = True

        Call SaveAllStuff_InteractionRealTime()

        InteractiveControls_SR = False

    End Sub

    ''' <summary>
    ''' The value is stored before the display refresh and the change signal, so both see the new
    ''' flag.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()

        With Me.DBDataSource
            .ETLTransformEnabled = CheckBoxEnableETL.Checked
        End With

        Call Display_InternalProcessing_NoEventRaising()
        Call Me.DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub

    ''' <summary>
    ''' Marks the data source changed and refreshes the display without calling
    ''' SegnalaModificatoImpostaStepEProgresso.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)

        If Initialized = False Then Exit Sub
        If InteractiveControls_SR = True Then Exit Sub
        InteractiveControls_SR = True

        Me.DBDataSource.StatusChanged = True

        Call Display_InternalProcessing_NoEventRaising()

        InteractiveControls_SR = False

    End Sub

    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()

        Call ReLoadClassToInterface()
        Call Display_InternalProcessing_NoEventRaising()
        Call Me.DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub

    Private Sub RiversaInterfacciaSuClasse(ByVal sender As Object, ByVal e As System.EventArgs)
        If Initialized = False Then Exit Sub
    End Sub

    Private Sub DBQuery_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Initialized = False Then Exit Sub
        ' DirectCast throws InvalidCastException if the sender is not a DBQuery.
        Dim ChangedObject As DBQuery = DirectCast(sender, DBQuery)

        Call SaveAllStuff_InteractionRealTime()

    End Sub

    Private Sub DBConnection_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Initialized = False Then Exit Sub
        Dim ChangedObject As DBConnection = DirectCast(sender, DBConnection)

        ' The sending connection is marked changed before the data source signals the change.
        ChangedObject.StatusChanged = True

        Call Me.DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub

    ''' <summary>
    ''' Called through the delegate that ButtonAdvanced_Click_IC gives to CompileReferencesForm; any
    ''' change to the compile options drops the compiled instance so it is rebuilt.
    ''' </summary>
    Public Sub CompileOptions_RemoteNotificationStatusChanged(ObjectChanged As Object, RemoteRealTimeEffectType As RemoteRealTimeEffectType)

        With Me.DBDataSource.DBObject_QueryResultWithETL
            .IstanzaClasse_ETL = Nothing
            .StatusChanged = True
        End With

        Call Me.DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub

    Private Sub StringaEDrawStyle_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Initialized = False Then Exit Sub

    End Sub

    Private Sub Stringa_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Initialized = False Then Exit Sub

        Dim TextFileEditControl As TextFileEditControl = Me.TextFileEditControl1
        ' The editor text becomes the class code, then ResetStep drops the compiled instance so
        ' the next preview uses the edited code.
        Me.DBDataSource.DBObject_QueryResultWithETL.CodiceInternoClasse = TextFileEditControl.StringaEDrawStyle.Stringa

        Call ResetStep()
        Call Me.DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub

    Private Sub ButtonTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ButtonTest.Click

        If Me.MessagingSystemForWinforms IsNot Nothing Then
            ' Each button runs its _IC method through the message and exception wrapper, passing
            ' Initialized; the click does nothing when MessagingSystemForWinforms is Nothing.
            Call Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonTest_Click_IC, Me.Initialized)
        End If

    End Sub

    Public Sub ButtonTest_Click_IC()

        ' The preview runs the query with the current settings and shows it under the given title.
        Call Procedure.QueryAndShowPreview(MessagingSystemForWinforms, Me.ProjectSettings, Me.DBDataSource, "Datasource with Custom Transform")

    End Sub

    Private Sub ButtonRegenerateSampleCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ButtonRegenerateSampleCode.Click

        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Call Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRegenerateSampleCode_Click_IC, Me.Initialized)
        End If

    End Sub

    Public Sub ButtonRegenerateSampleCode_Click_IC()

        ' Cancel or closing the box leaves the current code untouched.
        If MsgBox("Current code will be replaced by sample code. Confirm?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        With Me.DBDataSource
            ' Edits made in the editor are lost; the editor is reloaded only after the new object
            ' and its code exist.
            .DBObject_QueryResultWithETL = Nothing 'cosi genero una nuova classe di trasformazione con il sample code fatto fresco fresco
            Call .CreateDBObject_QueryResultWithETLIfNecessary(MessagingSystemForWinforms)
        End With

        TextFileEditControl1.StringaEDrawStyle.Stringa = Me.DBDataSource.DBObject_QueryResultWithETL.CodiceInternoClasse
        TextFileEditControl1.ReloadText()

        Call Me.DBDataSource.SegnalaModificatoImpostaStepEProgresso()

    End Sub

    Private Sub ButtonAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ButtonReferences.Click

        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Call Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAdvanced_Click_IC, Me.Initialized)
        End If

    End Sub

    Public Sub ButtonAdvanced_Click_IC()

        'non viene normalmente usata, Muoio dalla voglia di eliminarla dal wizard ma la devo tenere momentaneamente

        If Me.DBDataSource.DBObject_QueryResultWithETL.CompileReferencesForm Is Nothing OrElse Me.DBDataSource.DBObject_QueryResultWithETL.CompileReferencesForm.IsDisposed Then
            ' The form is stored on the ETL object, so there is at most one window per object: a
            ' closed or disposed one is replaced, an open one is brought forward.
            Me.DBDataSource.DBObject_QueryResultWithETL.CompileReferencesForm = New CompileReferencesForm
            With Me.DBDataSource.DBObject_QueryResultWithETL.CompileReferencesForm
                .CompileOptions = Me.DBDataSource.DBObject_QueryResultWithETL.CompileOptions
                .CompileOptions_RemoteNotificationStatusChanged = AddressOf CompileOptions_RemoteNotificationStatusChanged
                .Owner = Me.ParentForm
                Call .Show()
            End With
        Else
            With Me.DBDataSource.DBObject_QueryResultWithETL.CompileReferencesForm
                Call .Activate()
            End With
        End If

        ' DoEvents lets the newly shown or activated form paint before the handler returns.
        Call Application.DoEvents()

    End Sub

    Private Sub ButtonHowTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
         Handles ButtonHowTo.Click

        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Call Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonHowTo_Click_IC, Me.Initialized)
        End If

    End Sub

    Public Sub ButtonHowTo_Click_IC()

        ' Opens the documentation for the programmatic transformation topic.
        Call ApriFileDocumentazione(MessagingSystemForWinforms, I_HelpFiles.programmatic_transformation)

    End Sub
 
End Class

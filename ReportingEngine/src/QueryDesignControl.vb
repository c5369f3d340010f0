' Hosts the query-design wizard step, which joins a relationships panel, a floating object-list
' form and the data source's QueryBuildingInfo. BeginWizardStep does the setup inside a messaging
' loop and sets Initialized only when every step succeeds. The callbacks,
' OttenutaVisibilitaSenzaRiavvio and StoreSettingsOfControlsUserChoice do nothing until
' Initialized is set. The list form's rolled-up state is saved into QueryBuildingInfo by
' BackupStatoCorrente and reapplied only when the step is restored.
Imports AppBasics
Imports AppBasics.Procedures_Code
Imports AppBasics.Procedures_Application
Imports AppBasics.FormProcedures


Public Class QueryDesignControl
    Implements IWizardStepControl


    Public ProjectSettings As ProjectSettings
    ''' <summary>
    ''' False while BeginWizardStep runs, and it stays false if setup throws, so panel and list
    ''' notifications raised during a partial setup are ignored.
    ''' </summary>
    Public Property Initialized As Boolean Implements IWizardStepControl.Initialized
    Public DBDataSource As DBDataSource
    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    Private DBObjectCorrente As DBObject
    ''' <summary>
    ''' Recreated on each BeginWizardStep, and the same instance is handed to the panel, so the two
    ''' always share one list form.
    ''' </summary>
    Private DBObjectListForm As DBObjectListForm


    Public Sub InitializeOResetWizardStep() Implements IWizardStepControl.InitializeOResetWizardStep
        BeginWizardStep(False)

    End Sub

    Public Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente
        ' Needs a list form created by BeginWizardStep, or this throws a NullReferenceException.
        ' The saved flag is what RestoreWizardStep later reapplies.
        DBDataSource.QueryBuildingInfo.DBObjectListControlIsRolledUp = DBObjectListForm.RollingSystem.IsRolledUp
    End Sub

    Public Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep
        BeginWizardStep(True)
    End Sub

    Public Sub BeginWizardStep(ByVal RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep
        Dim Primoresettore As Boolean
        ' Cleared first so callbacks wired below cannot act on half-built state.
        Initialized = False
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With PannelloRelationshipsControl1
                .ProjectSettings = ProjectSettings
                .ModalitaPannelloRelazioni = PublicEnumerations.ModalitaPannelloRelazioni.DBDesigner
                .Status_RemoteNotificationStatusChanged = AddressOf Status_RemoteNotificationStatusChanged
                .RequestResetDBObjectListControl = AddressOf Mid_RequestResetDBObjectListControl
                .TipoDisplayRelazioni = PublicEnumerations.TipoDiDisplayRelazioni.LinesOfSelectedType
                .SpessoreUnico = 2
                .UniverseOfDBItemsComplete = DBDataSource.QueryBuildingInfo.UniverseOfDBItemsComplete
                .UniverseOfDBItemsUsed = DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed
                .DbConnectionUnica = DBDataSource.DBConnection
                ' True when the used universe has no fields in use yet, so first-time positions
                ' for the objects are assigned only once.
                Primoresettore = (DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBFieldsInUso Is Nothing)
                ' Relationship information is built on the complete universe before positions are
                ' assigned and before the list and panel are initialized, since those later steps
                ' come after it.
                .UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(MessagingSystemForWinforms)
                If Primoresettore Then .PrimaAssegnazionePosizioneDBObjects()
                ' Creating the form here gives the panel its list-form reference before the
                ' panel's own initialization runs.
                CreaDBObjectListForm(MessagingSystemForWinforms)
                .Initialize_PannelloRelationshipsControl(MessagingSystemForWinforms)

            End With
            RicreaMiniatureRicarica(MessagingSystemForWinforms)
            ' Only a restore reapplies the saved roll state; a fresh start leaves the new form in
            ' its default state.
            If RestoreMode Then
                If DBDataSource.QueryBuildingInfo.DBObjectListControlIsRolledUp Then
                    DBObjectListForm.RollingSystem.RollUp()
                Else
                    DBObjectListForm.RollingSystem.RollDown()

                End If
            End If
            Initialized = True
        Catch ex As Exception
            ' Errors are reported through the messaging system instead of propagating, and
            ' Initialized stays false.
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            ' Runs on success and failure alike, so every StartMessagingLoop is paired with a
            ' close.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub


    Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio
        ' Skips the refresh when setup never completed.
        If Not Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            RicreaMiniatureRicarica(MessagingSystemForWinforms)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Public Sub ResetStep() Implements IWizardStepControl.ResetStep
    End Sub

    ''' <summary>
    ''' The panel writes every change into the data source as it happens; only the list's roll
    ''' state is kept by the step.
    ''' </summary>
    Public Sub StoreSettingsOfControlsUserChoice() Implements IWizardStepControl.StoreSettingsOfControlsUserChoice
        If Not Initialized Then Exit Sub
        BackupStatoCorrente()
    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh() Implements IWizardStepControl.StoreSettingsOfControlsDoNotWantRefresh
    End Sub

    ''' <summary>
    ''' Thumbnails are first reset and recolored with Pink, then created or destroyed for new
    ''' objects, and only then drawn. After that the tree view is reloaded with the current
    ''' object-type filter.
    ''' </summary>
    Public Sub RicreaMiniatureRicarica(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        With PannelloRelationshipsControl1
            .DistruggiVecchieMiniatureRendiVisibiliRicoloraTutteMiniature(Color.Pink)
            .CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(True, ParentForm)
            .Draw()
        End With
        PannelloRelationshipsControl1.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
    End Sub

    Private Sub Status_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialized Then Exit Sub
        ' Any panel or list change marks the data source as modified once the step is live.
        DBDataSource.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    Private Sub Mid_RequestResetDBObjectListControl(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialized Then Exit Sub
        DBObjectListForm.UpdateDBObjectsTypesReloadCheckList()
    End Sub


    Public Sub CreaDBObjectListForm(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        ' Removes any previous list form so that repeated setups do not leave stale forms inside
        ' the panel.
        DistruggiOggettoSeEsiste(CType(DBObjectListForm, Form))
        DBObjectListForm = New DBObjectListForm
        With DBObjectListForm
            .Status_RemoteNotificationStatusChanged = AddressOf Status_RemoteNotificationStatusChanged
            .PannelloRelationshipsControl = PannelloRelationshipsControl1
            ' Manual start position makes Location (20, 20) apply within the picture box.
            .StartPosition = FormStartPosition.Manual
            .Location = New Point(20, 20)
            ' Windows Forms refuses to parent a top-level form to a control, so TopLevel must be
            ' cleared before Parent is set.
            .TopLevel = False
            .Parent = PannelloRelationshipsControl1.PictureBox1
            .Show()
            .Initialize_DBObjectListForm(MessagingSystemForWinforms)
            ' Lets pending messages run so the shown form can paint before the panel is wired to
            ' it.
            Application.DoEvents()
        End With
        With PannelloRelationshipsControl1
            .DBObjectListForm = DBObjectListForm
        End With
    End Sub
End Class

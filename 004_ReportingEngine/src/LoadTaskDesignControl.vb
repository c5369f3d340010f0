#Region "Imports"
Imports AppBasics.Delegates_AppBasics
Imports AppBasics.Procedures_Application
Imports AppBasics
Imports AppBasics.Operations_ObjectQualifier
Imports AppBasics.PublicEnumerations
Imports AppBasics.Filesystem
Imports System.Drawing.Imaging
Imports System.Drawing
Imports AppBasics.Operations_UniversalFilter
Imports GDIRoutines
#End Region
''' <summary>
''' Wizard step for the load task's relationship diagram, with a floating object list docked inside
''' the diagram.
''' </summary>
Public Class LoadTaskDesignControl
	Implements IWizardStepControl


#Region "Variables"
    Public ProjectSettings As ProjectSettings
	Public DBLoadTask As DBLoadTask
	Dim _Initialized As Boolean
	Public MessagingSystemForWinforms As MessagingSystemForWinforms
	Dim DBObjectListPerLoadTaskForm As DBObjectListPerLoadTaskForm
	Dim UltimaPosizioneMiniatura As Point
#End Region




#Region "Properties"
    Public Property Initialized() As Boolean
        Get
            Return _Initialized
        End Get
        Set(ByVal value As Boolean)
            _Initialized = value
        End Set
    End Property
#End Region
#Region "Procedures"
	Public Sub InitializeOResetWizardStep() Implements IWizardStepControl.InitializeOResetWizardStep
		BeginWizardStep(False)
	End Sub
	''' <summary>
	''' Needs the list form from BeginWizardStep; saves the rolled-up state for RestoreWizardStep to
	''' reapply.
	''' </summary>
	Public Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente
		'memorizza lo stato corrente
		DBLoadTask.QueryBuildingInfo.DBObjectListControlIsRolledUp = DBObjectListPerLoadTaskForm.RollingSystem.IsRolledUp
	End Sub
	Public Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep
		BeginWizardStep(True)
	End Sub
	Public Sub BeginWizardStep(ByVal RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep
		Try
            MessagingSystemForWinforms.StartMessagingLoop()
			With PannelloRelationshipsControl1
				.ModalitaPannelloRelazioni = ModalitaPannelloRelazioni.OnModuleActivation
				AddHandler .Status_RemoteNotificationStatusChanged, AddressOf Status_RemoteNotificationStatusChanged
                AddHandler .RequestResetDBObjectListControl, AddressOf Mid_RequestResetDBObjectListControl
				.TipoDisplayRelazioni = TipoDiDisplayRelazioni.CollegamentiTra_Tabella
				.SpessoreUnico = 2
				.UniverseOfDBItemsComplete = DBLoadTask.QueryBuildingInfo.UniverseOfDBItemsComplete
				.UniverseOfDBItemsUsed = DBLoadTask.QueryBuildingInfo.UniverseOfDBItemsUsed
				.DbConnectionUnica = Nothing
				.UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(MessagingSystemForWinforms )
				' The list is created and handed to the panel before the panel initializes, so the
				' panel already holds it.
				CreaDBObjectListPerLoadTaskForm()
                .Initialize_PannelloRelationshipsControl(MessagingSystemForWinforms)
			End With

			RicreaMiniatureRicarica()
			' Only a restore reapplies the saved roll state; a fresh start keeps the list's
			' default.
			If RestoreMode Then
				If DBLoadTask.QueryBuildingInfo.DBObjectListControlIsRolledUp Then
					DBObjectListPerLoadTaskForm.RollingSystem.RollUp()
				Else
					DBObjectListPerLoadTaskForm.RollingSystem.RollDown
				End If
			End If

			' Set only after every step succeeds, so status changes raised during setup never mark
			' the task modified.
			Initialized = True
		Catch ex As Exception
			' Errors are stored for the messaging loop instead of being rethrown.
			MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            ' Closes the loop opened above, also when setup fails.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
	End Sub
	Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio
		' Until the first full setup succeeds, there is nothing to redraw.
		If Not Initialized Then Exit Sub
		Try
            MessagingSystemForWinforms.StartMessagingLoop()
			RicreaMiniatureRicarica()
		Catch ex As Exception
			MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

	Public Sub ResetStep() Implements IWizardStepControl.ResetStep

	End Sub
	Public Sub RicreaMiniatureRicarica()
		With PannelloRelationshipsControl1
			.DistruggiVecchieMiniatureRendiVisibiliRicoloraTutteMiniature(SystemColors.Control)
			.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(True, ParentForm)
			.Draw()
		End With
		PannelloRelationshipsControl1.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
	End Sub
    Private Sub ButtonAddNewDatasource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddNewDatasource.Click
        ' Without a messaging system the click does nothing.
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddNewDatasource_Click_IC, Initialized)
    End Sub
	Private Sub Status_RemoteNotificationStatusChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If Not Initialized Then Exit Sub
		DBLoadTask.SegnalaModificatoImpostaStepEProgresso()
	End Sub
	Private Sub ButtonCreateDesignDatasource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreateDesignDatasource.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCreateDesignDatasource_Click_IC, Initialized)
	End Sub
	Public Sub ButtonCreateDesignDatasource_Click_IC()
		ProjectSettings.Manager_DBCONNECTIONS.CreateAndEditDBDataSourceFromCurrentConnection(MessagingSystemForWinforms)

	End Sub
	Private Sub Mid_RequestResetDBObjectListControl(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Initialized Then Exit Sub
	End Sub
	Public Sub CreaDBObjectListPerLoadTaskForm()
		Dim Margine As Integer
		' Dispose of any earlier list so a restart leaves only one floating list.
		DistruggiOggettoSeEsiste(DBObjectListPerLoadTaskForm)

        DBObjectListPerLoadTaskForm = New DBObjectListPerLoadTaskForm
		With DBObjectListPerLoadTaskForm
			.DBLoadTask = DBLoadTask
			Margine = 20
			.StartPosition = FormStartPosition.Manual
			' Top-right corner with a 20 px margin, e.g. panel right edge 865 and list width 200
			' give (645, 20).
			.Location = New Point(PannelloRelationshipsControl1.Bounds.Right - DBObjectListPerLoadTaskForm.Width - Margine, Margine)
			.PannelloRelationshipsControl = PannelloRelationshipsControl1
			' A form must stop being top-level before it can be parented to a control, or Windows
			' Forms throws.
			.TopLevel = False
			.Parent = PannelloRelationshipsControl1.PictureBox1
			.Initialize_DBObjectListPerLoadTaskForm(MessagingSystemForWinforms)
			.Show()
		End With
		With PannelloRelationshipsControl1
			.DBObjectListPerLoadTaskForm = DBObjectListPerLoadTaskForm
		End With
	End Sub
#End Region



End Class

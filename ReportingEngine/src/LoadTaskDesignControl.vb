' Shows the load task's database objects in a relationships panel, with an object list form
' floating inside it, and lets the user add saved data sources as new objects. BeginWizardStep
' wires the panel to the load task's complete and used universes, builds relationship information
' and recreates the list form, then redraws the thumbnails; in restore mode it also reapplies the
' stored roll state. Each entry point runs inside a messaging loop that collects errors instead of
' throwing. Initialized turns true only after setup succeeds, and the handlers, visibility refresh
' and settings storage do nothing while it is false.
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
Public Class LoadTaskDesignControl
	Implements IWizardStepControl


#Region "Variables"
    Public ProjectSettings As ProjectSettings
	Public DBLoadTask As DBLoadTask
	''' <summary>
	''' False while BeginWizardStep is running and after a failed setup, so callbacks raised by the
	''' panel during wiring are ignored.
	''' </summary>
	Dim _Initialized As Boolean
	Public MessagingSystemForWinforms As MessagingSystemForWinforms
	Dim DBObjectListPerLoadTaskForm As DBObjectListPerLoadTaskForm
	Dim UltimaPosizioneMiniatura As Point
#End Region




#Region "Properties"
    Public Property Initialized() As Boolean Implements IWizardStepControl.Initialized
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
	Public Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente
		'memorizza lo stato corrente
		DBLoadTask.QueryBuildingInfo.DBObjectListControlIsRolledUp = DBObjectListPerLoadTaskForm.RollingSystem.IsRolledUp
	End Sub
	Public Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep
		BeginWizardStep(True)
	End Sub
	Public Sub BeginWizardStep(ByVal RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep
		' Cleared first so that Status_RemoteNotificationStatusChanged, triggered while the panel
		' is being configured, does not mark the load task as modified.
		Initialized = False
		Try
            MessagingSystemForWinforms.StartMessagingLoop()
			With PannelloRelationshipsControl1
				.ModalitaPannelloRelazioni = ModalitaPannelloRelazioni.OnModuleActivation
				.Status_RemoteNotificationStatusChanged = AddressOf Status_RemoteNotificationStatusChanged
                .RequestResetDBObjectListControl = AddressOf Mid_RequestResetDBObjectListControl
				.TipoDisplayRelazioni = TipoDiDisplayRelazioni.CollegamentiTra_Tabella
				.SpessoreUnico = 2
				.UniverseOfDBItemsComplete = DBLoadTask.QueryBuildingInfo.UniverseOfDBItemsComplete
				.UniverseOfDBItemsUsed = DBLoadTask.QueryBuildingInfo.UniverseOfDBItemsUsed
				.DbConnectionUnica = Nothing
				' Relationship information is built on the complete universe before the panel is
				' initialized, so the panel starts from current links.
				.UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(MessagingSystemForWinforms )
				' Runs before the panel's initialization because it is what hands the new list
				' form to the panel.
				CreaDBObjectListPerLoadTaskForm()
                .Initialize_PannelloRelationshipsControl(MessagingSystemForWinforms)
			End With

			RicreaMiniatureRicarica()
			' Outside restore mode the list keeps whatever roll state a freshly created form has.
			If RestoreMode Then
				If DBLoadTask.QueryBuildingInfo.DBObjectListControlIsRolledUp Then
					DBObjectListPerLoadTaskForm.RollingSystem.RollUp()
				Else
					DBObjectListPerLoadTaskForm.RollingSystem.RollDown
				End If
			End If

			Initialized = True
		Catch ex As Exception
			' On failure Initialized stays false, which disables the step's handlers until a later
			' successful start.
			MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            ' The loop is closed on both the success and the error path, so collected messages are
            ' always flushed.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
	End Sub
	Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio
		' Skipped when setup failed, since the panel may be only partly wired.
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
	''' <summary>
	''' The panel writes every change into the load task as it happens; only the list's roll state
	''' is kept by the step.
	''' </summary>
	Public Sub StoreSettingsOfControlsUserChoice() Implements IWizardStepControl.StoreSettingsOfControlsUserChoice
		If Not Initialized Then Exit Sub
		BackupStatoCorrente()
	End Sub
	Public Sub StoreSettingsOfControlsDoNotWantRefresh() Implements IWizardStepControl.StoreSettingsOfControlsDoNotWantRefresh
	End Sub
	''' <summary>
	''' Destroys old thumbnails, recolors the rest, creates thumbnails for objects that have none,
	''' draws, and reloads the tree view; called after setup, on regaining visibility and after data
	''' sources are added.
	''' </summary>
	Public Sub RicreaMiniatureRicarica()
		With PannelloRelationshipsControl1
			.DistruggiVecchieMiniatureRendiVisibiliRicoloraTutteMiniature(SystemColors.Control)
			.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(True, ParentForm)
			.Draw()
		End With
		PannelloRelationshipsControl1.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
	End Sub
    Private Sub ButtonAddNewDatasource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddNewDatasource.Click
        ' Does nothing when no messaging system is set; the wrapper receives Initialized together
        ' with the work to run.
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddNewDatasource_Click_IC, Initialized)
    End Sub
	''' <summary>
	''' Adds saved data sources to the load task: each one's query result object joins the load
	''' task's objects (in the object list), with the data source as its origin. A data source whose
	''' object key is already present is reported and skipped.
	''' </summary>
	Public Sub ButtonAddNewDatasource_Click_IC()
		Dim InformationAboutFileDataSources As New InformationAboutFile
		With InformationAboutFileDataSources
			.TypeOfFile = PublicEnumerations.TypeOfFile.DBDataSource
			.NameOfAssociatedFile_InformationAboutFile = Nothing
		End With
		ApriDialogLoadFileOggetto(MessagingSystemForWinforms, InformationAboutFileDataSources, True, False, Nothing)
		' A name of Nothing means the dialog was cancelled.
		If InformationAboutFileDataSources.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub

		Dim Aggiunti As Integer = 0
		' Every file is handled on its own: any rejected file is skipped with Continue For and the
		' remaining files are still processed.
		For Each NomeFile As String In InformationAboutFileDataSources.ListaFileLoad
			Dim InformationAboutFile As New InformationAboutFile
			With InformationAboutFile
				.TypeOfFile = PublicEnumerations.TypeOfFile.DBDataSource
				.NameOfAssociatedFile_InformationAboutFile = NomeFile
			End With
			Dim Oggetto As Object = Nothing
			If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystemForWinforms, InformationAboutFile, Oggetto) Then Continue For
			' A loaded DBLoadTask is rejected too, even when the type test for DBDataSource alone
			' would pass.
			If Not TypeOf Oggetto Is DBDataSource OrElse TypeOf Oggetto Is DBLoadTask Then
				MessagingSystemForWinforms.StoreMultilineErrorText(NomeFile & ": not a data source (" & Oggetto.GetType.FullName & ")")
				Continue For
			End If
			Dim DBDataSource As DBDataSource = DirectCast(Oggetto, DBDataSource)
			With DBDataSource
				.InformationAboutFile = InformationAboutFile
				' Restored with empty runtime links before the query is checked or built.
				.Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
				' A query made only of spaces also counts as empty.
				If .DBQuery.QueryText.Trim = String.Empty Then
					MessagingSystemForWinforms.StoreMultilineErrorText(NomeFile & ": the data source has no query")
					Continue For
				End If
				If Not .CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystemForWinforms) OrElse .DBObjectResultingFromQueryOrETL Is Nothing Then
					MessagingSystemForWinforms.StoreMultilineErrorText(NomeFile & ": the data source provides no data")
					Continue For
				End If
			End With
			Dim DBObjectDataSource As DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
			' The transformed result of a data source has no name of its own: it takes the file's.
			If DBObjectDataSource.Name_DBObject Is Nothing Then DBObjectDataSource.Name_DBObject = IO.Path.GetFileNameWithoutExtension(NomeFile)
			' Links the object back to its source data source so the load task knows its origin.
			DBObjectDataSource.VirtualDBObjectProperties.DBDataSourceRemota = DBDataSource
			With DBLoadTask.QueryBuildingInfo.UniverseOfDBItemsComplete
				' If two selected files yield the same key, the first is added and the second is
				' reported and skipped.
				If .DBObjects.ContainsKey(DBObjectDataSource.KeyDBObject) Then
					MessagingSystemForWinforms.StoreMultilineErrorText(NomeFile & ": an object named " & DBObjectDataSource.KeyDBObject & " is already in the load task")
					Continue For
				End If
				DBObjectDataSource.DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
				.DBObjects.Add(DBObjectDataSource.KeyDBObject, DBObjectDataSource)
			End With
			Aggiunti += 1
		Next
		' When nothing was added, for example when all three chosen files are duplicates, there is
		' no redraw and the load task is not marked modified.
		If Aggiunti = 0 Then Exit Sub
		RicreaMiniatureRicarica()
		DBLoadTask.SegnalaModificatoImpostaStepEProgresso()
	End Sub
	Private Sub Status_RemoteNotificationStatusChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If Not Initialized Then Exit Sub
		' Propagates panel changes to the load task once the step is fully set up.
		DBLoadTask.SegnalaModificatoImpostaStepEProgresso()
	End Sub
	Private Sub ButtonCreateDesignDatasource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreateDesignDatasource.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCreateDesignDatasource_Click_IC, Initialized)
	End Sub
	Public Sub ButtonCreateDesignDatasource_Click_IC()
		' Creation and editing are delegated to the project's connection manager; nothing is added
		' to this load task here.
		ProjectSettings.Manager_DBCONNECTIONS.CreateAndEditDBDataSourceFromCurrentConnection(MessagingSystemForWinforms)

	End Sub
	Private Sub Mid_RequestResetDBObjectListControl(ByVal sender As Object, ByVal e As System.EventArgs)
		If Not Initialized Then Exit Sub
	End Sub
	Public Sub CreaDBObjectListPerLoadTaskForm()
		Dim Margine As Integer
		' Removes the previous list form so repeated starts do not stack forms inside the panel;
		' on the first call the field is still Nothing.
		DistruggiOggettoSeEsiste(CType(DBObjectListPerLoadTaskForm, Form))

        DBObjectListPerLoadTaskForm = New DBObjectListPerLoadTaskForm
		With DBObjectListPerLoadTaskForm
			.DBLoadTask = DBLoadTask
			Margine = 20
			.StartPosition = FormStartPosition.Manual
			' Places the list at the panel's top-right corner: with Bounds.Right 800, form width
			' 300 and margin 20, it lands at (480, 20).
			.Location = New Point(PannelloRelationshipsControl1.Bounds.Right - DBObjectListPerLoadTaskForm.Width - Margine, Margine)
			.PannelloRelationshipsControl = PannelloRelationshipsControl1
			' A form must stop being top-level before it can be parented to a control; WinForms
			' rejects a top-level form as a child.
			.TopLevel = False
			.Parent = PannelloRelationshipsControl1.PictureBox1
			.Initialize_DBObjectListPerLoadTaskForm(MessagingSystemForWinforms)
			.Show()
		End With
		With PannelloRelationshipsControl1
			' The panel keeps a reference to the new list form so it can work with it.
			.DBObjectListPerLoadTaskForm = DBObjectListPerLoadTaskForm
		End With
	End Sub
#End Region



End Class

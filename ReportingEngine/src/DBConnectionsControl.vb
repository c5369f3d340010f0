Imports AppBasics

''' <summary>
''' The "Connections and New objects" tab of the project manager. It lists the connection files of
''' ProjectSettings.DBConnectionList and starts, from the selected connection, the explorer and the
''' creation of a new data source or load task. ProjectSettings must be assigned before
''' Initialize_DBConnectionsControl.
''' </summary>
Public Class DBConnectionsControl

    Public Sub Initialize_DBConnectionsControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Inizializza(MessagingSystemForWinforms)
    End Sub

#Region "List"
    Protected Overrides ReadOnly Property ListaFile As DictionaryX(Of String, InformationAboutFile)
        Get
            Return ProjectSettings.DBConnectionList
        End Get
    End Property

    Protected Overrides ReadOnly Property TreeViewFile As TreeView
        Get
            Return TreeViewDBConnections
        End Get
    End Property

    Protected Overrides ReadOnly Property TypeOfFileElencato As PublicEnumerations.TypeOfFile
        Get
            Return PublicEnumerations.TypeOfFile.DBConnection
        End Get
    End Property

    Protected Overrides ReadOnly Property NomeOggetto As String
        Get
            Return "connection"
        End Get
    End Property

    ''' <summary>
    ''' Loads the connection of the selected entry, checking its type as the other loaders do.
    ''' </summary>
    Private Function CaricaDBConnectionSelezionata() As DBConnection
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Return Nothing
        Dim oggetto As Object = Nothing
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystemForWinforms, InformationAboutFile, oggetto) Then Return Nothing
        If Not TypeOf oggetto Is DBConnection Then
            Throw New Exception("Unexpected type: " & oggetto.GetType.FullName & " (" & GetType(DBConnection).FullName & " was expected) ")
        End If
        Dim DBConnection As DBConnection = DirectCast(oggetto, DBConnection)
        With DBConnection
            .InformationAboutFile = InformationAboutFile
            .Restore(MessagingSystemForWinforms, New RuntimeLinks_DBConnection)
        End With
        Return DBConnection
    End Function
#End Region

#Region "Commands"
    Private Sub ButtonNewConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewConnection.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewConnection_Click_IC, Initialized)
    End Sub
    Private Sub ButtonNewConnection_Click_IC()
        ' The connection maker adds the saved connection to this list itself
        ' (SaveDBConnectionFirstTime_GUIUpdate_Save); ConnectionSaved only refreshes it.
        ProgramObjectsManagement.OpenOleDBConnectionCreator(MessagingSystemForWinforms, ProjectSettings, ParentForm, AddressOf ConnectionSaved)
    End Sub
    Private Sub ConnectionSaved(ByVal sender As Object, ByVal e As EventArgs)
        GUIUpdate()
    End Sub

    Private Sub ButtonAddExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddExisting.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf AggiungiFileEsistenti, Initialized)
    End Sub

    Private Sub ButtonExplore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExplore.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonExplore_Click_IC, Initialized)
    End Sub
    Private Sub ButtonExplore_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        ProgramObjectsManagement.ExploreDatabaseDaInformazioniFile(MessagingSystemForWinforms, ProjectSettings, InformationAboutFile, ParentForm)
    End Sub

    Private Sub ButtonNewDataSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewDataSource.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewDataSource_Click_IC, Initialized)
    End Sub
    Private Sub ButtonNewDataSource_Click_IC()
        CreateAndEditDBDataSourceFromCurrentConnection(MessagingSystemForWinforms)
    End Sub

    ''' <summary>
    ''' A new data source on the selected connection, with its structure and relationships read
    ''' from the database, opened in the data source wizard. Also the "Create and design" command
    ''' of the load task designer and of the report designer's page menu, which gets the wizard
    ''' back (Nothing when no connection is selected).
    ''' </summary>
    Public Function CreateAndEditDBDataSourceFromCurrentConnection(ByVal MessagingSystem As MessagingSystem) As DBDataSourceWizardForm
        Dim DBConnection As DBConnection = CaricaDBConnectionSelezionata()
        If DBConnection Is Nothing Then Return Nothing
        Dim DBDataSource As DBDataSource = ProgramObjectsManagement.CreaNewDBDataSourceDaConnessione(MessagingSystem, DBConnection, ProjectSettings, True, True)
        Return ProgramObjectsManagement.OpenDBDataSourceWizard_RestoreDBDataSource(MessagingSystem, DBDataSource, ProjectSettings, ParentForm, False, 0, False)
    End Function

    Private Sub ButtonNewLoadTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewLoadTask.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewLoadTask_Click_IC, Initialized)
    End Sub
    Private Sub ButtonNewLoadTask_Click_IC()
        Dim DBConnection As DBConnection = CaricaDBConnectionSelezionata()
        If DBConnection Is Nothing Then Exit Sub
        Dim DBLoadTask As DBLoadTask = ProgramObjectsManagement.CreaNewDBLoadTaskDaConnessione(MessagingSystemForWinforms, DBConnection, ProjectSettings)
        ProgramObjectsManagement.OpenLoadTaskInWizard(MessagingSystemForWinforms, DBLoadTask, ProjectSettings, ParentForm)
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf RimuoviSelezionato, Initialized)
    End Sub

    Private Sub TreeViewDBConnections_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDBConnections.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonExplore_Click_IC, Initialized)
    End Sub
#End Region

End Class

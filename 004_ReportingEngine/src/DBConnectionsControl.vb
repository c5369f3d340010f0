Imports AppBasics

''' <summary>
''' The "Connections and New objects" tab of the project manager. It lists the connection files of
''' ProjectSettings.DBConnectionList and starts, from the selected connection, the explorer and the
''' creation of a new data source or load task. ProjectSettings must be assigned before
''' Initialize_DBConnectionsControl.
''' </summary>
Public Class DBConnectionsControl
    Public ProjectSettings As ProjectSettings
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Public Sub Initialize_DBConnectionsControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        G_ProviderIconeTreeview.AssociaTreeView(TreeViewDBConnections)
        GUIUpdate()
        ' Set last: until then the buttons do nothing.
        Initialized = True
    End Sub

#Region "List"
    ''' <summary>
    ''' Rebuilds the tree from DBConnectionList, so icons and names follow the files on disk.
    ''' </summary>
    Public Sub GUIUpdate()
        Procedures_InformationAboutFile.CaricaListOfInformationAboutFileSuTreeView(ProjectSettings.DBConnectionList, TreeViewDBConnections, False)
    End Sub

    ''' <summary>
    ''' Adds a saved connection file to the project (an entry already listed is left as it is) and
    ''' saves the project file.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        Dim Elencati As Integer = ProjectSettings.DBConnectionList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFileInTreeViewELista(InformationAboutFile, TreeViewDBConnections, ProjectSettings.DBConnectionList)
        If ProjectSettings.DBConnectionList.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)
        End If
    End Sub

    ''' <summary>
    ''' The entry of the selected node, or Nothing with a status message when nothing is selected.
    ''' </summary>
    Private Function InformationAboutFileSelezionata() As InformationAboutFile
        If TreeViewDBConnections.SelectedNode Is Nothing Then
            MessagingSystemForWinforms.StatusLineSend("Select a connection, first")
            Return Nothing
        End If
        Return DirectCast(TreeViewDBConnections.SelectedNode.Tag, InformationAboutFile)
    End Function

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
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddExisting_Click_IC, Initialized)
    End Sub
    Private Sub ButtonAddExisting_Click_IC()
        Dim Elencati As Integer = ProjectSettings.DBConnectionList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFilePerOggettiSelezionatiDaDisco(MessagingSystemForWinforms, PublicEnumerations.TypeOfFile.DBConnection, TreeViewDBConnections, ProjectSettings.DBConnectionList)
        If ProjectSettings.DBConnectionList.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        End If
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
    ''' of the load task designer.
    ''' </summary>
    Public Sub CreateAndEditDBDataSourceFromCurrentConnection(ByVal MessagingSystem As MessagingSystem)
        Dim DBConnection As DBConnection = CaricaDBConnectionSelezionata()
        If DBConnection Is Nothing Then Exit Sub
        Dim DBDataSource As DBDataSource = ProgramObjectsManagement.CreaNewDBDataSourceDaConnessione(MessagingSystem, DBConnection, ProjectSettings, True, True)
        ProgramObjectsManagement.OpenDBDataSourceWizard_RestoreDBDataSource(MessagingSystem, DBDataSource, ProjectSettings, ParentForm, False, 0, False)
    End Sub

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
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemove_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Takes the entry out of the project; the file itself stays on disk.
    ''' </summary>
    Private Sub ButtonRemove_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        If MsgBox("Remove " & InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & " from the project?" & vbNewLine & "The file is not deleted.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        Procedures_InformationAboutFile.RimuoviInformationAboutFileDaTreeViewELista(MessagingSystemForWinforms, InformationAboutFile, ProjectSettings.DBConnectionList, False, TreeViewDBConnections)
        ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
    End Sub

    Private Sub TreeViewDBConnections_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDBConnections.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonExplore_Click_IC, Initialized)
    End Sub
#End Region

End Class

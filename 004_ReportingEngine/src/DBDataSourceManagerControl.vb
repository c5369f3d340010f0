Imports AppBasics

''' <summary>
''' The "Data Sources" tab of the project manager. It lists the data source files of
''' ProjectSettings.DBDataSourceList, opens one in the data source wizard or shows its data.
''' ProjectSettings must be assigned before Initialize_DBDataSourceManagerControl.
''' </summary>
Public Class DBDataSourceManagerControl
    Public ProjectSettings As ProjectSettings
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Public Sub Initialize_DBDataSourceManagerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        G_ProviderIconeTreeview.AssociaTreeView(TreeViewDBDataSources)
        GUIUpdate()
        ' Set last: until then the buttons do nothing.
        Initialized = True
    End Sub

#Region "List"
    ''' <summary>
    ''' Rebuilds the tree from DBDataSourceList, so icons and names follow the files on disk.
    ''' </summary>
    Public Sub GUIUpdate()
        Procedures_InformationAboutFile.CaricaListOfInformationAboutFileSuTreeView(ProjectSettings.DBDataSourceList, TreeViewDBDataSources, False)
    End Sub

    ''' <summary>
    ''' Adds a saved data source file to the project (an entry already listed is left as it is)
    ''' and saves the project file.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        Dim Elencati As Integer = ProjectSettings.DBDataSourceList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFileInTreeViewELista(InformationAboutFile, TreeViewDBDataSources, ProjectSettings.DBDataSourceList)
        If ProjectSettings.DBDataSourceList.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)
        End If
    End Sub

    ''' <summary>
    ''' The entry of the selected node, or Nothing with a status message when nothing is selected.
    ''' </summary>
    Private Function InformationAboutFileSelezionata() As InformationAboutFile
        If TreeViewDBDataSources.SelectedNode Is Nothing Then
            MessagingSystemForWinforms.StatusLineSend("Select a data source, first")
            Return Nothing
        End If
        Return DirectCast(TreeViewDBDataSources.SelectedNode.Tag, InformationAboutFile)
    End Function
#End Region

#Region "Commands"
    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEdit_Click_IC, Initialized)
    End Sub
    Private Sub ButtonEdit_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        ProgramObjectsManagement.EditDataSourceDaInformazioniFile(MessagingSystemForWinforms, ProjectSettings, InformationAboutFile, ParentForm)
    End Sub

    Private Sub ButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpen.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonOpen_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Loads the selected data source and shows its data; OpenDBDataSourceInManager restores it.
    ''' </summary>
    Private Sub ButtonOpen_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        Dim oggetto As Object = Nothing
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystemForWinforms, InformationAboutFile, oggetto) Then Exit Sub
        If Not TypeOf oggetto Is DBDataSource Then
            Throw New Exception("Unexpected type: " & oggetto.GetType.FullName & " (" & GetType(DBDataSource).FullName & " was expected) ")
        End If
        Dim DBDataSource As DBDataSource = DirectCast(oggetto, DBDataSource)
        DBDataSource.InformationAboutFile = InformationAboutFile
        ProgramObjectsManagement.OpenDBDataSourceInManager(MessagingSystemForWinforms, DBDataSource, ProjectSettings, ParentForm)
    End Sub

    Private Sub ButtonAddExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddExisting.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddExisting_Click_IC, Initialized)
    End Sub
    Private Sub ButtonAddExisting_Click_IC()
        Dim Elencati As Integer = ProjectSettings.DBDataSourceList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFilePerOggettiSelezionatiDaDisco(MessagingSystemForWinforms, PublicEnumerations.TypeOfFile.Datasource, TreeViewDBDataSources, ProjectSettings.DBDataSourceList)
        If ProjectSettings.DBDataSourceList.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        End If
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
        Procedures_InformationAboutFile.RimuoviInformationAboutFileDaTreeViewELista(MessagingSystemForWinforms, InformationAboutFile, ProjectSettings.DBDataSourceList, False, TreeViewDBDataSources)
        ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
    End Sub

    Private Sub TreeViewDBDataSources_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDBDataSources.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEdit_Click_IC, Initialized)
    End Sub
#End Region

End Class

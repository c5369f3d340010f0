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
        With TreeViewDBDataSources
            .BeginUpdate()
            ' Each entry forgets its node in this tree before the tree is emptied.
            For Each TreeNode As TreeNode In .Nodes
                DirectCast(TreeNode.Tag, InformationAboutFile).RemoveTreeNode(TreeViewDBDataSources)
            Next
            .Nodes.Clear()
            For Each InformationAboutFile As InformationAboutFile In ProjectSettings.DBDataSourceList.Values
                Dim TreeNode As New TreeNode(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
                .Nodes.Add(TreeNode)
                InformationAboutFile.SetOnTreeNode(TreeNode, TreeViewDBDataSources)
            Next
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Adds a saved data source file to the project (an entry already listed is only selected)
    ''' and saves the project file.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        With ProjectSettings
            If Not .DBDataSourceList.ContainsKey(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) Then
                .DBDataSourceList.Add(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, InformationAboutFile)
                .SalvataggioProjectSettings_Silente(MessagingSystem)
            End If
        End With
        GUIUpdate()
        TreeViewDBDataSources.SelectedNode = ProjectSettings.DBDataSourceList(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile).TreeNodeAssociato(TreeViewDBDataSources)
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
        Dim InformationAboutFile As New InformationAboutFile
        InformationAboutFile.TypeOfFile = PublicEnumerations.TypeOfFile.Datasource
        Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystemForWinforms, InformationAboutFile, False)
        If InformationAboutFile.ListaFileLoad.Count = 0 Then Exit Sub
        AddInformationAboutFile_GUIUpdate(MessagingSystemForWinforms, InformationAboutFile)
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
        ProjectSettings.DBDataSourceList.Remove(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        GUIUpdate()
    End Sub

    Private Sub TreeViewDBDataSources_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDBDataSources.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEdit_Click_IC, Initialized)
    End Sub
#End Region

End Class

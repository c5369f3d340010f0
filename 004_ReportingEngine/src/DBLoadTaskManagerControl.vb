Imports AppBasics

''' <summary>
''' The "Load Tasks" tab of the project manager. It lists the load task files of
''' ProjectSettings.DBLoadTaskList, opens one in the load task wizard or in the scheduler.
''' ProjectSettings must be assigned before Initialize_DBLoadTaskManagerControl.
''' </summary>
Public Class DBLoadTaskManagerControl
    Public ProjectSettings As ProjectSettings
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Public Sub Initialize_DBLoadTaskManagerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        G_ProviderIconeTreeview.AssociaTreeView(TreeViewDBLoadTasks)
        GUIUpdate()
        ' Set last: until then the buttons do nothing.
        Initialized = True
    End Sub

#Region "List"
    ''' <summary>
    ''' Rebuilds the tree from DBLoadTaskList, so icons and names follow the files on disk.
    ''' </summary>
    Public Sub GUIUpdate()
        With TreeViewDBLoadTasks
            .BeginUpdate()
            ' Each entry forgets its node in this tree before the tree is emptied.
            For Each TreeNode As TreeNode In .Nodes
                DirectCast(TreeNode.Tag, InformationAboutFile).RemoveTreeNode(TreeViewDBLoadTasks)
            Next
            .Nodes.Clear()
            For Each InformationAboutFile As InformationAboutFile In ProjectSettings.DBLoadTaskList.Values
                Dim TreeNode As New TreeNode(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
                .Nodes.Add(TreeNode)
                InformationAboutFile.SetOnTreeNode(TreeNode, TreeViewDBLoadTasks)
            Next
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Adds a saved load task file to the project (an entry already listed is only selected) and
    ''' saves the project file.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        With ProjectSettings
            If Not .DBLoadTaskList.ContainsKey(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) Then
                .DBLoadTaskList.Add(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, InformationAboutFile)
                .SalvataggioProjectSettings_Silente(MessagingSystem)
            End If
        End With
        GUIUpdate()
        TreeViewDBLoadTasks.SelectedNode = ProjectSettings.DBLoadTaskList(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile).TreeNodeAssociato(TreeViewDBLoadTasks)
    End Sub

    ''' <summary>
    ''' The entry of the selected node, or Nothing with a status message when nothing is selected.
    ''' </summary>
    Private Function InformationAboutFileSelezionata() As InformationAboutFile
        If TreeViewDBLoadTasks.SelectedNode Is Nothing Then
            MessagingSystemForWinforms.StatusLineSend("Select a load task, first")
            Return Nothing
        End If
        Return DirectCast(TreeViewDBLoadTasks.SelectedNode.Tag, InformationAboutFile)
    End Function
#End Region

#Region "Commands"
    Private Sub ButtonEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEdit_Click_IC, Initialized)
    End Sub
    Private Sub ButtonEdit_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        ProgramObjectsManagement.EditLoadTaskDaInformazioniFile(MessagingSystemForWinforms, ProjectSettings, InformationAboutFile, ParentForm)
    End Sub

    Private Sub ButtonSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSchedule.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSchedule_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' The scheduler edits the events of the project's own entry; its changes reach the project
    ''' manager through ProjectSettings.ScheduleChanged.
    ''' </summary>
    Private Sub ButtonSchedule_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        ProgramObjectsManagement.OpenSchedulerForCurrentInformationAboutFile(MessagingSystemForWinforms, InformationAboutFile, ProjectSettings, ParentForm)
    End Sub

    Private Sub ButtonAddExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddExisting.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddExisting_Click_IC, Initialized)
    End Sub
    Private Sub ButtonAddExisting_Click_IC()
        Dim InformationAboutFile As New InformationAboutFile
        InformationAboutFile.TypeOfFile = PublicEnumerations.TypeOfFile.LoadTask
        Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystemForWinforms, InformationAboutFile, False)
        If InformationAboutFile.ListaFileLoad.Count = 0 Then Exit Sub
        AddInformationAboutFile_GUIUpdate(MessagingSystemForWinforms, InformationAboutFile)
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemove_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Takes the entry out of the project, with its scheduled events; the file itself stays on
    ''' disk. The scheduler is told, since the events of the entry go with it.
    ''' </summary>
    Private Sub ButtonRemove_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        If MsgBox("Remove " & InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & " from the project?" & vbNewLine & "The file is not deleted.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        ProjectSettings.DBLoadTaskList.Remove(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        GUIUpdate()
        If ProjectSettings.ScheduleChanged IsNot Nothing Then
            ProjectSettings.ScheduleChanged.Invoke(ProjectSettings, EventArgs.Empty)
        Else
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        End If
    End Sub

    Private Sub TreeViewDBLoadTasks_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDBLoadTasks.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEdit_Click_IC, Initialized)
    End Sub
#End Region

End Class

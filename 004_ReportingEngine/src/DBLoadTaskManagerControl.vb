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
        Procedures_InformationAboutFile.CaricaListOfInformationAboutFileSuTreeView(ProjectSettings.DBLoadTaskList, TreeViewDBLoadTasks, False)
    End Sub

    ''' <summary>
    ''' Adds a saved load task file to the project (an entry already listed is left as it is) and
    ''' saves the project file.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        Dim Elencati As Integer = ProjectSettings.DBLoadTaskList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFileInTreeViewELista(InformationAboutFile, TreeViewDBLoadTasks, ProjectSettings.DBLoadTaskList)
        If ProjectSettings.DBLoadTaskList.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)
        End If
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
        Dim Elencati As Integer = ProjectSettings.DBLoadTaskList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFilePerOggettiSelezionatiDaDisco(MessagingSystemForWinforms, PublicEnumerations.TypeOfFile.LoadTask, TreeViewDBLoadTasks, ProjectSettings.DBLoadTaskList)
        If ProjectSettings.DBLoadTaskList.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        End If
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
        Procedures_InformationAboutFile.RimuoviInformationAboutFileDaTreeViewELista(MessagingSystemForWinforms, InformationAboutFile, ProjectSettings.DBLoadTaskList, False, TreeViewDBLoadTasks)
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

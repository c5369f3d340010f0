Imports AppBasics

''' <summary>
''' The "Load Tasks" tab of the project manager. It lists the load task files of
''' ProjectSettings.DBLoadTaskList, opens one in the load task wizard or in the scheduler.
''' ProjectSettings must be assigned before Initialize_DBLoadTaskManagerControl.
''' </summary>
Public Class DBLoadTaskManagerControl

    Public Sub Initialize_DBLoadTaskManagerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Inizializza(MessagingSystemForWinforms)
    End Sub

#Region "List"
    Protected Overrides ReadOnly Property ListaFile As DictionaryX(Of String, InformationAboutFile)
        Get
            Return ProjectSettings.DBLoadTaskList
        End Get
    End Property

    Protected Overrides ReadOnly Property TreeViewFile As TreeView
        Get
            Return TreeViewDBLoadTasks
        End Get
    End Property

    Protected Overrides ReadOnly Property TypeOfFileElencato As PublicEnumerations.TypeOfFile
        Get
            Return PublicEnumerations.TypeOfFile.LoadTask
        End Get
    End Property

    Protected Overrides ReadOnly Property NomeOggetto As String
        Get
            Return "load task"
        End Get
    End Property

    Protected Overrides Sub SalvaDopoRimozione()
        AvvisaSchedulerOSalva()
    End Sub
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
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf AggiungiFileEsistenti, Initialized)
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf RimuoviSelezionato, Initialized)
    End Sub

    Private Sub TreeViewDBLoadTasks_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDBLoadTasks.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEdit_Click_IC, Initialized)
    End Sub
#End Region

End Class

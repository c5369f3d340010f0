Imports AppBasics

''' <summary>
''' The "Reports" tab of the project manager. It lists the report files of
''' ProjectSettings.ReportDocumentList, creates a new report, opens one in the report designer or
''' in the scheduler. ProjectSettings must be assigned before Initialize_ReportDocumentManagerControl.
''' </summary>
Public Class ReportDocumentManagerControl
    Public ProjectSettings As ProjectSettings
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Public Sub Initialize_ReportDocumentManagerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        G_ProviderIconeTreeview.AssociaTreeView(TreeViewReportDocuments)
        GUIUpdate()
        ' Set last: until then the buttons do nothing.
        Initialized = True
    End Sub

#Region "List"
    ''' <summary>
    ''' Rebuilds the tree from ReportDocumentList, so icons and names follow the files on disk.
    ''' </summary>
    Public Sub GUIUpdate()
        Procedures_InformationAboutFile.CaricaListOfInformationAboutFileSuTreeView(ProjectSettings.ReportDocumentList, TreeViewReportDocuments, False)
    End Sub

    ''' <summary>
    ''' Adds a saved report file to the project (an entry already listed is left as it is) and
    ''' saves the project file.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        Dim Elencati As Integer = ProjectSettings.ReportDocumentList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFileInTreeViewELista(InformationAboutFile, TreeViewReportDocuments, ProjectSettings.ReportDocumentList)
        If ProjectSettings.ReportDocumentList.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)
        End If
    End Sub

    ''' <summary>
    ''' The entry of the selected node, or Nothing with a status message when nothing is selected.
    ''' </summary>
    Private Function InformationAboutFileSelezionata() As InformationAboutFile
        If TreeViewReportDocuments.SelectedNode Is Nothing Then
            MessagingSystemForWinforms.StatusLineSend("Select a report, first")
            Return Nothing
        End If
        Return DirectCast(TreeViewReportDocuments.SelectedNode.Tag, InformationAboutFile)
    End Function
#End Region

#Region "Commands"
    Private Sub ButtonNewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewReport.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewReport_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' A new, unsaved report in the designer; it joins this list when the designer saves it.
    ''' </summary>
    Private Sub ButtonNewReport_Click_IC()
        Dim ReportDesignerForm As New ReportDesignerForm
        Dim ReportDocument As ReportDocument = ProgramObjectsManagement.CreateNewReportDocument(MessagingSystemForWinforms, ReportDesignerForm)
        ReportDocument.EditReportDocumentInComposer(MessagingSystemForWinforms, ReportDesignerForm, ProjectSettings, ParentForm)
    End Sub

    Private Sub ButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpen.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonOpen_Click_IC, Initialized)
    End Sub
    Private Sub ButtonOpen_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        ProgramObjectsManagement.EditReportDocumentDaInformazioniFile(MessagingSystemForWinforms, ProjectSettings, InformationAboutFile, ParentForm, False)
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
        Dim Elencati As Integer = ProjectSettings.ReportDocumentList.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFilePerOggettiSelezionatiDaDisco(MessagingSystemForWinforms, PublicEnumerations.TypeOfFile.ReportDocument, TreeViewReportDocuments, ProjectSettings.ReportDocumentList)
        If ProjectSettings.ReportDocumentList.Count > Elencati Then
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
        Procedures_InformationAboutFile.RimuoviInformationAboutFileDaTreeViewELista(MessagingSystemForWinforms, InformationAboutFile, ProjectSettings.ReportDocumentList, False, TreeViewReportDocuments)
        If ProjectSettings.ScheduleChanged IsNot Nothing Then
            ProjectSettings.ScheduleChanged.Invoke(ProjectSettings, EventArgs.Empty)
        Else
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        End If
    End Sub

    Private Sub TreeViewReportDocuments_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewReportDocuments.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonOpen_Click_IC, Initialized)
    End Sub
#End Region

End Class

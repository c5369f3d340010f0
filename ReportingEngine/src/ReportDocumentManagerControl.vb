Imports AppBasics

''' <summary>
''' The "Reports" tab of the project manager. It lists the report files of
''' ProjectSettings.ReportDocumentList, creates a new report, opens one in the report designer or
''' in the scheduler. ProjectSettings must be assigned before Initialize_ReportDocumentManagerControl.
''' </summary>
Public Class ReportDocumentManagerControl

    Public Sub Initialize_ReportDocumentManagerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Inizializza(MessagingSystemForWinforms)
    End Sub

#Region "List"
    Protected Overrides ReadOnly Property ListaFile As DictionaryX(Of String, InformationAboutFile)
        Get
            Return ProjectSettings.ReportDocumentList
        End Get
    End Property

    Protected Overrides ReadOnly Property TreeViewFile As TreeView
        Get
            Return TreeViewReportDocuments
        End Get
    End Property

    Protected Overrides ReadOnly Property TypeOfFileElencato As PublicEnumerations.TypeOfFile
        Get
            Return PublicEnumerations.TypeOfFile.ReportDocument
        End Get
    End Property

    Protected Overrides ReadOnly Property NomeOggetto As String
        Get
            Return "report"
        End Get
    End Property

    Protected Overrides Sub SalvaDopoRimozione()
        AvvisaSchedulerOSalva()
    End Sub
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
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf AggiungiFileEsistenti, Initialized)
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf RimuoviSelezionato, Initialized)
    End Sub

    Private Sub TreeViewReportDocuments_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewReportDocuments.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonOpen_Click_IC, Initialized)
    End Sub
#End Region

End Class

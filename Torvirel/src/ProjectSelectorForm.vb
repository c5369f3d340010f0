Imports AppBasics

''' <summary>
''' Lists the projects of G_ProgramInformation.ListaProjects. A project is created (a new .prj
''' saved where the user says), added from an existing .prj, removed from the list, or opened:
''' its ProjectSettings is loaded and handed to OpenProjectManagerForm as sender. The list is saved
''' with the program settings (TorviRel.cfg).
''' </summary>
Public Class ProjectSelectorForm
    ''' <summary>
    ''' Opens the project manager of the ProjectSettings passed as sender. Set before Show.
    ''' </summary>
    Public OpenProjectManagerForm As EventHandler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Private Sub ProjectSelectorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            G_ProviderIconeTreeview.AssociaTreeView(TreeViewProjects)
            GUIUpdate()
            ' Set last: until then the buttons do nothing.
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

#Region "List"
    ''' <summary>
    ''' Rebuilds the tree from ListaProjects; a project whose file is missing shows the
    ''' "not exists" icon.
    ''' </summary>
    Public Sub GUIUpdate()
        Procedures_InformationAboutFile.CaricaListOfInformationAboutFileSuTreeView(G_ProgramInformation.ListaProjects, TreeViewProjects, False)
    End Sub

    ''' <summary>
    ''' Lists a project file (one already listed is left as it is) and saves the program settings.
    ''' Also used for a .prj given on the command line.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        Dim Elencati As Integer = G_ProgramInformation.ListaProjects.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFileInTreeViewELista(InformationAboutFile, TreeViewProjects, G_ProgramInformation.ListaProjects)
        If G_ProgramInformation.ListaProjects.Count > Elencati Then
            G_ProgramInformation.SalvataggioProgramInformation(MessagingSystem)
            AvvisaCambioSchedulazione()
        End If
    End Sub

    ''' <summary>
    ''' Saves a new project (the save dialog asks where when its entry has no file name yet, and
    ''' asks before it replaces an existing file) and lists it. Nothing is listed when the user
    ''' cancels or the file could not be written.
    ''' </summary>
    Public Sub CreaNuovoProject(ByVal MessagingSystem As MessagingSystem, ByVal ProjectSettings As ReportingEngine.ProjectSettings)
        CentralizzatoreIO.SaveMyObject(MessagingSystem, PublicEnumerations.SaveType.ToDisk, True, ProjectSettings, ProjectSettings.InformationAboutFile, False)
        If Not IO.File.Exists(ProjectSettings.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) Then Exit Sub
        AddInformationAboutFile_GUIUpdate(MessagingSystem, ProjectSettings.InformationAboutFile)
    End Sub

    ''' <summary>
    ''' Loads the project of a listed entry as Form1 does for the scheduler, or returns Nothing
    ''' when the file cannot be read. The entry becomes the project's file entry.
    ''' </summary>
    Public Function CaricaProjectSettings(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile) As ReportingEngine.ProjectSettings
        Dim ObjectLoaded As Object = Nothing
        If AppBasics.LoadTorviRelObject(MessagingSystem, InformationAboutFile, ObjectLoaded) = False Then Return Nothing
        If Not TypeOf ObjectLoaded Is ReportingEngine.ProjectSettings Then
            Throw New System.Exception("Unexpected type: " & ObjectLoaded.GetType.FullName & " (" & GetType(ReportingEngine.ProjectSettings).FullName & " was expected) ")
        End If
        Dim ProjectSettings As ReportingEngine.ProjectSettings = DirectCast(ObjectLoaded, ReportingEngine.ProjectSettings)
        With ProjectSettings
            .Restore_ProjectSettings(MessagingSystem, New ReportingEngine.RuntimeLinks_ProjectSettings(Nothing))
            .InformationAboutFile = InformationAboutFile
        End With
        Return ProjectSettings
    End Function

    ''' <summary>
    ''' The scheduled events come from the listed projects, so the main window rebuilds them when
    ''' the list changes.
    ''' </summary>
    Private Sub AvvisaCambioSchedulazione()
        If TypeOf Owner Is Form1 Then DirectCast(Owner, Form1).ProgramScheduleChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The entry of the selected node, or Nothing with a status message when nothing is selected.
    ''' </summary>
    Private Function InformationAboutFileSelezionata() As InformationAboutFile
        If TreeViewProjects.SelectedNode Is Nothing Then
            MessagingSystemForWinforms.StatusLineSend("Select a project, first")
            Return Nothing
        End If
        Return DirectCast(TreeViewProjects.SelectedNode.Tag, InformationAboutFile)
    End Function
#End Region

#Region "Commands"
    Private Sub ButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpen.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonOpen_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' The selector closes once the project manager is open; Form1 shows it again when the last
    ''' project manager closes.
    ''' </summary>
    Private Sub ButtonOpen_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        Dim ProjectSettings As ReportingEngine.ProjectSettings = CaricaProjectSettings(MessagingSystemForWinforms, InformationAboutFile)
        If ProjectSettings Is Nothing Then Exit Sub
        OpenProjectManagerForm.Invoke(ProjectSettings, EventArgs.Empty)
        ' Closed after this handler and its messaging loop have finished with the form.
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    Private Sub ButtonNewProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewProject.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewProject_Click_IC, Initialized)
    End Sub
    Private Sub ButtonNewProject_Click_IC()
        CreaNuovoProject(MessagingSystemForWinforms, New ReportingEngine.ProjectSettings)
    End Sub

    Private Sub ButtonAddExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddExisting.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddExisting_Click_IC, Initialized)
    End Sub
    Private Sub ButtonAddExisting_Click_IC()
        Dim Elencati As Integer = G_ProgramInformation.ListaProjects.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFilePerOggettiSelezionatiDaDisco(MessagingSystemForWinforms, PublicEnumerations.TypeOfFile.ProjectDefinition, TreeViewProjects, G_ProgramInformation.ListaProjects)
        If G_ProgramInformation.ListaProjects.Count > Elencati Then
            G_ProgramInformation.SalvataggioProgramInformation(MessagingSystemForWinforms)
            AvvisaCambioSchedulazione()
        End If
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemove_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Takes the project out of the list; the .prj file stays on disk.
    ''' </summary>
    Private Sub ButtonRemove_Click_IC()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        If MsgBox("Remove " & InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & " from the list?" & vbNewLine & "The file is not deleted.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        Procedures_InformationAboutFile.RimuoviInformationAboutFileDaTreeViewELista(MessagingSystemForWinforms, InformationAboutFile, G_ProgramInformation.ListaProjects, False, TreeViewProjects)
        G_ProgramInformation.SalvataggioProgramInformation(MessagingSystemForWinforms)
        AvvisaCambioSchedulazione()
    End Sub

    Private Sub ButtonUserData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserData.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonUserData_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Company, department and URL of the stored licence; saved with the program settings on OK.
    ''' </summary>
    Private Sub ButtonUserData_Click_IC()
        Using UserLicenseForm As New UserLicenseForm
            With UserLicenseForm
                .UserLicense = G_ProgramInformation.UserLicense
                .Owner = Me
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    G_ProgramInformation.SalvataggioProgramInformation(MessagingSystemForWinforms)
                End If
            End With
        End Using
    End Sub

    Private Sub ButtonWorkFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWorkFolder.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonWorkFolder_Click_IC, Initialized)
    End Sub
    Private Sub ButtonWorkFolder_Click_IC()
        Using Dialogo As New FolderBrowserDialog
            Dialogo.Description = "Work folder: the sub-folders of the current one are copied into it"
            Dialogo.SelectedPath = WorkFolderManager.G_CurrentWorkFolder
            If Dialogo.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then CambiaWorkFolder(MessagingSystemForWinforms, Dialogo.SelectedPath)
        End Using
    End Sub

    ''' <summary>
    ''' Copies the work sub-folders of the current work folder into NuovaCartella (files already
    ''' there are kept), then makes it the work folder, saved with the program settings.
    ''' </summary>
    Public Sub CambiaWorkFolder(ByVal MessagingSystem As MessagingSystem, ByVal NuovaCartella As String)
        Dim FilesCopied As Integer = 0
        WorkFolderManager.CopyToWorkSubFolders(MessagingSystem, WorkFolderManager.G_CurrentWorkFolder, NuovaCartella, False, FilesCopied, False)
        G_ProgramInformation.UserWorkFolder = NuovaCartella
        G_ProgramInformation.SalvataggioProgramInformation(MessagingSystem)
        MessagingSystem.StoreMultiLineInfoText("Work folder: " & NuovaCartella & " (" & FilesCopied & " files copied)")
    End Sub

    Private Sub ButtonBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowser.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonBrowser_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' The browser that opens the help pages; each change made in its window is saved with the
    ''' program settings.
    ''' </summary>
    Private Sub ButtonBrowser_Click_IC()
        G_ProgramInformation.BrowserSetup.EditIn_SetupBrowserForm(Me, AddressOf BrowserSetup_RemoteNotificationStatusChanged)
    End Sub
    Private Sub BrowserSetup_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        G_ProgramInformation.SalvataggioProgramInformation(MessagingSystemForWinforms)
    End Sub

    Private Sub TreeViewProjects_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewProjects.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonOpen_Click_IC, Initialized)
    End Sub
#End Region

End Class

Imports AppBasics

''' <summary>
''' What the four tabs of the project manager have in common: each lists one kind of file of
''' ProjectSettings on its tree, keeps list, tree and .prj in step (AppBasics'
''' Procedures_InformationAboutFile), adds existing files and removes the selected one.
''' ProjectSettings must be assigned before the tab is initialized.
''' </summary>
Public MustInherit Class ProjectFilesTabControl
    Inherits System.Windows.Forms.UserControl

    Public ProjectSettings As ProjectSettings
    Protected MessagingSystemForWinforms As MessagingSystemForWinforms
    Protected Initialized As Boolean

    ''' <summary>
    ''' The list of ProjectSettings this tab shows, the tree it shows it on, the kind of its files
    ''' and their name in messages ("connection", "report"...).
    ''' </summary>
    Protected MustOverride ReadOnly Property ListaFile As DictionaryX(Of String, InformationAboutFile)
    Protected MustOverride ReadOnly Property TreeViewFile As TreeView
    Protected MustOverride ReadOnly Property TypeOfFileElencato As PublicEnumerations.TypeOfFile
    Protected MustOverride ReadOnly Property NomeOggetto As String

    Protected Sub Inizializza(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        G_ProviderIconeTreeview.AssociaTreeView(TreeViewFile)
        GUIUpdate()
        ' Set last: until then the buttons do nothing.
        Initialized = True
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the list, so icons and names follow the files on disk.
    ''' </summary>
    Public Sub GUIUpdate()
        Procedures_InformationAboutFile.CaricaListOfInformationAboutFileSuTreeView(ListaFile, TreeViewFile, False)
    End Sub

    ''' <summary>
    ''' Adds a saved file to the project (an entry already listed is left as it is) and saves the
    ''' project file.
    ''' </summary>
    Public Sub AddInformationAboutFile_GUIUpdate(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        Dim Elencati As Integer = ListaFile.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFileInTreeViewELista(InformationAboutFile, TreeViewFile, ListaFile)
        If ListaFile.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystem)
        End If
    End Sub

    ''' <summary>
    ''' The entry of the selected node, or Nothing with a status message when nothing is selected.
    ''' </summary>
    Protected Function InformationAboutFileSelezionata() As InformationAboutFile
        If TreeViewFile.SelectedNode Is Nothing Then
            MessagingSystemForWinforms.StatusLineSend("Select a " & NomeOggetto & ", first")
            Return Nothing
        End If
        Return DirectCast(TreeViewFile.SelectedNode.Tag, InformationAboutFile)
    End Function

    ''' <summary>
    ''' Lists files chosen on disk and saves the project file.
    ''' </summary>
    Protected Sub AggiungiFileEsistenti()
        Dim Elencati As Integer = ListaFile.Count
        Procedures_InformationAboutFile.InserisciInformationAboutFilePerOggettiSelezionatiDaDisco(MessagingSystemForWinforms, TypeOfFileElencato, TreeViewFile, ListaFile)
        If ListaFile.Count > Elencati Then
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        End If
    End Sub

    ''' <summary>
    ''' Takes the selected entry out of the project; the file itself stays on disk.
    ''' </summary>
    Protected Sub RimuoviSelezionato()
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Exit Sub
        If MsgBox("Remove " & InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & " from the project?" & vbNewLine & "The file is not deleted.", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        Procedures_InformationAboutFile.RimuoviInformationAboutFileDaTreeViewELista(MessagingSystemForWinforms, InformationAboutFile, ListaFile, False, TreeViewFile)
        SalvaDopoRimozione()
    End Sub

    ''' <summary>
    ''' Saves the project file after a removal.
    ''' </summary>
    Protected Overridable Sub SalvaDopoRimozione()
        ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
    End Sub

    ''' <summary>
    ''' For the tabs whose files have scheduled events: the scheduler is told, since the events of
    ''' the removed entry go with it (it saves the project file itself).
    ''' </summary>
    Protected Sub AvvisaSchedulerOSalva()
        If ProjectSettings.ScheduleChanged IsNot Nothing Then
            ProjectSettings.ScheduleChanged.Invoke(ProjectSettings, EventArgs.Empty)
        Else
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
        End If
    End Sub

End Class

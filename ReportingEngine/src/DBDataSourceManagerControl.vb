Imports AppBasics

''' <summary>
''' The "Data Sources" tab of the project manager. It lists the data source files of
''' ProjectSettings.DBDataSourceList, opens one in the data source wizard or shows its data.
''' ProjectSettings must be assigned before Initialize_DBDataSourceManagerControl.
''' </summary>
Public Class DBDataSourceManagerControl

    Public Sub Initialize_DBDataSourceManagerControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Inizializza(MessagingSystemForWinforms)
    End Sub

#Region "List"
    Protected Overrides ReadOnly Property ListaFile As DictionaryX(Of String, InformationAboutFile)
        Get
            Return ProjectSettings.DBDataSourceList
        End Get
    End Property

    Protected Overrides ReadOnly Property TreeViewFile As TreeView
        Get
            Return TreeViewDBDataSources
        End Get
    End Property

    Protected Overrides ReadOnly Property TypeOfFileElencato As PublicEnumerations.TypeOfFile
        Get
            Return PublicEnumerations.TypeOfFile.Datasource
        End Get
    End Property

    Protected Overrides ReadOnly Property NomeOggetto As String
        Get
            Return "data source"
        End Get
    End Property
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
        Dim DBDataSource As DBDataSource = DataSourceSelezionato()
        If DBDataSource Is Nothing Then Exit Sub
        ProgramObjectsManagement.OpenDBDataSourceInManager(MessagingSystemForWinforms, DBDataSource, ProjectSettings, ParentForm)
    End Sub

    Private Sub ButtonNewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNewReport.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewReport_Click_IC, Initialized)
    End Sub
    ''' <summary>
    ''' Opens a new report with a title and a data table of the selected data source.
    ''' </summary>
    Private Sub ButtonNewReport_Click_IC()
        Dim DBDataSource As DBDataSource = DataSourceSelezionato()
        If DBDataSource Is Nothing Then Exit Sub
        DBDataSource.Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
        DBDataSource.ApriNuovoDocumentoConDatasource(MessagingSystemForWinforms, ProjectSettings, ParentForm)
    End Sub

    ''' <summary>
    ''' The data source of the selected file, loaded but not restored; Nothing with no selection.
    ''' </summary>
    Private Function DataSourceSelezionato() As DBDataSource
        Dim InformationAboutFile As InformationAboutFile = InformationAboutFileSelezionata()
        If InformationAboutFile Is Nothing Then Return Nothing
        Dim oggetto As Object = Nothing
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystemForWinforms, InformationAboutFile, oggetto) Then Return Nothing
        If Not TypeOf oggetto Is DBDataSource Then
            Throw New Exception("Unexpected type: " & oggetto.GetType.FullName & " (" & GetType(DBDataSource).FullName & " was expected) ")
        End If
        Dim DBDataSource As DBDataSource = DirectCast(oggetto, DBDataSource)
        DBDataSource.InformationAboutFile = InformationAboutFile
        Return DBDataSource
    End Function

    Private Sub ButtonAddExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddExisting.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf AggiungiFileEsistenti, Initialized)
    End Sub

    Private Sub ButtonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf RimuoviSelezionato, Initialized)
    End Sub

    Private Sub TreeViewDBDataSources_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewDBDataSources.NodeMouseDoubleClick
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEdit_Click_IC, Initialized)
    End Sub
#End Region

End Class

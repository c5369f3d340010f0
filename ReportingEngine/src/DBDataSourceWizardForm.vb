Imports AppBasics

''' <summary>
''' Wizard that builds a data source (J46). Its steps: the designer (objects, relationships and
''' fields: QueryDesignControl), the join path (JoinPathSelectionControl), the conditions
''' (QueryConditionsControl), the query (QueryManualRefinementsControl) and the custom transform
''' (ProgrammaticETLControl). Save writes the data source to its .ds file or, when the wizard edits
''' a data source embedded in a report (EmbeddedEditing), hands it back through DataSource_Saved
''' only.
''' </summary>
Public Class DBDataSourceWizardForm
    Inherits DBDataSourceWizardFormBase

    Public DBDataSource As DBDataSource
    ''' <summary>
    ''' True when the data source belongs to a report: saving does not write a file.
    ''' </summary>
    Public EmbeddedEditing As Boolean

    ''' <summary>
    ''' Raised after the data source is saved; sender is the saved DBDataSource.
    ''' </summary>
    Public Event DataSource_Saved(ByVal sender As Object, ByVal e As System.EventArgs)

    Friend WithEvents QueryDesignControl1 As New QueryDesignControl
    Friend WithEvents JoinPathSelectionControl1 As New JoinPathSelectionControl
    Friend WithEvents QueryConditionsControl1 As New QueryConditionsControl
    Friend WithEvents QueryManualRefinementsControl1 As New QueryManualRefinementsControl
    Friend WithEvents ProgrammaticETLControl1 As New ProgrammaticETLControl
    Friend WithEvents ButtonViewData As New System.Windows.Forms.Button With {.Size = New Size(95, 26), .Text = "View data"}

    Public Sub New()
        CostruisciFinestra(New Control() {QueryDesignControl1, JoinPathSelectionControl1, QueryConditionsControl1, QueryManualRefinementsControl1, ProgrammaticETLControl1}, New Button() {ButtonViewData}, "DBDataSourceWizardForm", "Data source")
    End Sub

    Protected Overrides ReadOnly Property DataSourceInEdit As DBDataSource
        Get
            Return DBDataSource
        End Get
    End Property

    Protected Overrides ReadOnly Property NomeOggetto As String
        Get
            Return "data source"
        End Get
    End Property

    Protected Overrides ReadOnly Property TypeOfFileSalvato As PublicEnumerations.TypeOfFile
        Get
            Return PublicEnumerations.TypeOfFile.Datasource
        End Get
    End Property

    Protected Overrides Sub CreaSteps()
        QueryDesignControl1.ProjectSettings = ProjectSettings
        QueryDesignControl1.DBDataSource = DBDataSource
        QueryDesignControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        JoinPathSelectionControl1.ProjectSettings = ProjectSettings
        JoinPathSelectionControl1.DBDataSource = DBDataSource
        JoinPathSelectionControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        QueryConditionsControl1.ProjectSettings = ProjectSettings
        QueryConditionsControl1.DBDataSource = DBDataSource
        QueryConditionsControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        QueryManualRefinementsControl1.ProjectSettings = ProjectSettings
        QueryManualRefinementsControl1.DBDataSource = DBDataSource
        QueryManualRefinementsControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        ProgrammaticETLControl1.ProjectSettings = ProjectSettings
        ProgrammaticETLControl1.DBDataSource = DBDataSource
        ProgrammaticETLControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        AggiungiStep("1. Design", QueryDesignControl1)
        AggiungiStep("2. Join path", JoinPathSelectionControl1)
        AggiungiStep("3. Conditions", QueryConditionsControl1)
        AggiungiStep("4. Query", QueryManualRefinementsControl1)
        AggiungiStep("5. Transform", ProgrammaticETLControl1)
    End Sub

    Protected Overrides Sub AggiungiAlProject(ByVal InformationAboutFile As InformationAboutFile)
        If ProjectSettings.Manager_DBDATASOURCE IsNot Nothing Then ProjectSettings.Manager_DBDATASOURCE.AddInformationAboutFile_GUIUpdate(MessagingSystemForWinforms, InformationAboutFile)
    End Sub

    Protected Overrides Function TitoloFinestra(ByVal Nome As String) As String
        If EmbeddedEditing Then Return "Data source of the report"
        If Nome Is Nothing Then Return "Data source (new) on " & DBDataSource.DBConnection.KeyDBConnection
        Return "Data source " & IO.Path.GetFileName(Nome)
    End Function

    ''' <summary>
    ''' A data source embedded in a report is handed back to it instead of being written to a file.
    ''' </summary>
    Protected Overrides Function SalvataggioSenzaFile(ByVal SaveAs As Boolean) As Boolean
        If Not EmbeddedEditing OrElse SaveAs Then Return False
        RaiseEvent DataSource_Saved(DBDataSource, EventArgs.Empty)
        DBDataSource.StatusChanged = False
        DBDataSource.FunzionalitaWizard.ModificheNonSalvate = False
        MessagingSystemForWinforms.StatusLineSend("Data source handed back to the report")
        Return True
    End Function

    Protected Overrides Sub DopoSalvataggio()
        RaiseEvent DataSource_Saved(DBDataSource, EventArgs.Empty)
    End Sub

    Private Sub ButtonViewData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonViewData.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonViewData_Click_IC, Initialized)
    End Sub

    Public Sub ButtonViewData_Click_IC()
        If DBDataSource.DBQuery.QueryText.Trim = String.Empty Then
            MessagingSystemForWinforms.StatusLineSend("The query is empty: write it in the Query step")
            Exit Sub
        End If
        Procedure.QueryAndShowPreview(MessagingSystemForWinforms, ProjectSettings, DBDataSource, "Datasource")
    End Sub

End Class

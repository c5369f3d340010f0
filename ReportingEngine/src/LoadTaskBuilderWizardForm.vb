Imports AppBasics

''' <summary>
''' Wizard that builds and runs a load task (J52). Its steps: the designer (the data sources to load
''' and their relationships: LoadTaskDesignControl), the join path (JoinPathSelectionControl), the
''' join query (QueryManualRefinementsControl) and the load and join options with the run
''' (LoadAndJoinProcessControl). Save writes the load task to its .lt file.
''' </summary>
Public Class LoadTaskBuilderWizardForm
    Inherits DBDataSourceWizardFormBase

    Public DBLoadTask As DBLoadTask

    Friend WithEvents LoadTaskDesignControl1 As New LoadTaskDesignControl
    Friend WithEvents JoinPathSelectionControl1 As New JoinPathSelectionControl
    Friend WithEvents QueryManualRefinementsControl1 As New QueryManualRefinementsControl
    Friend WithEvents LoadAndJoinProcessControl1 As New LoadAndJoinProcessControl

    Public Sub New()
        CostruisciFinestra(New Control() {LoadTaskDesignControl1, JoinPathSelectionControl1, QueryManualRefinementsControl1, LoadAndJoinProcessControl1}, New Button() {}, "LoadTaskBuilderWizardForm", "Load task")
    End Sub

    Protected Overrides ReadOnly Property DataSourceInEdit As DBDataSource
        Get
            Return DBLoadTask
        End Get
    End Property

    Protected Overrides ReadOnly Property NomeOggetto As String
        Get
            Return "load task"
        End Get
    End Property

    Protected Overrides ReadOnly Property TypeOfFileSalvato As PublicEnumerations.TypeOfFile
        Get
            Return PublicEnumerations.TypeOfFile.LoadTask
        End Get
    End Property

    Protected Overrides Sub CreaSteps()
        LoadTaskDesignControl1.ProjectSettings = ProjectSettings
        LoadTaskDesignControl1.DBLoadTask = DBLoadTask
        LoadTaskDesignControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        JoinPathSelectionControl1.ProjectSettings = ProjectSettings
        JoinPathSelectionControl1.DBDataSource = DBLoadTask
        JoinPathSelectionControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        QueryManualRefinementsControl1.ProjectSettings = ProjectSettings
        QueryManualRefinementsControl1.DBDataSource = DBLoadTask
        QueryManualRefinementsControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        LoadAndJoinProcessControl1.ProjectSettings = ProjectSettings
        LoadAndJoinProcessControl1.DBLoadTask = DBLoadTask
        LoadAndJoinProcessControl1.MessagingSystemForWinforms = MessagingSystemForWinforms
        AggiungiStep("1. Design", LoadTaskDesignControl1)
        AggiungiStep("2. Join path", JoinPathSelectionControl1)
        AggiungiStep("3. Join query", QueryManualRefinementsControl1)
        AggiungiStep("4. Load and join", LoadAndJoinProcessControl1)
    End Sub

    Protected Overrides Sub AggiungiAlProject(ByVal InformationAboutFile As InformationAboutFile)
        If ProjectSettings.Manager_DBLOADTASK IsNot Nothing Then ProjectSettings.Manager_DBLOADTASK.AddInformationAboutFile_GUIUpdate(MessagingSystemForWinforms, InformationAboutFile)
    End Sub

    Protected Overrides Function TitoloFinestra(ByVal Nome As String) As String
        If Nome Is Nothing Then Return "Load task (new) to " & DBLoadTask.DBConnection.KeyDBConnection
        Return "Load task " & IO.Path.GetFileName(Nome)
    End Function

End Class

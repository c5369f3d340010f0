''' <summary>
''' Torvirel's start-up and project jobs, through the program's own classes: the program settings
''' file (J13, J64), the project selector (J15) and the project manager tabs (J16, J17).
''' </summary>
Public Class ProjectTests

    Public Sub New()
        Procedures_Application.CaricamentoVariabiliGlobali()
    End Sub

    Private Shared Function NuovaCartella() As String
        Dim Cartella As String = Path.Combine(Path.GetTempPath(), "tvproject_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Cartella)
        Return Cartella
    End Function

    Private Shared Function InfoFile(ByVal Nome As String, ByVal Tipo As PublicEnumerations.TypeOfFile) As InformationAboutFile
        Dim Info As New InformationAboutFile
        Info.NameOfAssociatedFile_InformationAboutFile = Nome
        Info.TypeOfFile = Tipo
        Return Info
    End Function

    ''' <summary>
    ''' A new project whose file entry already names its .prj, so the selector saves it without
    ''' asking where.
    ''' </summary>
    Private Shared Function NuovoProject(ByVal NomePrj As String) As ReportingEngine.ProjectSettings
        Dim ProjectSettings As New ReportingEngine.ProjectSettings
        ProjectSettings.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile = NomePrj
        Return ProjectSettings
    End Function

    ''' <summary>
    ''' TorviRel.cfg read back as Form1.Load reads it.
    ''' </summary>
    Private Shared Function LeggiCfg(ByVal Ms As MessagingSystem) As ProgramInformation
        Dim Letto As Object = Nothing
        Assert.True(CentralizzatoreIO.LoadTorviRelObject(Ms, InfoFile(Path.Combine(VariabiliGlobali.G_DirectoryApplicazione, "TorviRel.cfg"), PublicEnumerations.TypeOfFile.Cfg), Letto))
        Dim ProgramInformation As ProgramInformation = Assert.IsType(Of ProgramInformation)(Letto)
        ProgramInformation.Restore_ProgramInformation(Ms, New RuntimeLinks_ProgramInformation)
        Return ProgramInformation
    End Function

    ''' <summary>
    ''' The settings Form1.ControlloLicenza leaves after a registration: the licence preset from the
    ''' built-in one, in a new ProgramInformation.
    ''' </summary>
    Private Shared Sub ImpostaProgramInformationRegistrata(ByVal Cartella As String)
        VariabiliGlobali.G_DirectoryApplicazione = Cartella
        VariabiliGlobali.G_ProgramInformation = New ProgramInformation
        VariabiliGlobali.G_ProgramInformation.UserLicense = New UserLicense
        VariabiliGlobali.G_ProgramInformation.UserLicense.ImpostaPresetDaHardLicense()
    End Sub

    <Fact>
    Public Sub Cfg_RoundTrip_KeepsTheLicenceAndTheProjectList()
        Dim Cartella As String = NuovaCartella()
        ImpostaProgramInformationRegistrata(Cartella)
        VariabiliGlobali.G_ProgramInformation.UserLicense.CompanyURL = "http://reports.example/"
        Dim Ms As New MessagingSystem
        Dim NomePrj As String = Path.Combine(Cartella, "Vendite.prj")

        ' The selector lists the new project and saves the settings.
        Using Selettore As New Global.Torvirel.ProjectSelectorForm
            Selettore.CreaNuovoProject(Ms, NuovoProject(NomePrj))
        End Using

        Dim Letto As ProgramInformation = LeggiCfg(Ms)
        With Letto.UserLicense
            Assert.Equal(VariabiliGlobali.G_HardLicense.CompanyName, .CompanyName)
            Assert.Equal(VariabiliGlobali.G_HardLicense.DeptName, .DeptName)
            Assert.Equal("http://reports.example/", .CompanyURL)
            ' The built-in edition is the demo: the stored licence still passes the check, so a
            ' restart asks for no second registration.
            Assert.True(.MatchesWithHardLicense())
        End With
        Assert.Equal(New String() {NomePrj}, Letto.ListaProjects.Keys.ToArray())
        Assert.Equal(NomePrj, Letto.ListaProjects(NomePrj).NameOfAssociatedFile_InformationAboutFile)
        Assert.Equal(PublicEnumerations.TypeOfFile.ProjectDefinition, Letto.ListaProjects(NomePrj).TypeOfFile)

        ' Removing happens in the same list and is saved as well.
        VariabiliGlobali.G_ProgramInformation.ListaProjects.Remove(NomePrj)
        VariabiliGlobali.G_ProgramInformation.SalvataggioProgramInformation(Ms)
        Assert.Empty(LeggiCfg(Ms).ListaProjects)
    End Sub

    <Fact>
    Public Sub ProjectMadeByTheSelector_LoadsBackWithItsLists()
        Dim Cartella As String = NuovaCartella()
        ImpostaProgramInformationRegistrata(Cartella)
        Dim Ms As New MessagingSystem
        Dim NomePrj As String = Path.Combine(Cartella, "Magazzino.prj")

        Using Selettore As New Global.Torvirel.ProjectSelectorForm
            Selettore.CreaNuovoProject(Ms, NuovoProject(NomePrj))
            Assert.True(File.Exists(NomePrj))
            Dim Voce As InformationAboutFile = VariabiliGlobali.G_ProgramInformation.ListaProjects(NomePrj)

            ' Opened as the selector opens it: every list there, all empty.
            Dim Aperto As ReportingEngine.ProjectSettings = Selettore.CaricaProjectSettings(Ms, Voce)
            Assert.Same(Voce, Aperto.InformationAboutFile)
            Assert.Empty(Aperto.DBConnectionList)
            Assert.Empty(Aperto.DBDataSourceList)
            Assert.Empty(Aperto.ReportDocumentList)
            Assert.Empty(Aperto.DBLoadTaskList)

            ' The four tabs of the project manager add one file each and keep the .prj in step.
            Using Connessioni As New ReportingEngine.DBConnectionsControl, Sorgenti As New ReportingEngine.DBDataSourceManagerControl,
                  Reports As New ReportingEngine.ReportDocumentManagerControl, Tasks As New ReportingEngine.DBLoadTaskManagerControl
                Connessioni.ProjectSettings = Aperto
                Sorgenti.ProjectSettings = Aperto
                Reports.ProjectSettings = Aperto
                Tasks.ProjectSettings = Aperto
                Connessioni.AddInformationAboutFile_GUIUpdate(Ms, InfoFile(Path.Combine(Cartella, "Db.ole"), PublicEnumerations.TypeOfFile.DBConnection))
                Sorgenti.AddInformationAboutFile_GUIUpdate(Ms, InfoFile(Path.Combine(Cartella, "Clienti.ds"), PublicEnumerations.TypeOfFile.Datasource))
                Reports.AddInformationAboutFile_GUIUpdate(Ms, InfoFile(Path.Combine(Cartella, "Giacenze.dtm"), PublicEnumerations.TypeOfFile.ReportDocument))
                Dim Task As InformationAboutFile = InfoFile(Path.Combine(Cartella, "Carico.lt"), PublicEnumerations.TypeOfFile.LoadTask)
                Dim Evento As New DailyEvent(Task)
                Evento.Giorno = 3
                Evento.Ora = 6
                Evento.Minuti = 15
                Task.DailyEvents.Add(Evento)
                Tasks.AddInformationAboutFile_GUIUpdate(Ms, Task)
                ' The same file twice (names compare ignoring case) is one entry.
                Reports.AddInformationAboutFile_GUIUpdate(Ms, InfoFile(Path.Combine(Cartella, "giacenze.dtm"), PublicEnumerations.TypeOfFile.ReportDocument))
                Assert.Single(Aperto.ReportDocumentList)
            End Using

            Dim Riaperto As ReportingEngine.ProjectSettings = Selettore.CaricaProjectSettings(Ms, Voce)
            Assert.Equal(New String() {Path.Combine(Cartella, "Db.ole")}, Riaperto.DBConnectionList.Keys.ToArray())
            Assert.Equal(New String() {Path.Combine(Cartella, "Clienti.ds")}, Riaperto.DBDataSourceList.Keys.ToArray())
            Assert.Equal(New String() {Path.Combine(Cartella, "Giacenze.dtm")}, Riaperto.ReportDocumentList.Keys.ToArray())
            Dim TaskLetto As InformationAboutFile = Riaperto.DBLoadTaskList(Path.Combine(Cartella, "Carico.lt"))
            Assert.Equal(PublicEnumerations.TypeOfFile.LoadTask, TaskLetto.TypeOfFile)
            Assert.Equal(1, TaskLetto.DailyEvents.Count)
            Assert.Equal(6, TaskLetto.DailyEvents(0).Ora)
            ' Restore gives the entries back their triggered event.
            Assert.NotNull(TaskLetto.TriggeredEvent)
        End Using
    End Sub

    <Fact>
    Public Sub WorkFolderChosenInTheSelector_HoldsTheCopiedSubFolders_AndIsKeptInTheCfg()
        Dim Cartella As String = NuovaCartella()
        ImpostaProgramInformationRegistrata(Cartella)
        WorkFolderManager.CreateWorkSubFoldersInto(Cartella)
        File.WriteAllText(Path.Combine(WorkFolderManager.G_DirectoryGridStyles(False, Cartella), "Stile.txt"), "style")
        Dim Lavoro As String = NuovaCartella()
        Dim Ms As New MessagingSystem

        Using Selettore As New Global.Torvirel.ProjectSelectorForm
            Selettore.CambiaWorkFolder(Ms, Lavoro)
        End Using

        Assert.Equal("style", File.ReadAllText(Path.Combine(Lavoro, "GridStyles", "Stile.txt")))
        Assert.True(Directory.Exists(Path.Combine(Lavoro, "TorviRelProjects")))
        Assert.Equal(Lavoro, WorkFolderManager.G_CurrentWorkFolder)
        Assert.Equal(Lavoro, LeggiCfg(Ms).UserWorkFolder)
    End Sub

    ''' <summary>
    ''' The topics the "How to" buttons open: the ETL step, the grid designer, the field form.
    ''' </summary>
    <Fact>
    Public Sub HowToTopics_ResolveToPagesBesideTheProgram()
        For Each Argomento As PublicEnumerations.I_HelpFiles In {PublicEnumerations.I_HelpFiles.programmatic_transformation, PublicEnumerations.I_HelpFiles.DesignAReportGrid_htm, PublicEnumerations.I_HelpFiles.FieldPropertiesAndStyles_htm}
            Assert.True(File.Exists(Path.Combine(ReportingEngine.G_DirectoryDocumentazione, ReportingEngine.G_HelpFiles(Argomento))), Argomento.ToString())
        Next
    End Sub

    <Fact>
    Public Sub LicenceCheck_RefusesAStoredLicenceThatDoesNotMatchANonDemoEdition()
        Dim Salvata As UserLicense = VariabiliGlobali.G_HardLicense
        Try
            Dim Cartella As String = NuovaCartella()
            ImpostaProgramInformationRegistrata(Cartella)
            Dim Ms As New MessagingSystem
            VariabiliGlobali.G_ProgramInformation.SalvataggioProgramInformation(Ms)

            ' The same cfg under an edition that is not the demo: the demo licence stored there
            ' does not match it.
            VariabiliGlobali.G_HardLicense = New UserLicense With {.CompanyName = "Acme Corp", .DeptName = "Sales Dept", .SerialCode = "AB-12", .TypeOfEdition = PublicEnumerations.TypeOfEdition.FullReporting}
            Dim Letto As ProgramInformation = LeggiCfg(Ms)
            Assert.NotNull(Letto.UserLicense)
            Assert.False(Letto.UserLicense.MatchesWithHardLicense())

            ' Nor does a stored licence with the right company and department: the serial code is
            ' never written to the cfg.
            VariabiliGlobali.G_ProgramInformation.UserLicense = New UserLicense With {.CompanyName = "Acme Corp", .DeptName = "Sales Dept", .SerialCode = "AB-12"}
            Assert.True(VariabiliGlobali.G_ProgramInformation.UserLicense.MatchesWithHardLicense())
            VariabiliGlobali.G_ProgramInformation.SalvataggioProgramInformation(Ms)
            Assert.False(LeggiCfg(Ms).UserLicense.MatchesWithHardLicense())
        Finally
            VariabiliGlobali.G_HardLicense = Salvata
        End Try
    End Sub

End Class

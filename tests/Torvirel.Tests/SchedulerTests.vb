''' <summary>
''' The scheduler of the main window (J4, J10, J19, J53, J63): the program is started on a project
''' holding a report and a load task, each fired by a trigger file, as TorviRel.cfg lists it.
''' </summary>
Public Class ProgrammaConProgetto
    Implements IDisposable

    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "tvsched_" & Guid.NewGuid.ToString("N"))
    Public ReadOnly Report As InformationAboutFile
    Public ReadOnly LoadTask As InformationAboutFile
    Public ReadOnly Programma As Global.Torvirel.Form1
    Private ReadOnly NomeCfg As String

    Public Sub New()
        Procedures_Application.CaricamentoVariabiliGlobali()
        Directory.CreateDirectory(Cartella)
        Dim Ms As New MessagingSystem
        Report = File("Giacenze.dtm", TypeOfFile.ReportDocument)
        ProgramObjectsManagement.SaveProjectObject(New ReportDocument, Report)
        LoadTask = File("Carico.lt", TypeOfFile.LoadTask)
        Dim Task As New DBLoadTask(Ms, New DBConnection)
        Assert.True(CentralizzatoreIO.SaveMyObject(Ms, SaveType.Itself, False, Task, LoadTask, False), Ms.MultiLineTextForErrors.ToString)

        Dim Progetto As New ProjectSettings
        Progetto.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile = Path.Combine(Cartella, "Magazzino.prj")
        Progetto.ReportDocumentList.Add(Report.NameOfAssociatedFile_InformationAboutFile, Report)
        Progetto.DBLoadTaskList.Add(LoadTask.NameOfAssociatedFile_InformationAboutFile, LoadTask)
        Progetto.SalvataggioProjectSettings_Silente(Ms)

        ' The settings of a registered program that lists the project, where Form1.Load reads them.
        VariabiliGlobali.G_ProgramInformation = New ProgramInformation
        With VariabiliGlobali.G_ProgramInformation
            .UserLicense = New UserLicense
            .UserLicense.ImpostaPresetDaHardLicense()
            .ListaProjects.Add(Progetto.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, Progetto.InformationAboutFile)
            .SalvataggioProgramInformation(Ms)
        End With
        NomeCfg = Path.Combine(VariabiliGlobali.G_DirectoryApplicazione, "TorviRel.cfg")
        ' Started with no arguments, as MyApplication's Startup leaves them.
        VariabiliGlobali.G_CommandLine = New List(Of String)
        Programma = New Global.Torvirel.Form1
        Programma.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A file of the project, fired by its own trigger file in the project folder, with task
    ''' properties that send no mail.
    ''' </summary>
    Private Function File(ByVal Nome As String, ByVal Tipo As TypeOfFile) As InformationAboutFile
        Dim Info As New InformationAboutFile With {.NameOfAssociatedFile_InformationAboutFile = Path.Combine(Cartella, Nome), .TypeOfFile = Tipo}
        Info.TriggeredEvent = New TriggeredEvent(Info) With {.Enabled = True, .WatchedFolder = Cartella, .TriggerFile = Nome & ".go"}
        Info.ScheduledTaskProperties = New ScheduledTaskProperties With {.SendEmailNotification = False}
        Return Info
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Programma.Dispose()
        IO.File.Delete(NomeCfg)
    End Sub
End Class

Public Class SchedulerTests
    Implements IClassFixture(Of ProgrammaConProgetto)

    Private ReadOnly P As ProgrammaConProgetto

    Public Sub New(ByVal P As ProgrammaConProgetto)
        Me.P = P
    End Sub

    <Fact>
    Public Sub EsecuzioneEventi_RunsTheTriggeredEvents_AsExecuteNowAllPassesThem()
        Assert.Equal(2, P.Programma.TriggeredEvents.Count)
        Dim Chiavi As String() = P.Programma.TriggeredEvents.Select(Function(t) t.Key_ScheduledEvent).ToArray()
        Dim Prima As Date = IO.File.GetLastWriteTime(P.Report.NameOfAssociatedFile_InformationAboutFile)
        Threading.Thread.Sleep(1100)

        P.Programma.EsecuzioneEventi(New List(Of ScheduledEvent)(P.Programma.TriggeredEvents))

        For Each Chiave As String In Chiavi
            Assert.True(VariabiliGlobali.G_ProgramInformation.ExecutedToday.ContainsKey(Chiave), Chiave)
        Next
        ' The report was regenerated and saved; the load task, with no data source, only said so.
        Assert.True(IO.File.GetLastWriteTime(P.Report.NameOfAssociatedFile_InformationAboutFile) > Prima)
        ' The lists were rebuilt from the project afterwards.
        Assert.Equal(2, P.Programma.TriggeredEvents.Count)

        ' A report whose source upload is enabled with no server given fails, and is flagged.
        Dim Rapporto As ScheduledEvent = P.Programma.TriggeredEvents.Single(Function(t) t.TypeOfScheduledEvent = TypeOfScheduledEvent.Report)
        Rapporto.ScheduledTaskProperties.ServerUpload_ForDTM.UploadEnabled = True
        P.Programma.ExecuteEvent(Rapporto)
        Assert.True(Rapporto.LastExecutionHasErrors)
    End Sub

    <Fact>
    Public Sub NotifyEvent_ForALoadTask_WithPropertiesFromScheduleProperties()
        Dim Info As New InformationAboutFile With {.NameOfAssociatedFile_InformationAboutFile = P.LoadTask.NameOfAssociatedFile_InformationAboutFile, .TypeOfFile = TypeOfFile.LoadTask}
        Using Finestra As New Form
            Dim Scheduler As New ActivitySchedulerControl With {.Dock = DockStyle.Fill, .InformationAboutFile = Info, .ActivityScheduler = New ActivityScheduler(Info)}
            Scheduler.ScheduleChanged = Sub(s As Object, e As EventArgs) Return
            Finestra.Controls.Add(Scheduler)
            Finestra.Show()
            Scheduler.Initialize_ActivityScheduleEditorControl(New MessagingSystemForWinforms(Finestra, Nothing, Nothing, Nothing, Nothing))
            Scheduler.ButtonEventProperties_Click_IC()
            Dim Editor As ScheduledTaskPropertiesEditorForm = Application.OpenForms.OfType(Of ScheduledTaskPropertiesEditorForm).Single()
            ' Mail and sounds only: the report outputs are no tab of it.
            Assert.Null(Editor.TabControlReportScheduleOption.Parent.Parent)
            Editor.Dispose()
        End Using
        Assert.NotNull(Info.ScheduledTaskProperties)

        Dim Evento As New DailyEvent(Info) With {.TypeOfScheduledEvent = TypeOfScheduledEvent.LoadTask, .ScheduledTaskProperties = Info.ScheduledTaskProperties}
        Evento.ScheduledTaskProperties.SendEmailNotification = False
        Dim Ms As New MessagingSystem
        P.Programma.NotifyEvent(Ms, Evento)
        Assert.Contains("Email Notification not selected by User", Ms.MultiLineTextForInfo.ToString)

        ' A task whose properties were never set up sends nothing either, and does not throw.
        P.Programma.NotifyEvent(Ms, New DailyEvent(Info) With {.TypeOfScheduledEvent = TypeOfScheduledEvent.LoadTask})
    End Sub

End Class

''' <summary>
''' Hosts the editors of one reporting project: on load it hands the project settings its four
''' manager controls, builds a four-tab interface from button, label and control triples, and
''' initializes each control with the shared settings and one messaging object. The messaging object
''' drives the status label, error label and progress bar. Each handler brackets its work between
''' StartMessagingLoop and CloseMessagingLoop and stores any exception as error text rather than
''' letting it escape. The Initialized flag is set only after every step of Load succeeds, and the
''' closing and schedule handlers do nothing until it is set.
''' </summary>
Public Class ProjectManagerForm
    Public ProjectSettings As ReportingEngine.ProjectSettings
    Public ProgramScheduleChanged As EventHandler
    Private MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    Private Initialized As Boolean
    Private MyTabFuncts As ReportingEngine.MyTabFuncts


    Private Sub ProjectManagerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ProjectSettings must be assigned before the form loads, because this block runs outside
        ' the Try and would throw on Nothing.
        With ProjectSettings
            .Manager_DBCONNECTIONS = DBConnectionsControl1
            .Manager_DBDATASOURCE = DBDataSourceManagerControl1
            .Manager_REPORTS = ReportDocumentManagerControl1
            .Manager_DBLOADTASK = DBLoadTaskManagerControl1
            ' Routes schedule changes reported by the settings to ProjectScheduleChanged, which
            ' saves and forwards them.
            .ScheduleChanged = AddressOf ProjectScheduleChanged
        End With

        MessagingSystemForWinforms = New AppBasics.MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ' Appends the associated file name in brackets to the window caption, so several open
            ' projects can be told apart.
            Text &= " [" & ProjectSettings.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & "]"

            'Costruzione interfaccia a tab
            Dim MyTabsList As New List(Of ReportingEngine.MyTab)

            Dim tabConnessioni As New ReportingEngine.MyTab
            With tabConnessioni
                .Button = Button1
                .Label = Label1
                .Control = DBConnectionsControl1
            End With
            MyTabsList.Add(tabConnessioni)

            Dim tabSorgentiDati As New ReportingEngine.MyTab
            With tabSorgentiDati
                .Button = Button2
                .Label = Label2
                .Control = DBDataSourceManagerControl1
            End With
            MyTabsList.Add(tabSorgentiDati)

            Dim tabDocumenti As New ReportingEngine.MyTab
            With tabDocumenti
                .Button = Button3
                .Label = Label3
                .Control = ReportDocumentManagerControl1
            End With
            MyTabsList.Add(tabDocumenti)

            Dim tabTask As New ReportingEngine.MyTab
            With tabTask
                .Button = Button4
                .Label = Label4
                .Control = DBLoadTaskManagerControl1
            End With
            MyTabsList.Add(tabTask)

            ' The four tabs are registered in list order, along with the index 0 and the callback
            ' that runs on each tab change.
            MyTabFuncts = New ReportingEngine.MyTabFuncts(MyTabsList, 0, AddressOf SelectedTabChanged)

            ' Every control gets the same ProjectSettings instance and messaging object, so edits
            ' made in one tab are stored in the shared settings.
            With DBConnectionsControl1
                .ProjectSettings = ProjectSettings
                .Initialize_DBConnectionsControl(MessagingSystemForWinforms)
            End With


            With DBDataSourceManagerControl1
                .ProjectSettings = ProjectSettings
                .Initialize_DBDataSourceManagerControl(MessagingSystemForWinforms)
            End With

            With DBLoadTaskManagerControl1
                .ProjectSettings = ProjectSettings
                .Initialize_DBLoadTaskManagerControl(MessagingSystemForWinforms)
            End With

            With ReportDocumentManagerControl1
                .ProjectSettings = ProjectSettings
                .Initialize_ReportDocumentManagerControl(MessagingSystemForWinforms)
            End With
            ' Reached only when every initialization above succeeded; any exception skips it and
            ' leaves the handlers below inert.
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            ' Runs after both success and failure, so the loop opened at the start is always
            ' closed.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ProjectManagerForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not Initialized Then Return
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim F1 As Form1 = CType(Me.MdiParent, Form1)
            With F1
                ' A count of one means this form is the last MDI child still open, so the parent
                ' shows its project selector.
                If .MdiChildren.Length = 1 Then
                    .ShowProjectSelectorForm()
                End If
            End With

            ' Settings are saved on every close, without prompting the user.
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)

        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Public Sub ProjectScheduleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Return
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
            ' Saves first and then forwards the change to the handler the owner assigned to
            ' ProgramScheduleChanged.
            ProgramScheduleChanged.Invoke(sender, e)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    'Gestione cambiamento tab selezionato
    Private Sub SelectedTabChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The null check covers calls made before Load creates the messaging object; Initialized
        ' is passed along to the wrapper.
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf SelectedTabChanged_IC, Initialized)
    End Sub

    Private Sub SelectedTabChanged_IC()
        ' Clears the status text so a message from the previous tab does not linger.
        MessagingSystemForWinforms.ClearStatusMessage()
    End Sub

End Class

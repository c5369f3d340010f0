Imports AppBasics

Public Class ScheduledEventsMonitorForm

    Public Form1 As Form1

    Private DailyEventSkippatoCorrente As DailyEvent
    Private DailyEventScheduledCorrente As DailyEvent
    Private DailyEventTriggeredCorrente As TriggeredEvent
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Private Sub ScheduledEventsMonitorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Attenzione: All'apertura di questa form, tutti i DailyEvents devono essere già inizializzati.

        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()

            G_ProviderIconeTreeview.AssociaTreeView(TreeViewScheduledEvents)
            G_ProviderIconeTreeview.AssociaTreeView(TreeViewSkippedEvents)
            G_ProviderIconeTreeview.AssociaTreeView(TreeViewTriggeredEvents)

            CheckBoxSuspend.Checked = Form1.Sospeso
            PictureBoxNotActivated.Visible = Form1.Sospeso
            PictureBoxActivated.Visible = Not Form1.Sospeso

            'Log file
            TextBoxFileLogFile.Text = G_ProgramInformation.LogFileScheduler
            CheckBoxEnableLogFile.Checked = G_ProgramInformation.LogFileEnabled
            PanelLog.Enabled = G_ProgramInformation.LogFileEnabled

            Initialized = True

        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    Private Sub ImpostaStatoCorrente()

        DailyEventSkippatoCorrente = CType(CercaOggettoSelectedPiuVicinoDiTipo(TreeViewSkippedEvents, GetType(DailyEvent), True, True, True), DailyEvent)
        DailyEventScheduledCorrente = CType(CercaOggettoSelectedPiuVicinoDiTipo(TreeViewScheduledEvents, GetType(DailyEvent), True, True, True), DailyEvent)
        DailyEventTriggeredCorrente = CType(CercaOggettoSelectedPiuVicinoDiTipo(TreeViewTriggeredEvents, GetType(TriggeredEvent), True, True, True), TriggeredEvent)

    End Sub

    Public Sub DisplayEvents(ByVal DailyEvents As SortedListX(Of String, DailyEvent), ByVal TriggeredEvents As List(Of TriggeredEvent))
        'Attenzione: Tutti i DailyEvents devono essere già stati inizializzati.

        Dim l_ListNodi As New List(Of TreeNode)
        Dim l_ListNodiSkipped As New List(Of TreeNode)
        For Each l_DailyEvent As DailyEvent In DailyEvents.Values
            With l_DailyEvent
                Dim l_Nodo As New TreeNode(.Description_DailyEvent(G_ProgramInformation.ExecutedToday))
                .SetOnTreeNode_DailyEvent(l_Nodo, TreeViewScheduledEvents)
                .CreaRappresentazioneMembriSuTreeNode_ScheduledEvent(l_Nodo, TreeViewScheduledEvents)
                l_ListNodi.Add(l_Nodo)

                If G_ProgramInformation.ExecutedToday.ContainsKey(l_DailyEvent.Key_ScheduledEvent) Then
                    If l_DailyEvent.LastExecutionHasErrors Then
                        l_Nodo.ForeColor = Color.Red
                    Else
                        l_Nodo.ForeColor = Color.Green
                    End If
                End If

                'Evento saltato
                If .SkippedToday(G_ProgramInformation.ExecutedToday) Then
                    l_Nodo.ForeColor = Color.Orange
                    'In questo else non entra mai se l'evento è già stato eseguito
                    Dim l_NodoSkipped As New TreeNode(.Description_DailyEvent(G_ProgramInformation.ExecutedToday))
                    .SetOnTreeNode_DailyEvent(l_NodoSkipped, TreeViewSkippedEvents)
                    .CreaRappresentazioneMembriSuTreeNode_ScheduledEvent(l_NodoSkipped, TreeViewSkippedEvents)
                    l_ListNodiSkipped.Add(l_NodoSkipped)
                End If
            End With
        Next

        'Qui non serve code che garantisca il thread-safe perchè siamo sicuri di non essere in altri thread.
        CaricaListaNodiSuTreeView(l_ListNodi, TreeViewScheduledEvents, False, False)
        CaricaListaNodiSuTreeView(l_ListNodiSkipped, TreeViewSkippedEvents, False, False)


        'Qui non serve code che garantisca il thread-safe perchè siamo sicuri di non essere in altri thread.
        Dim l_listTriggeredNodi As New List(Of TreeNode)
        For Each l_TriggeredEvent As TriggeredEvent In TriggeredEvents
            With l_TriggeredEvent
                Dim l_Nodo As New TreeNode(.DescriptionEvent())
                .SetOnTreeNode_DailyEvent(l_Nodo, TreeViewTriggeredEvents)
                .CreaRappresentazioneMembriSuTreeNode_ScheduledEvent(l_Nodo, TreeViewTriggeredEvents)
                l_listTriggeredNodi.Add(l_Nodo)
            End With
        Next

        CaricaListaNodiSuTreeView(l_listTriggeredNodi, TreeViewTriggeredEvents, False, False)

    End Sub

    Private Sub ButtonDontExecuteCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDontExecuteCurrent.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonDontExecuteCurrent_Click_IC, Initialized)
    End Sub

    Private Sub ButtonDontExecuteCurrent_Click_IC()
        ImpostaStatoCorrente()
        If DailyEventSkippatoCorrente Is Nothing Then Exit Sub

        G_ProgramInformation.InserisciInListaDailyEventsGiaEseguiti(DailyEventSkippatoCorrente)

        'Rimando l'esecuzione del timer per ricontrollare che non ci siano eventi dovuti cui tempo di timer sia inferiore ai 60 secondi.
        Form1.ProgramScheduleChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub ButtonDontExecuteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDontExecuteAll.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonDontExecuteAll_Click_IC, Initialized)
    End Sub
    Public Sub ButtonDontExecuteAll_Click_IC()

        If TreeView_DoesNotHaveNodes(TreeViewSkippedEvents) Then Exit Sub

        Dim l_DailyEvent As DailyEvent
        For Each l_node As TreeNode In TreeViewSkippedEvents.Nodes
            l_DailyEvent = CType(l_node.Tag, DailyEvent)
            G_ProgramInformation.InserisciInListaDailyEventsGiaEseguiti(l_DailyEvent)
        Next

        'Rimando l'esecuzione del timer per ricontrollare che non ci siano eventi dovuti cui tempo di timer sia inferiore ai 60 secondi.
        Form1.ProgramScheduleChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub ButtonLoseMemoryCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoseMemoryCurrent.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonLoseMemoryCurrent_Click_IC, Initialized)
    End Sub
    Private Sub ButtonLoseMemoryCurrent_Click_IC()
        'Non brutalizzo lo stato della form con gli eventi scattati.

        ImpostaStatoCorrente()
        If DailyEventScheduledCorrente Is Nothing Then Exit Sub

        G_ProgramInformation.ExecutedToday.Remove(DailyEventScheduledCorrente.Key_ScheduledEvent)

        'Rimando l'esecuzione del timer per ricontrollare che non ci siano eventi dovuti cui tempo di timer sia inferiore ai 60 secondi.
        Form1.ProgramScheduleChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub ButtonLoseMemoryOfEventsExecutedToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoseMemoryAll.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonLoseMemoryOfEventsExecutedToday_Click_IC, Initialized)
    End Sub
    Private Sub ButtonLoseMemoryOfEventsExecutedToday_Click_IC()
        'Non brutalizzo lo stato della form con gli eventi scattati.
        G_ProgramInformation.ExecutedToday.Clear()

        'Rimando l'esecuzione del timer per ricontrollare che non ci siano eventi dovuti cui tempo di timer sia inferiore ai 60 secondi.
        Form1.ProgramScheduleChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub CheckBoxSuspend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSuspend.CheckedChanged
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf CheckBoxSuspend_CheckedChanged_IC, Initialized)
    End Sub

    Private Sub CheckBoxSuspend_CheckedChanged_IC()
        'Rimando l'esecuzione del timer per ricontrollare che non ci siano eventi dovuti cui tempo di timer sia inferiore ai 60 secondi.
        '(Lo faccio solo se questa funzione è invocata dopo l'esecuzione del Load della form, altrimenti è inutile e potrei avere errori).
        Form1.Sospeso = CheckBoxSuspend.Checked
        PictureBoxActivated.Visible = Not Form1.Sospeso
        PictureBoxNotActivated.Visible = Form1.Sospeso
        If Not Form1.Sospeso Then Form1.ProgramScheduleChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub ButtonBrowseLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowseLogFile.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonBrowseLogFile_Click_IC, Initialized)
    End Sub
    Private Sub ButtonBrowseLogFile_Click_IC()

        Dim l_InformationAboutFile As New InformationAboutFile
        With l_InformationAboutFile
            .TypeOfFile = TypeOfFile.services
            .NameOfAssociatedFile_InformationAboutFile = Nothing
        End With
        ApriDialogSaveFileOggetto(MessagingSystemForWinforms, l_InformationAboutFile, True, False, Nothing)
        ' The save dialog leaves the chosen name in NameOfAssociatedFile_InformationAboutFile.
        If l_InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        G_ProgramInformation.LogFileScheduler = l_InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
        TextBoxFileLogFile.Text = G_ProgramInformation.LogFileScheduler

    End Sub


    Private Sub CheckBoxEnableLogFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnableLogFile.CheckedChanged
        G_ProgramInformation.LogFileEnabled = CheckBoxEnableLogFile.Checked
        PanelLog.Enabled = CheckBoxEnableLogFile.Checked
    End Sub

    Private Sub ButtonExecuteCurrentTriggered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExecuteCurrentTriggered.Click
        ImpostaStatoCorrente()
        If DailyEventTriggeredCorrente Is Nothing Then Exit Sub

        'Non brutalizzo la lista dei DailyEvents scattati e che hanno fatto scattare il trigger.
        'Non lo lista dei DailyEvents concatenati.
        Form1.ExecuteEvent(DailyEventTriggeredCorrente)

    End Sub

    Private Sub ButtonExecuteAllTriggered_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExecuteAllTriggered.Click
        If TreeView_DoesNotHaveNodes(TreeViewTriggeredEvents) Then Exit Sub

        Dim l_ListScheduledEvent As New List(Of ScheduledEvent)
        For Each l_node As TreeNode In TreeViewTriggeredEvents.Nodes
            Dim l_ScheduledEvent As TriggeredEvent = CType(l_node.Tag, TriggeredEvent)
            l_ListScheduledEvent.Add(l_ScheduledEvent)
        Next
        Form1.EsecuzioneEventi(l_ListScheduledEvent)

    End Sub

    Private Sub ExecuteCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecuteCurrent.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ExecuteCurrent_Click_IC, Initialized)
    End Sub
    Private Sub ExecuteCurrent_Click_IC()
        ImpostaStatoCorrente()
        If DailyEventSkippatoCorrente Is Nothing Then Exit Sub

        G_ProgramInformation.InserisciInListaDailyEventsGiaEseguiti(DailyEventSkippatoCorrente)

        'Non aggiorno la lista degli eventi eseguiti oggi nel caso in cui questo evento non abbia eseguito nulla. In tal caso,
        'l'aggiornamento verrà fatto da MultiThreadProgrammaCorrente_RunWorkerCompleted alla fine dell'esecuzione del worker.
        Form1.ExecuteEvent(DailyEventSkippatoCorrente)

    End Sub
    Private Sub ExecuteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecuteAll.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ExecuteAll_Click_IC, Initialized)
    End Sub
    Private Sub ExecuteAll_Click_IC()
        If TreeView_DoesNotHaveNodes(TreeViewSkippedEvents) Then Exit Sub

        Dim l_ListScheduledEvent As New List(Of ScheduledEvent)
        For Each l_node As TreeNode In TreeViewSkippedEvents.Nodes
            Try
                Dim l_ScheduledEvent As DailyEvent = CType(l_node.Tag, DailyEvent)
                l_ListScheduledEvent.Add(l_ScheduledEvent)
                G_ProgramInformation.InserisciInListaDailyEventsGiaEseguiti(l_ScheduledEvent)
            Catch ex As Exception
                MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
            End Try
        Next

        'Non aggiorno la lista degli eventi eseguiti oggi nel caso in cui questo evento non abbia eseguito nulla. In tal caso,
        'l'aggiornamento verrà fatto da MultiThreadProgrammaCorrente_RunWorkerCompleted alla fine dell'esecuzione del worker.
        Form1.EsecuzioneEventi(l_ListScheduledEvent)

    End Sub


    Private Sub TextBoxFileLogFile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxFileLogFile.KeyPress

        ASCIIFilter(e, vbCrLf & vbTab)

    End Sub

    Private Sub ButtonViewLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonViewLogFile.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonViewLogFile_Click_IC, Initialized)
    End Sub
    Private Sub ButtonViewLogFile_Click_IC()
        ApriFileTesto(MessagingSystemForWinforms, G_ProgramInformation.LogFileScheduler)
    End Sub
End Class

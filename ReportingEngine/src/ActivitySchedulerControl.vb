' Edits an activity schedule inside a WinForms control: the scheduler is laid out and painted into
' a bitmap shown in PictureBox1, mouse moves find the time slice under the pointer, and clicks
' toggle that slice and refresh the summary and daily events. The host must assign
' ActivityScheduler, InformationAboutFile, ScheduleChanged and ShowScheduledEvents, then call
' Initialize_ActivityScheduleEditorControl. Most UI handlers do nothing until that call stores a
' messaging system, and they run their real work through its exception-handling wrapper. The
' file-trigger settings shown on screen reach the scheduler's file information only through
' ApplyChanges, except the enable checkbox, which writes through immediately.
Imports AppBasics
Imports AppBasics.Procedures_Graphics
Imports System.Timers

Partial Public Class ActivitySchedulerControl


    ''' <summary>
    ''' Distinct from ActivityScheduler.InformationAboutFile: slice clicks, the properties editor
    ''' and the remote callback refill the daily events of this object, while Clear All empties the
    ''' scheduler's own list.
    ''' </summary>
    Public InformationAboutFile As InformationAboutFile
    Public ParentClosing As EventHandler
    Public ScheduleChanged As EventHandler
    Public ShowScheduledEvents As Delegates_AppBasics.HandlerProject
    ''' <summary>
    ''' Must be assigned before Initialize_ActivityScheduleEditorControl runs, since that method
    ''' configures its drawing style and reads its trigger settings.
    ''' </summary>
    Public ActivityScheduler As ActivityScheduler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Passed to every wrapped handler and checked by the remote-notification callback; it becomes
    ''' True only at the end of initialization.
    ''' </summary>
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean

    Private RettangoloContenitore As Rectangle
    Dim Graphics As Graphics
    Dim Bitmap As Bitmap
    ''' <summary>
    ''' The time slice under the pointer as of the last mouse move, or Nothing when the pointer is
    ''' over no slice; a click acts on this value.
    ''' </summary>
    Dim ProgrammazionePorzioneOraCorrente As ProgrammazionePorzioneOra
   
    ''' <summary>
    ''' A single editor window is reused; it is recreated only once it has been disposed.
    ''' </summary>
    Private ScheduledTaskPropertiesEditorForm As ScheduledTaskPropertiesEditorForm
   
    ''' <summary>
    ''' Sets the shared drawing style, prepares the drawing surfaces, starts the clock timer, loads
    ''' the trigger settings into the UI and builds the scheduler, in that order.
    ''' </summary>
    Public Sub Initialize_ActivityScheduleEditorControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        With ActivityScheduler
            .DrawStyleComune = New DrawStyle
            With .DrawStyleComune
                .Forecolor = Color.Black
                .BackColor = Color.Yellow
                .Font = New Font("Tahoma", 12, FontStyle.Bold, GraphicsUnit.Pixel)
                .ShowBackColor = False
                .OpacityPercentage_Forecolor = 100
                .OpacityPercentage_BackColor = 100

                .RecomputeFormatFlags_CreateBrushesAndPens()
            End With
        End With

        ' The surfaces must be ready before RigeneraScheduler, which lays out and paints with
        ' Graphics and Bitmap.
        ResetGrafica(Graphics, Bitmap, PictureBox1)
        With Timer1
            .Enabled = True
            .Interval = 1000
        End With

        TextBoxFileName.Text = ActivityScheduler.InformationAboutFile.TriggeredEvent.TriggerFile
        TextBoxFileFolder.Text = ActivityScheduler.InformationAboutFile.TriggeredEvent.WatchedFolder
        CheckBoxEnableEventTrigger.Checked = ActivityScheduler.InformationAboutFile.TriggeredEvent.Enabled
        PanelEventTrigger.Enabled = ActivityScheduler.InformationAboutFile.TriggeredEvent.Enabled

        RigeneraScheduler()

        Initialized = True
    End Sub

    ''' <summary>
    ''' Layout comes first because both Draw and the mouse hit-test rely on the slice rectangles
    ''' that CreaActivityScheduler computes.
    ''' </summary>
    Public Sub RigeneraScheduler()
        With ActivityScheduler
            .CreaActivityScheduler(Graphics, RettangoloContenitore)
            Draw()
            ActivityScheduler.CreaSommarioEventiPerSingoloOggetto(RichTextBox1)
        End With
    End Sub

    Public Sub Draw()
        ' With SourceCopy, filling with a transparent brush replaces pixels instead of blending,
        ' so the bitmap is cleared to full transparency; under SourceOver the same fill would
        ' leave the old drawing in place.
        Graphics.CompositingMode = Drawing2D.CompositingMode.SourceCopy
        Graphics.FillRectangle(Brushes.Transparent, 0, 0, Bitmap.Width, Bitmap.Height)
        Graphics.CompositingMode = Drawing2D.CompositingMode.SourceOver

        ActivityScheduler.DisegnaActivityScheduler(Graphics)

        ' The image is assigned to itself so the picture box shows the freshly painted bitmap.
        PictureBox1.Image = PictureBox1.Image
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf PictureBox1_MouseMove_IC, sender, e, Initialized)
    End Sub

    Public Sub PictureBox1_MouseMove_IC(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        With ActivityScheduler
            For Each ProgrammazioneGiorno In .ProgrammazioniGiorni
                With ProgrammazioneGiorno
                    For Each ProgrammazioneOra In .ProgrammazioniOre
                        With ProgrammazioneOra
                            For Each ProgrammazionePorzioneOra In .ProgrammazioniPorzioniOra
                                With ProgrammazionePorzioneOra
                                    ' Each slice rectangle grows by 2 pixels per side, so a 10x10
                                    ' cell at (100,50) hit-tests as 14x14 at (98,48); pointing
                                    ' just outside a thin cell still selects it.
                                    Dim ContenitoreCellaConPadding As Rectangle = Rectangle.Inflate(.ContenitorePorzioneOra, 2, 2)
                                    Dim PuntoMouse As New Point(e.X, e.Y)
                                    ' Search stops at the first hit in day, hour, slice order, so
                                    ' where padded rectangles overlap the earlier slice wins.
                                    If ContenitoreCellaConPadding.Contains(PuntoMouse) Then
                                        ProgrammazionePorzioneOraCorrente = ProgrammazionePorzioneOra
                                        Exit Sub
                                    End If
                                End With
                            Next
                        End With
                    Next
                End With
            Next

            ' Reached only when no slice matched, so a later click does nothing.
            ProgrammazionePorzioneOraCorrente = Nothing
        End With
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf PictureBox1_Click_IC, Initialized)
    End Sub

    Public Sub PictureBox1_Click_IC()
        ' Clicks depend on the slice recorded by the last mouse move; without one there is nothing
        ' to toggle.
        If ProgrammazionePorzioneOraCorrente Is Nothing Then Return
        With ProgrammazionePorzioneOraCorrente
            .Selezionata = Not .Selezionata
        End With

        Draw()
        ActivityScheduler.CreaSommarioEventiPerSingoloOggetto(RichTextBox1)
        ActivityScheduler.FillDailyEventsDaSchedulerPerSingoloOggetto(Me.InformationAboutFile.DailyEvents)
    End Sub

    Private Sub ButtonClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearAll.Click
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonClearAll_Click_IC, Initialized)
    End Sub

    Public Sub ButtonClearAll_Click_IC()
        ' Anything but OK leaves the schedule untouched.
        If MsgBox("All scheduled event will be deleted. Confirm?", MsgBoxStyle.OkCancel) <> Microsoft.VisualBasic.MsgBoxResult.Ok Then Exit Sub
        ActivityScheduler.InformationAboutFile.DailyEvents.Clear()
        RigeneraScheduler()
        ActivityScheduler.FillDailyEventsDaSchedulerPerSingoloOggetto(Me.InformationAboutFile.DailyEvents)
        ' Applying afterwards raises ScheduleChanged so the host learns that the events were
        ' cleared.
        ApplyChanges()
    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf Timer1_Elapsed_IC, Initialized)
    End Sub

    Public Sub Timer1_Elapsed_IC()
        ' Once the control or its label is disposed the timer stops and disposes itself, so it
        ' never writes to a dead label.
        If IsDisposed OrElse LabelCurrentTime.IsDisposed Then
            Timer1.Enabled = False
            Timer1.Dispose()
            Return
        End If

        Dim ORAADESSO As Date = Now()
        ' Long date plus short time, both in the current culture's format.
        LabelCurrentTime.Text = ORAADESSO.ToLongDateString & " " & ORAADESSO.ToShortTimeString

    End Sub

    Private Sub ButtonEventProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEventProperties.Click
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEventProperties_Click_IC, Initialized)
    End Sub

    Public Sub ButtonEventProperties_Click_IC()

        If ScheduledTaskPropertiesEditorForm Is Nothing OrElse _
        ScheduledTaskPropertiesEditorForm.IsDisposed Then

            ScheduledTaskPropertiesEditorForm = New ScheduledTaskPropertiesEditorForm
            With ScheduledTaskPropertiesEditorForm
                With ActivityScheduler.InformationAboutFile
                    ' HTM, DTM and load tasks are handled. HTM and load tasks disable the report
                    ' options tab, and any other type throws.
                    Select Case .TypeOfFile
                        ' HTM files and load tasks have no report options, so that tab is
                        ' disabled; only DTM enables it.
                        Case PublicEnumerations.TypeOfFile.HTM, PublicEnumerations.TypeOfFile.LoadTask
                            ScheduledTaskPropertiesEditorForm.TabControlReportScheduleOption.Enabled = False
                        Case PublicEnumerations.TypeOfFile.DTM
                            ScheduledTaskPropertiesEditorForm.TabControlReportScheduleOption.Enabled = True
                        Case Else
                            Throw New Exception("Unexpected event: type of file not considered")
                    End Select
                    ' A properties object is created only on first use; file-level upload settings
                    ' and local file paths, when present, are carried into it.
                    If .ScheduledTaskProperties Is Nothing Then
                        .ScheduledTaskProperties = New ScheduledTaskProperties
                        If Not .ServerUpload_ForHTM Is Nothing Then CopyObjectMembers(.ScheduledTaskProperties.ServerUpload_ForHTM, .ServerUpload_ForHTM)
                        If Not .ServerUpload_ForDTM Is Nothing Then CopyObjectMembers(.ScheduledTaskProperties.ServerUpload_ForDTM, .ServerUpload_ForDTM)
                        If Not .LocalFile_HTM Is Nothing Then .ScheduledTaskProperties.LocalFile_HTM = .LocalFile_HTM
                        If Not .LocalFile_DTM Is Nothing Then .ScheduledTaskProperties.LocalFile_DTM = .LocalFile_DTM
                    End If
                End With
                ' The form gets the same properties object the file information holds, so its
                ' edits act on the file's settings directly.
                .ScheduledTaskProperties = ActivityScheduler.InformationAboutFile.ScheduledTaskProperties
                .ScheduledTaskProperties_RemoteNotificationStatusChanged = AddressOf Me.ScheduledTaskProperties_RemoteNotificationStatusChanged
                ActivityScheduler.FillDailyEventsDaSchedulerPerSingoloOggetto(Me.InformationAboutFile.DailyEvents)

                ' Owning the editor by the containing form keeps it above that form and closes it
                ' with it.
                .Owner = FindForm()
                .Show()
            End With
        Else
            With ScheduledTaskPropertiesEditorForm
                .Activate()
            End With
        End If

        ' Lets pending window messages run so a newly shown or activated editor repaints at once.
        Application.DoEvents()
    End Sub

    Private Sub ButtonMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMonitor.Click
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonMonitor_Click_IC, Initialized)
    End Sub

    Public Sub ButtonMonitor_Click_IC()
        ' ShowScheduledEvents must be assigned by the host before the Monitor button is used.
        ShowScheduledEvents.Invoke(MessagingSystemForWinforms, Nothing)
    End Sub

    ''' <summary>
    ''' Called by the editor form, so it runs its own messaging loop instead of the wrapper; errors
    ''' are stored as multiline text and the loop is closed in every case.
    ''' </summary>
    Public Sub ScheduledTaskProperties_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If Not Initialized Then Return
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ' ObjectChanged must be a ScheduledTaskProperties; any other type makes the cast
            ' throw, which the Catch records.
            CType(ObjectChanged, ScheduledTaskProperties).StatusChanged = True

            ActivityScheduler.FillDailyEventsDaSchedulerPerSingoloOggetto(Me.InformationAboutFile.DailyEvents)
            ApplyChanges()
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every size change of PictureBox1, not only at the end of a resize.
    ''' </summary>
    Private Sub ReportDesignerForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.SizeChanged
        If MessagingSystemForWinforms Is Nothing Then Return
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ReportDesignerForm_ResizeEnd_IC, Initialized)
    End Sub

    Private Sub ReportDesignerForm_ResizeEnd_IC()
        ' Until initialization has produced a Graphics object there is nothing to rebuild.
        If Graphics Is Nothing Then Exit Sub

        ' Surfaces are rebuilt for the new size and the schedule is repainted on them.
        ResetGrafica(Graphics, Bitmap, PictureBox1)
        Draw()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        ' Runs without the messaging wrapper, so the trigger settings are applied and
        ' ScheduleChanged fires before the form closes.
        ApplyChanges()
        FindForm.Close()
    End Sub

    Private Sub ReportPageSurface_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
        DisposeGrafica(Graphics, Bitmap)
    End Sub

    Private Sub ButtonBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowseFolder.Click
        If Not MessagingSystemForWinforms Is Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonBrowseFolder_Click_IC, Initialized)
    End Sub

    Private Sub ButtonBrowseFolder_Click_IC()
        Using FolderBrowserDialogSelectApplication As New FolderBrowserDialog
            With FolderBrowserDialogSelectApplication
                ' The dialog opens at the current work folder; cancelling keeps the text box as it
                ' was, and a chosen folder reaches the trigger only on ApplyChanges.
                .SelectedPath = WorkFolderManager.G_CurrentWorkFolder
                If .ShowDialog <> Windows.Forms.DialogResult.OK Then Return
                TextBoxFileFolder.Text = FolderBrowserDialogSelectApplication.SelectedPath
            End With
        End Using
    End Sub

    Private Sub TextBoxFileFolder_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxFileFolder.KeyPress, TextBoxFileName.KeyPress
        ASCIIFilter(e, vbCrLf & vbTab)
    End Sub

    Private Sub CheckBoxEnableEventTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEnableEventTrigger.CheckedChanged
        ' Unlike the file name and folder, the enabled flag is stored as soon as the box changes,
        ' and the trigger panel follows it.
        ActivityScheduler.InformationAboutFile.TriggeredEvent.Enabled = CheckBoxEnableEventTrigger.Checked
        PanelEventTrigger.Enabled = ActivityScheduler.InformationAboutFile.TriggeredEvent.Enabled
    End Sub

    Private Sub ButtonApplyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplyNow.Click
        ApplyChanges()
    End Sub

    ''' <summary>
    ''' Copies the trigger settings from the UI into the scheduler's file information, trimming
    ''' blanks so "  data.csv " is stored as "data.csv", then raises ScheduleChanged, which the host
    ''' must have assigned.
    ''' </summary>
    Private Sub ApplyChanges()
        ActivityScheduler.InformationAboutFile.TriggeredEvent.Enabled = CheckBoxEnableEventTrigger.Checked
        ActivityScheduler.InformationAboutFile.TriggeredEvent.TriggerFile = TextBoxFileName.Text.Trim
        ActivityScheduler.InformationAboutFile.TriggeredEvent.WatchedFolder = TextBoxFileFolder.Text.Trim
        ScheduleChanged.Invoke(Me, EventArgs.Empty)
    End Sub
End Class

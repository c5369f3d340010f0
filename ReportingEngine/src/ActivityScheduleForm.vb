''' <summary>
''' Form that hosts an activity schedule editor control; callers must assign the public fields
''' before it loads, because the load handler copies them into the control. Load builds an
''' ActivityScheduler from the file information and initializes the control while a messaging loop
''' reports status, and Initialized becomes True only if this setup completes. Closing stops and
''' disposes the control's timer.
''' </summary>
Public Class ActivityScheduleForm

    Public InformationAboutFile As AppBasics.InformationAboutFile
    Public ShowScheduledEvents As AppBasics.Delegates_AppBasics.HandlerProject
    Dim ActivityScheduler As ActivityScheduler
    Public ScheduleChanged As EventHandler
    Dim MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    Dim Initialized As Boolean

    Private Sub ActivityScheduleEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ActivityScheduler = New ActivityScheduler(InformationAboutFile)

        MessagingSystemForWinforms = New AppBasics.MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Nothing)

        Try
            ' Opened before setup so initialization messages can reach the status strip.
            MessagingSystemForWinforms.StartMessagingLoop()

            With ActivityScheduleEditorControl1

                .InformationAboutFile = InformationAboutFile
                .ScheduleChanged = ScheduleChanged
                .ShowScheduledEvents = ShowScheduledEvents
                .ActivityScheduler = ActivityScheduler
                .Initialize_ActivityScheduleEditorControl(MessagingSystemForWinforms)

            End With

            Initialized = True
        Catch ex As Exception
            ' Exceptions are reported in the error label instead of propagating, leaving the form
            ' open with Initialized False.
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            ' Runs in Finally so the loop closes even when setup throws.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ActivityScheduleEditorForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Nothing converts to False for a Boolean, so the timer stops before disposal.
        ActivityScheduleEditorControl1.Timer1.Enabled = Nothing
        ActivityScheduleEditorControl1.Timer1.Dispose()

    End Sub

    Private Sub ActivityScheduleEditorControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivityScheduleEditorControl1.Load

    End Sub
End Class

Imports AppBasics

''' <summary>
''' Editor of the ScheduledTaskProperties of a scheduled file: the mail sent after each run and,
''' in TabControlReportScheduleOption, where the produced page and the source report are saved
''' and uploaded. The caller disables TabControlReportScheduleOption for files that are not
''' reports, and the form then leaves that tab out. Each change is stored at once, and reported
''' through ScheduledTaskProperties_RemoteNotificationStatusChanged on closing; closing without OK
''' undoes the changes.
''' </summary>
Public Class ScheduledTaskPropertiesEditorForm
    Inherits System.Windows.Forms.Form

    Public ScheduledTaskProperties As ScheduledTaskProperties
    Public ScheduledTaskProperties_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private TabControlMain As New TabControl
    Public TabControlReportScheduleOption As New TabControl
    Private TabPageReport As New TabPage("Report outputs")

    Private WithEvents CheckBoxSendEmailNotification As New CheckBox
    Private WithEvents TextBoxSenderAddress As New TextBox
    Private WithEvents TextBoxMailServer As New TextBox
    Private WithEvents TextBoxSubject As New TextBox
    Private WithEvents TextBoxBody As New TextBox
    Private WithEvents TextBoxRecipientList As New TextBox
    Private WithEvents CheckBoxAttachReport As New CheckBox
    Private WithEvents CheckBoxAppendLog As New CheckBox
    Private WithEvents CheckBoxPlaySounds As New CheckBox
    Private PanelEmail As New TableLayoutPanel

    Private WithEvents CheckBoxSaveLocal_HTM As New CheckBox
    Private WithEvents TextBoxLocalFile_HTM As New TextBox
    Private WithEvents CheckBoxUploadEnabled_HTM As New CheckBox
    Private WithEvents TextBoxServerAddress_HTM As New TextBox
    Private WithEvents TextBoxTargetFilename_HTM As New TextBox
    Private WithEvents TextBoxUserID_HTM As New TextBox
    Private WithEvents TextBoxPassword_HTM As New TextBox

    Private WithEvents CheckBoxSaveLocal_DTM As New CheckBox
    Private WithEvents TextBoxLocalFile_DTM As New TextBox
    Private WithEvents CheckBoxUploadEnabled_DTM As New CheckBox
    Private WithEvents TextBoxServerAddress_DTM As New TextBox
    Private WithEvents TextBoxTargetFilename_DTM As New TextBox
    Private WithEvents TextBoxUserID_DTM As New TextBox
    Private WithEvents TextBoxPassword_DTM As New TextBox

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Scheduled task properties"
        ClientSize = New Size(560, 520)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        ' Mail notification
        With PanelEmail
            .Dock = DockStyle.Top
            .AutoSize = True
            .ColumnCount = 2
            .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            .Padding = New Padding(6)
        End With
        CheckBoxSendEmailNotification.Text = "Send a mail after each run"
        CheckBoxAttachReport.Text = "Attach the report"
        CheckBoxAppendLog.Text = "Append the log"
        CheckBoxPlaySounds.Text = "Play sounds"
        ' AcceptsReturn: Enter starts a new line here instead of pressing OK.
        TextBoxBody.Multiline = True
        TextBoxBody.AcceptsReturn = True
        TextBoxBody.ScrollBars = ScrollBars.Vertical
        TextBoxBody.Height = 120
        TextBoxRecipientList.Multiline = True
        TextBoxRecipientList.AcceptsReturn = True
        TextBoxRecipientList.ScrollBars = ScrollBars.Vertical
        TextBoxRecipientList.Height = 80
        AggiungiRiga(PanelEmail, String.Empty, CheckBoxSendEmailNotification)
        AggiungiRiga(PanelEmail, "Sender address", TextBoxSenderAddress)
        AggiungiRiga(PanelEmail, "Mail server", TextBoxMailServer)
        AggiungiRiga(PanelEmail, "Subject", TextBoxSubject)
        AggiungiRiga(PanelEmail, "Body", TextBoxBody)
        AggiungiRiga(PanelEmail, "Recipients (one a line)", TextBoxRecipientList)
        AggiungiRiga(PanelEmail, String.Empty, CheckBoxAttachReport)
        AggiungiRiga(PanelEmail, String.Empty, CheckBoxAppendLog)
        AggiungiRiga(PanelEmail, String.Empty, CheckBoxPlaySounds)
        AllargaControlli(PanelEmail)
        Dim TabPageEmail As New TabPage("Mail notification")
        TabPageEmail.Controls.Add(PanelEmail)

        ' Outputs of a report run
        TabControlReportScheduleOption.Dock = DockStyle.Fill
        TabControlReportScheduleOption.TabPages.Add(CreaPaginaOutput("Web page (HTM)", CheckBoxSaveLocal_HTM, TextBoxLocalFile_HTM, CheckBoxUploadEnabled_HTM, TextBoxServerAddress_HTM, TextBoxTargetFilename_HTM, TextBoxUserID_HTM, TextBoxPassword_HTM))
        TabControlReportScheduleOption.TabPages.Add(CreaPaginaOutput("Source report (DTM)", CheckBoxSaveLocal_DTM, TextBoxLocalFile_DTM, CheckBoxUploadEnabled_DTM, TextBoxServerAddress_DTM, TextBoxTargetFilename_DTM, TextBoxUserID_DTM, TextBoxPassword_DTM))
        TabPageReport.Controls.Add(TabControlReportScheduleOption)

        With TabControlMain
            .Location = New Point(6, 6)
            .Size = New Size(548, 440)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .TabPages.Add(TabPageEmail)
            .TabPages.Add(TabPageReport)
        End With

        With ButtonOK
            .Text = "OK"
            .Location = New Point(388, 454)
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With
        With ButtonCancel
            .Text = "Cancel"
            .Location = New Point(472, 454)
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        End With
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})

        Controls.Add(TabControlMain)
        Controls.Add(ButtonOK)
        Controls.Add(ButtonCancel)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
    End Sub

    ''' <summary>
    ''' The controls of the rows that AggiungiRiga added take the width of their column.
    ''' </summary>
    Private Shared Sub AllargaControlli(ByVal Tabella As TableLayoutPanel)
        For Each Controllo As Control In Tabella.Controls
            If Not TypeOf Controllo Is Label Then Controllo.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Next
    End Sub

    Private Shared Function CreaPaginaOutput(ByVal Titolo As String, ByVal SaveLocal As CheckBox, ByVal LocalFile As TextBox, ByVal UploadEnabled As CheckBox, ByVal ServerAddress As TextBox, ByVal TargetFilename As TextBox, ByVal UserID As TextBox, ByVal Password As TextBox) As TabPage
        Dim Tabella As New TableLayoutPanel
        With Tabella
            .Dock = DockStyle.Top
            .AutoSize = True
            .ColumnCount = 2
            .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            .Padding = New Padding(6)
        End With
        SaveLocal.Text = "Save a local copy"
        UploadEnabled.Text = "Upload to a server"
        Password.UseSystemPasswordChar = True
        AggiungiRiga(Tabella, String.Empty, SaveLocal)
        AggiungiRiga(Tabella, "Local file", LocalFile)
        AggiungiRiga(Tabella, String.Empty, UploadEnabled)
        AggiungiRiga(Tabella, "Server address", ServerAddress)
        AggiungiRiga(Tabella, "Target file name", TargetFilename)
        AggiungiRiga(Tabella, "User", UserID)
        AggiungiRiga(Tabella, "Password", Password)
        AllargaControlli(Tabella)
        Dim TabPage As New TabPage(Titolo)
        TabPage.Controls.Add(Tabella)
        Return TabPage
    End Function

    Private Sub ScheduledTaskPropertiesEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            If Not TabControlReportScheduleOption.Enabled Then TabControlMain.TabPages.Remove(TabPageReport)
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ScheduledTaskProperties, ScheduledTaskProperties_RemoteNotificationStatusChanged,
                                                                    AddressOf LoadClassToInterface,
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                    New RuntimeLinks_ScheduledTaskProperties)
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With ScheduledTaskProperties
            CheckBoxSendEmailNotification.Checked = .SendEmailNotification
            TextBoxSenderAddress.Text = .SenderAddress
            TextBoxMailServer.Text = .MailServer
            TextBoxSubject.Text = .Subject
            TextBoxBody.Text = .Body
            TextBoxRecipientList.Text = .RecipientList
            CheckBoxAttachReport.Checked = .AttachReport
            CheckBoxAppendLog.Checked = .AppendLog
            CheckBoxPlaySounds.Checked = .PlaySounds

            CheckBoxSaveLocal_HTM.Checked = .SaveLocal_HTM
            TextBoxLocalFile_HTM.Text = .LocalFile_HTM
            CheckBoxSaveLocal_DTM.Checked = .SaveLocal_DTM
            TextBoxLocalFile_DTM.Text = .LocalFile_DTM
        End With
        CaricaServerUpload(ScheduledTaskProperties.ServerUpload_ForHTM, CheckBoxUploadEnabled_HTM, TextBoxServerAddress_HTM, TextBoxTargetFilename_HTM, TextBoxUserID_HTM, TextBoxPassword_HTM)
        CaricaServerUpload(ScheduledTaskProperties.ServerUpload_ForDTM, CheckBoxUploadEnabled_DTM, TextBoxServerAddress_DTM, TextBoxTargetFilename_DTM, TextBoxUserID_DTM, TextBoxPassword_DTM)
    End Sub

    Private Shared Sub CaricaServerUpload(ByVal ServerUpload As ServerUpload, ByVal UploadEnabled As CheckBox, ByVal ServerAddress As TextBox, ByVal TargetFilename As TextBox, ByVal UserID As TextBox, ByVal Password As TextBox)
        With ServerUpload
            UploadEnabled.Checked = .UploadEnabled
            ServerAddress.Text = .ServerAddressWithProtocol
            TargetFilename.Text = .TargetFilenameOnly
            UserID.Text = .UserID
            Password.Text = .Password
        End With
    End Sub

    Private Shared Sub MemorizzaServerUpload(ByVal ServerUpload As ServerUpload, ByVal UploadEnabled As CheckBox, ByVal ServerAddress As TextBox, ByVal TargetFilename As TextBox, ByVal UserID As TextBox, ByVal Password As TextBox)
        With ServerUpload
            .UploadEnabled = UploadEnabled.Checked
            .ServerAddressWithProtocol = ServerAddress.Text.Trim
            .TargetFilenameOnly = TargetFilename.Text.Trim
            .UserID = UserID.Text
            .Password = Password.Text
        End With
    End Sub

    ''' <summary>
    ''' Everything here changes what the events produce, so the scheduler is told when the form
    ''' closes (OK stores and tells it once; Cancel restores and tells it).
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()
        With ScheduledTaskProperties
            .SendEmailNotification = CheckBoxSendEmailNotification.Checked
            .SenderAddress = TextBoxSenderAddress.Text.Trim
            .MailServer = TextBoxMailServer.Text.Trim
            .Subject = TextBoxSubject.Text
            .Body = TextBoxBody.Text
            .RecipientList = TextBoxRecipientList.Text
            .AttachReport = CheckBoxAttachReport.Checked
            .AppendLog = CheckBoxAppendLog.Checked
            .PlaySounds = CheckBoxPlaySounds.Checked

            .SaveLocal_HTM = CheckBoxSaveLocal_HTM.Checked
            .LocalFile_HTM = TextBoxLocalFile_HTM.Text.Trim
            .SaveLocal_DTM = CheckBoxSaveLocal_DTM.Checked
            .LocalFile_DTM = TextBoxLocalFile_DTM.Text.Trim
        End With
        MemorizzaServerUpload(ScheduledTaskProperties.ServerUpload_ForHTM, CheckBoxUploadEnabled_HTM, TextBoxServerAddress_HTM, TextBoxTargetFilename_HTM, TextBoxUserID_HTM, TextBoxPassword_HTM)
        MemorizzaServerUpload(ScheduledTaskProperties.ServerUpload_ForDTM, CheckBoxUploadEnabled_DTM, TextBoxServerAddress_DTM, TextBoxTargetFilename_DTM, TextBoxUserID_DTM, TextBoxPassword_DTM)
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        For Each Controllo As Control In PanelEmail.Controls
            If Controllo IsNot CheckBoxSendEmailNotification Then Controllo.Enabled = ScheduledTaskProperties.SendEmailNotification
        Next
        TextBoxLocalFile_HTM.Enabled = ScheduledTaskProperties.SaveLocal_HTM
        TextBoxLocalFile_DTM.Enabled = ScheduledTaskProperties.SaveLocal_DTM
        For Each Controllo As Control In New Control() {TextBoxServerAddress_HTM, TextBoxTargetFilename_HTM, TextBoxUserID_HTM, TextBoxPassword_HTM}
            Controllo.Enabled = ScheduledTaskProperties.ServerUpload_ForHTM.UploadEnabled
        Next
        For Each Controllo As Control In New Control() {TextBoxServerAddress_DTM, TextBoxTargetFilename_DTM, TextBoxUserID_DTM, TextBoxPassword_DTM}
            Controllo.Enabled = ScheduledTaskProperties.ServerUpload_ForDTM.UploadEnabled
        Next
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CheckBoxSendEmailNotification.CheckedChanged, CheckBoxAttachReport.CheckedChanged, CheckBoxAppendLog.CheckedChanged, CheckBoxPlaySounds.CheckedChanged,
                CheckBoxSaveLocal_HTM.CheckedChanged, CheckBoxUploadEnabled_HTM.CheckedChanged, CheckBoxSaveLocal_DTM.CheckedChanged, CheckBoxUploadEnabled_DTM.CheckedChanged,
                TextBoxSenderAddress.TextChanged, TextBoxMailServer.TextChanged, TextBoxSubject.TextChanged, TextBoxBody.TextChanged, TextBoxRecipientList.TextChanged,
                TextBoxLocalFile_HTM.TextChanged, TextBoxServerAddress_HTM.TextChanged, TextBoxTargetFilename_HTM.TextChanged, TextBoxUserID_HTM.TextChanged, TextBoxPassword_HTM.TextChanged,
                TextBoxLocalFile_DTM.TextChanged, TextBoxServerAddress_DTM.TextChanged, TextBoxTargetFilename_DTM.TextChanged, TextBoxUserID_DTM.TextChanged, TextBoxPassword_DTM.TextChanged
        ' Stored as typed (nothing is left to store on leaving a box, which under Mono takes the
        ' click that leaves it), and told to the scheduler only on closing: each telling saves the
        ' project, reschedules and shows the event summary, which would take the focus.
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreEverythingGettingFromInterface()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub

    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
End Class

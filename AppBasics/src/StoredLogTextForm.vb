''' <summary>
''' A window that shows a StringaEDrawStyle through an embedded TextFileEditControl. On load it
''' builds a MessagingSystemForWinforms bound to the status-strip labels and progress bar, then
''' hands the control the StringaEDrawStyle, two notification handlers and that messaging system.
''' Any exception is stored as error text, and the messaging loop is closed either way.
''' StringaEDrawStyle must be assigned before the form loads and before ReloadText is called.
''' </summary>
Public Class StoredLogTextForm

    Public StringaEDrawStyle As StringaEDrawStyle

    Dim MessagingSystemForWinforms As MessagingSystemForWinforms

    ''' <summary>
    ''' Becomes True only when the whole load sequence succeeds; until then, both notification
    ''' handlers exit immediately.
    ''' </summary>
    Dim Initialized As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub StoredLogTextForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)

        Try
            ' faccio partire il loop locale
            MessagingSystemForWinforms.StartMessagingLoop()

            With TextFileEditControl1
                .StringaEDrawStyle = StringaEDrawStyle
                ' Both handlers are set before Initialize_TextFileEditControl, so they are in
                ' place when the control initializes.
                .StringaEDrawStyle_RemoteNotificationStatusChanged = New EventHandler(AddressOf Me.StringaEDrawStyle_RemoteNotificationStatusChanged)
                .Stringa_RemoteNotificationStatusChanged = New EventHandler(AddressOf Me.Stringa_RemoteNotificationStatusChanged)

                .Initialize_TextFileEditControl(MessagingSystemForWinforms)

            End With

            Initialized = True

        Catch ex As System.Exception
            ' After a failure the form still opens, but Initialized stays False.
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

        Finally
            ' Runs on success and on failure alike.
            MessagingSystemForWinforms.CloseMessagingLoop()

        End Try
    End Sub

    ''' <summary>
    ''' Pushes the current field value into the control again, so a StringaEDrawStyle reassigned
    ''' after load takes effect.
    ''' </summary>
    Public Sub ReloadText()
        With TextFileEditControl1
            .StringaEDrawStyle = StringaEDrawStyle

            .ReloadText()
        End With
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------
    Public Sub StringaEDrawStyle_RemoteNotificationStatusChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub

    End Sub

    Public Sub Stringa_RemoteNotificationStatusChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub

    End Sub

End Class

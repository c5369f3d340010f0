''' <summary>
''' Modeless window hosting a FontChooserControl on DrawStyle; changes are reported through
''' DrawStyle_RemoteNotificationStatusChanged.
''' </summary>
Public Class FontPicker
    Inherits System.Windows.Forms.Form

    Public DrawStyle As DrawStyle
    Public DrawStyle_RemoteNotificationStatusChanged As HandlerRealTimeInteraction

    Private WithEvents FontChooserControl1 As New FontChooserControl
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    Public Sub New()
        Me.Text = "Font"
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1})
        FontChooserControl1.Dock = DockStyle.Fill
        Me.Controls.Add(FontChooserControl1)
        Me.Controls.Add(StatusStrip1)
        Me.ClientSize = New Size(Math.Max(FontChooserControl1.Width, 260), FontChooserControl1.Height + StatusStrip1.Height)
    End Sub

    Private Sub FontPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With FontChooserControl1
                .DrawStyle = DrawStyle
                .DrawStyle_RemoteNotificationStatusChanged = DrawStyle_RemoteNotificationStatusChanged
                .Initialize_FontChooser(MessagingSystemForWinforms)
            End With
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

End Class

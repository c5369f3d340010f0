Imports AppBasics

''' <summary>
''' Window around a QueryEditorControl for editing one query on a connection (opened modeless by
''' DBField for the custom distinct-value queries). Every change of the text is written into DBQuery
''' and reported through DBQuery_RemoteNotificationStatusChanged.
''' </summary>
Public Class QueryEditorForm
    Inherits System.Windows.Forms.Form

    Public DBConnection As DBConnection
    Public DBQuery As DBQuery
    Public DBQuery_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Public ProjectSettings As ProjectSettings
    Public StringaEDrawStyle As StringaEDrawStyle

    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    Friend WithEvents QueryEditorControl1 As QueryEditorControl
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.QueryEditorControl1 = New QueryEditorControl
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.PanelBottom.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()

        With Me.QueryEditorControl1
            .Dock = DockStyle.Fill
            .ButtonNamedParamsVisibile = True
            .ShowClearButton = True
            .ShowLoadPasteButtons = True
            .ShowSaveCopyButtons = True
            .ReadOnlyText = False
        End With
        With Me.ButtonClose
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(500, 7)
            .Size = New Size(85, 26)
            .Text = "Close"
        End With
        With Me.PanelBottom
            .Size = New Size(595, 40)
            .Dock = DockStyle.Bottom
            .Controls.Add(Me.ButtonClose)
        End With
        Me.ToolStripProgressBar1.Size = New Size(100, 16)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Error.ForeColor = Color.Red
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})

        Me.ClientSize = New Size(595, 480)
        Me.Controls.Add(Me.QueryEditorControl1)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.StatusStrip1)
        Me.CancelButton = Me.ButtonClose
        Me.Name = "QueryEditorForm"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Query"
        Me.PanelBottom.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub QueryEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            If DBConnection IsNot Nothing Then Me.Text = "Query on " & DBConnection.KeyDBConnection
            With QueryEditorControl1
                .StringaEDrawStyle = StringaEDrawStyle
                .ProjectSettings = ProjectSettings
                .DBConnection = DBConnection
                .DBQuery = DBQuery
                .DBQuery_RemoteNotificationStatusChanged = DBQuery_RemoteNotificationStatusChanged
                .Initialize_QueryEditorControl(MessagingSystemForWinforms)
            End With
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class

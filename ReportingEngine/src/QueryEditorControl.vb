Imports AppBasics

''' <summary>
''' Editor of a query's SQL text (DBQuery.QueryText) on a connection: a text editor with load/save
''' (*.sql.txt), copy/paste and clear, a button for the query's named parameters and one that runs
''' the query and shows its first rows. Every change of the text is written into DBQuery at once
''' and reported through DBQuery_RemoteNotificationStatusChanged.
''' </summary>
Public Class QueryEditorControl
    Inherits System.Windows.Forms.UserControl

    Public DBConnection As DBConnection
    ''' <summary>
    ''' Assigned by the hosts for changes of the connection; this control does not change it.
    ''' </summary>
    Public DBConnection_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Public DBQuery As DBQuery
    Public DBQuery_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Public ProjectSettings As ProjectSettings
    ''' <summary>
    ''' Text and font of the editor; the text is the query text while editing.
    ''' </summary>
    Public StringaEDrawStyle As StringaEDrawStyle

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private QueryNamedParametersEditForm As QueryNamedParametersEditForm

    Friend WithEvents GroupBoxQuery As System.Windows.Forms.GroupBox
    Friend WithEvents TextFileEditControlQuery As AppBasics.TextFileEditControl
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents LabelConnection As System.Windows.Forms.Label
    Friend WithEvents ButtonNamedParams As System.Windows.Forms.Button
    Friend WithEvents ButtonPreview As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.GroupBoxQuery = New System.Windows.Forms.GroupBox
        Me.TextFileEditControlQuery = New AppBasics.TextFileEditControl
        Me.PanelButtons = New System.Windows.Forms.Panel
        Me.LabelConnection = New System.Windows.Forms.Label
        Me.ButtonNamedParams = New System.Windows.Forms.Button
        Me.ButtonPreview = New System.Windows.Forms.Button
        Me.GroupBoxQuery.SuspendLayout()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()

        With Me.TextFileEditControlQuery
            .Dock = DockStyle.Fill
            .TypeOfFile = PublicEnumerations.TypeOfFile.UserSQLQueries
        End With
        With Me.LabelConnection
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .Location = New Point(3, 9)
            .Size = New Size(250, 20)
            .AutoEllipsis = True
        End With
        With Me.ButtonNamedParams
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(258, 4)
            .Size = New Size(120, 26)
            .Text = "Named parameters"
        End With
        With Me.ButtonPreview
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(383, 4)
            .Size = New Size(95, 26)
            .Text = "Run query"
        End With
        With Me.PanelButtons
            .Size = New Size(479, 34)
            .Dock = DockStyle.Top
            .Controls.AddRange(New Control() {Me.LabelConnection, Me.ButtonNamedParams, Me.ButtonPreview})
        End With
        With Me.GroupBoxQuery
            .Size = New Size(485, 400)
            .Dock = DockStyle.Fill
            .Text = "Query"
            .Controls.Add(Me.TextFileEditControlQuery)
            .Controls.Add(Me.PanelButtons)
        End With

        Me.Controls.Add(Me.GroupBoxQuery)
        Me.Name = "QueryEditorControl"
        Me.Size = New Size(485, 400)
        Me.GroupBoxQuery.ResumeLayout(False)
        Me.PanelButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

#Region "Properties"
    Public Property ButtonNamedParamsVisibile As Boolean
        Get
            Return ButtonNamedParams.Visible
        End Get
        Set(ByVal value As Boolean)
            ButtonNamedParams.Visible = value
        End Set
    End Property

    Public Property ColorePannello As Color
        Get
            Return TextFileEditControlQuery.ColorePannello
        End Get
        Set(ByVal value As Color)
            TextFileEditControlQuery.ColorePannello = value
        End Set
    End Property

    ''' <summary>
    ''' With False the frame and its title are hidden and the editor fills the control.
    ''' </summary>
    Public Property GroupBoxQueryVisibile As Boolean
        Get
            Return GroupBoxQuery.Text <> String.Empty
        End Get
        Set(ByVal value As Boolean)
            If value Then
                GroupBoxQuery.Text = "Query"
                GroupBoxQuery.Padding = New Padding(3)
            Else
                GroupBoxQuery.Text = String.Empty
                GroupBoxQuery.Padding = New Padding(0)
            End If
        End Set
    End Property

    Public Property ReadOnlyText As Boolean
        Get
            Return TextFileEditControlQuery.ReadOnlyText
        End Get
        Set(ByVal value As Boolean)
            TextFileEditControlQuery.ReadOnlyText = value
        End Set
    End Property

    Public Property ShowClearButton As Boolean
        Get
            Return TextFileEditControlQuery.ShowClearButton
        End Get
        Set(ByVal value As Boolean)
            TextFileEditControlQuery.ShowClearButton = value
        End Set
    End Property

    Public Property ShowLoadPasteButtons As Boolean
        Get
            Return TextFileEditControlQuery.ShowLoadPasteButtons
        End Get
        Set(ByVal value As Boolean)
            TextFileEditControlQuery.ShowLoadPasteButtons = value
        End Set
    End Property

    Public Property ShowSaveCopyButtons As Boolean
        Get
            Return TextFileEditControlQuery.ShowSaveCopyButtons
        End Get
        Set(ByVal value As Boolean)
            TextFileEditControlQuery.ShowSaveCopyButtons = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Call after DBConnection, DBQuery and StringaEDrawStyle are set (a Nothing StringaEDrawStyle
    ''' gets the default style). Can be called again when they change.
    ''' </summary>
    Public Sub Initialize_QueryEditorControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Initialized = False
        If StringaEDrawStyle Is Nothing Then StringaEDrawStyle = New StringaEDrawStyle
        StringaEDrawStyle.Stringa = DBQuery.QueryText
        With TextFileEditControlQuery
            .StringaEDrawStyle = StringaEDrawStyle
            .StringaEDrawStyle_RemoteNotificationStatusChanged = AddressOf StringaEDrawStyle_RemoteNotificationStatusChanged
            .Stringa_RemoteNotificationStatusChanged = AddressOf Stringa_RemoteNotificationStatusChanged
            .Initialize_TextFileEditControl(MessagingSystemForWinforms)
        End With
        MostraConnessione()
        Initialized = True
    End Sub

    Private Sub MostraConnessione()
        If DBConnection Is Nothing Then
            LabelConnection.Text = String.Empty
        Else
            LabelConnection.Text = DBConnection.KeyDBConnection
        End If
        ButtonPreview.Enabled = (DBConnection IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Shows DBQuery.QueryText again, after DBQuery or its text were changed from outside.
    ''' </summary>
    Public Sub ReloadText()
        If StringaEDrawStyle Is Nothing OrElse DBQuery Is Nothing Then Exit Sub
        Dim InizializzatoPrima As Boolean = Initialized
        ' The text shown now is the query's own: it is not written back as an edit.
        Initialized = False
        Try
            StringaEDrawStyle.Stringa = DBQuery.QueryText
            TextFileEditControlQuery.ReloadText()
            MostraConnessione()
        Finally
            Initialized = InizializzatoPrima
        End Try
    End Sub

    Private Sub Stringa_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        With DBQuery
            .QueryText = StringaEDrawStyle.Stringa
            .DateLastModified = Now
            .StatusChanged = True
        End With
        If DBQuery_RemoteNotificationStatusChanged IsNot Nothing Then DBQuery_RemoteNotificationStatusChanged.Invoke(DBQuery, PublicEnumerations.RemoteRealTimeEffectType.RefreshNotWanted)
    End Sub

    Private Sub StringaEDrawStyle_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
    End Sub

    Private Sub ButtonNamedParams_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNamedParams.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNamedParams_Click_IC, Initialized)
    End Sub

    Public Sub ButtonNamedParams_Click_IC()
        If QueryNamedParametersEditForm Is Nothing OrElse QueryNamedParametersEditForm.IsDisposed Then
            QueryNamedParametersEditForm = New QueryNamedParametersEditForm
            With QueryNamedParametersEditForm
                .DBQuery = DBQuery
                .DBQuery_RemoteNotificationStatusChanged = AddressOf DBQueryParameters_RemoteNotificationStatusChanged
                .Owner = Me.FindForm
                .Show()
            End With
        Else
            QueryNamedParametersEditForm.Activate()
        End If
        Application.DoEvents()
    End Sub

    Private Sub DBQueryParameters_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If Not Initialized Then Exit Sub
        If DBQuery_RemoteNotificationStatusChanged IsNot Nothing Then DBQuery_RemoteNotificationStatusChanged.Invoke(DBQuery, RemoteRealTimeEffectType)
    End Sub

    Private Sub ButtonPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPreview.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonPreview_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Runs the query as it is now on DBConnection and shows its first rows.
    ''' </summary>
    Public Sub ButtonPreview_Click_IC()
        If DBQuery.QueryText.Trim = String.Empty Then
            MessagingSystemForWinforms.StatusLineSend("The query is empty")
            Exit Sub
        End If
        Procedure.QueryAndShowPreviewTmp(MessagingSystemForWinforms, ProjectSettings, DBConnection, DBQuery, "Query")
    End Sub

End Class

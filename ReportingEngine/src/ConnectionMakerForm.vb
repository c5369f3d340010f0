Imports AppBasics

''' <summary>
''' Creates a new database connection: the user picks the type of connection, writes the connection
''' string (or takes it from a template: the built-in ones or a *.cs.txt file of the work folder's
''' ConnectionStrings folder), tests it, and saves it as a .ole file listed in the project
''' (ProgramObjectsManagement.SaveDBConnectionFirstTime_GUIUpdate_Save). ConnectionSaved is invoked
''' with the saved DBConnection as sender.
''' </summary>
Public Class ConnectionMakerForm
    Inherits System.Windows.Forms.Form

    Public DBConnection As DBConnection
    Public ProjectSettings As ProjectSettings
    Public ConnectionSaved As System.EventHandler

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private Templates As New List(Of TemplateStringaConnessione)

    Friend WithEvents LabelTypeOfConnection As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTypeOfConnection As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTemplate As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents LabelConnectionString As System.Windows.Forms.Label
    Friend WithEvents TextFileEditControlConnectionString As AppBasics.TextFileEditControl
    Friend WithEvents LabelEsito As System.Windows.Forms.Label
    Friend WithEvents ButtonTest As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents PanelTop As System.Windows.Forms.Panel
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.PanelTop = New System.Windows.Forms.Panel
        Me.LabelTypeOfConnection = New System.Windows.Forms.Label
        Me.ComboBoxTypeOfConnection = New System.Windows.Forms.ComboBox
        Me.LabelTemplate = New System.Windows.Forms.Label
        Me.ComboBoxTemplate = New System.Windows.Forms.ComboBox
        Me.LabelConnectionString = New System.Windows.Forms.Label
        Me.TextFileEditControlConnectionString = New AppBasics.TextFileEditControl
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.LabelEsito = New System.Windows.Forms.Label
        Me.ButtonTest = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.PanelTop.SuspendLayout()
        Me.PanelBottom.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()

        With Me.LabelTypeOfConnection
            .Location = New Point(10, 12)
            .Size = New Size(130, 20)
            .Text = "Type of connection"
        End With
        With Me.ComboBoxTypeOfConnection
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Location = New Point(145, 9)
            .Size = New Size(260, 21)
        End With
        With Me.LabelTemplate
            .Location = New Point(10, 42)
            .Size = New Size(130, 20)
            .Text = "Template"
        End With
        With Me.ComboBoxTemplate
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .Location = New Point(145, 39)
            .Size = New Size(470, 21)
        End With
        With Me.LabelConnectionString
            .Location = New Point(10, 72)
            .Size = New Size(400, 20)
            .Text = "Connection string"
        End With
        With Me.PanelTop
            .Size = New Size(625, 95)
            .Dock = DockStyle.Top
            .Controls.AddRange(New Control() {Me.LabelTypeOfConnection, Me.ComboBoxTypeOfConnection, Me.LabelTemplate, Me.ComboBoxTemplate, Me.LabelConnectionString})
        End With

        With Me.TextFileEditControlConnectionString
            .Dock = DockStyle.Fill
            .TypeOfFile = PublicEnumerations.TypeOfFile.ConnectionString
            .ShowLoadPasteButtons = True
            .ShowSaveCopyButtons = True
            .ShowClearButton = True
            .WordWrapText = True
        End With

        With Me.LabelEsito
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .Location = New Point(10, 12)
            .Size = New Size(330, 20)
        End With
        With Me.ButtonTest
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(350, 7)
            .Size = New Size(85, 26)
            .Text = "Test"
        End With
        With Me.ButtonSave
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(440, 7)
            .Size = New Size(85, 26)
            .Text = "Save"
        End With
        With Me.ButtonCancel
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(530, 7)
            .Size = New Size(85, 26)
            .Text = "Cancel"
        End With
        With Me.PanelBottom
            .Size = New Size(625, 40)
            .Dock = DockStyle.Bottom
            .Controls.AddRange(New Control() {Me.LabelEsito, Me.ButtonTest, Me.ButtonSave, Me.ButtonCancel})
        End With

        Me.ToolStripProgressBar1.Size = New Size(100, 16)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Error.ForeColor = Color.Red
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})

        Me.ClientSize = New Size(625, 420)
        Me.Controls.Add(Me.TextFileEditControlConnectionString)
        Me.Controls.Add(Me.PanelTop)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.StatusStrip1)
        Me.AcceptButton = Me.ButtonTest
        Me.CancelButton = Me.ButtonCancel
        Me.MinimumSize = New Size(560, 320)
        Me.Name = "ConnectionMakerForm"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "New database connection"
        Me.PanelTop.ResumeLayout(False)
        Me.PanelBottom.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub ConnectionMakerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()

            ' A new connection starts as PostgreSQL (Npgsql), the provider this build reaches.
            If DBConnection.TypeOfConnection_UserChoice = PublicEnumerations.TypeOfConnection.NonImpostato Then
                DBConnection.TypeOfConnection_UserChoice = PublicEnumerations.TypeOfConnection.PostgreSQLNpgsqlDotNET
            End If
            For Each Nome As String In [Enum].GetNames(GetType(PublicEnumerations.TypeOfConnection))
                If Nome <> PublicEnumerations.TypeOfConnection.NonImpostato.ToString Then ComboBoxTypeOfConnection.Items.Add(Nome)
            Next
            ComboBoxTypeOfConnection.SelectedItem = DBConnection.TypeOfConnection_UserChoice.ToString

            Dim StringaEDrawStyle As New StringaEDrawStyle
            If DBConnection.StringaConnessione IsNot Nothing Then StringaEDrawStyle.Stringa = DBConnection.StringaConnessione
            With TextFileEditControlConnectionString
                .StringaEDrawStyle = StringaEDrawStyle
                .StringaEDrawStyle_RemoteNotificationStatusChanged = AddressOf ConnectionString_RemoteNotificationStatusChanged
                .Stringa_RemoteNotificationStatusChanged = AddressOf ConnectionString_RemoteNotificationStatusChanged
                .Initialize_TextFileEditControl(MessagingSystemForWinforms)
            End With

            CaricaTemplates()

            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' The built-in templates come first, then every *.cs.txt file of the ConnectionStrings work
    ''' folder, whose whole text is the connection string.
    ''' </summary>
    Private Sub CaricaTemplates()
        Templates.Clear()
        ComboBoxTemplate.Items.Clear()

        Templates.Add(New TemplateStringaConnessione With {
            .Nome = "PostgreSQL (Npgsql): server, port, database, user, password",
            .StringaProvider = PublicEnumerations.TypeOfConnection.PostgreSQLNpgsqlDotNET.ToString,
            .StringaConnessione = "Host=localhost;Port=5432;Database=;Username=;Password=",
            .Commento = "Fill in the database name, the user and the password"})

        Dim Cartella As String = WorkFolderManager.G_DirectoryConnectionStrings(True)
        If Cartella IsNot Nothing AndAlso IO.Directory.Exists(Cartella) Then
            Dim NomiFile As New List(Of String)(IO.Directory.GetFiles(Cartella, "*.cs.txt"))
            NomiFile.Sort(StringComparer.InvariantCultureIgnoreCase)
            For Each NomeFile As String In NomiFile
                Try
                    Templates.Add(New TemplateStringaConnessione With {
                        .Nome = IO.Path.GetFileName(NomeFile),
                        .StringaConnessione = IO.File.ReadAllText(NomeFile).Trim,
                        .Commento = NomeFile})
                Catch ex As Exception
                    MessagingSystemForWinforms.StoreMultilineErrorText(NomeFile & ": " & ExpandException(ex))
                End Try
            Next
        End If

        For Each Template As TemplateStringaConnessione In Templates
            ComboBoxTemplate.Items.Add(Template.Nome)
        Next
    End Sub

    Private Sub ConnectionString_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        LabelEsito.Text = String.Empty
    End Sub

    Private Sub ComboBoxTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxTemplate.SelectedIndexChanged
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ComboBoxTemplate_SelectedIndexChanged_IC, Initialized)
    End Sub

    ''' <summary>
    ''' The chosen template replaces the connection string (after confirmation when one is already
    ''' written). A built-in template for a given type of connection also selects that type.
    ''' </summary>
    Public Sub ComboBoxTemplate_SelectedIndexChanged_IC()
        If ComboBoxTemplate.SelectedIndex < 0 Then Exit Sub
        Dim Template As TemplateStringaConnessione = Templates(ComboBoxTemplate.SelectedIndex)
        With TextFileEditControlConnectionString
            If .StringaEDrawStyle.Stringa.Trim <> String.Empty AndAlso .StringaEDrawStyle.Stringa.Trim <> Template.StringaConnessione Then
                If MsgBox("The connection string will be replaced by the template " & Template.Nome & ". Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
            End If
            .StringaEDrawStyle.Stringa = Template.StringaConnessione
            .ReloadText()
        End With
        If Template.StringaProvider IsNot Nothing AndAlso ComboBoxTypeOfConnection.Items.Contains(Template.StringaProvider) Then
            ComboBoxTypeOfConnection.SelectedItem = Template.StringaProvider
        End If
        If Template.Commento IsNot Nothing Then MessagingSystemForWinforms.StatusLineSend(Template.Commento)
    End Sub

    ''' <summary>
    ''' Copies the type and the connection string from the controls into DBConnection.
    ''' </summary>
    Private Sub StoreSettingsOfControls()
        If ComboBoxTypeOfConnection.SelectedItem Is Nothing Then Throw New Exception("Choose the type of connection")
        DBConnection.TypeOfConnection_UserChoice = CType([Enum].Parse(GetType(PublicEnumerations.TypeOfConnection), CStr(ComboBoxTypeOfConnection.SelectedItem)), PublicEnumerations.TypeOfConnection)
        Dim Stringa As String = TextFileEditControlConnectionString.StringaEDrawStyle.Stringa.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty).Trim
        If Stringa = String.Empty Then Throw New Exception("Write the connection string or choose a template")
        DBConnection.StringaConnessione = Stringa
    End Sub

    Private Sub ButtonTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonTest.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonTest_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Opens and closes the connection. A failure (wrong password, unknown database...) is shown
    ''' with the provider's message and the form stays open.
    ''' </summary>
    Public Sub ButtonTest_Click_IC()
        StoreSettingsOfControls()
        TestaConnessione()
        DBConnection.CloseConnectionIfApplicable(MessagingSystemForWinforms)
    End Sub

    ''' <summary>
    ''' Connects with the settings of the controls and shows the outcome; ConnettiADatabase stores
    ''' the provider's message when it fails. The connection is left open.
    ''' </summary>
    Private Function TestaConnessione() As Boolean
        LabelEsito.ForeColor = SystemColors.ControlText
        LabelEsito.Text = "Connecting..."
        MessagingSystemForWinforms.StatusLineSend("Connecting " & DBConnection.KeyDBConnection)
        If DBConnection.ConnettiADatabase(MessagingSystemForWinforms, ProjectSettings, False) Then
            DBConnection.GeneraSintesiDatiConnessione()
            LabelEsito.ForeColor = Color.DarkGreen
            LabelEsito.Text = "Connection successful"
            MessagingSystemForWinforms.StatusLineSend("Connection successful: " & DBConnection.SintesiDatiConnessione)
            Return True
        Else
            LabelEsito.ForeColor = Color.Red
            LabelEsito.Text = "Connection failed"
            MessagingSystemForWinforms.ClearStatusMessage()
            Return False
        End If
    End Function

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSave_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Connects, reads the type catalogue and saves the .ole file, which is then listed in the
    ''' project. A connection that fails is not saved. The form closes only when a file was saved.
    ''' </summary>
    Public Sub ButtonSave_Click_IC()
        StoreSettingsOfControls()
        Try
            If Not TestaConnessione() Then
                LabelEsito.Text = "Connection failed: not saved"
                Exit Sub
            End If
            ProgramObjectsManagement.SaveDBConnectionFirstTime_GUIUpdate_Save(MessagingSystemForWinforms, DBConnection, ProjectSettings)
        Finally
            DBConnection.CloseConnectionIfApplicable(MessagingSystemForWinforms)
        End Try
        If DBConnection.InformationAboutFile Is Nothing OrElse DBConnection.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        MessagingSystemForWinforms.StatusLineSend("Saved " & DBConnection.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        If ConnectionSaved IsNot Nothing Then ConnectionSaved.Invoke(DBConnection, EventArgs.Empty)
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

End Class

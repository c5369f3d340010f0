Imports AppBasics

''' <summary>
''' For a data source's connection (opened from the manual query step): saves it as a .ole file,
''' listed in the project, or replaces it with a connection saved on disk. The replacement copies
''' the loaded connection into the data source's own DBConnection object, which the data source's
''' objects and the query editor share, and marks the data source changed.
''' </summary>
Public Class ConnectionReplaceSave
    Inherits System.Windows.Forms.Form

    Public DBDataSource As DBDataSource
    Public ProjectSettings As ProjectSettings

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean

    Friend WithEvents LabelCurrent As System.Windows.Forms.Label
    Friend WithEvents TextBoxCurrent As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonReplace As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.LabelCurrent = New System.Windows.Forms.Label
        Me.TextBoxCurrent = New System.Windows.Forms.TextBox
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.ButtonReplace = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()

        With Me.LabelCurrent
            .Location = New Point(12, 12)
            .Size = New Size(460, 18)
            .Text = "Connection of the data source"
        End With
        With Me.TextBoxCurrent
            .Location = New Point(12, 32)
            .Size = New Size(460, 60)
            .Multiline = True
            .ReadOnly = True
            .ScrollBars = ScrollBars.Vertical
        End With
        With Me.ButtonSave
            .Location = New Point(12, 102)
            .Size = New Size(150, 26)
            .Text = "Save connection as..."
        End With
        With Me.ButtonReplace
            .Location = New Point(168, 102)
            .Size = New Size(214, 26)
            .Text = "Replace with a saved connection..."
        End With
        With Me.ButtonClose
            .Location = New Point(387, 102)
            .Size = New Size(85, 26)
            .Text = "Close"
        End With
        Me.ToolStripProgressBar1.Size = New Size(100, 16)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Error.ForeColor = Color.Red
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})

        Me.ClientSize = New Size(484, 162)
        Me.Controls.AddRange(New Control() {Me.LabelCurrent, Me.TextBoxCurrent, Me.ButtonSave, Me.ButtonReplace, Me.ButtonClose, Me.StatusStrip1})
        Me.CancelButton = Me.ButtonClose
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConnectionReplaceSave"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Save or replace the connection"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub ConnectionReplaceSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        MostraConnessione()
        Initialized = True
    End Sub

    Private Sub MostraConnessione()
        With DBDataSource.DBConnection
            TextBoxCurrent.Text = .KeyDBConnection & vbCrLf & .SintesiDatiConnessione
        End With
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSave_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Saves the connection in a new .ole file (the user names it) and lists it in the project.
    ''' </summary>
    Public Sub ButtonSave_Click_IC()
        Dim InformationAboutFile As New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = PublicEnumerations.TypeOfFile.DBConnection
            .NameOfAssociatedFile_InformationAboutFile = Nothing
        End With
        If Not CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, PublicEnumerations.SaveType.ToDisk, True, DBDataSource.DBConnection, InformationAboutFile, False) Then Exit Sub
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        If ProjectSettings IsNot Nothing AndAlso ProjectSettings.Manager_DBCONNECTIONS IsNot Nothing Then
            ProjectSettings.Manager_DBCONNECTIONS.AddInformationAboutFile_GUIUpdate(MessagingSystemForWinforms, InformationAboutFile)
        End If
        MessagingSystemForWinforms.StatusLineSend("Saved " & InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
    End Sub

    Private Sub ButtonReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonReplace.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonReplace_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Loads a .ole file and copies that connection into the data source's connection.
    ''' </summary>
    Public Sub ButtonReplace_Click_IC()
        Dim InformationAboutFile As New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = PublicEnumerations.TypeOfFile.DBConnection
            .NameOfAssociatedFile_InformationAboutFile = Nothing
        End With
        Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystemForWinforms, InformationAboutFile, False)
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub

        Dim Oggetto As Object = Nothing
        If Not CentralizzatoreIO.LoadTorviRelObject(MessagingSystemForWinforms, InformationAboutFile, Oggetto) Then Exit Sub
        If Not TypeOf Oggetto Is DBConnection Then
            Throw New Exception("Unexpected type: " & Oggetto.GetType.FullName & " (" & GetType(DBConnection).FullName & " was expected) ")
        End If
        Dim NewConnectionLoaded As DBConnection = DirectCast(Oggetto, DBConnection)
        With NewConnectionLoaded
            .InformationAboutFile = InformationAboutFile
            .Restore(MessagingSystemForWinforms, New RuntimeLinks_DBConnection)
        End With
        If MsgBox("The connection of the data source will be replaced by" & vbCrLf & NewConnectionLoaded.KeyDBConnection & vbCrLf & "Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub

        DBDataSource.DBConnection.CloseConnectionIfApplicable(MessagingSystemForWinforms)
        CopyObjectMembers(DBDataSource.DBConnection, NewConnectionLoaded)
        DBDataSource.DBConnection.StatusChanged = True
        DBDataSource.SegnalaModificatoImpostaStepEProgresso()
        MostraConnessione()
        If TypeOf Owner Is DBDataSourceWizardFormBase Then DirectCast(Owner, DBDataSourceWizardFormBase).MostraConnessioneSostituita()
        MessagingSystemForWinforms.StoreMultiLineInfoText("Connection replaced. New connection:" & vbCrLf & DBDataSource.DBConnection.SintesiDatiConnessione)
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class

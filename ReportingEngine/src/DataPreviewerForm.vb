Imports AppBasics

''' <summary>
''' Shows the first rows returned by a data source (J49): its query, or its query with the custom
''' transform. Query_DataTableQuickPreview reads at most G_QuickPreviewBound rows through a
''' DBDataSourceRecordProvider in QuickPreview mode into DBDataSource.DataTableRecords, which the
''' grid shows. A failure (a wrong password, a wrong query ...) is reported through the messaging
''' system and leaves DataTableRecords Nothing.
''' </summary>
Public Class DataPreviewerForm
    Inherits System.Windows.Forms.Form

    Public DBDataSource As DBDataSource
    Public ProjectSettings As ProjectSettings

    ''' <summary>
    ''' The caller's messaging system until the form is shown, then the form's own.
    ''' </summary>
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private TabellaInCaricamento As DataTable

    Friend WithEvents DataGridViewRecords As System.Windows.Forms.DataGridView
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents LabelRecords As System.Windows.Forms.Label
    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents ButtonExportText As System.Windows.Forms.Button
    Friend WithEvents ButtonExportExcel As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel_Error As System.Windows.Forms.ToolStripStatusLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.DataGridViewRecords = New System.Windows.Forms.DataGridView
        Me.PanelBottom = New System.Windows.Forms.Panel
        Me.LabelRecords = New System.Windows.Forms.Label
        Me.ButtonRefresh = New System.Windows.Forms.Button
        Me.ButtonExportText = New System.Windows.Forms.Button
        Me.ButtonExportExcel = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel_Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel_Error = New System.Windows.Forms.ToolStripStatusLabel
        CType(Me.DataGridViewRecords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBottom.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()

        With Me.DataGridViewRecords
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            .BackgroundColor = SystemColors.Window
        End With
        With Me.LabelRecords
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            .Location = New Point(10, 12)
            .Size = New Size(300, 20)
        End With
        With Me.ButtonExportText
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(320, 7)
            .Size = New Size(95, 26)
            .Text = "Export text..."
        End With
        With Me.ButtonExportExcel
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(420, 7)
            .Size = New Size(95, 26)
            .Text = "Export EXCEL..."
        End With
        With Me.ButtonRefresh
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(520, 7)
            .Size = New Size(85, 26)
            .Text = "Refresh"
        End With
        With Me.ButtonClose
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(610, 7)
            .Size = New Size(85, 26)
            .Text = "Close"
        End With
        With Me.PanelBottom
            .Size = New Size(705, 40)
            .Dock = DockStyle.Bottom
            .Controls.AddRange(New Control() {Me.LabelRecords, Me.ButtonExportText, Me.ButtonExportExcel, Me.ButtonRefresh, Me.ButtonClose})
        End With

        Me.ToolStripProgressBar1.Size = New Size(100, 16)
        Me.ToolStripStatusLabel_Status.Spring = True
        Me.ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabel_Error.ForeColor = Color.Red
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error})

        Me.ClientSize = New Size(705, 460)
        Me.Controls.Add(Me.DataGridViewRecords)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.StatusStrip1)
        Me.CancelButton = Me.ButtonClose
        Me.Name = "DataPreviewerForm"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Data preview"
        CType(Me.DataGridViewRecords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBottom.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' The rows are first read with the caller's messaging system (the form is not shown yet),
    ''' so errors appear in the caller's window.
    ''' </summary>
    Public Sub Initialize_DataPreviewerForm(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Initialized = True
    End Sub

    Private Sub DataPreviewerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        MostraRecords()
    End Sub

    ''' <summary>
    ''' Runs the data source's query and keeps at most G_QuickPreviewBound rows in
    ''' DBDataSource.DataTableRecords, one column per field of the query result.
    ''' </summary>
    Public Sub Query_DataTableQuickPreview()
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            DBDataSource.DataTableRecords = Nothing
            If Not DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystemForWinforms) Then Exit Sub
            Dim DBObject_QueryResult As DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
            If DBObject_QueryResult Is Nothing Then Exit Sub

            TabellaInCaricamento = New DataTable
            If DBObject_QueryResult.DBFields IsNot Nothing Then
                For Each DBField As DBField In DBObject_QueryResult.DBFields.OrderedSequence
                    Dim TipoColonna As Type = DBField.DataType
                    If TipoColonna Is Nothing Then TipoColonna = GetType(Object)
                    TabellaInCaricamento.Columns.Add(New DataColumn(DBField.NameInObjectFieldList_DBField, TipoColonna))
                Next
            End If

            MessagingSystemForWinforms.StatusLineSend("Reading records...")
            Dim DBDataSourceRecordProvider As New DBDataSourceRecordProvider
            With DBDataSourceRecordProvider
                .DBObject_QueryResult = DBObject_QueryResult
                .DBDataSourceTarget = DBDataSource
                .WorkingMode = PublicEnumerations.WorkingModeDBReader.QuickPreview
                .AfterRecordRead = AddressOf AggiungiRecord
                .GetRecords(MessagingSystemForWinforms, Nothing, Nothing)
            End With
            DBDataSource.DataTableRecords = TabellaInCaricamento
            MessagingSystemForWinforms.StatusLineSend(TabellaInCaricamento.Rows.Count & " records read")
        Catch ex As Exception
            DBDataSource.DataTableRecords = Nothing
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            TabellaInCaricamento = Nothing
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Called for every row read; the reader reuses its buffer, and Rows.Add copies the values.
    ''' </summary>
    Private Sub AggiungiRecord(ByVal MessagingSystem As MessagingSystem, ByRef Record As Object())
        TabellaInCaricamento.Rows.Add(Record)
    End Sub

    Private Sub MostraRecords()
        DataGridViewRecords.DataSource = DBDataSource.DataTableRecords
        If DBDataSource.DataTableRecords Is Nothing Then
            LabelRecords.Text = "No records"
        Else
            With DBDataSource.DataTableRecords
                LabelRecords.Text = .Rows.Count & " records, " & .Columns.Count & " fields (at most " & G_QuickPreviewBound & " records are shown)"
            End With
        End If
    End Sub

    Private Sub ButtonRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRefresh_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' The query is run again, asking its parameters again.
    ''' </summary>
    Public Sub ButtonRefresh_Click_IC()
        DataGridViewRecords.DataSource = Nothing
        DBDataSource.AskQueryParameters()
        Query_DataTableQuickPreview()
        MostraRecords()
    End Sub

    Private Sub ButtonExportText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExportText.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonExportText_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' The records of the data source (all of them, or the subset its options choose, not only the
    ''' ones shown) written to a text file.
    ''' </summary>
    Public Sub ButtonExportText_Click_IC()
        TextExportWriter.EsportaConOpzioni(MessagingSystemForWinforms, Me, DBDataSource)
    End Sub

    Private Sub ButtonExportExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExportExcel.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonExportExcel_Click_IC, Initialized)
    End Sub

    Public Sub ButtonExportExcel_Click_IC()
        SpreadsheetMLWriter.EsportaConOpzioni(MessagingSystemForWinforms, Me, DBDataSource, Nothing, Sub(Mittente, Argomenti) DBDataSource.StatusChanged = True)
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class

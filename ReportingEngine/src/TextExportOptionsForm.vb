Imports System.Linq
Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Options of the text export (J57) of a data source's result: the text settings of its
''' VirtualDBObjectProperties and, through one ExportTextColumnInfo for each field, the size and
''' the spacing of the columns. OK keeps the settings; Cancel leaves them, and the sizes, as they
''' were.
''' </summary>
Public Class TextExportOptionsForm
    Inherits System.Windows.Forms.Form

    Public DBDataSource As DBDataSource

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    Private DBFields As List(Of DBField)
    Private DimensioniOriginali As List(Of Integer())

    Friend WithEvents RadioButtonCSV As New RadioButton With {.Text = "CSV (separated by commas)", .Location = New Point(15, 15), .AutoSize = True}
    Friend WithEvents RadioButtonCSVSeparator As New RadioButton With {.Text = "Separated by:", .Location = New Point(15, 40), .AutoSize = True}
    Friend WithEvents TextBoxSeparator As New TextBox With {.Location = New Point(130, 38), .Size = New Size(40, 20)}
    Friend WithEvents RadioButtonSpacedColumns As New RadioButton With {.Text = "Spaced columns", .Location = New Point(15, 65), .AutoSize = True}
    Friend WithEvents ComboBoxLineBreak As New ComboBox With {.Location = New Point(330, 13), .Size = New Size(150, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents CheckBoxWriteFieldNames As New CheckBox With {.Text = "Write also field names", .Location = New Point(230, 40), .AutoSize = True}
    Friend WithEvents CheckBoxTruncate As New CheckBox With {.Text = "Cut values longer than their column", .Location = New Point(230, 65), .AutoSize = True}
    Friend WithEvents CheckBoxShowFile As New CheckBox With {.Text = "Show file after export", .Location = New Point(230, 90), .AutoSize = True}
    Friend WithEvents TextBoxNullFilling As New TextBox With {.Location = New Point(100, 120), .Size = New Size(100, 20)}
    Friend WithEvents TextBoxBinaryFilling As New TextBox With {.Location = New Point(330, 120), .Size = New Size(100, 20)}
    Friend WithEvents GroupBoxColumnSizes As New GroupBox With {.Text = "Columns Sizes / Spacings", .Location = New Point(12, 150), .Size = New Size(632, 200), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Friend WithEvents SliderControl1 As New SliderControl With {.Location = New Point(9, 20), .Size = New Size(615, 140), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
                                                              .AutoScroll = True, .DistanzaControlli = 10, .PrimoTopLeft = New Point(10, 10), .ModalitaSliding = ModalitaDiSliding.SlidingRiquadroAutoScroll,
                                                              .BackColor = SystemColors.ControlDark, .BackcolorPannello = SystemColors.ControlDark}
    Friend WithEvents ButtonScanFieldSizes As New Button With {.Text = "Scan data to determine sizes", .Location = New Point(9, 168), .Size = New Size(190, 24), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
    Friend WithEvents ButtonOK As New Button With {.Text = "OK", .Location = New Point(480, 360), .Size = New Size(75, 24), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend WithEvents ButtonCancel As New Button With {.Text = "Cancel", .Location = New Point(565, 360), .Size = New Size(75, 24), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
    Friend StatusStrip1 As New StatusStrip
    Friend ToolStripProgressBar1 As New ToolStripProgressBar
    Friend ToolStripStatusLabel_Status As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Friend ToolStripStatusLabel_Error As New ToolStripStatusLabel With {.ForeColor = Color.Red}

    Public Sub New()
        ' Sized before the anchored controls are added, so they keep the places given above.
        ClientSize = New Size(656, 420)
        ComboBoxLineBreak.Items.AddRange({"CR LF (Windows)", "LF (Unix)"})
        GroupBoxColumnSizes.Controls.AddRange(New Control() {SliderControl1, ButtonScanFieldSizes})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {RadioButtonCSV, RadioButtonCSVSeparator, TextBoxSeparator, RadioButtonSpacedColumns, New Label With {.Text = "Line break:", .Location = New Point(230, 16), .AutoSize = True}, ComboBoxLineBreak,
                                         CheckBoxWriteFieldNames, CheckBoxTruncate, CheckBoxShowFile, New Label With {.Text = "Null filling:", .Location = New Point(15, 123), .AutoSize = True}, TextBoxNullFilling,
                                         New Label With {.Text = "Binary filling:", .Location = New Point(230, 123), .AutoSize = True}, TextBoxBinaryFilling, GroupBoxColumnSizes, ButtonOK, ButtonCancel, StatusStrip1})
        AcceptButton = ButtonOK
        CancelButton = ButtonCancel
        StartPosition = FormStartPosition.CenterParent
        Text = "Text Export Options"
    End Sub

    Private Sub TextExportOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With DBDataSource.DBObjectResultingFromQueryOrETL.VirtualDBObjectProperties
                RadioButtonCSV.Checked = .TextExportMode = TextExportMode.CSV
                RadioButtonSpacedColumns.Checked = .TextExportMode = TextExportMode.SpacedColumns
                RadioButtonCSVSeparator.Checked = Not (RadioButtonCSV.Checked OrElse RadioButtonSpacedColumns.Checked)
                TextBoxSeparator.Text = .CSVSeparator
                ComboBoxLineBreak.SelectedIndex = If(.TextLineBreaker = vbLf, 1, 0)
                CheckBoxWriteFieldNames.Checked = .WriteFieldNamesOnTextExport
                CheckBoxTruncate.Checked = .TextExportOnTruncationContinue
                CheckBoxShowFile.Checked = .ShowTextFileAfterExport
                TextBoxNullFilling.Text = .TextualExportNullFilling
                TextBoxBinaryFilling.Text = .TextualExportBinaryFilling
            End With
            SliderControl1.Initialize_SliderControl(MessagingSystemForWinforms)
            DBFields = DBDataSource.DBObjectResultingFromQueryOrETL.GeneraListaDBFieldsUploadConTipoSintetico(MessagingSystemForWinforms, Nothing, True)
            DimensioniOriginali = DBFields.Select(Function(F) New Integer() {F.CharExportSize, F.TextExportSpacing}).ToList
            RiempimentoSlider()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' One ExportTextColumnInfo for each field, numbered from 1.
    ''' </summary>
    Private Sub RiempimentoSlider()
        Dim ExportTextColumnInfos As New List(Of Control)
        For Each DBField As DBField In DBFields
            Dim ExportTextColumnInfo As New ExportTextColumnInfo
            With ExportTextColumnInfo
                .ButtonFocusAttractorAndOrdinal.Text = (ExportTextColumnInfos.Count + 1).ToString
                .DBField = DBField
                .DBField_RemoteNotificationStatusChanged = AddressOf DBField_RemoteNotificationStatusChanged
                .DBObject = DBDataSource.DBObjectResultingFromQueryOrETL
                .Initialize_ExportColumnInfo(MessagingSystemForWinforms)
            End With
            ExportTextColumnInfos.Add(ExportTextColumnInfo)
        Next
        SliderControl1.ClearAll()
        SliderControl1.AggiungiRangeControlli(ExportTextColumnInfos.ToArray)
    End Sub

    Private Sub DBField_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub ButtonScanFieldSizes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonScanFieldSizes.Click
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonScanFieldSizes_Click_IC, Initialized)
    End Sub

    Private Sub ButtonScanFieldSizes_Click_IC()
        TextExportWriter.DeterminaDimensioniCampi(MessagingSystemForWinforms, DBDataSource)
        RiempimentoSlider()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If Not Initialized Then Exit Sub
        With DBDataSource.DBObjectResultingFromQueryOrETL.VirtualDBObjectProperties
            .TextExportMode = If(RadioButtonCSV.Checked, TextExportMode.CSV, If(RadioButtonSpacedColumns.Checked, TextExportMode.SpacedColumns, TextExportMode.CSV_Speciale))
            .CSVSeparator = TextBoxSeparator.Text
            .TextLineBreaker = If(ComboBoxLineBreak.SelectedIndex = 1, vbLf, vbCrLf)
            .WriteFieldNamesOnTextExport = CheckBoxWriteFieldNames.Checked
            .TextExportOnTruncationContinue = CheckBoxTruncate.Checked
            .ShowTextFileAfterExport = CheckBoxShowFile.Checked
            .TextualExportNullFilling = TextBoxNullFilling.Text
            .TextualExportBinaryFilling = TextBoxBinaryFilling.Text
        End With
        DBDataSource.StatusChanged = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        If DBFields IsNot Nothing Then
            For I As Integer = 0 To DBFields.Count - 1
                DBFields(I).CharExportSize = DimensioniOriginali(I)(0)
                DBFields(I).TextExportSpacing = DimensioniOriginali(I)(1)
            Next
        End If
        DialogResult = DialogResult.Cancel
    End Sub

End Class

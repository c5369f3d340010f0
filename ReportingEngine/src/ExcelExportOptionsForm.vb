' Edits the export options stored in a query result object's virtual properties, writing each
' control change straight back to the live object, with an in-memory snapshot so the edits can be
' undone. Load resets the change flag, takes the snapshot, builds one slider row per upload field
' and copies the properties into the controls. Each later control edit copies all values back,
' marks the object changed and calls the owner's notification delegate. On closing, an OK result
' keeps the edits and updates a renamed table caption; any other result restores the live object
' from the snapshot.
Imports AppBasics

Public Class ExcelExportOptionsForm
    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads it and resets its change flag
    ''' right away.
    ''' </summary>
    Public DBObject_QueryResult As DBObject_QueryResult
    ''' <summary>
    ''' Called with the query result as sender after every write-back and after a restore, with no
    ''' check for Nothing, so the owner must assign it before the form is shown.
    ''' </summary>
    Public DBObject_QueryResult_RemoteNotificationStatusChanged As EventHandler
    ''' <summary>
    ''' A snapshot taken in Load after Backup; Closing treats Nothing here as no undo being possible
    ''' and keeps the form open.
    ''' </summary>
    Dim DBObject_QueryResult_Clone As DBObject

    Dim TextEditorForm As TextEditorForm
    Dim MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Becomes True only when Load finishes without error; until then every handler and Closing
    ''' return at once.
    ''' </summary>
    Private Initialized As Boolean
    ''' <summary>
    ''' Supplied by the owner and run by the scan button, which passes it the form's messaging
    ''' system.
    ''' </summary>
    Public DeterminaFieldSizes As Delegates_AppBasics.MessengerSub
    ''' <summary>
    ''' StatusChanged is reset before the snapshot so the clone records an unchanged state.
    ''' Initialized is set last, so change events raised while the controls are filled do not write
    ''' back.
    ''' </summary>
    Private Sub ExcelExportOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Me.RichTextBoxLog)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With Me.DBObject_QueryResult
                .StatusChanged = False
                .Backup()
                DBObject_QueryResult_Clone = CloneObjectInMemory(Me.DBObject_QueryResult) 'creo lo snapshot di backup
            End With

            With Me.SliderControl1
                ' The slider needs the messaging system before RiempimentoSlider adds rows to it.
                .Initialize_SliderControl(MessagingSystemForWinforms)
            End With

            RiempimentoSlider()
            ReLoadClassToInterface()
            Me.Initialized = True
        Catch ex As Exception
            ' On failure Initialized stays False, so option edits, the scan button and the close
            ' logic are all ignored.
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    ''' <summary>
    ''' Raising the guard first matters: setting Checked or Text fires the handlers below. For
    ''' example, checking RadioButtonUploadAllRecords would otherwise save a half-filled form over
    ''' the object.
    ''' </summary>
    Private Sub ReLoadClassToInterface()
        Me.InteractiveControls_SR = True
        With Me.DBObject_QueryResult
            With .VirtualDBObjectProperties
                ' Both radio buttons come from the single ReadIsBounded flag, so exactly one of
                ' them ends up checked.
                RadioButtonUploadAllRecords.Checked = Not .ReadIsBounded
                RadioButtonUploadMaxRecords.Checked = .ReadIsBounded

                NumericTextBoxMaxNumRecords.Text = .ReadBound.ToString

                MyNumeric_UpDownSamplingRate.Value = CType(.SamplingRate, Decimal)

                CheckBoxRandomSample.Checked = .ReadRandom

                CheckBoxWriteFieldNames.Checked = .WriteFieldNamesOnExcelExport

                TextBoxNullFilling.Text = .TextualExportNullFilling

                TextBoxBinaryFilling.Text = .TextualExportBinaryFilling

                MyNumeric_UpDownMediumCharWidthExcel.Value = CType(.MediumCharWidthExcel, Decimal)

                CheckBoxShowExcelFileAfterExport.Checked = .ShowExcelFileAfterExport
            End With

        End With


        Me.Display_InternalProcessing_NoEventRaising()

        Me.InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' Only toggles visibility, so it raises no change events and is safe to call while the guard
    ''' is down. The sampling rate panel shows only while random sampling is checked.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()
        With Me.DBObject_QueryResult
            With .VirtualDBObjectProperties

                PanelSamplingRate.Visible = CheckBoxRandomSample.Checked
            End With
        End With
    End Sub

    ''' <summary>
    ''' One handler for every option control, so any single edit saves the whole form.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericTextBoxMaxNumRecords.TextChanged, _
                    MyNumeric_UpDownSamplingRate.ValoreChanged_TextChanged, _
                    MyNumeric_UpDownMediumCharWidthExcel.ValoreChanged_TextChanged, _
                    CheckBoxRandomSample.CheckedChanged, _
                    CheckBoxWriteFieldNames.CheckedChanged, _
                    CheckBoxShowExcelFileAfterExport.CheckedChanged, _
                    TextBoxBinaryFilling.TextChanged, _
                    TextBoxNullFilling.TextChanged, _
                    RadioButtonUploadAllRecords.CheckedChanged, _
                    RadioButtonUploadMaxRecords.CheckedChanged
        If Not Me.Initialized Then Exit Sub
        ' Re-entrancy guard: a write-back that changes another control cannot recurse into a
        ' second save.
        If Me.InteractiveControls_SR Then Exit Sub
        Me.InteractiveControls_SR = True
        Me.SaveAllStuff_InteractionRealTime()
        Me.InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' Copies every control value, not just the one that changed, so the object always mirrors the
    ''' whole form. ReadBound is stored even when all records are chosen.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()
        With Me.DBObject_QueryResult
            With .VirtualDBObjectProperties
                .ReadBound = CType(Me.NumericTextBoxMaxNumRecords.Value, Integer)
                .ReadIsBounded = RadioButtonUploadMaxRecords.Checked
                .SamplingRate = MyNumeric_UpDownSamplingRate.Value
                .ReadRandom = CheckBoxRandomSample.Checked
                .WriteFieldNamesOnExcelExport = CheckBoxWriteFieldNames.Checked
                .TextualExportNullFilling = TextBoxNullFilling.Text
                .TextualExportBinaryFilling = TextBoxBinaryFilling.Text
                .MediumCharWidthExcel = MyNumeric_UpDownMediumCharWidthExcel.Value
                .ShowExcelFileAfterExport = CheckBoxShowExcelFileAfterExport.Checked
            End With

            ' Closing uses this flag to decide between saving and restoring.
            .StatusChanged = True
        End With
        Me.Display_InternalProcessing_NoEventRaising()
        Me.DBObject_QueryResult_RemoteNotificationStatusChanged(Me.DBObject_QueryResult, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Shared by the load, save and non-interactive paths to stop control events from looping back.
    ''' </summary>
    Private InteractiveControls_SR As Boolean


    ''' <summary>
    ''' Marks the object changed without copying any control values. It has no Handles clause here.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Exit Sub
        If Me.InteractiveControls_SR Then Exit Sub
        Me.InteractiveControls_SR = True
        With Me.DBObject_QueryResult
            .StatusChanged = True
        End With
        Me.Display_InternalProcessing_NoEventRaising()
        Me.InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' Runs when a column row changes the object: the controls are refreshed from it, and the owner
    ''' is told.
    ''' </summary>
    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()
        Me.ReLoadClassToInterface()
        Me.Display_InternalProcessing_NoEventRaising()
        Me.DBObject_QueryResult_RemoteNotificationStatusChanged(Me.DBObject_QueryResult, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Builds one slider row per field returned by GeneraListaDBFieldsUploadConTipoSintetico, using
    ''' a lookup of the object's fields keyed by KeyName_DBField with a culture-invariant comparer.
    ''' </summary>
    Public Sub RiempimentoSlider()
        'ricavo i campi
        Dim DBFieldsX As New DictionaryX(Of String, DBField)(StringComparer.InvariantCulture)

        For Each DBField As DBField In Me.DBObject_QueryResult.DBFields.ListaKey_Oggetti.Values
            DBFieldsX.Add(DBField.KeyName_DBField, DBField)
        Next

        Dim ListaDBFieldsUpload As List(Of DBField)

        ListaDBFieldsUpload = Me.DBObject_QueryResult.GeneraListaDBFieldsUploadConTipoSintetico(Me.MessagingSystemForWinforms, DBFieldsX, True)
        'ricavo righe
        Dim IndiceDBField As Integer = 0

        ' The VB bound is the last index: 3 fields give New X(2){}, three slots labelled "1", "2"
        ' and "3". With 0 fields, X(-1){} is an empty array.
        Dim ExportExcelColumnInfos As ExportExcelColumnInfo() = New ExportExcelColumnInfo(ListaDBFieldsUpload.Count - 1) {}
        For Each DBField As DBField In ListaDBFieldsUpload
            Dim ExportExcelColumnInfo As New ExportExcelColumnInfo
            With ExportExcelColumnInfo
                .ButtonFocusAttractorAndOrdinal.Text = (IndiceDBField + 1).ToString
                .DBField = DBField
                ' Each row reports edits back here, so a column change reloads the form's
                ' controls.
                .DBField_RemoteNotificationStatusChanged = AddressOf DBField_RemoteNotificationStatusChanged
                .DBObject = Me.DBObject_QueryResult
                .Initialize_ExportColumnInfo(Me.MessagingSystemForWinforms)
            End With
            ExportExcelColumnInfos(IndiceDBField) = ExportExcelColumnInfo
            IndiceDBField += 1
        Next
        With Me.SliderControl1
            ' Cleared first so that a repeat call replaces the rows instead of adding to them.
            .ClearAll()
            .AggiungiRangeControlli(ExportExcelColumnInfos)
        End With

    End Sub


    ''' <summary>
    ''' The owner's delegate runs twice per field change: once inside the reload helper and once
    ''' here.
    ''' </summary>
    Private Sub DBField_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.Initialized Then Exit Sub
        Me.ReLoadClassToInterface_RemoteNotificationStatusChanged()
        Me.DBObject_QueryResult_RemoteNotificationStatusChanged(Me.DBObject_QueryResult, EventArgs.Empty)
    End Sub
    Private Sub ButtonScanFieldSizes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScanFieldSizes.Click
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            Me.DeterminaFieldSizes(Me.MessagingSystemForWinforms)

        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Setting OK is what makes Closing keep the edits; every other way of closing takes the
    ''' restore path.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

 
    ''' <summary>
    ''' Runs for OK, Cancel and the window's close box alike, and DialogResult picks the branch. If
    ''' nothing changed, the form closes with no save or restore.
    ''' </summary>
    Private Sub ExcelExportOptionsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop() 'necessario qui poichè alla chiusura viene riaperto e richiuso il subform generale


            With Me.DBObject_QueryResult
                If .StatusChanged Then
                    If Me.DialogResult = Windows.Forms.DialogResult.OK Then
                        ' Saves once more, so the final control state is captured even if the last
                        ' edit raised no event.
                        SaveAllStuff_InteractionRealTime()
                        'Se è stato cambiato il nome dell'oggetto allora accedo alla casella di testo dell'elenco documento che rappresenta
                        'l'oggetto corrente per aggiornarlo
                        If Not Me.DBObject_QueryResult_Clone Is Nothing Then
                            ' A name that differs from the snapshot's means a rename, so the
                            ' linked miniature's caption is updated to match.
                            If Not Me.DBObject_QueryResult_Clone.Name_DBObject.Equals(Me.DBObject_QueryResult.Name_DBObject) Then
                                If Not Me.DBObject_QueryResult.TableMiniatureControlAssociata Is Nothing Then
                                    Me.DBObject_QueryResult.TableMiniatureControlAssociata.TextBoxTableName.Text = Me.DBObject_QueryResult.Name_DBObject
                                End If
                            End If
                        End If

                    Else


                        ' With no snapshot the edits cannot be undone, so the close is cancelled.
                        If Me.DBObject_QueryResult_Clone Is Nothing Then
                            e.Cancel = True
                            MsgBox("Original object save failed. Changes cannot be undone", MsgBoxStyle.Information)
                            Exit Sub
                        Else

                            'ripristino backup
                            Dim ChildRuntimeLinks = Me.DBObject_QueryResult.CreateRuntimeLinksChilds_DBObject(PublicEnumerations.ChildRuntimeLinksCreationMode.CreaCollegamentiObjectReferencesMode, Me.DBObject_QueryResult.DBConnection)
                            ' Restore runs before the user confirms, so a Cancel answer leaves the
                            ' snapshot already restored, while the live object keeps its edits.
                            DBObject_QueryResult_Clone.Restore(Me.MessagingSystemForWinforms, ChildRuntimeLinks)
                            If MsgBox("Current changes to " & Me.DBObject_QueryResult.Name_DBObject & " will be lost", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then
                                e.Cancel = True
                                Exit Sub
                            End If
                            'copio tutte le proprietà dal clone per ripristinare tale backup
                            CopyObjectMembers(Me.DBObject_QueryResult, DBObject_QueryResult_Clone)
                            Me.DBObject_QueryResult_RemoteNotificationStatusChanged(Me.DBObject_QueryResult, EventArgs.Empty) 'per refreshare pannello
                        End If
                    End If

                End If

            End With
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub


End Class

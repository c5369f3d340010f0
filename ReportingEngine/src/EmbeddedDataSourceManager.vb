' A form lets the user swap the data source embedded in a report grid, either by loading a saved
' data source file or by editing a copy in the wizard, and also previews the data and edits named
' query parameters. Load attaches a messaging object to the status strip, shows the current file
' name and parameter button, and sets Initialized. Each button handler runs its _IC worker through
' ExecuteWrappingWithMessageAndExceptionHandler, passing Initialized. Both replacement paths end
' in UpdateDBDataSource, which validates the new source, prunes report fields it no longer
' supplies, installs it and opens the field editor. ReportGridVisual must be assigned before the
' form loads, since Load dereferences it.
Imports AppBasics

Public Class EmbeddedDataSourceManager
    ''' <summary>
    ''' Every worker and Load reach the embedded source through
    ''' ReportGridVisual.ReportGridEngine.DBDataSource, so this must be set before the form is
    ''' shown.
    ''' </summary>
    Public ReportGridVisual As ReportingEngine.ReportGridVisual
    Public ProjectSettings As ProjectSettings
    ''' <summary>
    ''' Created in Load; the click handlers test it for Nothing, so a click arriving before Load
    ''' does nothing.
    ''' </summary>
    Dim MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    ''' <summary>
    ''' Becomes True only when Load finishes without an exception; the notification callbacks return
    ''' early while it is False, and its value is handed to each wrapped call.
    ''' </summary>
    Dim Initialized As Boolean

    Private Sub EmbeddedDataSourceManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New AppBasics.MessagingSystemForWinforms(Me, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Nothing)
        Try
            ' Paired with CloseMessagingLoop in the Finally, so the loop is closed whether or not
            ' the steps below throw.
            MessagingSystemForWinforms.StartMessagingLoop()

            ' The named parameters button is shown only when the query has a parameter collection;
            ' UpdateDBDataSource repeats this test for a replacement source.
            If ReportGridVisual.ReportGridEngine.DBDataSource.DBQuery.QueryParameters Is Nothing Then
                Me.ButtonNamedParameters.Visible = False
            Else
                Me.ButtonNamedParameters.Visible = True
            End If

            ' OrElse stops before reading the name when InformationAboutFile is Nothing, so a
            ' source never tied to a file shows an empty box.
            If ReportGridVisual.ReportGridEngine.DBDataSource.InformationAboutFile Is Nothing OrElse ReportGridVisual.ReportGridEngine.DBDataSource.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then
                Me.TextBoxDataSourceFileName.Text = Nothing
            Else
                Me.TextBoxDataSourceFileName.Text = ReportGridVisual.ReportGridEngine.DBDataSource.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
            End If

            ' Reached only if nothing above threw; after a caught exception Initialized stays
            ' False for the rest of this form's life.
            Initialized = True
        Catch ex As Exception
            ' Questo errore non è potenzialemente grave. Potrebbe essere
            ' che in precedenza, il datasource è stato salvato su disco
            ' in locazione che poi, per qualche motivo, non esiste più.
            ' Comunque non blocchiamo all'utente la possibilità di riparirlo, e quindi
            ' stampiamo l'errore ma proseguiamo
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ButtonBrowseDataSourceFilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowseDataSourceFilename.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler( _
                AddressOf ButtonBrowseDataSourceFilename_Click_IC, Initialized)
        End If
    End Sub

    ''' <summary>
    ''' A blank InformationAboutFile of type DBDataSource is handed to the open dialog, which fills
    ''' in the chosen name; if the name is still Nothing afterwards, nothing was picked and the sub
    ''' returns.
    ''' </summary>
    Private Sub ButtonBrowseDataSourceFilename_Click_IC()
        Dim infoAlldatasource As New InformationAboutFile
        With infoAlldatasource
            .TypeOfFile = PublicEnumerations.TypeOfFile.DBDataSource
            .NameOfAssociatedFile_InformationAboutFile = Nothing
        End With
        Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystemForWinforms, infoAlldatasource, False, False, Nothing)

        If infoAlldatasource.NameOfAssociatedFile_InformationAboutFile Is Nothing Then
            Exit Sub
        End If

        Dim objCaricato As Object = Nothing
        ' A False result means the load failed, and the sub returns with the report untouched.
        Dim esitoOp As Boolean = CentralizzatoreIO.LoadTorviRelObject( _
                MessagingSystemForWinforms, infoAlldatasource, objCaricato)
        If Not esitoOp Then Exit Sub

        ' A file holding any other type is rejected by throwing, with both the found and the
        ' expected type names in the message.
        If Not TypeOf (objCaricato) Is DBDataSource Then
            Throw New Exception("Unexpected type: " & objCaricato.GetType.FullName & " (" & _
                    GetType(DBDataSource).FullName & " was expected) ")
        End If

        Dim DBDataSource_New As DBDataSource = objCaricato
        With DBDataSource_New
            ' The loaded source keeps its file information so the text box can show it, and is
            ' restored with empty runtime links before use.
            .InformationAboutFile = infoAlldatasource
            .Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
        End With

        ' Cancel returns after the file has been loaded and restored, leaving the embedded source
        ' as it was.
        If MsgBox("The Data Source " & infoAlldatasource.NameOfAssociatedFile_InformationAboutFile & " will replace the embedded Data Source. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        UpdateDBDataSource(ReportGridVisual, DBDataSource_New)

        ' In ogni caso aggiorniamo il filename nell'interfaccia
        Me.TextBoxDataSourceFileName.Text = infoAlldatasource.NameOfAssociatedFile_InformationAboutFile

    End Sub

    ''' <summary>
    ''' All checks on the new source come first: empty query text, a False result from
    ''' CreateDBObjectQueryAndFieldsIfNecessary, or no resulting DB object each return before the
    ''' report is changed.
    ''' </summary>
    Public Sub UpdateDBDataSource(ByVal ReportGridVisual As ReportGridVisual, ByVal DBDataSource_New As DBDataSource)
        With DBDataSource_New
            If .DBQuery.QueryParameters Is Nothing Then
                Me.ButtonNamedParameters.Visible = False
            Else
                Me.ButtonNamedParameters.Visible = True
            End If

            If Not .DBQuery.QueryText.ToString = String.Empty Then

                ' Both derived objects are cleared so that CreateDBObjectQueryAndFieldsIfNecessary
                ' builds them again from the current query.
                .DBObjectVirtual = Nothing

                .DBObjectResultingFromQueryOrETL = Nothing
                Dim esitoCrInner As Boolean = .CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystemForWinforms)
                If Not esitoCrInner Then Exit Sub
                If .DBObjectResultingFromQueryOrETL Is Nothing Then
                    MsgBox("This datasource provides no data", MsgBoxStyle.Information)
                    Exit Sub
                End If

            Else
                MessagingSystemForWinforms.StoreMultiLineInfoText("Data source has not been completed by User and query text not set")
                Exit Sub
            End If

        End With

        ' At this point, we know that the DS yields no exception

        ' Update the report designer for slice and dice
        With ReportGridVisual
            ' An open slice-and-dice form is disposed before any field is removed, and
            ' Application.DoEvents then processes pending window messages.
            If .SliceAndDiceForm IsNot Nothing AndAlso Not .SliceAndDiceForm.IsDisposed Then
                .SliceAndDiceForm.Dispose()
                'NOTA: se si muove questo codice, capire che ci son cose altamente
                ' critiche.
                Application.DoEvents()
            End If
        End With

        ' Removal is put off to the second loop so that OggettiFieldReport is not changed while
        ' its Values are being enumerated.
        Dim FieldsThatWeHaveRemoved As New List(Of ReportField)
        For Each field As ReportField In ReportGridVisual.ReportGridEngine.OggettiFieldReport.Values
            ' Dimensions and measures survive only if their DBFieldKeyName is a key in the new
            ' object's DBFields.
            Select Case field.TipoReportField
                Case PublicEnumerations.TipoReportField.Dimension
                    Dim dimField As ReportFieldDimension = field
                    ' Se nessun field del nuovo DS ha nome dimField.DBFieldName
                    ' allora lo rimuoviamo
                    If DBDataSource_New.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Oggetti.ContainsKey(dimField.DBFieldKeyName) Then
                        ' OK do nothing
                    Else
                        FieldsThatWeHaveRemoved.Add(field)
                    End If

                Case PublicEnumerations.TipoReportField.Measure
                    Dim meaField As ReportFieldMeasure = field
                    If DBDataSource_New.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Oggetti.ContainsKey(meaField.DBFieldKeyName) Then
                        ' OK do nothing
                    Else
                        FieldsThatWeHaveRemoved.Add(field)
                    End If
                Case PublicEnumerations.TipoReportField.Stack
                    Dim stackField As FieldStack = field
                    ' Stack measures are matched by
                    ' DBFieldQueryFromName.NameInObjectFieldList_DBField; the stack is dropped as
                    ' a whole at its first missing measure, and Exit For keeps it from being added
                    ' twice, e.g. measures A and B with only A present adds the stack once, at B.
                    For Each measureInStack As ReportFieldMeasure In stackField.OggettiFieldReport.OrderedSequence
                        If DBDataSource_New.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Oggetti.ContainsKey( _
                            measureInStack.DBFieldQueryFromName.NameInObjectFieldList_DBField) Then
                            ' Leave it.
                        Else
                            FieldsThatWeHaveRemoved.Add(field)
                            Exit For
                        End If
                    Next
                ' CustomField and ExistingField entries are kept whatever the new source contains.
                Case PublicEnumerations.TipoReportField.CustomField
                    ' Non lo gestiamo, è una feature che va disattivata nel datasourcemanger
                Case PublicEnumerations.TipoReportField.ExistingField
            End Select
        Next

        For Each fieldToRemove As ReportField In FieldsThatWeHaveRemoved
            With fieldToRemove
                ' Tree nodes are cleared before the field leaves the collection by KeyName, and an
                ' info message names it by UserName.
                .RemoveAllTreeNodes()
                ReportGridVisual.ReportGridEngine.OggettiFieldReport.Remove(.KeyName)
                MessagingSystemForWinforms.StoreMultiLineInfoText("Removed " & .UserName & " because the corresponding field does not exist anymore")
            End With
        Next

        With ReportGridVisual
            ' The new source is assigned only after pruning; default fields are then filled in,
            ' and the field editor opens with
            ' ObjectInReportDocument_RemoteNotificationStatusChanged as its callback.
            .ReportGridEngine.DBDataSource = DBDataSource_New

            ' We need to update the report editor objects.
            .ReportGridEngine.FillOggettiFieldReportConDefaults(MessagingSystemForWinforms)

            ' Ask to edit fields in Name and Styles
            .EditOggetto(.ReportDocument.ReportDesignerForm, AddressOf ObjectInReportDocument_RemoteNotificationStatusChanged)
        End With

    End Sub

    ''' <summary>
    ''' Called by the field editor on each change: redraws the designer's page surfaces, then
    ''' registers the change for undo and refreshes background editors.
    ''' </summary>
    Public Sub ObjectInReportDocument_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)
        ' Se siamo ancora in inizializzazione visuale, NON FARE NULLA
        If Not Initialized Then Exit Sub
        ' Re-Draw Report di conseguenza
        Me.ReportGridVisual.ReportDocument.ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
        Me.ReportGridVisual.ReportDocument.ReportDesignerForm.ReportDocument.ReportChanged_RegisterForUndoUpdateBackgroundEditors(MessagingSystemForWinforms)
    End Sub

    Private Sub ButtonOpenDatasource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenDatasource.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler( _
                AddressOf ButtonOpenDatasource_Click_IC, Initialized)
        End If
    End Sub

    Private WithEvents DBDataSourceWizardForm As DBDataSourceWizardForm

    ''' <summary>
    ''' The embedded source is backed up and the wizard works on an in-memory clone restored with
    ''' empty links, so the report keeps its source until the wizard saves.
    ''' </summary>
    Public Sub ButtonOpenDatasource_Click_IC()
        ' Backup
        ReportGridVisual.ReportGridEngine.DBDataSource.Backup()
        Dim DBDataSource_ForDBDataSourceWizard As DBDataSource = Procedure.CloneObjectInMemory(ReportGridVisual.ReportGridEngine.DBDataSource)
        With DBDataSource_ForDBDataSourceWizard
            .Restore(MessagingSystemForWinforms, New RuntimeLinks_DBDataSource(Nothing, Nothing))
        End With
        ProgramObjectsManagement.OpenDBDataSourceWizard_RestoreDBDataSource(MessagingSystemForWinforms, DBDataSource_ForDBDataSourceWizard, ProjectSettings, Me, True, 5, True)
        ' The wizard just opened (owned by this form) is the one whose DataSource_Saved is handled.
        For Each OwnedForm As Form In Me.OwnedForms
            ' Matching by reference on DBDataSource picks the wizard opened for this clone;
            ' assigning the WithEvents field attaches DataSource_Saved, and if nothing matches the
            ' field keeps its previous wizard.
            If TypeOf OwnedForm Is DBDataSourceWizardForm AndAlso DirectCast(OwnedForm, DBDataSourceWizardForm).DBDataSource Is DBDataSource_ForDBDataSourceWizard Then DBDataSourceWizardForm = DirectCast(OwnedForm, DBDataSourceWizardForm)
        Next
    End Sub

    Private Sub DataSource_Saved(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBDataSourceWizardForm.DataSource_Saved
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler( _
                AddressOf DataSource_Saved_IC, sender, e, Initialized)
        End If
    End Sub

    Public Sub DataSource_Saved_IC(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The data source arrives as sender and takes the same UpdateDBDataSource path as a loaded
        ' file.
        Dim DBDataSource_New As DBDataSource = sender

        UpdateDBDataSource(ReportGridVisual, DBDataSource_New)
    End Sub

    Private Sub ButtonShowDataSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonShowDataSource.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler( _
                AddressOf ButtonViewDatasource_Click_IC, Initialized)
        End If
    End Sub

    Public Sub ButtonViewDatasource_Click_IC()
        ' Previews the currently embedded source, not any pending replacement, under the title
        ' "Datasource".
        Procedure.QueryAndShowPreview( _
            MessagingSystemForWinforms, ProjectSettings, Me.ReportGridVisual.ReportGridEngine.DBDataSource, "Datasource")
    End Sub

    Private Sub ButtonNamedParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNamedParameters.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler( _
                AddressOf ButtonNamedParameters_Click_IC, Initialized)
        End If
    End Sub

    Private Sub ButtonNamedParameters_Click_IC()
        ' The editor is modeless and owned by this form; it works on the embedded DBQuery object
        ' itself and reports changes through DBQuery_RemoteNotificationStatusChanged.
        Dim f As New QueryNamedParametersEditForm
        With f
            .DBQuery = Me.ReportGridVisual.ReportGridEngine.DBDataSource.DBQuery
            .DBQuery_RemoteNotificationStatusChanged = AddressOf DBQuery_RemoteNotificationStatusChanged
            .Owner = Me
            .Show()
        End With
    End Sub

    Public Sub DBQuery_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)
        ' Se siamo ancora in inizializzazione visuale, NON FARE NULLA
        If Not Initialized Then Exit Sub

        Dim DBQuery As AppBasics.DBQuery = sender
    End Sub

    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
        ' DialogResult is set to OK before Close, so a caller that used ShowDialog receives OK.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class

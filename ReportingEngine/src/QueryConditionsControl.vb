Imports AppBasics

''' <summary>
''' Wizard step of the data source's conditions, between the join path and the query: the SQL
''' condition editor (SQLConditionEditorControl), which fills
''' QueryBuildingInfo.ReplicheQuerySuCondizioni for the query step, and beside it the distinct
''' values of a field in use (DBField.ScanDistinctSuRichTextBox; the field's custom filtering query,
''' when it has one, reads them). A double click on a value writes "field = value" as the new
''' condition.
''' </summary>
Public Class QueryConditionsControl
    Inherits System.Windows.Forms.UserControl
    Implements IWizardStepControl

    Public ProjectSettings As ProjectSettings
    Public DBDataSource As DBDataSource
    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    Public Property Initialized As Boolean Implements IWizardStepControl.Initialized

    Friend WithEvents SQLConditionEditorControl1 As New SQLConditionEditorControl With {.Dock = DockStyle.Fill}
    Friend WithEvents ComboBoxDBFields As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents ButtonDistinctValues As New Button With {.Dock = DockStyle.Top, .Height = 26, .Text = "Distinct values"}
    Friend WithEvents ButtonCustomQuery As New Button With {.Dock = DockStyle.Top, .Height = 26, .Text = "Custom query for the values..."}
    Friend WithEvents RichTextBoxValues As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .WordWrap = False}

    Public Sub New()
        Dim PanelValues As New Panel With {.Dock = DockStyle.Right, .Width = 300}
        PanelValues.Controls.Add(RichTextBoxValues)
        PanelValues.Controls.Add(New Label With {.Dock = DockStyle.Bottom, .Height = 32, .Text = "Double click a value: field = value becomes the new condition"})
        PanelValues.Controls.Add(ButtonCustomQuery)
        PanelValues.Controls.Add(ButtonDistinctValues)
        PanelValues.Controls.Add(ComboBoxDBFields)
        PanelValues.Controls.Add(New Label With {.Dock = DockStyle.Top, .Height = 20, .Text = "Values of a field"})
        Controls.Add(SQLConditionEditorControl1)
        Controls.Add(New Splitter With {.Dock = DockStyle.Right})
        Controls.Add(PanelValues)
    End Sub

    Public Sub InitializeOResetWizardStep() Implements IWizardStepControl.InitializeOResetWizardStep
        BeginWizardStep(False)
    End Sub

    Public Sub RestoreWizardStep() Implements IWizardStepControl.RestoreWizardStep
        BeginWizardStep(True)
    End Sub

    ''' <summary>
    ''' The conditions already on the editor stay; a restore puts back those saved with the data
    ''' source. The fields in use are listed for their values.
    ''' </summary>
    Public Sub BeginWizardStep(ByVal RestoreMode As Boolean) Implements IWizardStepControl.BeginWizardStep
        Initialized = False
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With SQLConditionEditorControl1
                .DBDataSource = DBDataSource
                .MessagingSystemForWinforms = MessagingSystemForWinforms
                .CondizioniChanged = AddressOf CondizioniChanged
                .Initialize_SQLConditionEditorControl()
                If RestoreMode Then .Restore_SQLConditionEditorControl()
                .AggiornaEspressioneLogicaEtIntepreta()
            End With
            ComboBoxDBFields.Items.Clear()
            RichTextBoxValues.Clear()
            ' The join path step has brought the fields in use up to date.
            For Each DBField As DBField In DBDataSource.QueryBuildingInfo.UniverseOfDBItemsUsed.DBFieldsInUso.Values
                ComboBoxDBFields.Items.Add(New ElementoLista(DBField))
            Next
            If ComboBoxDBFields.Items.Count > 0 Then ComboBoxDBFields.SelectedIndex = 0
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' A field in the list, shown as it is written in the query.
    ''' </summary>
    Private Class ElementoLista
        Public ReadOnly DBField As DBField
        Public Sub New(DBField As DBField)
            Me.DBField = DBField
        End Sub
        Public Overrides Function ToString() As String
            Return DBField.NameFieldWithObject(False, PublicEnumerations.NameUsageInSQL.SelectField)
        End Function
    End Class

    Private Function DBFieldScelto() As DBField
        If ComboBoxDBFields.SelectedItem Is Nothing Then Return Nothing
        Return DirectCast(ComboBoxDBFields.SelectedItem, ElementoLista).DBField
    End Function

    ''' <summary>
    ''' A condition was added, removed, moved or edited: the editor's clauses are made again from
    ''' its conditions (an edited text reaches them only here) and the later steps are redone.
    ''' </summary>
    Private Sub CondizioniChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialized Then Exit Sub
        If TypeOf sender Is ControlloCondizione Then SQLConditionEditorControl1.AggiornaEspressioneLogicaEtIntepreta()
        DBDataSource.SegnalaModificatoImpostaStepEProgresso()
    End Sub

    Private Sub ButtonDistinctValues_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDistinctValues.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonDistinctValues_Click_IC, Initialized)
    End Sub

    Public Sub ButtonDistinctValues_Click_IC()
        Dim DBField As DBField = DBFieldScelto()
        If DBField Is Nothing Then Exit Sub
        Dim UseOfCustomQuery As PublicEnumerations.UseOfCustomQuery = PublicEnumerations.UseOfCustomQuery.UseStandardQuery
        If DBField.CustomQuery_Filtering IsNot Nothing Then UseOfCustomQuery = PublicEnumerations.UseOfCustomQuery.ExtractValuesForFiltering
        DBField.ScanDistinctSuRichTextBox(MessagingSystemForWinforms, ParentForm, ProjectSettings, UseOfCustomQuery, DBField.DBObject.DBConnectionEstrazione, DBDataSource.DBConnection, RichTextBoxValues, False, True)
    End Sub

    Private Sub ButtonCustomQuery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCustomQuery.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCustomQuery_Click_IC, Initialized)
    End Sub

    Public Sub ButtonCustomQuery_Click_IC()
        Dim DBField As DBField = DBFieldScelto()
        If DBField Is Nothing Then Exit Sub
        DBField.SetupCustomQueryForDistinctExtraction(ParentForm, ProjectSettings, PublicEnumerations.UseOfCustomQuery.ExtractValuesForFiltering, DBField.DBObject.DBConnectionEstrazione)
        ' The field's custom query is saved with the data source; the query of the data source is
        ' the same, so the later steps stay.
        DBDataSource.StatusChanged = True
    End Sub

    Private Sub RichTextBoxValues_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RichTextBoxValues.MouseDoubleClick
        Dim DBField As DBField = DBFieldScelto()
        If DBField Is Nothing OrElse Not Initialized Then Exit Sub
        Dim Riga As Integer = RichTextBoxValues.GetLineFromCharIndex(RichTextBoxValues.GetCharIndexFromPosition(e.Location))
        If Riga < 0 OrElse Riga >= RichTextBoxValues.Lines.Length Then Exit Sub
        Dim Valore As String = RichTextBoxValues.Lines(Riga).Trim
        If Valore = String.Empty Then Exit Sub
        SQLConditionEditorControl1.TextBoxNewCondition.Text = DBField.NameFieldWithObject(False, PublicEnumerations.NameUsageInSQL.SelectField) & " = " & Valore
    End Sub

    ''' <summary>
    ''' The editor's conditions are kept with the data source for a restore.
    ''' </summary>
    Public Sub BackupStatoCorrente() Implements IWizardStepControl.BackupStatoCorrente
        SQLConditionEditorControl1.Backup_SQLConditionEditorControl()
    End Sub

    Public Sub OttenutaVisibilitaSenzaRiavvio() Implements IWizardStepControl.OttenutaVisibilitaSenzaRiavvio
    End Sub

    Public Sub ResetStep() Implements IWizardStepControl.ResetStep
    End Sub

    Public Sub StoreSettingsOfControlsUserChoice() Implements IWizardStepControl.StoreSettingsOfControlsUserChoice
    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh() Implements IWizardStepControl.StoreSettingsOfControlsDoNotWantRefresh
    End Sub

End Class

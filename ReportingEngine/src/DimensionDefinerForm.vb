Imports AppBasics

''' <summary>
''' Editor of a dimension of a report grid: its names, how its values are ordered, which values
''' are filtered out, what replaces a null value, and how the dimension splits the grid into
''' blocks. Changes are stored at once and reported through
''' ReportField_RemoteNotificationStatusChanged; closing without OK undoes them. The field's value
''' lists (ordering list, listed filters, groups of values) are not edited here.
''' </summary>
Public Class DimensionDefinerForm
    Inherits System.Windows.Forms.Form

    Public ProjectSettings As ProjectSettings
    Public ReportField As ReportFieldDimension
    Public ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private Tabella As New TableLayoutPanel
    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxHeaderName As New TextBox
    Private WithEvents ComboBoxTipoDiOrdinamento As New ComboBox
    Private WithEvents CheckBoxCaseInSensitive As New CheckBox
    Private WithEvents CheckBoxFiltraDBNull As New CheckBox
    Private WithEvents CheckBoxFiltraEmptyString As New CheckBox
    Private WithEvents CheckBoxFiltraTrimEmptyString As New CheckBox
    Private WithEvents CheckBoxFiltraValuesInList As New CheckBox
    Private WithEvents CheckBoxFiltraRegexMatching As New CheckBox
    Private WithEvents TextBoxRegexMatching As New TextBox
    Private WithEvents CheckBoxFiltraRegexNotMatching As New CheckBox
    Private WithEvents TextBoxRegexNotMatching As New TextBox
    Private WithEvents CheckBoxNullSubstitutionActive As New CheckBox
    Private WithEvents TextBoxNullSubstitution As New TextBox
    Private WithEvents CheckBoxSubdivideIntoBlocks As New CheckBox
    Private WithEvents CheckBoxRepeatReportgridHeader As New CheckBox
    Private WithEvents CheckBoxExcludedFromStratificators As New CheckBox

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Dimension"
        ClientSize = New Size(460, 560)
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        With Tabella
            .SetBounds(6, 6, 448, 480)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
            .ColumnCount = 2
            .ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            .ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            .AutoScroll = True
        End With
        ComboBoxTipoDiOrdinamento.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxTipoDiOrdinamento.Items.AddRange(New Object() {PublicEnumerations.TipoDiOrdinamento.OrdineAZ, PublicEnumerations.TipoDiOrdinamento.OrdineZA, PublicEnumerations.TipoDiOrdinamento.OnoraListaOrdinatrice})
        AggiungiRiga("Name", TextBoxUserName)
        AggiungiRiga("Header", TextBoxHeaderName)
        AggiungiRiga("Order", ComboBoxTipoDiOrdinamento)
        AggiungiRiga(String.Empty, CheckBoxCaseInSensitive, "Ignore case")
        AggiungiRiga("Filter out", CheckBoxFiltraDBNull, "Null values")
        AggiungiRiga(String.Empty, CheckBoxFiltraEmptyString, "Empty texts")
        AggiungiRiga(String.Empty, CheckBoxFiltraTrimEmptyString, "Texts made only of blanks")
        AggiungiRiga(String.Empty, CheckBoxFiltraValuesInList, "The values in the filter list")
        AggiungiRiga(String.Empty, CheckBoxFiltraRegexMatching, "Values matching")
        AggiungiRiga(String.Empty, TextBoxRegexMatching)
        AggiungiRiga(String.Empty, CheckBoxFiltraRegexNotMatching, "Values not matching")
        AggiungiRiga(String.Empty, TextBoxRegexNotMatching)
        AggiungiRiga("Null values", CheckBoxNullSubstitutionActive, "Show instead")
        AggiungiRiga(String.Empty, TextBoxNullSubstitution)
        AggiungiRiga("Blocks", CheckBoxSubdivideIntoBlocks, "A block for each distinct value")
        AggiungiRiga(String.Empty, CheckBoxRepeatReportgridHeader, "Repeat the grid header in each block")
        AggiungiRiga(String.Empty, CheckBoxExcludedFromStratificators, "Exclude from the strata of totals")

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(290, 496)
        ButtonOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(372, 496)
        ButtonCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {Tabella, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub AggiungiRiga(ByVal Etichetta As String, ByVal Controllo As Control, Optional ByVal TestoControllo As String = Nothing)
        Dim Label As New Label
        Label.Text = Etichetta
        Label.AutoSize = True
        Label.Anchor = AnchorStyles.Left
        If TestoControllo IsNot Nothing Then Controllo.Text = TestoControllo
        Controllo.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        Tabella.RowCount += 1
        Tabella.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Tabella.Controls.Add(Label, 0, Tabella.RowCount - 1)
        Tabella.Controls.Add(Controllo, 1, Tabella.RowCount - 1)
    End Sub

    Private Sub DimensionDefinerForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ReportField, ReportField_RemoteNotificationStatusChanged,
                                                                    AddressOf LoadClassToInterface,
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                    ReportField.CreateRuntimeLinksForChilds_ReportField(PublicEnumerations.ChildRuntimeLinksCreationMode.FromExistingRuntimeLinksFromParent, Nothing))
            Text &= " [" & ReportField.UserName & "]"
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With ReportField
            TextBoxUserName.Text = .UserName
            TextBoxHeaderName.Text = .HeaderName
            ComboBoxTipoDiOrdinamento.SelectedItem = .TipoDiOrdinamento
            CheckBoxCaseInSensitive.Checked = .CaseInSensitive
            CheckBoxFiltraDBNull.Checked = .FiltraDBNull
            CheckBoxFiltraEmptyString.Checked = .FiltraEmptyString
            CheckBoxFiltraTrimEmptyString.Checked = .FiltraTrimEmptyString
            CheckBoxFiltraValuesInList.Checked = .FiltraValuesInList
            CheckBoxFiltraRegexMatching.Checked = .FiltraRegexMatching
            TextBoxRegexMatching.Text = .RegexMatching
            CheckBoxFiltraRegexNotMatching.Checked = .FiltraRegexNotMatching
            TextBoxRegexNotMatching.Text = .RegexNotMatching
            CheckBoxNullSubstitutionActive.Checked = .NullSubstitutionActive
            TextBoxNullSubstitution.Text = .NullSubstitution
            CheckBoxSubdivideIntoBlocks.Checked = .SubdivideIntoBlocksByDistinctValues
            CheckBoxRepeatReportgridHeader.Checked = .RepeatReportgridHeader
            CheckBoxExcludedFromStratificators.Checked = .DimensionIsExcludedFromStratificators
        End With
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With ReportField
            .HeaderName = TextBoxHeaderName.Text
            If ComboBoxTipoDiOrdinamento.SelectedItem IsNot Nothing Then .TipoDiOrdinamento = CType(ComboBoxTipoDiOrdinamento.SelectedItem, PublicEnumerations.TipoDiOrdinamento)
            .CaseInSensitive = CheckBoxCaseInSensitive.Checked
            .FiltraDBNull = CheckBoxFiltraDBNull.Checked
            .FiltraEmptyString = CheckBoxFiltraEmptyString.Checked
            .FiltraTrimEmptyString = CheckBoxFiltraTrimEmptyString.Checked
            .FiltraValuesInList = CheckBoxFiltraValuesInList.Checked
            .FiltraRegexMatching = CheckBoxFiltraRegexMatching.Checked
            .RegexMatching = TextBoxRegexMatching.Text
            .FiltraRegexNotMatching = CheckBoxFiltraRegexNotMatching.Checked
            .RegexNotMatching = TextBoxRegexNotMatching.Text
            .NullSubstitutionActive = CheckBoxNullSubstitutionActive.Checked
            .NullSubstitution = TextBoxNullSubstitution.Text
            .SubdivideIntoBlocksByDistinctValues = CheckBoxSubdivideIntoBlocks.Checked
            .RepeatReportgridHeader = CheckBoxRepeatReportgridHeader.Checked
            .DimensionIsExcludedFromStratificators = CheckBoxExcludedFromStratificators.Checked
        End With
    End Sub

    ''' <summary>
    ''' A name already used by another field of the grid is refused, because grid functions find
    ''' fields by name.
    ''' </summary>
    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        Dim NuovoNome As String = TextBoxUserName.Text.Trim
        If NuovoNome = ReportField.UserName Then Exit Sub
        Dim Nomi As DictionaryX(Of String, ReportField) = ReportField.ReportGridVisual.ReportGridEngine.ListaCorrenteUserNamesOggetti()
        If NuovoNome = String.Empty OrElse (Nomi.ContainsKey(NuovoNome) AndAlso Nomi(NuovoNome) IsNot ReportField) Then
            MessagingSystemForWinforms.StoreMultilineErrorText("""" & NuovoNome & """: the name is empty or used by another field")
            TextBoxUserName.Text = ReportField.UserName
            Exit Sub
        End If
        ReportField.UserName = NuovoNome
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With ReportField
            TextBoxRegexMatching.Enabled = .FiltraRegexMatching
            TextBoxRegexNotMatching.Enabled = .FiltraRegexNotMatching
            TextBoxNullSubstitution.Enabled = .NullSubstitutionActive
            CheckBoxRepeatReportgridHeader.Enabled = .SubdivideIntoBlocksByDistinctValues
            CheckBoxFiltraValuesInList.Enabled = .ListaFiltrati IsNot Nothing AndAlso .ListaFiltrati.Count > 0
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxHeaderName.Validated, ComboBoxTipoDiOrdinamento.SelectionChangeCommitted, CheckBoxCaseInSensitive.CheckedChanged,
                CheckBoxFiltraDBNull.CheckedChanged, CheckBoxFiltraEmptyString.CheckedChanged, CheckBoxFiltraTrimEmptyString.CheckedChanged,
                CheckBoxFiltraValuesInList.CheckedChanged, CheckBoxFiltraRegexMatching.CheckedChanged, TextBoxRegexMatching.Validated,
                CheckBoxFiltraRegexNotMatching.CheckedChanged, TextBoxRegexNotMatching.Validated, CheckBoxNullSubstitutionActive.CheckedChanged,
                TextBoxNullSubstitution.Validated, CheckBoxSubdivideIntoBlocks.CheckedChanged, CheckBoxRepeatReportgridHeader.CheckedChanged,
                CheckBoxExcludedFromStratificators.CheckedChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Validate()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub

    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
End Class

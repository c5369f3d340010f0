Imports AppBasics

''' <summary>
''' Editor of a measure of a report grid: its names, the data source field it aggregates, the
''' aggregate function (predefined, or user-defined with its own code) and the number format.
''' The selectors write the field and the function keys into the measure themselves; every change
''' is reported through ReportField_RemoteNotificationStatusChanged, and closing without OK undoes
''' the changes.
''' </summary>
Public Class MeasureEditorForm
    Inherits System.Windows.Forms.Form

    Public ReportField As ReportFieldMeasure
    Public ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean
    Private SelettorePredefinitoInizializzato As Boolean
    Private SelettoreUtenteInizializzato As Boolean

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxHeaderName As New TextBox
    Private DBField_SelectorControl1 As New DBField_SelectorControl
    Private WithEvents RadioButtonPredefinied As New RadioButton
    Private WithEvents RadioButtonUserDefined As New RadioButton
    Private FunForAggr_Slc1 As New FunForAggr_Slc
    Private FunForAggr_Slc_Butts1 As New FunForAggr_Slc_Butts
    Private WithEvents NumericUpDownDecimalPlaces As New NumericUpDown
    Private WithEvents CheckBoxUseDigitSeparator As New CheckBox

    Private WithEvents ButtonTotals As New Button
    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Measure"
        ClientSize = New Size(510, 600)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Name", 12, 15)
        TextBoxUserName.SetBounds(100, 12, 395, 20)
        AggiungiEtichetta(Me, "Header", 12, 41)
        TextBoxHeaderName.SetBounds(100, 38, 395, 20)

        Dim GroupBoxDBField As New GroupBox
        GroupBoxDBField.Text = "Field of the data source"
        GroupBoxDBField.SetBounds(12, 66, 486, 172)
        DBField_SelectorControl1.Location = New Point(8, 18)
        GroupBoxDBField.Controls.Add(DBField_SelectorControl1)

        Dim GroupBoxFunction As New GroupBox
        GroupBoxFunction.Text = "Aggregate function"
        GroupBoxFunction.SetBounds(12, 244, 486, 230)
        RadioButtonPredefinied.Text = "Predefined"
        RadioButtonPredefinied.SetBounds(8, 18, 120, 20)
        RadioButtonUserDefined.Text = "User defined"
        RadioButtonUserDefined.SetBounds(140, 18, 120, 20)
        FunForAggr_Slc1.Location = New Point(1, 42)
        FunForAggr_Slc_Butts1.Location = New Point(1, 42)
        GroupBoxFunction.Controls.AddRange(New Control() {RadioButtonPredefinied, RadioButtonUserDefined, FunForAggr_Slc1, FunForAggr_Slc_Butts1})

        AggiungiEtichetta(Me, "Decimal places", 12, 485)
        NumericUpDownDecimalPlaces.SetBounds(110, 482, 50, 20)
        NumericUpDownDecimalPlaces.Maximum = 15
        CheckBoxUseDigitSeparator.Text = "Thousands separator"
        CheckBoxUseDigitSeparator.SetBounds(180, 482, 200, 20)

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(340, 540)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(423, 540)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        ButtonTotals.Text = "Totals..."
        ButtonTotals.Location = New Point(12, 540)
        Controls.AddRange(New Control() {TextBoxUserName, TextBoxHeaderName, GroupBoxDBField, GroupBoxFunction, NumericUpDownDecimalPlaces, CheckBoxUseDigitSeparator, ButtonTotals, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub MeasureEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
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

            With DBField_SelectorControl1
                .IObjectWithDBFieldName = ReportField
                .DBField_Added = AddressOf SelettoreCambiato
                .DBField_Removed = AddressOf SelettoreCambiato
                .DBField_RemoteNotificationStatusChanged = AddressOf SelettoreCambiato
                .DBField_SelezioneChanged = AddressOf SelettoreCambiato
                .Initialize_DBField_SelectorControl(ReportField.ReportGridVisual)
            End With
            InizializzaSelettoreFunzioni()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' The key a selector reads and writes depends on UseUserFunction, so each selector is
    ''' initialized the first time it is shown, with UseUserFunction already set for it.
    ''' </summary>
    Private Sub InizializzaSelettoreFunzioni()
        If ReportField.UseUserFunction Then
            If Not SelettoreUtenteInizializzato Then
                With FunForAggr_Slc_Butts1
                    .UseUserDefinedFunctions = True
                    .IObjectWithFunctionForAggregationKeyName = ReportField
                    .FunctionForAggregation_Added = AddressOf SelettoreCambiato
                    .FunctionForAggregation_Removed = AddressOf SelettoreCambiato
                    .FunctionForAggregation_RemoteNotificationStatusChanged = AddressOf SelettoreCambiato
                    .FunctionForAggregation_SelezioneChanged = AddressOf SelettoreCambiato
                    .Initialize_FunctionForAggregation_Selector_WithButtonsControl(MessagingSystemForWinforms)
                End With
                SelettoreUtenteInizializzato = True
            End If
        Else
            If Not SelettorePredefinitoInizializzato Then
                With FunForAggr_Slc1
                    .UseUserDefinedFunctions = False
                    .IObjectWithFunctionForAggregationKeyName = ReportField
                    .FunctionForAggregation_Added = AddressOf SelettoreCambiato
                    .FunctionForAggregation_Removed = AddressOf SelettoreCambiato
                    .FunctionForAggregation_RemoteNotificationStatusChanged = AddressOf SelettoreCambiato
                    .FunctionForAggregation_SelezioneChanged = AddressOf SelettoreCambiato
                    .Initialize_FunctionForAggregation_SelectorControl(MessagingSystemForWinforms)
                End With
                SelettorePredefinitoInizializzato = True
            End If
        End If
    End Sub

    Private Sub LoadClassToInterface()
        With ReportField
            TextBoxUserName.Text = .UserName
            TextBoxHeaderName.Text = .HeaderName
            RadioButtonUserDefined.Checked = .UseUserFunction
            RadioButtonPredefinied.Checked = Not .UseUserFunction
            NumericUpDownDecimalPlaces.Value = Math.Max(0, Math.Min(15, .DecimalPlaces))
            CheckBoxUseDigitSeparator.Checked = .UseDigitSeparator
        End With
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With ReportField
            .HeaderName = TextBoxHeaderName.Text
            .UseUserFunction = RadioButtonUserDefined.Checked
            .DecimalPlaces = CInt(NumericUpDownDecimalPlaces.Value)
            .UseDigitSeparator = CheckBoxUseDigitSeparator.Checked
            .SetupNumericalFormatString()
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
        FunForAggr_Slc_Butts1.Visible = ReportField.UseUserFunction
        FunForAggr_Slc1.Visible = Not ReportField.UseUserFunction
    End Sub

    ''' <summary>
    ''' A user-defined aggregate chosen before any is defined is stored without refreshing the
    ''' grid, which could not be generated; defining or picking one (SelettoreCambiato) refreshes it.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxHeaderName.Validated, RadioButtonUserDefined.CheckedChanged, NumericUpDownDecimalPlaces.ValueChanged, CheckBoxUseDigitSeparator.CheckedChanged
        If InteractiveInterfaceInfo Is Nothing Then Exit Sub
        If RadioButtonUserDefined.Checked AndAlso ReportField.FunctionForAggregation_UserDefined Is Nothing Then
            InteractiveInterfaceInfo.StoreAll_NoPropagation()
        Else
            InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If
        If Initialized Then InizializzaSelettoreFunzioni()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    ''' <summary>
    ''' The selectors have already written into the measure (or into the grid's functions).
    ''' </summary>
    Private Sub SelettoreCambiato(ByVal sender As Object, ByVal e As EventArgs)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

    ''' <summary>
    ''' The totals of the field have their own editor, owned by this one.
    ''' </summary>
    Private Sub ButtonTotals_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTotals.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonTotals_Click_IC, Initialized)
    End Sub

    Public Sub ButtonTotals_Click_IC()
        ReportField.EditTotals(Me, ReportField_RemoteNotificationStatusChanged)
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

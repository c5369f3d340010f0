Imports AppBasics

''' <summary>
''' Editor of the totals of a measure (ReportFieldMeasure.TotalForMeasures): totals can be added
''' and removed, and for the selected one its name, the label shown beside it and its aggregate
''' function (predefined or user-defined) are set. Every change is reported through
''' ReportField_RemoteNotificationStatusChanged; closing without OK undoes the changes.
''' </summary>
Public Class MeasureTotalsEditorForm
    Inherits System.Windows.Forms.Form

    Public ReportField As ReportFieldMeasure
    Public ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents ListBoxTotals As New ListBox
    Private WithEvents ButtonAddTotal As New Button
    Private WithEvents ButtonRemoveTotal As New Button
    Private GroupBoxTotal As New GroupBox
    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxTotalReportLabel As New TextBox
    Private WithEvents RadioButtonPredefinied As New RadioButton
    Private WithEvents RadioButtonUserDefined As New RadioButton
    ''' <summary>
    ''' A selector is bound to one total when it is initialized, so a new one is made for each
    ''' total shown.
    ''' </summary>
    Private SelettoreFunzione As Control

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Totals"
        ClientSize = New Size(700, 400)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        ListBoxTotals.SetBounds(12, 12, 170, 300)
        ButtonAddTotal.Text = "Add"
        ButtonAddTotal.SetBounds(12, 316, 82, 23)
        ButtonRemoveTotal.Text = "Remove"
        ButtonRemoveTotal.SetBounds(100, 316, 82, 23)

        GroupBoxTotal.SetBounds(190, 6, 500, 330)
        AggiungiEtichetta(GroupBoxTotal, "Name", 10, 23)
        TextBoxUserName.SetBounds(100, 20, 385, 20)
        AggiungiEtichetta(GroupBoxTotal, "Label", 10, 49)
        TextBoxTotalReportLabel.SetBounds(100, 46, 385, 20)
        RadioButtonPredefinied.Text = "Predefined function"
        RadioButtonPredefinied.SetBounds(10, 74, 150, 20)
        RadioButtonUserDefined.Text = "User defined function"
        RadioButtonUserDefined.SetBounds(170, 74, 160, 20)
        GroupBoxTotal.Controls.AddRange(New Control() {TextBoxUserName, TextBoxTotalReportLabel, RadioButtonPredefinied, RadioButtonUserDefined})

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(530, 342)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(613, 342)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {ListBoxTotals, ButtonAddTotal, ButtonRemoveTotal, GroupBoxTotal, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub MeasureTotalsEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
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

    Private Function TotaleCorrente() As TotalForMeasure
        If ListBoxTotals.SelectedIndex < 0 Then Return Nothing
        Return ReportField.TotalForMeasures.OrderedSequence(ListBoxTotals.SelectedIndex)
    End Function

    Private Sub LoadClassToInterface()
        Dim Indice As Integer = ListBoxTotals.SelectedIndex
        ListBoxTotals.Items.Clear()
        For Each Totale As TotalForMeasure In ReportField.TotalForMeasures.OrderedSequence
            ListBoxTotals.Items.Add(Totale.UserName_TotalForMeasure)
        Next
        ListBoxTotals.SelectedIndex = Math.Min(Math.Max(Indice, 0), ListBoxTotals.Items.Count - 1)
        CaricaTotale()
    End Sub

    Private Sub CaricaTotale()
        Dim Totale As TotalForMeasure = TotaleCorrente()
        GroupBoxTotal.Enabled = Totale IsNot Nothing
        If Totale Is Nothing Then Exit Sub
        With Totale
            TextBoxUserName.Text = .UserName_TotalForMeasure
            TextBoxTotalReportLabel.Text = .TotalReportLabel_Measure
            RadioButtonUserDefined.Checked = .UseUserFunction
            RadioButtonPredefinied.Checked = Not .UseUserFunction
        End With
        CreaSelettoreFunzione(Totale)
    End Sub

    ''' <summary>
    ''' The selector reads and writes the key of the kind UseUserFunction chooses, so it is made
    ''' again whenever the total or the kind changes.
    ''' </summary>
    Private Sub CreaSelettoreFunzione(ByVal Totale As TotalForMeasure)
        If SelettoreFunzione IsNot Nothing Then
            GroupBoxTotal.Controls.Remove(SelettoreFunzione)
            SelettoreFunzione.Dispose()
        End If
        If Totale.UseUserFunction Then
            Dim Selettore As New FunForAggr_Slc_Butts
            With Selettore
                .UseUserDefinedFunctions = True
                .IObjectWithFunctionForAggregationKeyName = Totale
                .FunctionForAggregation_Added = AddressOf SelettoreCambiato
                .FunctionForAggregation_Removed = AddressOf SelettoreCambiato
                .FunctionForAggregation_RemoteNotificationStatusChanged = AddressOf SelettoreCambiato
                .FunctionForAggregation_SelezioneChanged = AddressOf SelettoreCambiato
            End With
            SelettoreFunzione = Selettore
            AggiungiSelettore()
            Selettore.Initialize_FunctionForAggregation_Selector_WithButtonsControl(MessagingSystemForWinforms)
        Else
            Dim Selettore As New FunForAggr_Slc
            With Selettore
                .UseUserDefinedFunctions = False
                .IObjectWithFunctionForAggregationKeyName = Totale
                .FunctionForAggregation_Added = AddressOf SelettoreCambiato
                .FunctionForAggregation_Removed = AddressOf SelettoreCambiato
                .FunctionForAggregation_RemoteNotificationStatusChanged = AddressOf SelettoreCambiato
                .FunctionForAggregation_SelezioneChanged = AddressOf SelettoreCambiato
            End With
            SelettoreFunzione = Selettore
            AggiungiSelettore()
            Selettore.Initialize_FunctionForAggregation_SelectorControl(MessagingSystemForWinforms)
        End If
    End Sub

    Private Sub AggiungiSelettore()
        SelettoreFunzione.Location = New Point(8, 100)
        GroupBoxTotal.Controls.Add(SelettoreFunzione)
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        Dim Totale As TotalForMeasure = TotaleCorrente()
        If Totale Is Nothing Then Exit Sub
        With Totale
            .TotalReportLabel_Measure = TextBoxTotalReportLabel.Text
            .UseUserFunction = RadioButtonUserDefined.Checked
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        Dim Totale As TotalForMeasure = TotaleCorrente()
        If Totale Is Nothing Then Exit Sub
        Totale.UserName_TotalForMeasure = TextBoxUserName.Text.Trim
        ListBoxTotals.Items(ListBoxTotals.SelectedIndex) = Totale.UserName_TotalForMeasure
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        ButtonRemoveTotal.Enabled = TotaleCorrente() IsNot Nothing
    End Sub

    Private Sub ListBoxTotals_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxTotals.SelectedIndexChanged
        If InteractiveInterfaceInfo Is Nothing OrElse InteractiveInterfaceInfo.InteractiveControls_SR Then Exit Sub
        InteractiveInterfaceInfo.InteractiveControls_SR = True
        Try
            CaricaTotale()
            Display_InternalProcessing_NoEventRaising()
        Finally
            InteractiveInterfaceInfo.InteractiveControls_SR = False
        End Try
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxTotalReportLabel.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub RadioButtonUserDefined_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonUserDefined.CheckedChanged
        If InteractiveInterfaceInfo Is Nothing OrElse InteractiveInterfaceInfo.InteractiveControls_SR Then Exit Sub
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        CreaSelettoreFunzione(TotaleCorrente())
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Private Sub SelettoreCambiato(ByVal sender As Object, ByVal e As EventArgs)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

    Private Sub ButtonAddTotal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAddTotal.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddTotal_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' A new total starts with the measure's predefined function, as the totals the grid makes for
    ''' a new measure do.
    ''' </summary>
    Public Sub ButtonAddTotal_Click_IC()
        Dim UserNamesTotali As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each Totale As TotalForMeasure In ReportField.TotalForMeasures.OrderedSequence
            UserNamesTotali.Add(Totale.UserName_TotalForMeasure, False)
        Next
        Dim NewTotal As New TotalForMeasure(ReportField)
        With NewTotal
            .FunctionForAggregationKeyName = ReportField.KeyName_FunctionForAggregation_Predefinied
            .KeyName_TotalForMeasure = Procedures_Application.GeneraNuovoNome("Tot_" & ReportField.UserName, ReportField.TotalForMeasures.DictionaryOfKeys(), True)
            .UserName_TotalForMeasure = Procedures_Application.GeneraNuovoNome("Total", UserNamesTotali, True)
            .TotalReportLabel_Measure = .FunctionForAggregationKeyName
        End With
        ReportField.TotalForMeasures.AddSeq(NewTotal.KeyName_TotalForMeasure, NewTotal)
        ListBoxTotals.Items.Add(NewTotal.UserName_TotalForMeasure)
        ListBoxTotals.SelectedIndex = ListBoxTotals.Items.Count - 1
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

    Private Sub ButtonRemoveTotal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRemoveTotal.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemoveTotal_Click_IC, Initialized)
    End Sub

    Public Sub ButtonRemoveTotal_Click_IC()
        Dim Totale As TotalForMeasure = TotaleCorrente()
        If Totale Is Nothing Then Exit Sub
        If MsgBox(Totale.UserName_TotalForMeasure & " will be removed. Confirm?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        Totale.RemoveAllTreeNodes()
        ReportField.TotalForMeasures.Remove(Totale.KeyName_TotalForMeasure)
        LoadClassToInterface()
        Display_InternalProcessing_NoEventRaising()
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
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

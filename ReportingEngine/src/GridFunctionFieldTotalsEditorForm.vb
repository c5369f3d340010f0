Imports AppBasics

''' <summary>
''' Editor of the totals of a grid-function field (ReportFieldGridFunction.TotalForGridFunctions):
''' totals can be added and removed, and for the selected one its name, the label shown beside it
''' and how its value is computed: by a grid function of its own, or by aggregating the values of
''' the cells it totals (predefined or user-defined aggregate). Every change is reported through
''' ReportField_RemoteNotificationStatusChanged; closing without OK undoes the changes.
''' </summary>
Public Class GridFunctionFieldTotalsEditorForm
    Inherits System.Windows.Forms.Form

    Public ReportField As ReportFieldGridFunction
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
    Private WithEvents RadioButtonGridFunction As New RadioButton
    Private WithEvents RadioButtonPredefinied As New RadioButton
    Private WithEvents RadioButtonUserDefined As New RadioButton
    ''' <summary>
    ''' A selector is bound to one total when it is initialized, so a new one is made for each
    ''' total and each way of computing it.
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
        RadioButtonGridFunction.Text = "Grid function"
        RadioButtonGridFunction.SetBounds(10, 74, 120, 20)
        RadioButtonPredefinied.Text = "Predefined aggregate"
        RadioButtonPredefinied.SetBounds(135, 74, 150, 20)
        RadioButtonUserDefined.Text = "User defined aggregate"
        RadioButtonUserDefined.SetBounds(290, 74, 160, 20)
        GroupBoxTotal.Controls.AddRange(New Control() {TextBoxUserName, TextBoxTotalReportLabel, RadioButtonGridFunction, RadioButtonPredefinied, RadioButtonUserDefined})

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(530, 342)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(613, 342)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {ListBoxTotals, ButtonAddTotal, ButtonRemoveTotal, GroupBoxTotal, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub GridFunctionFieldTotalsEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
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

    Private Function TotaleCorrente() As TotalForGridFunction
        If ListBoxTotals.SelectedIndex < 0 Then Return Nothing
        Return ReportField.TotalForGridFunctions.OrderedSequence(ListBoxTotals.SelectedIndex)
    End Function

    Private Sub LoadClassToInterface()
        Dim Indice As Integer = ListBoxTotals.SelectedIndex
        ListBoxTotals.Items.Clear()
        For Each Totale As TotalForGridFunction In ReportField.TotalForGridFunctions.OrderedSequence
            ListBoxTotals.Items.Add(Totale.UserName_TotalForGridFunction)
        Next
        ListBoxTotals.SelectedIndex = Math.Min(Math.Max(Indice, 0), ListBoxTotals.Items.Count - 1)
        CaricaTotale()
    End Sub

    Private Sub CaricaTotale()
        Dim Totale As TotalForGridFunction = TotaleCorrente()
        GroupBoxTotal.Enabled = Totale IsNot Nothing
        If Totale Is Nothing Then Exit Sub
        With Totale
            TextBoxUserName.Text = .UserName_TotalForGridFunction
            TextBoxTotalReportLabel.Text = .TotalReportLabel_GridFunction
            RadioButtonGridFunction.Checked = .UseGridFunction
            RadioButtonPredefinied.Checked = Not .UseGridFunction AndAlso Not .UseUserFunction
            RadioButtonUserDefined.Checked = Not .UseGridFunction AndAlso .UseUserFunction
        End With
        CreaSelettoreFunzione(Totale)
    End Sub

    Private Sub CreaSelettoreFunzione(ByVal Totale As TotalForGridFunction)
        If SelettoreFunzione IsNot Nothing Then
            GroupBoxTotal.Controls.Remove(SelettoreFunzione)
            SelettoreFunzione.Dispose()
        End If
        If Totale.UseGridFunction Then
            Dim Selettore As New FunctionForGrid_SelectorControl
            With Selettore
                .IsAConditionSelector = False
                .IObjectWithFunctionForGridKeyName = Totale
                .FunctionForGrid_Added = AddressOf SelettoreCambiato
                .FunctionForGrid_Removed = AddressOf SelettoreCambiato
                .FunctionForGrid_SelezioneChanged = AddressOf SelettoreCambiato
                .FunctionForGrid_RemoteNotificationStatusChanged = AddressOf FunctionForGrid_RemoteNotificationStatusChanged
            End With
            SelettoreFunzione = Selettore
            AggiungiSelettore()
            Selettore.Initialize_FunctionForGrid_SelectorControl(MessagingSystemForWinforms, ReportField.ReportGridVisual)
        ElseIf Totale.UseUserFunction Then
            Dim Selettore As New FunForAggrGridValues_Slc_Butts
            With Selettore
                .UseUserDefinedFunctions = True
                .IObjectWithFunctionForAggregationOfGridValuesKeyName = Totale
                .FunctionForAggregation_Added = AddressOf SelettoreCambiato
                .FunctionForAggregation_Removed = AddressOf SelettoreCambiato
                .FunctionForAggregation_RemoteNotificationStatusChanged = AddressOf SelettoreCambiato
                .FunctionForAggregation_SelezioneChanged = AddressOf SelettoreCambiato
            End With
            SelettoreFunzione = Selettore
            AggiungiSelettore()
            Selettore.Initialize_FunctionForAggregation_Selector_WithButtonsControl(MessagingSystemForWinforms)
        Else
            Dim Selettore As New FunForAggrGridValues_Slc
            With Selettore
                .UseUserDefinedFunctions = False
                .IObjectWithFunctionForAggregationOfGridValuesKeyName = Totale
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
        Dim Totale As TotalForGridFunction = TotaleCorrente()
        If Totale Is Nothing Then Exit Sub
        With Totale
            .TotalReportLabel_GridFunction = TextBoxTotalReportLabel.Text
            .UseGridFunction = RadioButtonGridFunction.Checked
            .UseUserFunction = RadioButtonUserDefined.Checked
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        Dim Totale As TotalForGridFunction = TotaleCorrente()
        If Totale Is Nothing Then Exit Sub
        Totale.UserName_TotalForGridFunction = TextBoxUserName.Text.Trim
        ListBoxTotals.Items(ListBoxTotals.SelectedIndex) = Totale.UserName_TotalForGridFunction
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

    ''' <summary>
    ''' Each radio button raises CheckedChanged when it is checked and when it is cleared; only the
    ''' one being checked acts.
    ''' </summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonGridFunction.CheckedChanged, RadioButtonPredefinied.CheckedChanged, RadioButtonUserDefined.CheckedChanged
        If InteractiveInterfaceInfo Is Nothing OrElse InteractiveInterfaceInfo.InteractiveControls_SR OrElse Not CType(sender, RadioButton).Checked Then Exit Sub
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        CreaSelettoreFunzione(TotaleCorrente())
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Private Sub SelettoreCambiato(ByVal sender As Object, ByVal e As EventArgs)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

    Private Sub FunctionForGrid_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StatusChangeAndRemoteNotification(PublicEnumerations.ReloadAction.LeaveAsIs, PublicEnumerations.StoreAction.StoreNothing, RemoteRealTimeEffectType)
    End Sub

    Private Sub ButtonAddTotal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAddTotal.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddTotal_Click_IC, Initialized)
    End Sub

    Public Sub ButtonAddTotal_Click_IC()
        Dim NewTotal As TotalForGridFunction = ReportField.AggiungiTotale()
        ListBoxTotals.Items.Add(NewTotal.UserName_TotalForGridFunction)
        ListBoxTotals.SelectedIndex = ListBoxTotals.Items.Count - 1
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

    Private Sub ButtonRemoveTotal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRemoveTotal.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemoveTotal_Click_IC, Initialized)
    End Sub

    Public Sub ButtonRemoveTotal_Click_IC()
        Dim Totale As TotalForGridFunction = TotaleCorrente()
        If Totale Is Nothing Then Exit Sub
        If MsgBox(Totale.UserName_TotalForGridFunction & " will be removed. Confirm?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        Totale.RemoveAllTreeNodes()
        ReportField.TotalForGridFunctions.Remove(Totale.KeyName_TotalForGridFunction)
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

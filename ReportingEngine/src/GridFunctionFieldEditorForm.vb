Imports AppBasics

''' <summary>
''' Editor of a grid-function field of a report grid: its names, the grid function that computes
''' its cells and the number format. The selector writes the function key into the field itself;
''' every change is reported through ReportField_RemoteNotificationStatusChanged, and closing
''' without OK undoes the changes.
''' </summary>
Public Class GridFunctionFieldEditorForm
    Inherits System.Windows.Forms.Form

    Public ReportField As ReportFieldGridFunction
    Public ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents TextBoxUserName As New TextBox
    Private WithEvents TextBoxHeaderName As New TextBox
    Private FunctionForGrid_SelectorControl1 As New FunctionForGrid_SelectorControl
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
        Text = "Grid function field"
        ClientSize = New Size(510, 340)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Name", 12, 15)
        TextBoxUserName.SetBounds(100, 12, 395, 20)
        AggiungiEtichetta(Me, "Header", 12, 41)
        TextBoxHeaderName.SetBounds(100, 38, 395, 20)
        Dim GroupBoxFunction As New GroupBox
        GroupBoxFunction.Text = "Grid function"
        GroupBoxFunction.SetBounds(12, 66, 490, 176)
        FunctionForGrid_SelectorControl1.Location = New Point(4, 18)
        GroupBoxFunction.Controls.Add(FunctionForGrid_SelectorControl1)
        AggiungiEtichetta(Me, "Decimal places", 12, 253)
        NumericUpDownDecimalPlaces.SetBounds(110, 250, 50, 20)
        NumericUpDownDecimalPlaces.Maximum = 15
        CheckBoxUseDigitSeparator.Text = "Thousands separator"
        CheckBoxUseDigitSeparator.SetBounds(180, 250, 200, 20)

        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(340, 282)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(423, 282)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        ButtonTotals.Text = "Totals..."
        ButtonTotals.Location = New Point(12, 282)
        Controls.AddRange(New Control() {TextBoxUserName, TextBoxHeaderName, GroupBoxFunction, NumericUpDownDecimalPlaces, CheckBoxUseDigitSeparator, ButtonTotals, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub GridFunctionFieldEditorForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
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
            With FunctionForGrid_SelectorControl1
                .IsAConditionSelector = False
                .IObjectWithFunctionForGridKeyName = ReportField
                .FunctionForGrid_Added = AddressOf SelettoreCambiato
                .FunctionForGrid_Removed = AddressOf SelettoreCambiato
                .FunctionForGrid_SelezioneChanged = AddressOf SelettoreCambiato
                .FunctionForGrid_RemoteNotificationStatusChanged = AddressOf FunctionForGrid_RemoteNotificationStatusChanged
                .Initialize_FunctionForGrid_SelectorControl(MessagingSystemForWinforms, ReportField.ReportGridVisual)
            End With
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
            NumericUpDownDecimalPlaces.Value = Math.Max(0, Math.Min(15, .DecimalPlaces))
            CheckBoxUseDigitSeparator.Checked = .UseDigitSeparator
        End With
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With ReportField
            .HeaderName = TextBoxHeaderName.Text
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
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxHeaderName.Validated, NumericUpDownDecimalPlaces.ValueChanged, CheckBoxUseDigitSeparator.CheckedChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUserName.Validated
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    ''' <summary>
    ''' The selector has already written the function key into the field.
    ''' </summary>
    Private Sub SelettoreCambiato(ByVal sender As Object, ByVal e As EventArgs)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
    End Sub

    Private Sub FunctionForGrid_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StatusChangeAndRemoteNotification(PublicEnumerations.ReloadAction.LeaveAsIs, PublicEnumerations.StoreAction.StoreNothing, RemoteRealTimeEffectType)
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

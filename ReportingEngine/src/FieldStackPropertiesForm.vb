Imports AppBasics

''' <summary>
''' Display properties of a field stack: its header, the number format of its values, whether the
''' labels of totals are shown and whether the stack is hidden on the grid. The measures in the
''' stack are chosen in ValueStackDefinerForm. Changes are stored at once and reported through
''' FieldStack_RemoteNotificationStatusChanged; closing without OK undoes them.
''' </summary>
Public Class FieldStackPropertiesForm
    Inherits System.Windows.Forms.Form

    Public FieldStack As FieldStack
    Public FieldStack_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private WithEvents TextBoxHeaderName As New TextBox
    Private WithEvents NumericUpDownDecimalPlaces As New NumericUpDown
    Private WithEvents CheckBoxUseDigitSeparator As New CheckBox
    Private WithEvents CheckBoxShowLabelsOfTotals As New CheckBox
    Private WithEvents CheckBoxInvisibleOnReportGrid As New CheckBox

    Private WithEvents ButtonOK As New Button
    Private WithEvents ButtonCancel As New Button
    Private StatusStrip1 As New StatusStrip
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel
    Private ToolStripProgressBar1 As New ToolStripProgressBar

    Public Sub New()
        Text = "Field stack properties"
        ClientSize = New Size(380, 230)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False

        AggiungiEtichetta(Me, "Header", 12, 15)
        TextBoxHeaderName.SetBounds(110, 12, 255, 20)
        AggiungiEtichetta(Me, "Decimal places", 12, 45)
        NumericUpDownDecimalPlaces.SetBounds(110, 42, 50, 20)
        NumericUpDownDecimalPlaces.Maximum = 15
        CheckBoxUseDigitSeparator.Text = "Thousands separator"
        CheckBoxUseDigitSeparator.SetBounds(175, 42, 190, 20)
        CheckBoxShowLabelsOfTotals.Text = "Show the labels of totals"
        CheckBoxShowLabelsOfTotals.SetBounds(12, 72, 350, 20)
        CheckBoxInvisibleOnReportGrid.Text = "Hidden on the grid"
        CheckBoxInvisibleOnReportGrid.SetBounds(12, 98, 350, 20)
        ButtonOK.Text = "OK"
        ButtonOK.Location = New Point(209, 170)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.Location = New Point(290, 170)
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.AddRange(New Control() {TextBoxHeaderName, NumericUpDownDecimalPlaces, CheckBoxUseDigitSeparator, CheckBoxShowLabelsOfTotals, CheckBoxInvisibleOnReportGrid, ButtonOK, ButtonCancel, StatusStrip1})
        CancelButton = ButtonCancel
    End Sub

    Private Sub FieldStackPropertiesForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, FieldStack, FieldStack_RemoteNotificationStatusChanged,
                                                                    AddressOf LoadClassToInterface,
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK,
                                                                    FieldStack.CreateRuntimeLinksForChilds_ReportField(PublicEnumerations.ChildRuntimeLinksCreationMode.FromExistingRuntimeLinksFromParent, Nothing))
            Text &= " [" & FieldStack.UserName & "]"
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With FieldStack
            TextBoxHeaderName.Text = .HeaderName
            NumericUpDownDecimalPlaces.Value = Math.Max(0, Math.Min(15, .DecimalPlaces))
            CheckBoxUseDigitSeparator.Checked = .UseDigitSeparator
            CheckBoxShowLabelsOfTotals.Checked = .ShowLabelsOfTotals
            CheckBoxInvisibleOnReportGrid.Checked = .InvisibleOnReportGrid
        End With
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With FieldStack
            .HeaderName = TextBoxHeaderName.Text
            .DecimalPlaces = CInt(NumericUpDownDecimalPlaces.Value)
            .UseDigitSeparator = CheckBoxUseDigitSeparator.Checked
            .SetupNumericalFormatString()
            .ShowLabelsOfTotals = CheckBoxShowLabelsOfTotals.Checked
            .InvisibleOnReportGrid = CheckBoxInvisibleOnReportGrid.Checked
        End With
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxHeaderName.Validated, NumericUpDownDecimalPlaces.ValueChanged, CheckBoxUseDigitSeparator.CheckedChanged,
                CheckBoxShowLabelsOfTotals.CheckedChanged, CheckBoxInvisibleOnReportGrid.CheckedChanged
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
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

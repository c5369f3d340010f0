' Lets the user edit a ReportPageSettings object in place, with live feedback to the caller. Load
' takes a backup and a deep clone, then copies the object's values into the controls. Checkbox,
' landscape and Apply changes write into the object, recalculate it, refresh the derived labels
' and invoke the notification delegate. Numeric edits are only stored and flagged, with no
' recalculation or notification until Apply or OK. On close, OK recalculates once more; any other
' close restores the clone's values into the same object after the user confirms.
Imports System.ComponentModel
Imports AppBasics
Imports System.Drawing.Printing

''' <summary>
''' Allows pagedevmode editing. A pagedevmode: a subset of devmode with only margins, size and source (not used).
''' </summary>
''' <remarks></remarks>
Public Class ReportPageSettingsEditorForm

    'out
    Public ReportPageSettings As ReportPageSettings

    ''' <summary>
    ''' Invoked directly after every recalculation, with the settings object as sender, so the
    ''' caller must assign it before the form is shown.
    ''' </summary>
    Public ReportPageSettings_RemoteNotificationStatusChanged As System.EventHandler 'devmode changed

    ''' <summary>
    ''' Deep copy taken during Load and used to undo changes on a non-OK close; it stays Nothing if
    ''' Load throws before the clone is made.
    ''' </summary>
    Private ReportPageSettings_Clone As ReportPageSettings

    Dim MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    ''' <summary>
    ''' Becomes True only after Load finishes without an exception, so events fired while the
    ''' designer or Load set control values are ignored.
    ''' </summary>
    Dim Initialized As Boolean
    ''' <summary>
    ''' Reentrancy guard: True while code writes into controls or the object, so the change events
    ''' those writes raise do not copy half-updated control values back.
    ''' </summary>
    Dim InteractiveControls_SR As Boolean

    ''' <summary>
    ''' The order matters: StatusChanged is reset and the backup and clone are taken before the
    ''' controls are filled. On an error the text is stored and Initialized stays False, which
    ''' leaves every handler inert.
    ''' </summary>
    Private Sub MeasureDefinerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New AppBasics.MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With Me.ReportPageSettings
                .StatusChanged = False
                .Backup_ReportPageSettings()
            End With
            ReportPageSettings_Clone = CloneObjectInMemory(ReportPageSettings)
            ReLoadClassToInterface() 'Load data from structure to screen
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ReLoadClassToInterface()
        'Devmode box
        InteractiveControls_SR = True
        ' Handing over the callback routes font and colour changes for page numbers to
        ' SaveAllStuff_InteractionRealTime, which recalculates and notifies.
        With Me.FontColorChooserControlPageNumbers
            .DrawStyle = ReportPageSettings.DrawStylePageNumbers
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_FontColorChooser(Me.MessagingSystemForWinforms)
        End With
        With ReportPageSettings
            ' Setting both radio buttons raises CheckedChanged on each, which the guard above
            ' suppresses.
            Me.RadioButtonLandscape.Checked = .IsLandscape
            Me.RadioButtonPortrait.Checked = Not .IsLandscape
            Me.MyNumeric_UpDownPageWidthPage.Value = .PageW_Physical
            Me.MyNumeric_UpDownPageHeightPage.Value = .PageH_Physical
            Me.MyNumeric_UpDownMarginTop.Value = .MarginTop
            Me.MyNumeric_UpDownMarginLeft.Value = .MarginLeft
            Me.MyNumeric_UpDownMarginBottom.Value = .MarginBottom
            Me.MyNumeric_UpDownMarginRight.Value = .MarginRight
            Me.CheckBoxShowPageNumbers.Checked = .ShowPageNumbers
            Me.CheckBoxRowVerticalNumbers.Checked = .ShowVerticalPageNumbers
            Me.CheckBoxHorizontalNumbers.Checked = .ShowHorizontalPageNumbers
            Me.ValueControlPageNumberXPercentage.ValoreCorrente = .PercentageX
            Me.ValueControlPageNumberYPercentage.ValoreCorrente = .PercentageY
        End With
        ' The labels show the computed PageWidth and PageHeight, not the physical inputs loaded
        ' into the numeric controls.
        Display_InternalProcessing_NoEventRaising()
        InteractiveControls_SR = False
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With ReportPageSettings
            Me.PanelPortrait.Visible = Not .IsLandscape
            Me.PanelLandscape.Visible = .IsLandscape
            Me.LabelWidthPage.Text = .PageWidth.ToString
            Me.LabelHeightPage.Text = .PageHeight.ToString
            Me.GroupBoxNumbers.Enabled = .ShowPageNumbers
        End With
    End Sub

    ''' <summary>
    ''' Immediate-effect handler. It rereads only the four flags, but Apply still recalculates with
    ''' the margin and size values that NonInteractiveControls has already stored.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowPageNumbers.CheckedChanged, CheckBoxHorizontalNumbers.CheckedChanged, CheckBoxRowVerticalNumbers.CheckedChanged, RadioButtonLandscape.CheckedChanged, ButtonApply.Click
        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True
        With Me.ReportPageSettings
            .IsLandscape = RadioButtonLandscape.Checked
            .ShowPageNumbers = CheckBoxShowPageNumbers.Checked
            .ShowVerticalPageNumbers = CheckBoxRowVerticalNumbers.Checked
            .ShowHorizontalPageNumbers = CheckBoxHorizontalNumbers.Checked
        End With
        ' The guard is still True here, so control changes made during recalculation or
        ' notification do not re-enter.
        SaveAllStuff_InteractionRealTime()
        InteractiveControls_SR = False
    End Sub

    Private Sub SaveAllStuff_InteractionRealTime()
        With Me.ReportPageSettings
            ' RicalcolaMisure recomputes the derived measures from the stored fields, so it must
            ' run before the labels are refreshed.
            .RicalcolaMisure()
        End With
        Display_InternalProcessing_NoEventRaising()
        ReportPageSettings_RemoteNotificationStatusChanged.Invoke(Me.ReportPageSettings, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Deferred handler: values go straight into the object and are flagged as changed, but there
    ''' is no recalculation or notification until Apply, OK or another immediate change. The
    ''' portrait button is here, yet toggling it also changes the landscape button, which fires the
    ''' immediate handler.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyNumeric_UpDownPageWidthPage.ValoreChanged_TextChanged, MyNumeric_UpDownPageHeightPage.ValoreChanged_TextChanged, MyNumeric_UpDownMarginTop.ValoreChanged_TextChanged, MyNumeric_UpDownMarginLeft.ValoreChanged_TextChanged, MyNumeric_UpDownMarginBottom.ValoreChanged_TextChanged, MyNumeric_UpDownMarginRight.ValoreChanged_TextChanged, ValueControlPageNumberYPercentage.ValoreModificato, ValueControlPageNumberXPercentage.ValoreModificato, RadioButtonPortrait.CheckedChanged
        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True
        With Me.ReportPageSettings
            .PageW_Physical = Me.MyNumeric_UpDownPageWidthPage.Value
            .PageH_Physical = Me.MyNumeric_UpDownPageHeightPage.Value
            .MarginTop = Me.MyNumeric_UpDownMarginTop.Value
            .MarginLeft = Me.MyNumeric_UpDownMarginLeft.Value
            .MarginBottom = Me.MyNumeric_UpDownMarginBottom.Value
            .MarginRight = Me.MyNumeric_UpDownMarginRight.Value
            .PercentageX = Me.ValueControlPageNumberXPercentage.ValoreCorrente
            .PercentageY = Me.ValueControlPageNumberYPercentage.ValoreCorrente
            ' StatusChanged is set only on this path; the immediate handler and the preset and
            ' hard-margin buttons leave it unchanged.
            .StatusChanged = True
        End With
        InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' Used after code has changed the object directly. The controls are refilled under the guard,
    ''' so their change events do not write back or set StatusChanged.
    ''' </summary>
    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()
        ReLoadClassToInterface()
        Display_InternalProcessing_NoEventRaising()
        ReportPageSettings_RemoteNotificationStatusChanged.Invoke(Me.ReportPageSettings, EventArgs.Empty)
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing happens when StatusChanged is False. OK triggers a final recalculation and
    ''' notification. Otherwise the form reverts, and the close is cancelled when no clone exists or
    ''' when the user declines the prompt.
    ''' </summary>
    Private Sub MeasureDefinerForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        'exit with renounce to changes
        With Me.ReportPageSettings
            If Not .StatusChanged Then Exit Sub
            If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
                SaveAllStuff_InteractionRealTime()
            Else
                If Me.ReportPageSettings_Clone Is Nothing Then
                    e.Cancel = True
                    MsgBox("Original object save failed. Changes cannot be undone", MsgBoxStyle.Information)
                    Exit Sub
                End If
                ' The clone's Restore runs with the messaging system and the report document
                ' before the user is asked to confirm.
                ReportPageSettings_Clone.Restore_ReportPageSettings(MessagingSystemForWinforms, .ReportDocument)
                If MsgBox("Current changes will be lost", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then
                    e.Cancel = True
                    Exit Sub
                End If
                ' Members are copied into the existing instance rather than replacing the
                ' reference, so every holder of ReportPageSettings sees the original values again.
                CopyObjectMembers(Me.ReportPageSettings, Me.ReportPageSettings_Clone)
                ReportPageSettings_RemoteNotificationStatusChanged.Invoke(Me.ReportPageSettings, EventArgs.Empty)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs through the messaging wrapper so that exceptions are reported in the status strip.
    ''' </summary>
    Private Sub ButtonSetFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetA4.Click, ButtonSetTabloid.Click, ButtonSetA3.Click
        If Me.MessagingSystemForWinforms Is Nothing Then Exit Sub
        Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSetFormat_Click_IC, sender, e, Me.Initialized)
    End Sub

    ''' <summary>
    ''' Sizes are in hundredths of an inch: A4 at 210 mm is 8.27 in, stored as 827, and 297 mm is
    ''' 11.69 in, stored as 1169; Tabloid 11 x 17 in becomes 1100 x 1700.
    ''' </summary>
    Private Sub ButtonSetFormat_Click_IC(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'A4 210 x 297 mm    8   x 11.7 inches 'A3 297 x 420 mm    11.7   x 16.5 inches 'Tabloid 11 x 17
        With Me.ReportPageSettings
            If sender Is Me.ButtonSetA4 Then
                .PageW_Physical = 827
                .PageH_Physical = 1169
            ElseIf sender Is Me.ButtonSetA3 Then
                .PageW_Physical = 1169
                .PageH_Physical = 1654
            ElseIf sender Is Me.ButtonSetTabloid Then
                .PageW_Physical = 1100
                .PageH_Physical = 1700
            End If
        End With
        ' The preset bypasses RicalcolaMisure, so the labels show the derived size as it was last
        ' computed.
        ReLoadClassToInterface_RemoteNotificationStatusChanged()
    End Sub

    ''' <summary>
    ''' Callback from the font and colour chooser; both arguments are ignored and any style change
    ''' triggers a full recalculation and notification.
    ''' </summary>
    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        SaveAllStuff_InteractionRealTime()
    End Sub

    Private Sub ButtonEqualToHardMargins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEqualToHardMargins.Click
        If Me.MessagingSystemForWinforms Is Nothing Then Exit Sub
        Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonEqualToHardMargins_Click_IC, Me.Initialized)
    End Sub

    Private Sub ButtonEqualToHardMargins_Click_IC()
        Dim X As Int32
        Dim Y As Int32
        With ReportPageSettings
            ' HardMarginX and HardMarginY are floating-point values in hundredths of an inch.
            ' Ceiling rounds up, so 16.3 becomes 17 and the margins are never smaller than the
            ' printer's unprintable edge.
            Y = Math.Ceiling(.ReportDocument.ReportDesignerForm.PrintDocument1.PrinterSettings.DefaultPageSettings.HardMarginY)
            X = Math.Ceiling(.ReportDocument.ReportDesignerForm.PrintDocument1.PrinterSettings.DefaultPageSettings.HardMarginX)
        End With
        If MsgBox("Margins will be set equal to the printer physical margins (X = " & X & ", Y = " & Y & "). Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        With ReportPageSettings
            ' Top and bottom take the vertical hard margin; left and right take the horizontal
            ' one.
            .MarginTop = Y
            .MarginLeft = X
            .MarginBottom = Y
            .MarginRight = X
        End With
        ReLoadClassToInterface_RemoteNotificationStatusChanged()
    End Sub

    ''' <summary>
    ''' Reuses a live background documents window if one exists; otherwise it creates one owned by
    ''' the designer form, so it stays above that form and minimizes with it.
    ''' </summary>
    Private Sub ButtonBackgroundMasterPages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackgroundMasterPages.Click
        If Me.ReportPageSettings.ReportDocument.ReportDesignerForm Is Nothing Then Exit Sub
        If Me.ReportPageSettings.ReportDocument.ReportDesignerForm.IsDisposed Then Exit Sub
        With Me.ReportPageSettings.ReportDocument.ReportDesignerForm
            If .BackgroundDocumentsForm IsNot Nothing Then
                If Not .BackgroundDocumentsForm.IsDisposed Then
                    With .BackgroundDocumentsForm
                        .Activate()
                    End With
                    ' DoEvents lets the activated window repaint before the handler returns.
                    Application.DoEvents()
                    Exit Sub
                End If
            End If
            .BackgroundDocumentsForm = New BackgroundDocumentsForm
            With .BackgroundDocumentsForm
                .ReportDocument = Me.ReportPageSettings.ReportDocument
                .Owner = Me.ReportPageSettings.ReportDocument.ReportDesignerForm
                .Show()
            End With
            Application.DoEvents()
        End With
    End Sub


End Class

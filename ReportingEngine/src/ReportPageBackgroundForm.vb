' Edits the page background options of a ReportPageSettings object supplied by the caller,
' applying each change to it immediately. On load it backs up the settings, keeps a clone in
' memory, then fills the controls from the object. Checkbox and color-editor changes are written
' back, recalculated, and announced through the caller's notification delegate. The
' InteractiveControls_SR flag stops handlers from reacting to control changes the form makes
' itself. On closing, OK re-applies and notifies, while any other close restores the clone after
' the user confirms.
Imports System.ComponentModel
Imports AppBasics
Imports AppBasics.Delegates_AppBasics
Imports AppBasics.EnumerationsAndExtensions
Imports AppBasics.PublicEnumerations
Imports AppBasics.Procedures_Reflection
Imports AppBasics.PropertyConstants
Imports AppBasics.Procedures_Application


Public Class ReportPageBackgroundForm
    ''' <summary>
    ''' Edited in place, not copied; the caller must assign it before the form loads.
    ''' </summary>
    Public ReportPageSettings As ReportPageSettings
    ''' <summary>
    ''' Invoked after every applied change so the owner can react; it must be assigned, because the
    ''' save path invokes it directly.
    ''' </summary>
    Public ReportPageSettings_RemoteNotificationStatusChanged As EventHandler
    ''' <summary>
    ''' Snapshot taken at load and used to undo changes on a non-OK close; it stays Nothing if
    ''' loading failed before the clone was made.
    ''' </summary>
    Private ReportPageSettings_Clone As ReportPageSettings
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean
    ''' <summary>
    ''' Re-entrancy guard: while True, checkbox handlers exit, so the form filling its own controls
    ''' does not write back or notify.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    ''' <summary>
    ''' StatusChanged is reset before the backup and clone so the snapshot holds an unchanged state.
    ''' Initialized is set last, so events raised during loading are ignored; after an exception it
    ''' stays False and the handlers do nothing.
    ''' </summary>
    Private Sub MeasureDefinerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Nothing)

        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Me.ReportPageSettings.StatusChanged = False
            Me.ReportPageSettings.Backup_ReportPageSettings()
            ReportPageSettings_Clone = CType(CloneObjectInMemory(Me.ReportPageSettings), ReportPageSettings)
            Me.ReLoadClassToInterface()
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ReLoadClassToInterface()

        ' Set before the assignments below so the CheckedChanged events they raise are skipped.
        Me.InteractiveControls_SR = True

        With Me.DrawStyleColorEditorControlPageBackColor
            .DrawStyle = ReportPageSettings.DrawStyleBackGround
            ' Routes the color editor's edits into the same recalculate-and-notify path as the
            ' checkboxes.
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged

            .Initialize_DrawStyleColorEditorControl(MessagingSystemForWinforms)
        End With

        With Me.ReportPageSettings
            Me.CheckBoxUseBackColor.Checked = .DrawStyleBackGround.ShowBackColor

            Me.CheckBoxUsePageBackColor_Screen.Checked = .UseBackGround_Screen
            Me.CheckBoxUsePageBackColor_Print.Checked = .UseBackGround_Print
            Me.CheckBoxUsePageBackColor_Web.Checked = .UseBackGround_Web
        End With

        Me.Display_InternalProcessing_NoEventRaising()

        Me.InteractiveControls_SR = False
    End Sub
    Private Sub Display_InternalProcessing_NoEventRaising()

        With Me.ReportPageSettings
        End With

    End Sub

    ''' <summary>
    ''' Shared by all four checkboxes and reads every box each time, so any one change rewrites all
    ''' four settings.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
CheckBoxUsePageBackColor_Screen.CheckedChanged, CheckBoxUsePageBackColor_Print.CheckedChanged, CheckBoxUsePageBackColor_Web.CheckedChanged, _
CheckBoxUseBackColor.CheckedChanged

        If Not Me.Initialized Then Exit Sub
        If Me.InteractiveControls_SR Then Exit Sub

        Me.InteractiveControls_SR = True

        With Me.ReportPageSettings

            .DrawStyleBackGround.ShowBackColor = Me.CheckBoxUseBackColor.Checked

            .UseBackGround_Screen = Me.CheckBoxUsePageBackColor_Screen.Checked
            .UseBackGround_Print = Me.CheckBoxUsePageBackColor_Print.Checked
            .UseBackGround_Web = Me.CheckBoxUsePageBackColor_Web.Checked
        End With

        Me.SaveAllStuff_InteractionRealTime()

        Me.InteractiveControls_SR = False
    End Sub
    ''' <summary>
    ''' Shared save path for checkbox edits, color-editor callbacks and an OK close: recalculate,
    ''' refresh, then notify the owner.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()
        With Me.ReportPageSettings
            .RicalcolaMisure()
        End With
        Me.Display_InternalProcessing_NoEventRaising()

        Me.ReportPageSettings_RemoteNotificationStatusChanged.Invoke(Me.ReportPageSettings, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Not bound by a Handles clause here; it only marks the settings as changed.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not Me.Initialized Then Exit Sub
        If Me.InteractiveControls_SR Then Exit Sub

        Me.InteractiveControls_SR = True

        With Me.ReportPageSettings
            .StatusChanged = True
        End With

        Me.InteractiveControls_SR = False
    End Sub

    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()
        Me.ReLoadClassToInterface()

        Me.Display_InternalProcessing_NoEventRaising()

        Me.ReportPageSettings_RemoteNotificationStatusChanged.Invoke(Me.ReportPageSettings, EventArgs.Empty)
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Acts only when StatusChanged is True; otherwise the form closes with no save and no restore.
    ''' </summary>
    Private Sub MeasureDefinerForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        If Me.ReportPageSettings.StatusChanged Then
            If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Me.SaveAllStuff_InteractionRealTime()
            Else
                ' Without a snapshot, changes cannot be undone, so closing is blocked.
                If ReportPageSettings_Clone Is Nothing Then
                    e.Cancel = True
                    MsgBox("Original object save failed. Changes cannot be undone", MsgBoxStyle.Information)
                    Exit Sub
                End If

                ' Runs before the confirmation, so it has already happened even if the user then
                ' keeps the form open.
                ReportPageSettings_Clone.Restore_ReportPageSettings(MessagingSystemForWinforms, Me.ReportPageSettings.ReportDocument)

                If MsgBox("Current changes will be lost", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
                    e.Cancel = True
                    Exit Sub
                End If

                CopyObjectMembers(Me.ReportPageSettings, ReportPageSettings_Clone)
                ' Notifies the owner so it reflects the values after the copy.
                Me.ReportPageSettings_RemoteNotificationStatusChanged.Invoke(Me.ReportPageSettings, EventArgs.Empty)
            End If
        End If
    End Sub
    Private Sub ButtonSetFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MessagingSystemForWinforms Is Nothing Then Exit Sub

        ' Runs the handler inside the messaging wrapper, so exceptions are reported through the
        ' status bar rather than thrown.
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSetFormat_Click_IC, sender, e, Me.Initialized)
    End Sub
    Private Sub ButtonSetFormat_Click_IC(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With Me.ReportPageSettings
        End With
        Me.ReLoadClassToInterface_RemoteNotificationStatusChanged()
    End Sub
    ''' <summary>
    ''' Callback from the color editor; the change type is ignored and every change takes the full
    ''' save path.
    ''' </summary>
    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        Me.SaveAllStuff_InteractionRealTime()
    End Sub
End Class

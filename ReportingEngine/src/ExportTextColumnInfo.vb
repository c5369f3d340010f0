''' <summary>
''' Binds two numeric up-down controls to the export width and spacing of a DBField. When the user
''' edits either one, the values are written back to the field, the field is flagged as changed, and
''' the DBField_RemoteNotificationStatusChanged callback is raised. DBField and that callback must
''' be assigned before Initialize_ExportColumnInfo runs. Until then, the Initialized flag makes the
''' change handlers return early. The InteractiveControls_SR flag stops a value the code sets itself
''' from being saved back as a user edit.
''' </summary>
Public Class ExportTextColumnInfo

    Public DBField As DBField
    Public DBField_RemoteNotificationStatusChanged As System.EventHandler
    Public DBObject As DBObject

    ''' <summary>
    ''' Reentrancy guard. While it is True, the change handlers return at once, so values the code
    ''' loads into the controls are not treated as edits.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    Private MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms

    Friend InteractiveInterfaceInfo As AppBasics.InteractiveInterfaceInfo

    Private Initialized As Boolean
    Public Sub Initialize_ExportColumnInfo(ByVal MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        TextBoxFieldName.Text = Me.DBField.NameInObjectFieldList_DBField

        ' Initialized is still False here, so loading the field's values cannot trigger a save.
        ReLoadClassToInterface()

        Initialized = True
    End Sub

    Private Sub ReLoadClassToInterface()
        ' Setting Value below raises ValoreChanged_TextChanged. The flag makes InteractiveControls
        ' ignore those events.
        InteractiveControls_SR = True
        With Me.DBField
            MyNumeric_UpDownSize.Value = .CharExportSize
            MyNumeric_UpDownSpaces.Value = .TextExportSpacing
        End With

        Display_InternalProcessing_NoEventRaising()
        InteractiveControls_SR = False
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()

    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            MyNumeric_UpDownSize.ValoreChanged_TextChanged, _
            MyNumeric_UpDownSpaces.ValoreChanged_TextChanged
        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True

        SaveAllStuff_InteractionRealTime()

        InteractiveControls_SR = False
    End Sub
    Private Sub SaveAllStuff_InteractionRealTime()
        With Me.DBField
            .CharExportSize = CType(MyNumeric_UpDownSize.Value, Integer)
            .TextExportSpacing = CType(MyNumeric_UpDownSpaces.Value, Integer)
            .StatusChanged = True
        End With
        Display_InternalProcessing_NoEventRaising()

        ' Runs after the field is updated, so the listener sees the new size and spacing.
        DBField_RemoteNotificationStatusChanged.Invoke(Me.DBField, EventArgs.Empty)
    End Sub
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True

        With Me.DBField
            .StatusChanged = True
        End With
        Display_InternalProcessing_NoEventRaising()
        Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()

        ReLoadClassToInterface()
        Display_InternalProcessing_NoEventRaising()
        ' Passes the reloaded state on to the callback, just as a user edit would.
        DBField_RemoteNotificationStatusChanged.Invoke(Me.DBField, EventArgs.Empty)
    End Sub

    Private Sub TargetFieldSelectorControl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            GroupBoxColumn.MouseLeave, GroupBoxSize.MouseLeave, GroupBoxSpaces.MouseLeave
        ButtonFocusAttractorAndOrdinal.Focus()
    End Sub

End Class

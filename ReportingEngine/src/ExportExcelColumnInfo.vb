' Ties one DBField's export character size to a numeric up-down control. Initialization copies the
' field's name and size into the controls. Each edit to the up-down writes the size back, marks
' the field changed and invokes the notification delegate with the field as sender. A reentrancy
' flag stops programmatic control updates from being saved back as edits. DBField must be set
' before Initialize_ExportColumnInfo runs, and edits are ignored until it has run.
Imports GDI = GDIRoutines
Public Class ExportExcelColumnInfo

    Public DBField As DBField
    ''' <summary>
    ''' Invoked after each saved edit with DBField as sender. It is called without a Nothing check,
    ''' so it must be assigned first.
    ''' </summary>
    Public DBField_RemoteNotificationStatusChanged As System.EventHandler

    Public DBObject As DBObject

    ''' <summary>
    ''' True while the code itself writes to the controls, so the change events that this writing
    ''' raises are skipped.
    ''' </summary>
    Dim InteractiveControls_SR As Boolean
    Dim MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As AppBasics.InteractiveInterfaceInfo
    Dim Initialized As Boolean

    Public Sub Initialize_ExportColumnInfo(ByVal MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms)

        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.TextBoxFieldName.Text = DBField.NameInObjectFieldList_DBField
        ReLoadClassToInterface()
        ' Set last, so loading the size into the up-down is never treated as a user edit.
        Initialized = True
    End Sub

    Private Sub ReLoadClassToInterface()
        InteractiveControls_SR = True
        ' The size is converted to Decimal for the up-down and read back with CInt when saved.
        Me.MyNumeric_UpDownSize.Value = CDec(Me.DBField.CharExportSize)

        Call Display_InternalProcessing_NoEventRaising()

        InteractiveControls_SR = False
    End Sub


    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub


    Private Sub InteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyNumeric_UpDownSize.ValoreChanged_TextChanged

        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub

        InteractiveControls_SR = True
        Call SaveAllStuff_InteractionRealTime()
        InteractiveControls_SR = False

    End Sub

    Private Sub SaveAllStuff_InteractionRealTime()

        With DBField
            .CharExportSize = CInt(Me.MyNumeric_UpDownSize.Value)
            .StatusChanged = True
        End With
        Call Display_InternalProcessing_NoEventRaising()

        DBField_RemoteNotificationStatusChanged.Invoke(Me.DBField, System.EventArgs.Empty)

    End Sub

#Region "exagerations"
    Private Sub NonInteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub

        InteractiveControls_SR = True

        With DBField
            .StatusChanged = True
        End With
        Call Display_InternalProcessing_NoEventRaising()

        InteractiveControls_SR = False

    End Sub
#End Region

    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()


        Call ReLoadClassToInterface()
        Call Display_InternalProcessing_NoEventRaising()

        DBField_RemoteNotificationStatusChanged.Invoke(Me.DBField, System.EventArgs.Empty)

    End Sub

    Private Sub TargetFieldSelectorControl_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBoxColumn.MouseLeave, GroupBoxSize.MouseLeave
        ' Leaving either group box moves focus to the button.
        ButtonFocusAttractorAndOrdinal.Focus()

    End Sub

End Class

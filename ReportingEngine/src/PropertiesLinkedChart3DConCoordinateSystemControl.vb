''' <summary>
''' A WinForms panel that shows six numeric layout settings of a linked 3D chart in up-down controls
''' and writes them back whenever the user edits one. Each edit stores the values as integers, marks
''' the coordinate system as changed and invokes the notification handler with that coordinate
''' system. The settings object, the coordinate system and the handler must be assigned before the
''' initialize method is called. A nested coordinate system control gets the same coordinate system
''' and handler. Two flags keep values set from code from being treated as user edits.
''' </summary>
Public Class PropertiesLinkedChart3DConCoordinateSystemControl
    Public ImpostazioniLinkedChart3DConCoordinateSystem As ImpostazioniLinkedChart3DConCoordinateSystem
    Public CoordinateSystem3D As CoordinateSystem3D
    Public CoordinateSystem3D_RemoteNotificationStatusChanged As EventHandler

    Private MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    Private Initialized As Boolean

    ''' <summary>
    ''' StatusChanged is cleared first so loading does not count as a change. Initialized is set
    ''' only at the end, so ValueChanged events raised while the controls are filled are ignored.
    ''' </summary>
    Public Sub InitializePropertiesLinkedChart3DConCoordinateSystemControl(MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms)
        Me.CoordinateSystem3D.StatusChanged = False
        With Me.CoordinateSystemPropertiesControl1
            .CoordinateSystem3D = Me.CoordinateSystem3D
            .CoordinateSystem3D_RemoteNotificationStatusChanged = Me.CoordinateSystem3D_RemoteNotificationStatusChanged
            .InitializeCoordinateSystemPropertiesControl(MessagingSystemForWinforms)
        End With

        ReLoadClassToInterface()
        Initialized = True
    End Sub

    ''' <summary>
    ''' While true, the shared ValueChanged handler returns at once, so values set from code never
    ''' write back into the settings.
    ''' </summary>
    Private InteractiveControls_SR As Boolean
    ''' <summary>
    ''' Assigning Value can raise ValueChanged, which the raised guard suppresses.
    ''' </summary>
    Private Sub ReLoadClassToInterface()
        InteractiveControls_SR = True
        With Me.ImpostazioniLinkedChart3DConCoordinateSystem
            Me.MyNumeric_UpDownMaxAbsoluteHeight.Value = .MaxAbsoluteHeight
            Me.MyNumeric_UpDownMarginAlongColumns.Value = .MargineEsternoDimensioneColonnaXZ
            Me.MyNumeric_UpDownMarginAlongRows.Value = .MargineEsternoDimensioneRigaYZ

            Me.MyNumeric_UpDownDistanceAlongColumns.Value = .DistanzaPoliedriDimensioneColonnaXZ
            Me.MyNumeric_UpDownBoxDistanceAlongRows.Value = .DistanzaPoliedriDimensioneRigaYZ

            Me.MyNumeric_UpDownCoordinateSystemRelativeHeight.Value = .AltezzaRiferimentoCartesianoRispettoMaxAbsoluteHeight

        End With


        Display_InternalProcessing_NoEventRaising()
        InteractiveControls_SR = False
    End Sub


    ''' <summary>
    ''' This is called after every load and every save, so display logic placed here runs on both
    ''' paths.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()

    End Sub

    ''' <summary>
    ''' The sender stays disabled during the save so it cannot be changed again mid-update. DoEvents
    ''' lets pending UI messages run while the guard is still raised.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyNumeric_UpDownCoordinateSystemRelativeHeight.ValueChanged, MyNumeric_UpDownMaxAbsoluteHeight.ValueChanged, MyNumeric_UpDownDistanceAlongColumns.ValueChanged, MyNumeric_UpDownBoxDistanceAlongRows.ValueChanged, MyNumeric_UpDownMarginAlongRows.ValueChanged, MyNumeric_UpDownMarginAlongColumns.ValueChanged
        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True

        If TypeOf sender Is AppBasics.MyNumeric_UpDown Then CType(sender, AppBasics.MyNumeric_UpDown).Enabled = False
        SaveAllStuff_InteractionRealTime()
        If TypeOf sender Is AppBasics.MyNumeric_UpDown Then CType(sender, AppBasics.MyNumeric_UpDown).Enabled = True
        Application.DoEvents()

        InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' CInt rounds each decimal to the nearest integer, with ties going to the even one, so 2.5
    ''' becomes 2. Any single edit saves all six values. The handler field must not be Nothing, or
    ''' Invoke throws.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()
        With Me.ImpostazioniLinkedChart3DConCoordinateSystem
            .MaxAbsoluteHeight = CInt(Me.MyNumeric_UpDownMaxAbsoluteHeight.Value)
            .MargineEsternoDimensioneColonnaXZ = CInt(Me.MyNumeric_UpDownMarginAlongColumns.Value)
            .MargineEsternoDimensioneRigaYZ = CInt(Me.MyNumeric_UpDownMarginAlongRows.Value)

            .DistanzaPoliedriDimensioneColonnaXZ = CInt(Me.MyNumeric_UpDownDistanceAlongColumns.Value)
            .DistanzaPoliedriDimensioneRigaYZ = CInt(Me.MyNumeric_UpDownBoxDistanceAlongRows.Value)

            .AltezzaRiferimentoCartesianoRispettoMaxAbsoluteHeight = CInt(Me.MyNumeric_UpDownCoordinateSystemRelativeHeight.Value)

        End With
        Me.CoordinateSystem3D.StatusChanged = True
        Display_InternalProcessing_NoEventRaising()
        'best immediatly update tutti
        Me.CoordinateSystem3D_RemoteNotificationStatusChanged.Invoke(Me.CoordinateSystem3D, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Reloading happens under the guard, so it writes nothing back, and the change is then passed
    ''' on to the handler.
    ''' </summary>
    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()
        ReLoadClassToInterface()

        Display_InternalProcessing_NoEventRaising()
        Me.CoordinateSystem3D_RemoteNotificationStatusChanged.Invoke(Me.CoordinateSystem3D, EventArgs.Empty)
    End Sub
End Class

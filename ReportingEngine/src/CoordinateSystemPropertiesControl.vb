' Binds a 3D coordinate system's XY, XZ and YZ plane settings to the controls in both directions:
' color/alpha/visibility goes to three color controls, and thickness goes to three numeric
' up-downs. CoordinateSystem3D must be assigned before InitializeCoordinateSystemPropertiesControl
' runs. That method wires the color controls, loads the model into the controls and only then sets
' Initialized. After that, any edit copies all six values back to the model, flags it as changed
' and invokes CoordinateSystem3D_RemoteNotificationStatusChanged. The InteractiveControls_SR flag
' keeps control events raised during these transfers from re-entering the save path.
Imports AppBasics.publicenumerations
Public Class CoordinateSystemPropertiesControl
    Public CoordinateSystem3D As CoordinateSystem3D
    ''' <summary>
    ''' Called directly with Invoke, so it must be assigned before the first edit or remote reload,
    ''' or a NullReferenceException follows.
    ''' </summary>
    Public CoordinateSystem3D_RemoteNotificationStatusChanged As System.EventHandler

    Private MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms
    Private Initialized As Boolean
    ''' <summary>
    ''' True while values are moving between the model and the controls, so control events raised by
    ''' that movement are ignored.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    Public Sub InitializeCoordinateSystemPropertiesControl(ByVal MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        ' Clears the changed flag so that loading is not counted as a user edit.
        Me.CoordinateSystem3D.StatusChanged = False
        ''–------ CoordinateSystem principale
        With Me.ColorControlConTrackBarPlaneXY
            .ImpostazioniColoreAlphaVisibile = Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D.ImpostazioniColoreAlphaVisibilePianoXY
            .InitializeColorControlConTrackBar(MessagingSystemForWinforms)
        End With
        With Me.ColorControlConTrackBarPlaneXZ
            .ImpostazioniColoreAlphaVisibile = Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D.ImpostazioniColoreAlphaVisibilePianoXZ
            .InitializeColorControlConTrackBar(MessagingSystemForWinforms)
        End With
        With Me.ColorControlConTrackBarPlaneYZ
            .ImpostazioniColoreAlphaVisibile = Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D.ImpostazioniColoreAlphaVisibilePianoYZ
            .InitializeColorControlConTrackBar(MessagingSystemForWinforms)
        End With

        ' Initialized is still False here, so events fired while the controls receive their values
        ' do nothing.
        ReLoadClassToInterface()
        Me.Initialized = True
    End Sub

    Private Sub ReLoadClassToInterface()
        ' Stops the assignments below from triggering SaveAllStuff_InteractionRealTime, which
        ' would write half-loaded values back into the model.
        Me.InteractiveControls_SR = True
        ''–------ CoordinateSystem principale
        With Me.CoordinateSystem3D.ImpostazioniCoordinateSystem3D
            Me.ColorControlConTrackBarPlaneXY.ImpostazioniColoreAlphaVisibile = .ImpostazioniColoreAlphaVisibilePianoXY
            Me.ColorControlConTrackBarPlaneXZ.ImpostazioniColoreAlphaVisibile = .ImpostazioniColoreAlphaVisibilePianoXZ
            Me.ColorControlConTrackBarPlaneYZ.ImpostazioniColoreAlphaVisibile = .ImpostazioniColoreAlphaVisibilePianoYZ
            Me.MyNumeric_UpDownThicknessXY.Value = .SpessorePianoXY
            Me.MyNumeric_UpDownThicknessXZ.Value = .SpessorePianoXZ
            Me.MyNumeric_UpDownThicknessYZ.Value = .SpessorePianoYZ
        End With
        Display_InternalProcessing_NoEventRaising()
        Me.InteractiveControls_SR = False
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles _
         ColorControlConTrackBarPlaneXY.AttributiChanged, ColorControlConTrackBarPlaneYZ.AttributiChanged, ColorControlConTrackBarPlaneXZ.AttributiChanged,
         MyNumeric_UpDownThicknessXY.ValoreChanged_TextChanged, MyNumeric_UpDownThicknessXZ.ValoreChanged_TextChanged, MyNumeric_UpDownThicknessYZ.ValoreChanged_TextChanged
        ' Events that arrive before initialization finishes are ignored.
        If Not Me.Initialized Then Exit Sub
        If Me.InteractiveControls_SR Then Exit Sub
        Me.InteractiveControls_SR = True
        Me.SaveAllStuff_InteractionRealTime()
        Me.InteractiveControls_SR = False
    End Sub
    ''' <summary>
    ''' Copies every setting, not just the one whose control changed. CInt rounds thicknesses half
    ''' to even, so 2.5 becomes 2 and 3.5 becomes 4. The listener then receives the model itself as
    ''' sender.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()
        With Me.CoordinateSystem3D
            With .ImpostazioniCoordinateSystem3D
                .ImpostazioniColoreAlphaVisibilePianoXY = Me.ColorControlConTrackBarPlaneXY.ImpostazioniColoreAlphaVisibile
                .ImpostazioniColoreAlphaVisibilePianoXZ = Me.ColorControlConTrackBarPlaneXZ.ImpostazioniColoreAlphaVisibile
                .ImpostazioniColoreAlphaVisibilePianoYZ = Me.ColorControlConTrackBarPlaneYZ.ImpostazioniColoreAlphaVisibile
                .SpessorePianoXY = CInt(Me.MyNumeric_UpDownThicknessXY.Value)
                .SpessorePianoXZ = CInt(Me.MyNumeric_UpDownThicknessXZ.Value)
                .SpessorePianoYZ = CInt(Me.MyNumeric_UpDownThicknessYZ.Value)
            End With
            .StatusChanged = True
        End With
        ''aggiorna interfaccia grafica
        Display_InternalProcessing_NoEventRaising()
        Me.CoordinateSystem3D_RemoteNotificationStatusChanged.Invoke(Me.CoordinateSystem3D, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Flags the model as changed but copies no values and raises no notification.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.Initialized Then Exit Sub
        If Me.InteractiveControls_SR Then Exit Sub
        Me.InteractiveControls_SR = True

        With Me.CoordinateSystem3D
            .StatusChanged = True
        End With

        ''aggiorna interfaccia grafica
        Display_InternalProcessing_NoEventRaising()
        Me.InteractiveControls_SR = False
    End Sub


    ''' <summary>
    ''' Refreshes the controls from the model after an outside change, then passes the notification
    ''' on with the model as sender.
    ''' </summary>
    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()

        ReLoadClassToInterface()

        Display_InternalProcessing_NoEventRaising()
        Me.CoordinateSystem3D_RemoteNotificationStatusChanged.Invoke(Me.CoordinateSystem3D, EventArgs.Empty)
    End Sub

End Class

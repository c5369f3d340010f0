''' <summary>
''' Keeps a set of light and opacity editors in step with a LinkedChart3D object in both directions.
''' ReLoadClassToInterface copies the chart's light intensities, light positions, show flags and
''' face settings into the controls. User edits flow back through InteractiveControls into
''' SaveAllStuff_InteractionRealTime, which writes every control value to the chart, marks it
''' changed and invokes the notification delegate. All of these paths share the Initialized and
''' InteractiveControls_SR flags, so LinkedChart3D and the delegate must be set before
''' InitializeOpacityAnd3DLightsPropertiesControl runs.
''' </summary>
Public Class LightAndOpacityControl
    Inherits System.Windows.Forms.UserControl
    Public LinkedChart3D As LinkedChart3D
    ''' <summary>
    ''' Invoked with the chart as sender after every write-back and after a remote reload.
    ''' </summary>
    Public LinkedChart3D_RemoteNotificationStatusChanged As EventHandler
    Private Initialized As Boolean
    ''' <summary>
    ''' Set while the controls are being filled or a write-back is running, so any change event
    ''' raised in that window returns early and filling the controls never writes back into the
    ''' chart.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    ''' <summary>
    ''' Clears the chart's change flag before loading and sets Initialized only at the end, so the
    ''' change events raised while filling the controls are ignored.
    ''' </summary>
    Public Sub InitializeOpacityAnd3DLightsPropertiesControl()
        LinkedChart3D.StatusChanged = False
        ReLoadClassToInterface()
        Initialized = True
    End Sub
    ''' <summary>
    ''' Light positions are read by index: 0, 1 and 2 go into each light's X, Y and Z boxes.
    ''' </summary>
    Private Sub ReLoadClassToInterface()
        InteractiveControls_SR = True
        With LinkedChart3D
            MyNumeric_UpDownEnvironmentLightIntensity.Value = .EnvironmentLightIntensity
            MyNumeric_UpDownLight1Intensity.Value = .Light1Intensity
            MyNumeric_UpDownLight2Intensity.Value = .Light2Intensity
            MyNumeric_UpDownLight3Intensity.Value = .Light3Intensity
            MyNumeric_UpDownLight1X.Value = .Light1(0)
            MyNumeric_UpDownLight1Y.Value = .Light1(1)
            MyNumeric_UpDownLight1Z.Value = .Light1(2)
            MyNumeric_UpDownLight2X.Value = .Light2(0)
            MyNumeric_UpDownLight2Y.Value = .Light2(1)
            MyNumeric_UpDownLight2Z.Value = .Light2(2)
            MyNumeric_UpDownLight3X.Value = .Light3(0)
            MyNumeric_UpDownLight3Y.Value = .Light3(1)
            MyNumeric_UpDownLight3Z.Value = .Light3(2)
            CheckBoxShowLightEnvironment.Checked = .ShowLightAmbiente
            CheckBoxShowLight1.Checked = .ShowLight1
            CheckBoxShowLight2.Checked = .ShowLight2
            CheckBoxShowLight3.Checked = .ShowLight3
        End With
        With LinkedChart3D.FacesProperties
            CheckBoxDrawFaces.Checked = .DrawFaces
            CheckBoxDrawEdges.Checked = .DrawEdges
            ' The chart holds opacity from 0 to 255 and the control shows it as a percentage, so a
            ' stored 51 shows as 100*51/255 = 20.
            ValueControlFacesOpacity.ValoreCorrente = 100 * .FacesOpacity / 255
            ValueControlEdgesOpacity.ValoreCorrente = 100 * .EdgesOpacity / 255
        End With
        ' Panel enabling is derived from the show flags only after all values are loaded.
        Display_InternalProcessing_NoEventRaising()
        InteractiveControls_SR = False
    End Sub
    ''' <summary>
    ''' Enables the ambient intensity box and each light's panel only while its show flag is on;
    ''' only Enabled changes here, so no value events fire.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()
        With LinkedChart3D
            MyNumeric_UpDownEnvironmentLightIntensity.Enabled = .ShowLightAmbiente
            PanelLight1.Enabled = .ShowLight1
            PanelLight2.Enabled = .ShowLight2
            PanelLight3.Enabled = .ShowLight3
        End With
    End Sub

    ''' <summary>
    ''' One handler serves every checkbox, numeric box and opacity control; edits made before
    ''' initialization or during a load or save are dropped.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDrawEdges.CheckedChanged, CheckBoxDrawFaces.CheckedChanged, CheckBoxShowLight1.CheckedChanged, CheckBoxShowLight2.CheckedChanged, CheckBoxShowLight3.CheckedChanged, CheckBoxShowLightEnvironment.CheckedChanged, MyNumeric_UpDownEnvironmentLightIntensity.ValoreChanged_TextChanged, MyNumeric_UpDownLight1Intensity.ValoreChanged_TextChanged, MyNumeric_UpDownLight1X.ValoreChanged_TextChanged, MyNumeric_UpDownLight1Y.ValoreChanged_TextChanged, MyNumeric_UpDownLight1Z.ValoreChanged_TextChanged, MyNumeric_UpDownLight2Intensity.ValoreChanged_TextChanged, MyNumeric_UpDownLight2X.ValoreChanged_TextChanged, MyNumeric_UpDownLight2Y.ValoreChanged_TextChanged, MyNumeric_UpDownLight2Z.ValoreChanged_TextChanged, MyNumeric_UpDownLight3Intensity.ValoreChanged_TextChanged, MyNumeric_UpDownLight3X.ValoreChanged_TextChanged, MyNumeric_UpDownLight3Y.ValoreChanged_TextChanged, MyNumeric_UpDownLight3Z.ValoreChanged_TextChanged, ValueControlEdgesOpacity.ValoreModificato, ValueControlFacesOpacity.ValoreModificato
        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True
        SaveAllStuff_InteractionRealTime()
        InteractiveControls_SR = False
    End Sub
    ''' <summary>
    ''' Writes every control rather than just the one that changed, so the chart matches the whole
    ''' form.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()
        With LinkedChart3D
            .EnvironmentLightIntensity = MyNumeric_UpDownEnvironmentLightIntensity.Value
            .Light1Intensity = MyNumeric_UpDownLight1Intensity.Value
            .Light2Intensity = MyNumeric_UpDownLight2Intensity.Value
            .Light3Intensity = MyNumeric_UpDownLight3Intensity.Value
            .Light1(0) = MyNumeric_UpDownLight1X.Value
            .Light1(1) = MyNumeric_UpDownLight1Y.Value
            .Light1(2) = MyNumeric_UpDownLight1Z.Value
            .Light2(0) = MyNumeric_UpDownLight2X.Value
            .Light2(1) = MyNumeric_UpDownLight2Y.Value
            .Light2(2) = MyNumeric_UpDownLight2Z.Value
            .Light3(0) = MyNumeric_UpDownLight3X.Value
            .Light3(1) = MyNumeric_UpDownLight3Y.Value
            .Light3(2) = MyNumeric_UpDownLight3Z.Value
            ' Each vector goes through Normalizza only after all three of its components are
            ' written, so it is built from the complete X, Y, Z set.
            .Light1 = Normalizza(.Light1)
            .Light2 = Normalizza(.Light2)
            .Light3 = Normalizza(.Light3)
            .ShowLightAmbiente = CheckBoxShowLightEnvironment.Checked
            .ShowLight1 = CheckBoxShowLight1.Checked
            .ShowLight2 = CheckBoxShowLight2.Checked
            .ShowLight3 = CheckBoxShowLight3.Checked
            With .FacesProperties
                .DrawFaces = CheckBoxDrawFaces.Checked
                .DrawEdges = CheckBoxDrawEdges.Checked
                ' The percentage is converted back with integer division: 20 gives 255*20 = 5100,
                ' and 5100\100 = 51.
                .FacesOpacity = 255 * CInt(ValueControlFacesOpacity.ValoreCorrente) \ 100
                .EdgesOpacity = 255 * CInt(ValueControlEdgesOpacity.ValoreCorrente) \ 100
            End With
            ' The chart is marked changed before listeners are notified below.
            .StatusChanged = True
        End With
        Display_InternalProcessing_NoEventRaising()
        LinkedChart3D_RemoteNotificationStatusChanged.Invoke(LinkedChart3D, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Uses the same guards as InteractiveControls, but it only flags the chart as changed and
    ''' refreshes panel enabling, leaving chart values untouched.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Initialized Then Exit Sub
        If InteractiveControls_SR Then Exit Sub
        InteractiveControls_SR = True
        LinkedChart3D.StatusChanged = True
        Display_InternalProcessing_NoEventRaising()
        InteractiveControls_SR = False
    End Sub
    ''' <summary>
    ''' Reloads the controls after the chart changed elsewhere; the guard set inside
    ''' ReLoadClassToInterface keeps this reload from writing back.
    ''' </summary>
    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()
        ReLoadClassToInterface()
        Display_InternalProcessing_NoEventRaising()
        LinkedChart3D_RemoteNotificationStatusChanged.Invoke(LinkedChart3D, EventArgs.Empty)
    End Sub

End Class

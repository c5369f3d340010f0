' Hosts the property dialog for one scale layer and keeps its controls and the ScalaGraduata
' object in step through an InteractiveInterfaceInfo. Load starts the status-bar messaging loop,
' builds runtime links redirected to the parent MultiGauge, and hands InteractiveInterfaceInfo the
' callbacks that fill the controls, store them back, adjust enabled state and validate closing.
' Control events then go through InteractiveInterfaceInfo rather than writing the object directly.
' The embedded ruler and draw-style controls and the automatic text layer editor report their
' changes through the notification handlers near the end.
Imports AppBasics

Public Class ScalaGraduataPropertiesForm
    ''' <summary>
    ''' Must be set by the caller before the form loads, since Load dereferences it at once; a
    ''' Nothing here ends in the Catch and leaves the form without an InteractiveInterfaceInfo.
    ''' </summary>
    Public ScalaGraduata As ScalaGraduata
    ''' <summary>
    ''' Passed unchanged to InteractiveInterfaceInfo, which uses it to notify whoever opened this
    ''' dialog.
    ''' </summary>
    Public ScalaGraduata_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private RuntimeLinks_ScalaGraduata As RuntimeLinks_ScalaGraduata
    Private Initialized As Boolean

    Public Sub New()
        InitializeComponent()
        ' Wired by hand because the handler below has no Handles clause.
        AddHandler ButtonSetupAutomaticTextLayer.Click, AddressOf ButtonSetupAutomaticTextLayer_Click
    End Sub

    Private Sub ScalaGraduataPropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Created before the Try so that both Catch and Finally can report through it.
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()

            ' The same links object is passed to InteractiveInterfaceInfo and later to Restore, so
            ' both work with the father gauge.
            RuntimeLinks_ScalaGraduata = _
               ScalaGraduata.CreateRuntimeLinksForChilds_LayerGauge(AppBasics.PublicEnumerations.ChildRuntimeLinksCreationMode.RuntimeLinksRedirectedToFather, ScalaGraduata.MultiGauge)

            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ScalaGraduata, ScalaGraduata_RemoteNotificationStatusChanged, AddressOf LoadClassToInterface, _
                       AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh, AddressOf Display_InternalProcessing_NoEventRaising, _
                       MessagingSystemForWinforms, AddressOf ClosingOK, RuntimeLinks_ScalaGraduata)
            ' Attached before the first load so a later Cancel can rebind the restored scale.
            AddHandler InteractiveInterfaceInfo.ObjectRestoredToOriginal, AddressOf InteractiveInterfaceInfo_ObjectRestoredToOriginal
            ' Fills the controls the first time; the copy taken here is what Cancel brings back.
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            Initialized = True

        Catch ex As Exception
            ' On failure InteractiveInterfaceInfo may stay Nothing, and every event handler below
            ' then does nothing.
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

#Region "Interactive control procedures"

    ''' <summary>
    ''' Child controls are bound first, then the scale's own values are copied into the form's
    ''' controls.
    ''' </summary>
    Private Sub LoadClassToInterface()

        ' For a layer named Speed the caption becomes "Scale [Speed]".
        Text = "Scale [" & ScalaGraduata.Name_Layer & "]"

        With ScaleRuler_Primary
            .ScaleRuler = ScalaGraduata.ScaleRuler_Primary
            .ScaleRuler_RemoteNotificationStatusChanged = AddressOf ScaleRuler_RemoteNotificationStatusChanged
            .Initialize_ScaleRulerControl(MessagingSystemForWinforms)
        End With

        With ScaleRuler_Secondary
            .ScaleRuler = ScalaGraduata.ScaleRuler_Secondary
            .ScaleRuler_RemoteNotificationStatusChanged = AddressOf ScaleRuler_RemoteNotificationStatusChanged
            .Initialize_ScaleRulerControl(MessagingSystemForWinforms)
        End With

        With DrawStyleControlWithOpacityTrackHandFill
            .DrawStyle = ScalaGraduata.DrawStyleHand
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With

        With ScalaGraduata

            TextBoxNameLayer.Text = .Name_Layer

            CheckBoxScalaGraduataVisible.Checked = .Visible

            ' CStr formats with the current culture, and StoreSettingsOfControlsRefreshWanted
            ' reads the text back the same way.
            TextBoxMin.Text = CStr(.MinValue)
            TextBoxMax.Text = CStr(.MaxValue)
            ValueControlCurrentValue.ValoreCorrente = .ValueRepresentedInPercentage
            ValueControlStart.ValoreCorrente = .Start
            ValueControlSpan.ValoreCorrente = .Span
            ValueControlShiftX.ValoreCorrente = .ShiftX
            ValueControlShiftY.ValoreCorrente = .ShiftY
            CheckBoxClockwise.Checked = .IncreaseClockwise
            ValueControlLength_Hand.ValoreCorrente = .Hand_Length
            MyNumeric_UpDownBaseWidth_Hand.Value = New Decimal(.Hand_BaseWidth)
        End With
    End Sub

    ''' <summary>
    ''' Each change that alters the drawing stores every control and asks for a reload and repaint;
    ''' the Nothing check skips events raised before Load has built InteractiveInterfaceInfo.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles ValueControlCurrentValue.ValoreModificato, ValueControlStart.ValoreModificato, ValueControlSpan.ValoreModificato, ValueControlShiftX.ValoreModificato, ValueControlShiftY.ValoreModificato, _
            CheckBoxClockwise.CheckedChanged, TextBoxMin.TextChanged, TextBoxMax.TextChanged, CheckBoxScalaGraduataVisible.CheckedChanged, _
            ValueControlLength_Hand.ValoreModificato, MyNumeric_UpDownBaseWidth_Hand.ValoreChanged_TextChanged

        If Not InteractiveInterfaceInfo Is Nothing Then
            InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If

    End Sub

    ''' <summary>
    ''' Only the layer name goes this way, stored without a repaint.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNameLayer.TextChanged

        If Not InteractiveInterfaceInfo Is Nothing Then
            InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
        End If

    End Sub

    ''' <summary>
    ''' Runs as a callback from InteractiveInterfaceInfo, not from the events directly.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()

        With ScalaGraduata

            .Visible = CheckBoxScalaGraduataVisible.Checked

            ' Text that is not numeric, such as "1e", leaves the previous MinValue or MaxValue in
            ' place instead of raising an error while the user types.
            If IsNumeric(TextBoxMin.Text) Then .MinValue = CDbl(TextBoxMin.Text)
            If IsNumeric(TextBoxMax.Text) Then .MaxValue = CDbl(TextBoxMax.Text)
            ' CInt rounds any fractional value to the nearest integer, with halves going to the
            ' even one.
            .ValueRepresentedInPercentage = CInt(ValueControlCurrentValue.ValoreCorrente)
            .Start = CInt(ValueControlStart.ValoreCorrente)
            .Span = CInt(ValueControlSpan.ValoreCorrente)
            .ShiftX = CInt(ValueControlShiftX.ValoreCorrente)
            .ShiftY = CInt(ValueControlShiftY.ValoreCorrente)
            .IncreaseClockwise = CheckBoxClockwise.Checked
            .Hand_Length = CInt(ValueControlLength_Hand.ValoreCorrente)
            .Hand_BaseWidth = CSng(MyNumeric_UpDownBaseWidth_Hand.Value)
        End With

    End Sub

    ''' <summary>
    ''' A duplicate name is accepted here; it is rejected only when the form closes, in ClosingOK.
    ''' </summary>
    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        With ScalaGraduata
            .Name_Layer = TextBoxNameLayer.Text
        End With
    End Sub

    ''' <summary>
    ''' When the scale can take its value from a present, numeric cell, the current-value control is
    ''' disabled so the cell drives the value. Enabled is written only when it differs, so no change
    ''' event is raised needlessly.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()
        Dim IlBooleano As Boolean
        With ScalaGraduata
            IlBooleano = Not .PossoUsareValoreCellaPerchePresenteENumerico()
            If ValueControlCurrentValue.Enabled <> IlBooleano Then ValueControlCurrentValue.Enabled = IlBooleano
        End With
    End Sub

#End Region

#Region "Form button's and closing"

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        ' DialogResult is set before Close so the caller sees OK; Cancel leaves it unset.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Given to InteractiveInterfaceInfo as the closing check; setting e.Cancel keeps the form
    ''' open.
    ''' </summary>
    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        With ScalaGraduata

            ' Looks up the name among the other layers of the same MultiGauge, so keeping this
            ' layer's own name passes.
            If .MultiGauge.NamesOfLayerInUseExceptThisLayer(ScalaGraduata).ContainsKey(.Name_Layer) Then
                MsgBox("Layer name is already used", MsgBoxStyle.Information)
                TextBoxNameLayer.Focus()
                e.Cancel = True
                Exit Sub
            End If

        End With

    End Sub

    ''' <summary>
    ''' Cancel copies the members of the copy taken at load back into the scale, so its rulers and
    ''' linked cell info still point at that copy, whose used range was never computed (the
    ''' numbers show 0), and the linked cell is not set. They are bound to the scale again and the
    ''' cell is looked up.
    ''' </summary>
    Private Sub InteractiveInterfaceInfo_ObjectRestoredToOriginal(ByVal InteractiveInterfaceInfo As InteractiveInterfaceInfo)
        ScalaGraduata.Restore(MessagingSystemForWinforms, RuntimeLinks_ScalaGraduata)
        ScalaGraduata.ManageLinkToGridCell(MessagingSystemForWinforms, False)
    End Sub

    ''' <summary>
    ''' Runs through the messaging system so any exception shows in the status bar instead of
    ''' escaping the click.
    ''' </summary>
    Private Sub ButtonLinkedCell_Click(sender As System.Object, e As System.EventArgs) Handles ButtonLinkedCell.Click
        If Not InteractiveInterfaceInfo Is Nothing AndAlso Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonLinkedCell_Click_Managed)
        End If

    End Sub

    Private Sub ButtonLinkedCell_Click_Managed()

        ' With no link, only an information message is shown and no form opens.
        If ScalaGraduata.LinkedCellInfo Is Nothing Then
            MessagingSystemForWinforms.StoreMultiLineInfoText("There is no cell linked to this scale. To link a cell drag from the Gauge to a cell and select this scale in the list of attachable scales")
            Exit Sub
        End If
        ' Shown modeless with this form as Owner, so it stays above this dialog and closes along
        ' with it.
        Dim LinkedCellInfoForm As New LinkedCellInfoForm
        With LinkedCellInfoForm
            .ScalaGraduata = ScalaGraduata
            .Owner = Me
            .Show()
        End With
    End Sub

#End Region

#Region "Layer interactive events"

    ''' <summary>
    ''' Ruler changes are stored without propagation, unlike the form's own controls.
    ''' </summary>
    Private Sub ScaleRuler_RemoteNotificationStatusChanged(sender As Object, RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)
        If Not InteractiveInterfaceInfo Is Nothing Then InteractiveInterfaceInfo.StoreAll_NoPropagation()
    End Sub

    Private Sub DrawStyle_RemoteNotificationStatusChanged(sender As Object, RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)
        If Not InteractiveInterfaceInfo Is Nothing Then InteractiveInterfaceInfo.StoreAll_NoPropagation()
    End Sub


    ''' <summary>
    ''' Public because it is handed to EditAutomaticTextLayer; it is reached only after the button
    ''' has checked that InteractiveInterfaceInfo exists.
    ''' </summary>
    Public Sub TextLayer_RemoteNotificationStatusChanged(ObjectChanged As Object, RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub TextBoxUserName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBoxNameLayer.KeyPress
        ASCIIFilter(e, vbCrLf & vbTab)
    End Sub

#End Region

    Private Sub ButtonSetupAutomaticTextLayer_Click(sender As Object, e As System.EventArgs)
        If Not InteractiveInterfaceInfo Is Nothing AndAlso Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSetupAutomaticTextLayer_Click_IC)
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor of the scale's automatic text layer; its changes come back through
    ''' TextLayer_RemoteNotificationStatusChanged.
    ''' </summary>
    Public Sub ButtonSetupAutomaticTextLayer_Click_IC()
        ScalaGraduata.EditAutomaticTextLayer(Me, AddressOf TextLayer_RemoteNotificationStatusChanged)
    End Sub

    Private Sub ButtonPropagateColor_Click(sender As System.Object, e As System.EventArgs) Handles ButtonPropagateColor.Click
        If Not InteractiveInterfaceInfo Is Nothing AndAlso Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonPropagateColor_Click_IC)
        End If
    End Sub

    ''' <summary>
    ''' Copies the hand's back color into the fore color of lines and numbers on both rulers.
    ''' </summary>
    Public Sub ButtonPropagateColor_Click_IC()

        With ScalaGraduata.ScaleRuler_Primary
            .DrawStyleLines.Forecolor = ScalaGraduata.DrawStyleHand.BackColor
            ' Brushes and pens are rebuilt after each color change; otherwise drawing would keep
            ' the old color.
            .DrawStyleLines.RecomputeFormatFlags_CreateBrushesAndPens()
            .DrawStyleNumbers.Forecolor = ScalaGraduata.DrawStyleHand.BackColor
            .DrawStyleNumbers.RecomputeFormatFlags_CreateBrushesAndPens()
        End With

        With ScalaGraduata.ScaleRuler_Secondary
            .DrawStyleLines.Forecolor = ScalaGraduata.DrawStyleHand.BackColor
            .DrawStyleLines.RecomputeFormatFlags_CreateBrushesAndPens()
            .DrawStyleNumbers.Forecolor = ScalaGraduata.DrawStyleHand.BackColor
            .DrawStyleNumbers.RecomputeFormatFlags_CreateBrushesAndPens()
        End With

        ' Reloads the controls so the ruler controls show the new colors, skipping the clone so
        ' Cancel still returns to the colors from load. The store afterwards writes the result and
        ' refreshes the gauge.
        InteractiveInterfaceInfo.ReLoadClassToInterfaceBecauseChange_SkipClone()
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub


End Class

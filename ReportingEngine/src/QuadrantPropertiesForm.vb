' Edits one Quadrant layer of a multi-gauge in a dialog. On Load it builds an
' InteractiveInterfaceInfo and hands it this form's callbacks for loading, storing, display and
' close checks, then has it fill the controls from the Quadrant. Afterwards each edit is written
' straight back into the Quadrant. Size, angle, shape and visibility edits take a store-all path
' that also reloads and refreshes remotely, while the layer-name box stores without a refresh. The
' caller must set Quadrant, and normally Quadrant_RemoteNotificationStatusChanged, before the form
' loads.
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.Procedures_Application
Imports AppBasics.Procedures_TextBox
Imports System.ComponentModel
Public Class QuadrantPropertiesForm

    ''' <summary>
    ''' Read throughout Load, so it must be assigned before the form is shown; the form changes this
    ''' instance directly as the user edits.
    ''' </summary>
    Public Quadrant As Quadrant
    ''' <summary>
    ''' Passed unchanged to InteractiveInterfaceInfo in Load.
    ''' </summary>
    Public Quadrant_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Stays Nothing until Load builds it; both change handlers test for Nothing, so control events
    ''' raised before then do nothing.
    ''' </summary>
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    ''' <summary>
    ''' Becomes True only when every step of Load finishes without an exception.
    ''' </summary>
    Private Initialized As Boolean

    Private Sub QuadrantPropertiesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' inizializza MessagingSystemForWinforms
            MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)

            ' Runtime links are created for the gauge's child layers in interactive-controls mode
            ' and given to InteractiveInterfaceInfo as its last argument.
            Dim RuntimeLinks_Quadrant As RuntimeLinks_Quadrant = Quadrant.CreateRuntimeLinksForChilds_LayerGauge(ChildRuntimeLinksCreationMode.InteractiveControls, Quadrant.MultiGauge)

            ' inizializza interactiveInterfaceInfo
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, Quadrant, Quadrant_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, RuntimeLinks_Quadrant)

            'inizializza MessagingSystemForWinforms.AllControls all'interno di MessagingSystemForWinforms
            MessagingSystemForWinforms.StartMessagingLoop()

            ' Runs while the messaging loop is open, so an exception here or in the callbacks it
            ' calls is stored by the Catch before the Finally closes the loop.
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            ' In Finally, so the loop opened above is closed whether or not loading failed.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub
#Region " routines of loading, checking, control configuration "

    ''' <summary>
    ''' Called through InteractiveInterfaceInfo; copies every Quadrant setting into its control,
    ''' which is the reverse of the two Store methods below.
    ''' </summary>
    Private Sub LoadClassToInterface()

        Me.Text = "Quadrant [" + Quadrant.Name_Layer + "]"

        ' The draw-style control edits the Quadrant's own draw style, and its change callback is
        ' routed to ChainReact on InteractiveInterfaceInfo.
        With DrawStyleControlWithOpacityTrack1
            .DrawStyle = Quadrant.DrawStyleQuadrant
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleControlWithOpacityTrack(MessagingSystemForWinforms)
        End With

        With Quadrant

            ' normali
            CheckBoxQuadrantVisible.Checked = .Visible
            ValueControlStart.ValoreCorrente = .Start
            ValueControlSpan.ValoreCorrente = .Span

            ValueControlSizeW.ValoreCorrente = .Width
            ValueControlSizeH.ValoreCorrente = .Height
            ValueControlShiftX.ValoreCorrente = .ShiftX
            ValueControlShiftY.ValoreCorrente = .ShiftY

            ValueControlArcSize.ValoreCorrente = .ArcSize
            TextBoxNameLayer.Text = .Name_Layer
            CheckBoxKeepHequalW.Checked = .KeepH_Equal_W

            ' forma del disegno : torta o arco
            Select Case .QuadrantType
                ' If QuadrantType is neither PIE nor ARC, neither radio button is changed here.
                Case Is = QuadrantType.PIE
                    RadioButtonPie.Checked = True
                Case Is = QuadrantType.ARC
                    RadioButtonArc.Checked = True
            End Select

        End With


    End Sub
    ''' <summary>
    ''' Every control that changes the drawn shape shares this handler; the whole quadrant is stored
    ''' and then reloaded and refreshed remotely.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValueControlStart.ValoreModificato, _
                                                                                                         ValueControlSpan.ValoreModificato, _
                                                                                                         ValueControlSizeW.ValoreModificato, _
                                                                                                         ValueControlSizeH.ValoreModificato, _
                                                                                                         ValueControlShiftX.ValoreModificato, _
                                                                                                         ValueControlShiftY.ValoreModificato, _
                                                                                                         ValueControlArcSize.ValoreModificato, _
                                                                                                         RadioButtonArc.CheckedChanged, _
                                                                                                         RadioButtonPie.CheckedChanged, _
                                                                                                         CheckBoxQuadrantVisible.CheckedChanged, _
                                                                                                         CheckBoxKeepHequalW.CheckedChanged

        If InteractiveInterfaceInfo Is Nothing = False Then
            InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If

    End Sub
    ''' <summary>
    ''' A name change only stores the settings that need no redraw, through
    ''' StoreSettingsOfControlsDoNotWantRefresh.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNameLayer.TextChanged
        If InteractiveInterfaceInfo Is Nothing = False Then
            InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
        End If
    End Sub
    ''' <summary>
    ''' Called back by InteractiveInterfaceInfo to copy the refresh-relevant controls into the
    ''' Quadrant.
    ''' </summary>
    Private Sub StoreSettingsOfControlsRefreshWanted()

        With Me.Quadrant

            'visible
            .Visible = CheckBoxQuadrantVisible.Checked
            .Start = ValueControlStart.ValoreCorrente
            .Span = ValueControlSpan.ValoreCorrente
            .ShiftX = ValueControlShiftX.ValoreCorrente
            .ShiftY = ValueControlShiftY.ValoreCorrente
            .ArcSize = ValueControlArcSize.ValoreCorrente
            .Width = ValueControlSizeW.ValoreCorrente
            .KeepH_Equal_W = CheckBoxKeepHequalW.Checked
            ' Width is stored before this test, so with KeepH_Equal_W set a width of 120 gives a
            ' height of 120, whatever ValueControlSizeH shows.
            If .KeepH_Equal_W Then
                .Height = .Width
            Else
                .Height = ValueControlSizeH.ValoreCorrente
            End If
            ' If neither radio button is checked, QuadrantType keeps its previous value.
            If RadioButtonPie.Checked = True Then
                .QuadrantType = QuadrantType.PIE
            ElseIf RadioButtonArc.Checked = True Then
                .QuadrantType = QuadrantType.ARC
            End If

        End With

    End Sub
    Private Sub StoreSettingsOfControlsDoNotWantRefresh()

        With Me.Quadrant
            ' name_layer
            .Name_Layer = TextBoxNameLayer.Text
        End With


    End Sub
    ''' <summary>
    ''' Enables controls from the stored Quadrant values, not the controls, so it must run after a
    ''' store. For example, PIE disables arc size and KeepH_Equal_W disables height.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()

        With Me.Quadrant
            ' SizeH
            ValueControlSizeH.Enabled = (.KeepH_Equal_W = False)

            ' arcsize
            ValueControlArcSize.Enabled = (.QuadrantType = QuadrantType.ARC)
        End With
    End Sub
#End Region
    'ROUTINES : ButtonOK_Click
    'FUNZIONE: premendo il pulsante OK, setto il dialog result come OK, in questo modo il form chiamante capisce 
    ' che i dati sono stati confermati; dopodiche il form si chiude.
    'QUANDO: ButtonOK.Click
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        ' Sets OK before closing so the calling form can tell the edits were confirmed.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    'ROUTINES : ButtonCancel_Click
    'FUNZIONE: premendo il pulsante CANCEL il form si chiude senza impostare il dialog result.
    'QUANDO: ButtonCancel.Click

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Receives a CancelEventArgs, so setting e.Cancel keeps the form open. The name is checked
    ''' only against the gauge's other layers, so keeping this layer's own name is allowed.
    ''' </summary>
    Public Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        'Verificare che layer non sia  gia' utilizzato.
        If Quadrant.MultiGauge.NamesOfLayerInUseExceptThisLayer(Quadrant).ContainsKey(Quadrant.Name_Layer) Then
            MsgBox("Layer name is already used", MsgBoxStyle.Information)
            TextBoxNameLayer.Focus()
            ' The close is vetoed and focus goes to the name box so the user can change the
            ' duplicate name.
            e.Cancel = True
            Exit Sub
        End If
    End Sub


    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        ' Forwards only the effect type to ChainReact; ObjectChanged is not used.
        InteractiveInterfaceInfo.ChainReact(RemoteRealTimeEffectType)

    End Sub


    Private Sub TextBoxUserName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxNameLayer.KeyPress
        ' Each key press in the name box goes through ASCIIFilter, with carriage return, line feed
        ' and tab passed as its second argument.
        ASCIIFilter(e, vbCrLf + vbTab)
    End Sub

End Class

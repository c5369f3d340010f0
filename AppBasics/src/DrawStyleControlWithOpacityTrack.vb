''' <summary>
''' A user control that edits the opacity of one color of a shared DrawStyle (forecolor, back color
''' or border color, picked by ColorSelectedForEdit) next to an embedded color editor that works on
''' the same DrawStyle. Initialize_DrawStyleControlWithOpacityTrack must run after DrawStyle and its
''' notification handler are assigned, because it passes them into an InteractiveInterfaceInfo
''' together with this control's load, store and display routines as callbacks. A change on the
''' opacity track goes through StoreAll_RemoteReloadAndRefresh, which writes the value into the
''' matching OpacityPercentage field. Notifications from the inner editor reapply the stored alpha
''' to the selected color and are then passed on through ChainReact.
''' </summary>
Public Class DrawStyleControlWithOpacityTrack
    Public DrawStyle As DrawStyle
    Public DrawStyle_RemoteNotificationStatusChanged As HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Private _ColorSelectedForEdit As ColorSelectedForEdit
    ''' <summary>
    ''' The selection lives on the embedded color editor rather than here, so both controls agree on
    ''' which color is being edited.
    ''' </summary>
    Public Property ColorSelectedForEdit() As ColorSelectedForEdit
        Get
            Return DrawStyleColorEditorControl1.ColorSelectedForEdit
        End Get
        Set(ByVal value As ColorSelectedForEdit)
            DrawStyleColorEditorControl1.ColorSelectedForEdit = value
        End Set
    End Property
    ''' <summary>
    ''' DrawStyle and DrawStyle_RemoteNotificationStatusChanged are read by the
    ''' InteractiveInterfaceInfo constructor, so they must be set before this call; Initialized is
    ''' set only after the first load has been prepared.
    ''' </summary>
    Public Sub Initialize_DrawStyleControlWithOpacityTrack(ByRef MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, DrawStyle, DrawStyle_RemoteNotificationStatusChanged, _
                                                                  AddressOf LoadClassToInterface, _
                                                                  AddressOf StoreSettingsOfControlsRefreshWanted, _
                                                                  AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                                                  AddressOf Display_InternalProcessing_NoEventRaising, _
                                                                  Me.MessagingSystemForWinforms)
        Me.InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
        Initialized = True
    End Sub
    Private Sub LoadClassToInterface()

        ' The inner editor gets the same DrawStyle and reports its changes to
        ' DrawStyle_RemoteNotificationStatusChanged_MID, so a color picked there can be reconciled
        ' with the opacity chosen here.
        With DrawStyleColorEditorControl1
            .DrawStyle = DrawStyle
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged_MID
            .Initialize_DrawStyleColorEditorControl(Me.MessagingSystemForWinforms)
        End With


        With DrawStyle
            ' Only the opacity of the selected color is loaded; for example, with BackColor
            ' selected the track shows OpacityPercentage_BackColor. A value outside the three
            ' cases leaves the track as it was.
            Select Case ColorSelectedForEdit
                Case AppBasics.ColorSelectedForEdit.Forecolor
                    ValueControlOpacity.ValoreCorrente = .OpacityPercentage_Forecolor
                Case AppBasics.ColorSelectedForEdit.BackColor
                    ValueControlOpacity.ValoreCorrente = .OpacityPercentage_BackColor
                Case AppBasics.ColorSelectedForEdit.BorderColor
                    ValueControlOpacity.ValoreCorrente = .OpacityPercentage_BorderColor
            End Select
        End With

    End Sub
    ''' <summary>
    ''' Runs on every change of the opacity value; the null check ignores changes raised before
    ''' initialization has created InteractiveInterfaceInfo.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles ValueControlOpacity.ValoreModificato
        If Me.InteractiveInterfaceInfo IsNot Nothing Then
            Me.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.InteractiveInterfaceInfo IsNot Nothing Then
            Me.InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
        End If
    End Sub
    ''' <summary>
    ''' The mirror of the selection in LoadClassToInterface: the track value goes back into the
    ''' opacity field of the same color, so both methods must list the same cases.
    ''' </summary>
    Public Sub StoreSettingsOfControlsRefreshWanted()
        With DrawStyle
            Select Case ColorSelectedForEdit
                Case AppBasics.ColorSelectedForEdit.Forecolor
                    .OpacityPercentage_Forecolor = ValueControlOpacity.ValoreCorrente
                Case AppBasics.ColorSelectedForEdit.BackColor
                    .OpacityPercentage_BackColor = ValueControlOpacity.ValoreCorrente
                Case AppBasics.ColorSelectedForEdit.BorderColor
                    .OpacityPercentage_BorderColor = ValueControlOpacity.ValoreCorrente
            End Select
        End With
    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh()

        With DrawStyle
        End With

    End Sub
    ''' <summary>
    ''' The label describes the selected color, passing True as the second argument; the forecolor
    ''' description assigned first is kept only when no case matches.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()
        With DrawStyle
            Me.Label1.Text = ColorDescription(DrawStyle.Forecolor)
            Select Case ColorSelectedForEdit
                Case AppBasics.ColorSelectedForEdit.Forecolor
                    Me.Label1.Text = ColorDescription(DrawStyle.Forecolor, True)
                Case AppBasics.ColorSelectedForEdit.BackColor
                    Me.Label1.Text = ColorDescription(DrawStyle.BackColor, True)
                Case AppBasics.ColorSelectedForEdit.BorderColor
                    Me.Label1.Text = ColorDescription(DrawStyle.BorderColor, True)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Called by the inner color editor after it changes the DrawStyle. Color.FromArgb(alpha,
    ''' color) keeps the RGB and replaces the alpha, so a newly picked opaque red with
    ''' AlphaLevel_Forecolor 128 becomes (128, 255, 0, 0) and keeps the opacity set here. The effect
    ''' type is then forwarded to ChainReact.
    ''' </summary>
    Public Sub DrawStyle_RemoteNotificationStatusChanged_MID(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        Select Case ColorSelectedForEdit
            Case AppBasics.ColorSelectedForEdit.Forecolor
                Me.DrawStyle.Forecolor = Color.FromArgb(Me.DrawStyle.AlphaLevel_Forecolor, Me.DrawStyle.Forecolor)
            Case AppBasics.ColorSelectedForEdit.BackColor
                Me.DrawStyle.BackColor = Color.FromArgb(Me.DrawStyle.AlphaLevel_BackColor, Me.DrawStyle.BackColor)
            Case AppBasics.ColorSelectedForEdit.BorderColor
                Me.DrawStyle.BorderColor = Color.FromArgb(Me.DrawStyle.AlphaLevel_BorderColor, Me.DrawStyle.BorderColor)
        End Select

        Me.InteractiveInterfaceInfo.ChainReact(RemoteRealTimeEffectType)
    End Sub

End Class

Public Class FontColorChooserControl
    Inherits UserControl

    Public DrawStyle As DrawStyle
    Public DrawStyle_RemoteNotificationStatusChanged As HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As Global.AppBasics.MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Public Sub Initialize_FontColorChooser(ByVal MessagingSystemForWinforms As Global.AppBasics.MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, _
                                                                 DrawStyle, _
                                                                 DrawStyle_RemoteNotificationStatusChanged, _
                                                                 AddressOf LoadClassToInterface,
                                                                  AddressOf StoreSettingsOfControlsRefreshWanted,
                                                                  AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                                                                  AddressOf Display_InternalProcessing_NoEventRaising,
                                                                  Me.MessagingSystemForWinforms)

        InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
        Initialized = True
    End Sub

    Private Sub LoadClassToInterface()
        With FontChooser1
            .DrawStyle = Me.DrawStyle
            .DrawStyle_RemoteNotificationStatusChanged = DrawStyle_RemoteNotificationStatusChanged
            .Initialize_FontChooser(Me.MessagingSystemForWinforms)
        End With
        With DrawStyleColorEditorControlForecolor
            .DrawStyle = Me.DrawStyle
            .DrawStyle_RemoteNotificationStatusChanged = DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleColorEditorControl(Me.MessagingSystemForWinforms)
        End With
        With DrawStyleColorEditorControlBackcolor
            .DrawStyle = Me.DrawStyle
            .DrawStyle_RemoteNotificationStatusChanged = DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleColorEditorControl(Me.MessagingSystemForWinforms)
        End With
        With DrawStyle
            CheckBoxShowBackcolor.Checked = .ShowBackColor
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowBackcolor.CheckedChanged
        If InteractiveInterfaceInfo Is Nothing = False Then _
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub
    Private Sub NonInteractiveControls(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If InteractiveInterfaceInfo Is Nothing = False Then _
        InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub
    Public Sub StoreSettingsOfControlsRefreshWanted()
        With DrawStyle
            .ShowBackColor = CheckBoxShowBackcolor.Checked
        End With
    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh()
        With DrawStyle
        End With
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With DrawStyle
        End With
    End Sub

End Class

''' <summary>
''' Shows one color of a DrawStyle in Panel1 and lets the user edit that color by clicking the
''' panel. Initialize_DrawStyleColorEditorControl wraps the control, DrawStyle, its notification
''' delegate and four callbacks in an InteractiveInterfaceInfo, so DrawStyle must be set before it
''' is called. A click runs through MessagingSystemForWinforms into Panel1_Click_IC, which asks
''' DrawStyle to edit the color chosen by ColorSelectedForEdit. When the color changes, ColorChanged
''' has InteractiveInterfaceInfo reload, store and refresh.
''' Display_InternalProcessing_NoEventRaising, one of the registered callbacks, copies the selected
''' color into the panel.
''' </summary>
Public Class DrawStyleColorEditorControl

    '***** Variables *****

    Public DrawStyle As DrawStyle
    Public DrawStyle_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo

    Private Initialized As Boolean

    'Public Property

    Private _ColorSelectedForEdit As PublicEnumerations.ColorSelectedForEdit
    Public Property ColorSelectedForEdit() As PublicEnumerations.ColorSelectedForEdit
        Get
            Return _ColorSelectedForEdit
        End Get
        Set(ByVal value As PublicEnumerations.ColorSelectedForEdit)
            _ColorSelectedForEdit = value
        End Set
    End Property

    '***** Initialize *****

    Public Sub Initialize_DrawStyleColorEditorControl(ByRef MessagingSystemForWinforms As MessagingSystemForWinforms)

        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        Me.InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, Me.DrawStyle, Me.DrawStyle_RemoteNotificationStatusChanged, _
        AddressOf Me.LoadClassToInterface, _
        AddressOf Me.StoreSettingsOfControlsRefreshWanted, _
        AddressOf Me.StoreSettingsOfControlsDoNotWantRefresh, _
        AddressOf Me.Display_InternalProcessing_NoEventRaising, _
        Me.MessagingSystemForWinforms)

        Me.InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone() 'renso lʼinterfaccia giÃpronta per lavorare con la classe specifica in base alle chiavi presenti nel provider

        ' Set only after setup has finished; Panel1_Click passes this flag to the message wrapper
        ' along with the work to run.
        Me.Initialized = True

    End Sub

    '***** LoadClassToInterface *****

    Private Sub LoadClassToInterface()

        With Me.DrawStyle

        End With

    End Sub

    '***** InteractiveControls *****

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Guards events that arrive before Initialize has created InteractiveInterfaceInfo; after
        ' that, every change is stored and a remote reload and refresh is requested.
        If Me.InteractiveInterfaceInfo IsNot Nothing Then
            Me.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If
    End Sub

    '***** NonInteractiveControls *****

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same guard, but only the settings that do not want a refresh are stored.
        If Me.InteractiveInterfaceInfo IsNot Nothing Then
            Me.InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
        End If
    End Sub

    '***** StoreSettingsOfControlsRefreshWanted *****

    Public Sub StoreSettingsOfControlsRefreshWanted()

        With Me.DrawStyle


        End With
     
    End Sub

    '***** StoreSettingsOfControlsDoNotWantRefresh *****

    Public Sub StoreSettingsOfControlsDoNotWantRefresh()

        With Me.DrawStyle

        End With

    End Sub

    '***** Display_InternalProcessing_NoEventRaising *****

    Private Sub Display_InternalProcessing_NoEventRaising()
        With Me.DrawStyle
            ' Only the three listed choices change Panel1; any other value leaves the previous
            ' color. Example: BorderColor copies DrawStyle.BorderColor into Panel1.BackColor.
            Select Case ColorSelectedForEdit
                Case PublicEnumerations.ColorSelectedForEdit.Forecolor
                    Panel1.BackColor = Me.DrawStyle.Forecolor
                Case PublicEnumerations.ColorSelectedForEdit.BackColor
                    Panel1.BackColor = Me.DrawStyle.BackColor
                Case PublicEnumerations.ColorSelectedForEdit.BorderColor
                    Panel1.BackColor = Me.DrawStyle.BorderColor
            End Select
        End With
    End Sub

    Private Sub Panel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Click
        ' The click is ignored until Initialize has supplied the messaging system; after that the
        ' edit runs inside its message and exception handler.
        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf Panel1_Click_IC, Me.Initialized)
        End If
    End Sub

    Public Sub Panel1_Click_IC()
        ' FindForm supplies the hosting form to the editor, and ColorChanged is handed over as the
        ' callback for a changed color.
        Me.DrawStyle.EditColoreBase(Me.FindForm, Me.ColorSelectedForEdit, AddressOf ColorChanged)
    End Sub

    Public Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.InteractiveInterfaceInfo.ReloadLocalStoreAllRemoteReloadAndRefresh()
    End Sub

End Class

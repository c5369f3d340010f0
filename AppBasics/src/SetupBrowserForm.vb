''' <summary>
''' Lets the user edit a BrowserSetup object supplied by the caller; the form never creates one. On
''' load it builds an InteractiveInterfaceInfo and hands it callbacks that copy the object into the
''' controls, read the controls back into the object, update dependent display state and vet
''' closing. Control change events go through that helper rather than writing to the object
''' directly. Closing is refused while the Other choice names a file that does not exist.
''' </summary>
Public Class SetupBrowserForm

    ''' <summary>
    ''' Assigned by the caller before the form loads; every callback below reads or writes it
    ''' through With blocks.
    ''' </summary>
    Public BrowserSetup As BrowserSetup

    ''' <summary>
    ''' Passed to InteractiveInterfaceInfo at load; the form itself never invokes it.
    ''' </summary>
    Public BrowserSetup_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction

    Dim MessagingSystemForWinforms As MessagingSystemForWinforms

    ''' <summary>
    ''' Handlers test this for Nothing, so change events raised before Load has built it do nothing.
    ''' </summary>
    Friend InteractiveInterfaceInfo As AppBasics.InteractiveInterfaceInfo '  unitialized here

    ''' <summary>
    ''' Becomes True only when every step of Load succeeds, and is then passed to the wrapper used
    ''' by the find-browser button.
    ''' </summary>
    Dim Initialized As Boolean
    Private Sub BrowserSetupEditorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Created before the Try so that the Catch and Finally blocks can always report through
        ' it.
        Me.MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing) ' the Status and Error Strip Message for this form

        Try
            MessagingSystemForWinforms.StartMessagingLoop()

            Dim RuntimeLinks As New RuntimeLinks_BrowserSetup
            ' Passes the load, store-with-refresh, store-without-refresh, display and closing
            ' callbacks that the helper calls back into.
            InteractiveInterfaceInfo = New AppBasics.InteractiveInterfaceInfo(Me, Me.BrowserSetup, BrowserSetup_RemoteNotificationStatusChanged, AddressOf LoadClassToInterface, AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh, AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK, RuntimeLinks) 'General Interactions with lists of controls to be completed outside

            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            ' Skipped if construction or the first load throws.
            Initialized = True

        Catch ex As Exception
            ' The exception is shown in the form's error label instead of propagating, so the form
            ' still opens but Initialized stays False.
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            ' Runs on both the success and failure paths.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With Me.BrowserSetup

            Me.TextBoxExternalBrowserName.Text = .ExternalBrowser
            ' Maps the stored enum onto one radio button; setting Checked raises CheckedChanged,
            ' which InteractiveControls handles.
            Select Case .PreferredBrowserChoice
                Case PublicEnumerations.PreferredBrowserChoice.MSIE
                    Me.RadioButtonUseMSIE.Checked = True
                Case PublicEnumerations.PreferredBrowserChoice.Firefox
                    Me.RadioButtonUseFirefox.Checked = True
                Case PublicEnumerations.PreferredBrowserChoice.Internal
                    Me.RadioButtonUseInternal.Checked = True
                Case PublicEnumerations.PreferredBrowserChoice.WindowsDefault
                    Me.RadioButtonUseWindowsDefault.Checked = True
                Case PublicEnumerations.PreferredBrowserChoice.Other
                    Me.RadioButtonUseOtherBrowser.Checked = True
                ' For an unlisted enum value, a message box is shown and no button is set.
                Case Else
                    MsgBox("Unexpected event")
            End Select
        End With
    End Sub
    ' Public WithEvents must follow using class names using prefix "WithEvents" AND with a private with events variable (automatically defined supressing its declaration)
    Private Sub InteractiveControls(sender As Object, e As EventArgs) Handles _
                                                                             RadioButtonUseMSIE.CheckedChanged, _
                                                                             RadioButtonUseFirefox.CheckedChanged, _
                                                                             RadioButtonUseInternal.CheckedChanged, _
                                                                             RadioButtonUseWindowsDefault.CheckedChanged, _
                                                                             RadioButtonUseOtherBrowser.CheckedChanged, _
                                                                             TextBoxExternalBrowserName.TextChanged

        If Me.InteractiveInterfaceInfo Is Nothing Then Exit Sub
        ' Every edit to these controls stores all settings and asks for a reload and refresh, so
        ' dependent display such as the Other group box follows at once.
        Me.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()

    End Sub

    Private Sub NonInteractiveControls(sender As Object, e As EventArgs)
        If Me.InteractiveInterfaceInfo Is Nothing Then Exit Sub
        Me.InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        With Me.BrowserSetup

            ' Trimmed so that surrounding spaces do not reach the path that ClosingOK checks with
            ' File.Exists.
            .ExternalBrowser = Me.TextBoxExternalBrowserName.Text.Trim

            ' Tests the buttons in a fixed order and stores the first one found checked.
            If Me.RadioButtonUseMSIE.Checked Then
                .PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.MSIE
            ElseIf Me.RadioButtonUseFirefox.Checked Then
                .PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.Firefox
            ElseIf Me.RadioButtonUseInternal.Checked Then
                .PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.Internal
            ElseIf Me.RadioButtonUseWindowsDefault.Checked Then
                .PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.WindowsDefault
            ElseIf Me.RadioButtonUseOtherBrowser.Checked Then
                .PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.Other
            Else
                MsgBox("Unexpected event")
            End If
        End With
    End Sub
    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        With Me.BrowserSetup
        End With
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
        With Me.BrowserSetup
            ' The external-browser controls are usable only while the Other choice is selected.
            Me.GroupBoxOtherBrowser.Enabled = (.PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.Other)
        End With
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Set before Close so the caller sees OK; the Cancel button leaves the default result.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing callback: sets e.Cancel to keep the form open when Other is chosen and
    ''' ExternalBrowser is not an existing file, reporting the path in the error label.
    ''' </summary>
    Private Sub ClosingOK(sender As Object, e As System.ComponentModel.CancelEventArgs)
        With Me.BrowserSetup
            If (.PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.Other) AndAlso (System.IO.File.Exists(.ExternalBrowser) = False) Then
                Me.MessagingSystemForWinforms.StoreMultilineErrorText(.ExternalBrowser & " not found")
                e.Cancel = True
            End If
        End With
    End Sub

    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        ' A remote change is handled like a local edit; the effect type is ignored.
        Me.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub ButtonFindUserBrowser_Click(sender As Object, e As EventArgs) Handles ButtonFindUserBrowser.Click
        If Me.MessagingSystemForWinforms Is Nothing Then Exit Sub
        ' Runs the search through the messaging wrapper, which receives the Initialized flag.
        Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonFindUserBrowser_Click_IC, Initialized)
    End Sub
    Private Sub ButtonFindUserBrowser_Click_IC()
        Dim InformationAboutFile As New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = PublicEnumerations.TypeOfFile.Any
        End With
        ' Opens a file dialog starting in the Program Files folder and fills InformationAboutFile
        ' with the choice.
        Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystemForWinforms, InformationAboutFile, False, True, System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles))
        ' With no name set, the textbox keeps its current value.
        If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then Exit Sub
        ' Setting Text raises TextChanged, so the new path is stored and the form refreshed
        ' through InteractiveControls.
        Me.TextBoxExternalBrowserName.Text = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
    End Sub
End Class

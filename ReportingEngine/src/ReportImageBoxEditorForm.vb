' Provides an editor dialog for a report image box, covering transparency and web-output quality
' settings. On load it wraps the image box in an InteractiveInterfaceInfo and hands it callbacks
' that copy object values into controls, store control values back, and update derived display.
' Control events then go through that object: the transparency controls store and request a remote
' reload and refresh, while the quality control only stores. Load runs inside the messaging loop,
' so its errors appear as text in the status strip rather than escaping. Initialized becomes True
' only after the first load finishes.
Imports AppBasics
Imports System.ComponentModel

Public Class ReportImageBoxEditorForm

    Public ReportImageBox As ReportImageBox
    ''' <summary>
    ''' Delegate read once in Load and passed to InteractiveInterfaceInfo, so the caller should
    ''' assign it before showing the form.
    ''' </summary>
    Public ObjectInReportDocumentReportImageBox_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    ''' <summary>
    ''' Stays False if any step of Load throws, and is passed to the wrapper that runs the new-image
    ''' command.
    ''' </summary>
    Private Initialized As Boolean

    Private Sub ReportImageBoxEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()

            ' Binds the image box's document, its associated tree nodes and the transparent draw
            ' style's node draw style for use by InteractiveInterfaceInfo.
            Dim RuntimeLinks_ReportImageBox As New RuntimeLinks_ReportImageBox(ReportImageBox.ReportDocument, ReportImageBox.TreeNodesAssociated, _
                                                                               ReportImageBox.DrawStyleTransparent.TreeNodesAssociated_DrawStyle)

            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, ReportImageBox, ObjectInReportDocumentReportImageBox_RemoteNotificationStatusChanged, _
                                                                    AddressOf LoadClassToInterface, _
                                                                    AddressOf StoreSettingsOfControlsRefreshWanted, AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                                                    AddressOf Display_InternalProcessing_NoEventRaising, MessagingSystemForWinforms, AddressOf ClosingOK, _
                                                                    RuntimeLinks_ReportImageBox)

            Text &= " [" & ReportImageBox.UserName_ObjectInReportDocument & "]"

            ' Runs the first load into the controls; if it throws, the catch below reports the
            ' error and Initialized remains False.
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True

        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        With DrawStyleColorEditorControlTransparentColor
            .DrawStyle = ReportImageBox.DrawStyleTransparent
            .DrawStyle_RemoteNotificationStatusChanged = AddressOf DrawStyle_RemoteNotificationStatusChanged
            .Initialize_DrawStyleColorEditorControl(MessagingSystemForWinforms)
        End With

        With ReportImageBox
            ' The level is shown scaled by 100 and divided back on store, so a level of 0.4
            ' displays as 40 and a control value of 40 stores 0.4.
            ValueControl1.ValoreCorrente = .AlphaTransparencyLevel * 100
            CheckBoxUseAlphaTransparency.Checked = .UseAlphaTransparency
            CheckBoxUseColorTransparency.Checked = .UseColorTransparency
            MyNumeric_UpDownQualityForWebOutput.Value = .QualityForWebOutput
        End With
    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles ValueControl1.ValoreModificato, CheckBoxUseColorTransparency.CheckedChanged, CheckBoxUseAlphaTransparency.CheckedChanged

        ' The guard skips events raised before Load has created InteractiveInterfaceInfo, such as
        ' while the designer sets initial values.
        If Not IsNothing(InteractiveInterfaceInfo) Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As EventArgs) Handles MyNumeric_UpDownQualityForWebOutput.ValueChanged
        ' Quality only affects web output, so this path stores the value without asking for a
        ' remote reload or refresh.
        If Not IsNothing(InteractiveInterfaceInfo) Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Sub StoreSettingsOfControlsRefreshWanted()
        With ReportImageBox
            .AlphaTransparencyLevel = ValueControl1.ValoreCorrente / 100
            .UseAlphaTransparency = CheckBoxUseAlphaTransparency.Checked
            .UseColorTransparency = CheckBoxUseColorTransparency.Checked
        End With
    End Sub
    Sub StoreSettingsOfControlsDoNotWantRefresh()
        With ReportImageBox
            .QualityForWebOutput = MyNumeric_UpDownQualityForWebOutput.Value
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds values that derive from the object, the colour description text and which panels
    ''' are enabled, so each panel follows its transparency flag.
    ''' </summary>
    Private Sub Display_InternalProcessing_NoEventRaising()
        With ReportImageBox
            RichTextBoxCodiciColore.Text = Procedures_Application.ColorDescription(.DrawStyleTransparent.Forecolor)

            PanelAlphaTransparency.Enabled = .UseAlphaTransparency
            PanelColorTransparent.Enabled = .UseColorTransparency
        End With
    End Sub

    Private Sub StringaEDrawStyle_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub Stringa_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub
    Private Sub ButtonNewImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNewImage.Click
        ' Clicks before Load has created the messaging system are ignored.
        If Not IsNothing(MessagingSystemForWinforms) Then _
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonNewImage_Click_IC, Initialized)
    End Sub

    Public Sub ButtonNewImage_Click_IC()
        ReportImageBox.LoadImageInImageBox(MessagingSystemForWinforms)
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Only OK sets DialogResult; Cancel closes with the form's default result.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Close()
    End Sub

    Private Sub ClosingOK(sender As Object, e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Wired to the draw style colour control in LoadClassToInterface, so a colour change stores
    ''' all settings and triggers a remote refresh.
    ''' </summary>
    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub
End Class

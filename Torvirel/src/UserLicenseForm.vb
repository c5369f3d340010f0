' Lets the user edit the company name, department name and company URL of a UserLicense through
' three text boxes. On load the form builds an InteractiveInterfaceInfo helper and hands it the
' license, its notification handler, the messaging system and the form's own load, store, display
' and closing routines as callbacks. From then on, the helper decides when those callbacks run.
' The caller must assign UserLicense and UserLicense_RemoteNotificationStatusChanged before the
' form loads, because load passes both to the helper.
Imports System.ComponentModel
Imports AppBasics
Imports AppBasics.Delegates_AppBasics
Imports ReportingEngine
Imports AppBasics.PublicEnumerations


Public Class UserLicenseForm
    ''' <summary>
    ''' Edited in place: the store routine writes the text box values straight into this object, so
    ''' the caller sees changes without any copy-back step.
    ''' </summary>
    Public UserLicense As UserLicense
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Stays Nothing until Load has built it. The text change handlers test for Nothing, so changes
    ''' raised before Load, or after the helper failed to build, are ignored.
    ''' </summary>
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    ''' <summary>
    ''' Becomes True only when the helper's first load returns without throwing.
    ''' </summary>
    Private Initialized As Boolean
    ''' <summary>
    ''' Supplied by the caller and forwarded unchanged to the helper during Load.
    ''' </summary>
    Public UserLicense_RemoteNotificationStatusChanged As HandlerRealTimeInteraction
    '############################################################################
    Private Sub UserLicensePropertiesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '@-----------------------------------------------------------------------------------------------------------------------------------------
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        ' The messaging loop is opened for the whole load and closed in Finally. It is therefore
        ' closed whether construction succeeds or throws.
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ' A new runtime links object is created on each load and handed only to this form's
            ' helper.
            Dim RL_Local_UserLicense As RuntimeLinks_UserLicense = New RuntimeLinks_UserLicense
            '***************************************************************************************************
            '   1. Interactive construction of Form
            '***************************************************************************************************
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo( _
                        Me, _
                        UserLicense, UserLicense_RemoteNotificationStatusChanged, _
                        AddressOf LoadClassToInterface, _
                        AddressOf StoreSettingsOfControlsRefreshWanted, _
                        AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                        AddressOf Display_InternalProcessing_NoEventRaising, _
                        MessagingSystemForWinforms, _
                        AddressOf ClosingOK, _
                        RL_Local_UserLicense)
            ' If this first load throws, Initialized stays False, but the helper field has already
            ' been assigned.
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
            Initialized = True
        Catch ex As Exception
            ' Load errors are caught here rather than propagated, so the form still opens. The
            ' expanded exception text goes to the messaging system, which was built with the
            ' status strip's error label.
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub
    '############################################################################
    Private Sub LoadClassToInterface()
        ' Each text box shows exactly one license property. The store routine writes these same
        ' three properties back in the reverse direction.
        With UserLicense
            TextBoxCompanyName.Text = .CompanyName
            TextBoxDepartmentName.Text = .DeptName
            TextBoxCompanyURL.Text = .CompanyURL
        End With
        '--------------------------------------------------
        If G_HardLicense.TypeOfEdition <> TypeOfEdition.ClientVersion Then
            TextBoxCompanyName.Enabled = False
            TextBoxDepartmentName.Enabled = False
        End If

    End Sub
    '############################################################################
    Private Sub InteractiveControls( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles TextBoxCompanyName.TextChanged, TextBoxDepartmentName.TextChanged, TextBoxCompanyURL.TextChanged
        '@-----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If Not InteractiveInterfaceInfo Is Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()

    End Sub
    '############################################################################
    Private Sub NonInteractiveControls( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs)
        '@-----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If Not InteractiveInterfaceInfo Is Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()

    End Sub
    '############################################################################
    Private Sub StoreSettingsOfControlsRefreshWanted()

        ' Copies every text box back into the license, not just the one that changed. The helper
        ' reaches this through the StoreAll_RemoteReloadAndRefresh path triggered by each
        ' TextChanged.
        With UserLicense
            .CompanyName = TextBoxCompanyName.Text
            .DeptName = TextBoxDepartmentName.Text
            .CompanyURL = TextBoxCompanyURL.Text
        End With

    End Sub
    '############################################################################
    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
        With UserLicense
        End With

    End Sub
    '############################################################################
    Private Sub Display_InternalProcessing_NoEventRaising()

        With UserLicense

        End With

    End Sub
    '################################################################################
    Private Sub ButtonOK_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles ButtonOK.Click
        '@..............................................................................
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' DialogResult is set before Close so a caller using ShowDialog receives OK. Cancel closes
        ' without setting it.
        Me.Close()
    End Sub
    '################################################################################
    Private Sub ButtonCancel_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles ButtonCancel.Click
        '@..............................................................................
        Me.Close()
    End Sub
    '################################################################################
    Private Sub ClosingOK(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        '@...........................................................................................................
    End Sub
    '################################################################################
    Public Sub DrawStyle_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        '@..........................................................................................................
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub
    '################################################################################
    Private Sub TextBoxUserName_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
                    Handles TextBoxCompanyName.KeyPress, TextBoxDepartmentName.KeyPress, TextBoxCompanyURL.KeyPress
        ' All three text boxes share this filter, so typed characters are screened the same way
        ' before TextChanged stores them into the license.
        ASCIIFilter(e, vbCrLf & vbTab)
    End Sub
    '################################################################################

End Class

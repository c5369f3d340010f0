' Collects a company name, department name and serial code into UserLicense, and accepts them only
' when UserLicense.MatchesWithHardLicense holds. On load it starts the messaging loop and builds
' an InteractiveInterfaceInfo from this form, the license and the form's load, store, display and
' closing callbacks. Editing any of the three text boxes stores the values back into UserLicense
' and clears UtenteAutenticato. Submitting runs the match check through the messaging wrapper. The
' ClosingOK callback sets Cancel on its CancelEventArgs while the license still does not match.
Option Explicit On
Option Strict On

Imports AppBasics
Public Class RegistrationForm
    ''' <summary>
    ''' Needs a value before the load, store and check methods run, because each of them reads or
    ''' writes its members directly.
    ''' </summary>
    Public UserLicense As UserLicense
    Public UserLicense_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    ''' <summary>
    ''' Becomes True only when Load finishes without an exception, and is handed to the wrapper that
    ''' runs the submit logic.
    ''' </summary>
    Dim Initialized As Boolean

    ''' <summary>
    ''' Becomes True if successfully Authenticated and has provided Serial number
    ''' </summary>
    ''' <remarks></remarks>
    Public UtenteAutenticato As Boolean

    Private Sub RegistrationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Created before the Try block so that the Catch and Finally blocks can always report
        ' through it.
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Nothing)

        Try


            MessagingSystemForWinforms.StartMessagingLoop()

            Dim LocalUserForInterfaceInfo As New RuntimeLinks_UserLicense
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(
                Me,
                UserLicense,
                Me.UserLicense_RemoteNotificationStatusChanged,
                AddressOf LoadClassToInterface,
                AddressOf StoreSettingsOfControlsRefreshWanted,
                AddressOf StoreSettingsOfControlsDoNotWantRefresh,
                AddressOf Display_InternalProcessing_NoEventRaising,
                MessagingSystemForWinforms,
                AddressOf ClosingOK,
                LocalUserForInterfaceInfo
            )

            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            ' Skipped when any earlier step throws, so the flag stays False after a failed setup.
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            ' In Finally, so the messaging loop is closed whether setup succeeded or failed.
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub
    Private Sub LoadClassToInterface()


        Me.LabelLicenseType.Text = String.Empty
        ' Nothing in this form enables the serial box again, so in the Trial edition it stays
        ' disabled for the life of the form.
        If G_HardLicense.TypeOfEdition = TypeOfEdition.Trial Then Me.TextBoxSerialCode.Enabled = False

        With UserLicense
            Me.TextBoxCompanyName.Text = .CompanyName
            Me.TextBoxDepartmentName.Text = .DeptName
            Me.TextBoxSerialCode.Text = .SerialCode
        End With

    End Sub
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    TextBoxCompanyName.TextChanged, _
    TextBoxDepartmentName.TextChanged, _
    TextBoxSerialCode.TextChanged

        ' TextChanged can fire before Load has created InteractiveInterfaceInfo; this check
        ' ignores those early changes.
        If InteractiveInterfaceInfo IsNot Nothing Then
            InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If

    End Sub
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)

        If InteractiveInterfaceInfo IsNot Nothing Then
            InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
        End If

    End Sub
    Public Sub StoreSettingsOfControlsRefreshWanted()


        'All custom setting to execute when uiClones are matching Class DB Data and we want recover it in order to execute
        'specific recover code before to do the recover itself


        With UserLicense
            .CompanyName = Me.TextBoxCompanyName.Text
            .DeptName = Me.TextBoxDepartmentName.Text
            .SerialCode = Me.TextBoxSerialCode.Text
        End With

        ' Any edit invalidates an earlier successful check, so the user has to submit again.
        UtenteAutenticato = False

    End Sub
    Public Sub StoreSettingsOfControlsDoNotWantRefresh()

        With UserLicense
        End With


    End Sub
    Private Sub Display_InternalProcessing_NoEventRaising()

        'Scrive internamente i dati dalla classe all'interfaccia grafica durante un caricamento.
        'senza sollevare eventi

        With UserLicense


        End With

    End Sub

    Private Sub TextBoxFieldName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    TextBoxSerialCode.KeyPress, _
    TextBoxCompanyName.KeyPress

        ASCIIFilter(e, vbCrLf & vbTab)

    End Sub

    Private Sub ButtonSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSubmit.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            ' When MessagingSystemForWinforms is still Nothing because Load has not run, the click
            ' does nothing.
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSubmit_Click_IC, Initialized)
        End If
    End Sub
    ''' <summary>
    ''' this is a separate Sub to allow Progress Messaging by standardized System.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ButtonSubmit_Click_IC()
    
        'procedo a riregistrarlo
        If Not UserLicense.MatchesWithHardLicense Then
            ' On a mismatch the method exits here, leaving UtenteAutenticato unchanged and
            ' ButtonSubmit visible so the user can correct the fields and retry.
            LabelLicenseType.Text = "Incorrect license info"
            MsgBox("License is not correct. Company name, Department name and serial code must match with those of the license")
            Exit Sub
        End If
        UtenteAutenticato = True
        LabelLicenseType.Text = G_HardLicense.StringaTipoEdizione
        ' Swapping the buttons is the only way this form makes ButtonOK visible, so the dialog can
        ' only be confirmed after a successful check.
        ButtonSubmit.Visible = False
        ButtonOK.Visible = True

        MessagingSystemForWinforms.StoreMultiLineInfoText("Registration complete. Thanks! Click on Proceed to enter TorviRel")

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Repeats the submit check at close time, so clicking OK after editing the fields still
        ' leads to a cancelled close when the license no longer matches.
        If Not UserLicense.MatchesWithHardLicense Then
            LabelLicenseType.Text = "License incorrect"
            MsgBox("License is not correct. Company name, Department name and serial code must match with those of the license")
            e.Cancel = True
        Else
            LabelLicenseType.Text = G_HardLicense.StringaTipoEdizione
            UtenteAutenticato = True
        End If

    End Sub

    Private Sub TextBoxUserName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxCompanyName.KeyPress, _
    TextBoxDepartmentName.KeyPress
        ASCIIFilter(e, vbCrLf & vbTab)
    End Sub

End Class

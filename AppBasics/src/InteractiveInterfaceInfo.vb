''' <summary>
''' Binds one IoggettoInteractive object to a Form or Control through caller-supplied delegates: one
''' loads the object into the controls, two write control values back, and one refreshes derived
''' display. InteractiveControls_SR is a re-entry guard, raised while loading or propagating so that
''' control change events firing in the meantime do not store half-loaded values. The first load
''' backs up and deep-clones the object; on FormClosing an unaccepted edit is reverted from that
''' clone, while an accepted one is stored and propagated. StatusChangeAndRemoteNotification is the
''' shared path for marking a change, optionally reloading, storing, redisplaying and notifying.
''' Exceptions in these paths are logged to MessagingSystemForWinforms rather than rethrown.
''' </summary>
Public Class InteractiveInterfaceInfo


    Public Event ObjectRestoredToOriginal(ByVal InteractiveInterfaceInfo As InteractiveInterfaceInfo)
    Public Event FirstTimeEditCanceled(ByVal InteractiveInterfaceInfo As InteractiveInterfaceInfo)

    ''' <summary>
    ''' Control variant: Form stays Nothing, so the FormClosing handler is never hooked, and
    ''' FormClosingOK and RuntimeLinks stay unset.
    ''' </summary>
    Public Sub New(Control As Control, IoggettoInteractive As IoggettoInteractive, RemoteNotifier As Delegates_AppBasics.HandlerRealTimeInteraction, LoadClassToInterface As Delegates_AppBasics.GenericSub, StoreSettingsOfControlsRefreshWanted As Delegates_AppBasics.GenericSub, StoreSettingsOfControlsDoNotWantRefresh As Delegates_AppBasics.GenericSub, Display_InternalProcessing_NoEventRaising As Delegates_AppBasics.GenericSub, MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.Control = Control
        Me.IoggettoInteractive = IoggettoInteractive
        Me.RemoteNotifier = RemoteNotifier
        Me.LoadClassToInterface = LoadClassToInterface
        Me.StoreSettingsOfControlsRefreshWanted = StoreSettingsOfControlsRefreshWanted
        Me.StoreSettingsOfControlsDoNotWantRefresh = StoreSettingsOfControlsDoNotWantRefresh
        Me.Display_InternalProcessing_NoEventRaising = Display_InternalProcessing_NoEventRaising
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

    End Sub



    ''' <summary>
    ''' Assigning the WithEvents Form field here is what attaches Form_FormClosing to the form.
    ''' </summary>
    Public Sub New(Form As Form, IoggettoInteractive As IoggettoInteractive, RemoteNotifier As Delegates_AppBasics.HandlerRealTimeInteraction, LoadClassToInterface As Delegates_AppBasics.GenericSub, StoreSettingsOfControlsRefreshWanted As Delegates_AppBasics.GenericSub, StoreSettingsOfControlsDoNotWantRefresh As Delegates_AppBasics.GenericSub, Display_InternalProcessing_NoEventRaising As Delegates_AppBasics.GenericSub, MessagingSystemForWinforms As MessagingSystemForWinforms, FormClosingOK As Delegates_AppBasics.ClosingSub, RuntimeLinks As Object)
        Me.Form = Form
        Me.IoggettoInteractive = IoggettoInteractive
        Me.RemoteNotifier = RemoteNotifier
        Me.LoadClassToInterface = LoadClassToInterface
        Me.StoreSettingsOfControlsRefreshWanted = StoreSettingsOfControlsRefreshWanted
        Me.StoreSettingsOfControlsDoNotWantRefresh = StoreSettingsOfControlsDoNotWantRefresh
        Me.Display_InternalProcessing_NoEventRaising = Display_InternalProcessing_NoEventRaising
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.FormClosingOK = FormClosingOK
        Me.RuntimeLinks = RuntimeLinks
    End Sub

    'For the network
    Public Sub New(Form As Form, IoggettoInteractive As IoggettoInteractive, RemoteNotifier_SystemEventHandler As EventHandler, LoadClassToInterface As Delegates_AppBasics.GenericSub, StoreSettingsOfControlsRefreshWanted As Delegates_AppBasics.GenericSub, StoreSettingsOfControlsDoNotWantRefresh As Delegates_AppBasics.GenericSub, Display_InternalProcessing_NoEventRaising As Delegates_AppBasics.GenericSub, MessagingSystemForWinforms As MessagingSystemForWinforms, FormClosingOK As Delegates_AppBasics.ClosingSub, RuntimeLinks As Object)

        ' Keeps a plain EventHandler instead of the real-time delegate;
        ' StatusChangeAndRemoteNotification calls it with the object as sender and
        ' EventArgs.Empty.
        Me.Form = Form
        Me.IoggettoInteractive = IoggettoInteractive
        Me.RemoteNotifier_SystemEventHandler = RemoteNotifier_SystemEventHandler
        Me.LoadClassToInterface = LoadClassToInterface
        Me.StoreSettingsOfControlsRefreshWanted = StoreSettingsOfControlsRefreshWanted
        Me.StoreSettingsOfControlsDoNotWantRefresh = StoreSettingsOfControlsDoNotWantRefresh
        Me.Display_InternalProcessing_NoEventRaising = Display_InternalProcessing_NoEventRaising
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.FormClosingOK = FormClosingOK
        Me.RuntimeLinks = RuntimeLinks
    End Sub

    Private WithEvents Form As Form
    Private Control As Control

    ''' <summary>
    ''' The edited object itself; on revert it keeps its reference and receives the snapshot's
    ''' members.
    ''' </summary>
    Public IoggettoInteractive As IoggettoInteractive

    Private RemoteNotifier As Delegates_AppBasics.HandlerRealTimeInteraction 'define 'RealTimeInteractionHandler' when instantiate class 

    Private RemoteNotifier_SystemEventHandler As EventHandler 'define 'RealTimeInteractionHandler' when instantiate class 

    Private LoadClassToInterface As Delegates_AppBasics.GenericSub

    Private StoreSettingsOfControlsRefreshWanted As Delegates_AppBasics.GenericSub
    Private StoreSettingsOfControlsDoNotWantRefresh As Delegates_AppBasics.GenericSub
    Private Display_InternalProcessing_NoEventRaising As Delegates_AppBasics.GenericSub

    'It works only for forms or user controls got into forms
    Private FormClosingOK As Delegates_AppBasics.ClosingSub

    Private RuntimeLinks As Object

    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    ''' <summary>
    ''' True while the interface is being loaded or propagated; the Store methods and
    ''' StatusChangeAndRemoteNotification exit at once while it is set.
    ''' </summary>
    Public InteractiveControls_SR As Boolean


    ''' <summary>
    ''' Snapshot from the first load, used only by Form_FormClosing to undo. It is Nothing until
    ''' LoadClassToInterfaceFirstTime_PrepareClone has run.
    ''' </summary>
    Private IoggettoInteractive_Clone As IoggettoInteractive

    Public Sub LoadClassToInterfaceFirstTime_PrepareClone()
        LoadClassToInterface_PureDisplay(RicaricaPercheStatoClasseCambiato_NonClonare:=False)
    End Sub

    Public Sub ReLoadClassToInterfaceBecauseChange_SkipClone()
        LoadClassToInterface_PureDisplay(RicaricaPercheStatoClasseCambiato_NonClonare:=True)
    End Sub

    ''' <summary>
    ''' Sets the guard, resets the dialog result, optionally snapshots, fills the controls, sets
    ''' StatusChanged, then refreshes the display. The Finally always lowers the guard and closes
    ''' the messaging loop, even when a delegate throws.
    ''' </summary>
    Private Sub LoadClassToInterface_PureDisplay(ByVal RicaricaPercheStatoClasseCambiato_NonClonare As Boolean)

        Try
            InteractiveControls_SR = True

            MessagingSystemForWinforms.StartMessagingLoop()

            If Form IsNot Nothing Then
                ' Clears any leftover OK, so a later close counts as accepted only if something
                ' sets OK again.
                Form.DialogResult = DialogResult.None
            Else

            End If

            If RicaricaPercheStatoClasseCambiato_NonClonare = False Then
                ' Backup runs before cloning so the clone carries the backed-up state.
                IoggettoInteractive.Backup()
                IoggettoInteractive_Clone = DirectCast(CloneObjectInMemoryB(IoggettoInteractive), IoggettoInteractive)
            Else

            End If

            LoadClassToInterface.Invoke()

            If RicaricaPercheStatoClasseCambiato_NonClonare = False Then
                ' A first load means nothing is pending yet. A reload after a change keeps the
                ' object marked as changed, so closing still asks to keep or revert.
                IoggettoInteractive.StatusChanged = False
            Else

                IoggettoInteractive.StatusChanged = True 'DENTRO ABBIAMO QUADELLI IN LOADCAMPI2INTERFACE CHE E' ESCLUSA DA LOAD2ITNERFACE NORMALE
            End If

            Display_InternalProcessing_NoEventRaising.Invoke()

        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

        Finally

            MessagingSystemForWinforms.CloseMessagingLoop()
            InteractiveControls_SR = False
        End Try

    End Sub

    Public Sub StoreEverythingGettingFromInterface()

        ' Control events raised while the guard is up come from programmatic loading, not from the
        ' user, so they are ignored.
        If InteractiveControls_SR Then
            Exit Sub
        End If

        Try
            IoggettoInteractive.StatusChanged = True

            ' Values that need no refresh are stored before those that do, the same order used in
            ' StatusChangeAndRemoteNotification.
            StoreSettingsOfControlsDoNotWantRefresh.Invoke()
            StoreSettingsOfControlsRefreshWanted.Invoke()

            Display_InternalProcessing_NoEventRaising.Invoke()


        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

        Finally

            MessagingSystemForWinforms.CloseMessagingLoop()
            InteractiveControls_SR = False
        End Try

    End Sub

    Public Sub StoreOnlyControlsDoNotWantRefresh()
        If InteractiveControls_SR Then
            Exit Sub
        End If
        Try
            IoggettoInteractive.StatusChanged = True

            StoreSettingsOfControlsDoNotWantRefresh.Invoke()
            Display_InternalProcessing_NoEventRaising.Invoke()
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

        Finally

            MessagingSystemForWinforms.CloseMessagingLoop()
            InteractiveControls_SR = False
        End Try

    End Sub

    ''' <summary>
    ''' With no change the form just closes. With a change and DialogResult OK, everything is stored
    ''' and propagated and FormClosingOK runs. Otherwise the clone is restored, the user confirms
    ''' the loss, and the snapshot is copied back.
    ''' </summary>
    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Form.FormClosing

        Try
            Try
                '3 POSSIBILITIES:
                '-X CANCEL EVERYTHING
                '-X ACCEPTS EVERYTHING, EXIT AND UPDATE WITH ACCEPT EVENT
                '-X JUST EXIT WITHOUT UPDATING ANYTHING

                MessagingSystemForWinforms.StartMessagingLoop()

                If IoggettoInteractive.StatusChanged Then

                    ' An owner closed with OK makes this child count as accepted too.
                    If Form.Owner IsNot Nothing Then
                        If Form.Owner.DialogResult = Windows.Forms.DialogResult.OK Then
                            Form.DialogResult = System.Windows.Forms.DialogResult.OK
                        End If
                    End If

                    If Form.DialogResult = Windows.Forms.DialogResult.OK Then
                        StoreAll_RemoteReloadAndRefresh()
                        FormClosingOK(sender, e)
                    Else

                        ' No snapshot means the first load never ran, so the close is blocked
                        ' rather than losing the ability to undo.
                        If IoggettoInteractive_Clone Is Nothing Then
                            'It shouldn't happen, saving never fails
                            e.Cancel = True
                            Throw New Exception("Original object save failed. Changes cannot be undone")
                        End If

                        ' Restore is run on the clone before the prompt, so a Cancel answer leaves
                        ' the live object untouched.
                        IoggettoInteractive_Clone.Restore(MessagingSystemForWinforms, RuntimeLinks)

                        If MsgBox("Current changes will be lost", MsgBoxStyle.Information + MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
                            e.Cancel = True
                            Exit Sub
                        End If


                        CopyObjectMembers(IoggettoInteractive, IoggettoInteractive_Clone)

                        RaiseEvent ObjectRestoredToOriginal(Me)
                        ' Uses StoreNothing so the current control values are not written back
                        ' over the reverted object, while listeners are still told to refresh.
                        StatusChangeAndRemoteNotification(ReloadAction.LeaveAsIs, StoreAction.StoreNothing, RemoteRealTimeEffectType.RefreshWanted)

                    End If
                End If

            Catch ex As Exception
                MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

            End Try
        Finally
            ' Any cancel, from here or from the prompt, resets the result to None; the check below
            ' then treats the close as not accepted.
            If e.Cancel Then
                Form.DialogResult = System.Windows.Forms.DialogResult.None
            End If

            ' A first edit left without acceptance raises FirstTimeEditCanceled only once, because
            ' the flag is cleared right after.
            If Form.DialogResult = System.Windows.Forms.DialogResult.None AndAlso IoggettoInteractive.ItsFirstTimeEdit Then
                RaiseEvent FirstTimeEditCanceled(Me)
                'Directive to cancel the same request all over
                IoggettoInteractive.ItsFirstTimeEdit = False
            End If


            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    ''' <summary>
    ''' Central change path: mark changed, optionally reload controls, store the chosen control
    ''' groups, redisplay, then notify whichever remote delegate was supplied. For example,
    ''' StoreAll_RemoteReloadAndRefresh gives LeaveAsIs, StoreAll and RefreshWanted: nothing
    ''' reloads, both store delegates run, and listeners get RefreshWanted.
    ''' </summary>
    Public Sub StatusChangeAndRemoteNotification(ReloadAction As ReloadAction, StoreAction As StoreAction, RemoteRealTimeEffectType As RemoteRealTimeEffectType)

        If InteractiveControls_SR Then
            Exit Sub
        End If
        Try
            ' Raised before any delegate runs, so control events fired by the reload or the stores
            ' do not re-enter this method.
            InteractiveControls_SR = True

            MessagingSystemForWinforms.StartMessagingLoop()

            IoggettoInteractive.StatusChanged = True

            Select Case ReloadAction
                Case ReloadAction.LeaveAsIs
                    'do nothing
                Case ReloadAction.ReloadToInterface
                    ' Reloads without cloning, so the undo snapshot from the first load survives
                    ' any number of reloads.
                    ReLoadClassToInterfaceBecauseChange_SkipClone()
                Case Else
                    ' Any enum value added later must be handled here, or the call only logs an
                    ' error.
                    Throw New Exception("unexpected event [new type of ReloadAction]")
            End Select

            Select Case StoreAction
                Case StoreAction.StoreAll
                    StoreSettingsOfControlsDoNotWantRefresh.Invoke()
                    StoreSettingsOfControlsRefreshWanted.Invoke()
                Case StoreAction.StoreValuesFromControlsDoNotWantRefresh
                    StoreSettingsOfControlsDoNotWantRefresh.Invoke()

                Case StoreAction.StoreNothing
                    'do nothing
                Case Else
                    Throw New Exception("unexpected event [new type of StoreAction]")
            End Select

            Display_InternalProcessing_NoEventRaising.Invoke()

            ' Each notifier is null-checked. Only one of them is ever set, depending on the
            ' constructor used, and the Control constructor sets only RemoteNotifier.
            If RemoteNotifier IsNot Nothing Then
                RemoteNotifier.Invoke(IoggettoInteractive, RemoteRealTimeEffectType)
            End If

            If RemoteNotifier_SystemEventHandler IsNot Nothing Then
                RemoteNotifier_SystemEventHandler.Invoke(IoggettoInteractive, EventArgs.Empty)
            End If


        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))

        Finally

            MessagingSystemForWinforms.CloseMessagingLoop()
            InteractiveControls_SR = False
        End Try

    End Sub


    Public Sub StoreAll_NoPropagation()
        StatusChangeAndRemoteNotification(ReloadAction.LeaveAsIs, StoreAction.StoreAll, RemoteRealTimeEffectType.RefreshNotWanted)
    End Sub

    Public Sub ReloadLocalStoreAllRemoteReloadAndRefresh()
        StatusChangeAndRemoteNotification(ReloadAction.ReloadToInterface, StoreAction.StoreAll, RemoteRealTimeEffectType.RefreshWanted)
    End Sub

    Public Sub StoreAll_RemoteReloadAndRefresh()
        StatusChangeAndRemoteNotification(ReloadAction.LeaveAsIs, StoreAction.StoreAll, RemoteRealTimeEffectType.RefreshWanted)
    End Sub

    Public Sub ReloadLocalStoreAllNoRefresh()
        StatusChangeAndRemoteNotification(ReloadAction.ReloadToInterface, StoreAction.StoreAll, RemoteRealTimeEffectType.RefreshNotWanted)
    End Sub


    Public Sub NotifyOnly_RefreshWanted()
        StatusChangeAndRemoteNotification(ReloadAction.LeaveAsIs, StoreAction.StoreNothing, RemoteRealTimeEffectType.RefreshWanted)
    End Sub

    Public Sub NotifyOnly_RefreshNotWanted()
        StatusChangeAndRemoteNotification(ReloadAction.LeaveAsIs, StoreAction.StoreNothing, RemoteRealTimeEffectType.RefreshNotWanted)
    End Sub

    ''' <summary>
    ''' Reacts to a change received from elsewhere. RefreshNotWanted only marks the object and
    ''' passes the notice on. RefreshWanted reloads the controls, stores them back and passes
    ''' RefreshWanted on, so the refresh cascades to the next listeners.
    ''' </summary>
    Public Sub ChainReact(RemoteRealTimeEffectType As RemoteRealTimeEffectType)

        Select Case RemoteRealTimeEffectType
            Case RemoteRealTimeEffectType.RefreshNotWanted
                NotifyOnly_RefreshNotWanted()
            Case RemoteRealTimeEffectType.RefreshWanted
                ReloadLocalStoreAllRemoteReloadAndRefresh()
            Case Else
                Throw New Exception("unexpected event [new type of RemoteRealTimeEffectType]")
        End Select

    End Sub
End Class

''' <summary>
''' Holds the user's browser preference, either the internal browser or an external browser string,
''' as serializable settings, and opens one editing window for it. EditIn_SetupBrowserForm either
''' creates that form, handing it a back-reference to this object and the notification callback, or
''' brings the existing form forward. StatusChanged and ItsFirstTimeEdit are the flags this object
''' exposes through IoggettoInteractive.
''' </summary>
<Serializable()> _
Public Class BrowserSetup : Implements IoggettoInteractive

    ''' <summary>
    ''' Not serialized, so a deserialized instance starts with this flag False.
    ''' </summary>
    <NonSerialized()>
    Private _StatusChanged As Boolean

    ''' <summary>
    ''' Serialized, unlike _StatusChanged, so its value survives saving and loading.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True

    ''' <summary>
    ''' Not serialized, so after loading it is Nothing and the next edit call builds a fresh form.
    ''' </summary>
    <NonSerialized()>
    Public SetupBrowserForm As SetupBrowserForm


    Public PreferredBrowserChoice As PublicEnumerations.PreferredBrowserChoice = PublicEnumerations.PreferredBrowserChoice.Internal
    Public ExternalBrowser As String

    Public Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(value As Boolean)
            _StatusChanged = value
        End Set
    End Property
    Public Property ItsFirstTimeEdit As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
    Public Sub EditIn_SetupBrowserForm(ByVal OwnerForm As Form, ByVal BrowserSetup_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
        ' A form the user has closed is disposed but still referenced here, so IsDisposed is
        ' checked as well as Nothing; otherwise Activate would be called on a dead form.
        If Me.SetupBrowserForm Is Nothing OrElse SetupBrowserForm.IsDisposed Then
            Me.SetupBrowserForm = New SetupBrowserForm
            With Me.SetupBrowserForm
                ' The form gets a reference to this same object, so its edits land directly on
                ' PreferredBrowserChoice and ExternalBrowser here.
                .BrowserSetup = Me
                .BrowserSetup_RemoteNotificationStatusChanged = BrowserSetup_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                ' Show is modeless, so this call returns while the form stays open; the form keeps
                ' the callback passed in.
                .Show()
            End With
        Else
            With SetupBrowserForm
                .Activate()
            End With
        End If
    End Sub
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup

    End Sub
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

    End Sub

    Public ReadOnly Property RestoreLinksType() As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_BrowserSetup)
        End Get
    End Property
End Class
Public Class RuntimeLinks_BrowserSetup

End Class

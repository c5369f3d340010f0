''' <summary>
''' Serializable settings for one scheduled event: where its HTM and DTM outputs are saved locally
''' and uploaded, and how the email notification is built. ScheduledEvent.InvioNotificaADestinatari
''' reads the sender, server, subject, body and recipient list, plus the attach, log and sound
''' flags, and puts the file names and upload targets into the body. The constructor fills the
''' fields with placeholder defaults. Backup and Restore only pass the call on to the two upload
''' objects.
''' </summary>
<System.Serializable()> _
Public Class ScheduledTaskProperties
    Implements IoggettoInteractive


#Region "Editor - interactive"
    ''' <summary>
    ''' Not serialized, so it reads False after deserialization.
    ''' </summary>
    <System.NonSerialized()> Dim _StatusChanged As Boolean
    Public Property StatusChanged() As Boolean _
    Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property
    ''' <summary>
    ''' Starts True for a new object. The field is serialized, so a saved value survives a reload.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True
    Public Property ItsFirstTimeEdit As Boolean _
    Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
#End Region


    Public SaveLocal_HTM As Boolean

    Public SaveLocal_DTM As Boolean

    Public LocalFile_HTM As String

    Public LocalFile_DTM As String

    Public ServerUpload_ForHTM As ServerUpload
    Public ServerUpload_ForDTM As ServerUpload

#Region "Email notification properties"
    Public SendEmailNotification As Boolean = True

    Public SenderAddress As String = "someone@yahoo.com"

    Public MailServer As String = "mail.yahoo.com"

    Public Subject As String = "Scheduled Event Notification"

    'Body, può contenere tags <Time>, <Date>, <MailServer>, 
    '<SenderAddress>              , <SourceReport>              , <LoadTaskFile>
    '<LocalHTMFile>               , <TargetHTMfile>               , <RemoteServerForHTM>
    '<LocalDTMFile>               , <TargetDTMfile>               , <RemoteServerForDTM>
    Public Body As String = "Scheduler Event Notification" & vbNewLine & vbNewLine & _
        "Use Meta Tags (may copy and paste) in Body or Subject" & vbNewLine & "to insert data generated at runtime"

    ''' <summary>
    ''' Holds one recipient per line; the notification code splits on CR and LF and ignores blank
    ''' lines.
    ''' </summary>
    Public RecipientList As String = "reports@company.example" & vbNewLine & "alerts@company.example"

    Public AttachReport As Boolean = True

    Public AppendLog As Boolean = True

    Public PlaySounds As Boolean = True
#End Region

    ''' <summary>
    ''' Every instance starts with both upload targets created, so the notification code can read
    ''' their target names and server addresses without a null check.
    ''' </summary>
    Sub New()
        LocalFile_HTM = Procedures_Application.SmartChoiceLocalFile_HTM()
        LocalFile_DTM = Procedures_Application.SmartChoiceLocalFile_DTM()

        ServerUpload_ForHTM = New ServerUpload()
        With ServerUpload_ForHTM
            .ServerAddressWithProtocol = "ftp://RemoteServer/Reports/Folder1/Report1/"
            .TargetFilenameOnly = "Report1.htm"
            .UserID = "YourName"
        End With

        ServerUpload_ForDTM = New ServerUpload()
        With ServerUpload_ForDTM
            .ServerAddressWithProtocol = "ftp://RemoteServer/SourceReportRepository"
            .TargetFilenameOnly = "Report1.dtm"
            .UserID = "YourName"
        End With
    End Sub

#Region "Runtime"
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If ServerUpload_ForHTM IsNot Nothing Then ServerUpload_ForHTM.Backup_ServerUpload()
        If ServerUpload_ForDTM IsNot Nothing Then ServerUpload_ForDTM.Backup_ServerUpload()

    End Sub
    ''' <summary>
    ''' RuntimeLinks is ignored; ScheduledEvent passes an empty
    ''' RuntimeLinks_ScheduledTaskProperties.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        If ServerUpload_ForHTM IsNot Nothing Then ServerUpload_ForHTM.Restore_ServerUpload()
        If ServerUpload_ForDTM IsNot Nothing Then ServerUpload_ForDTM.Restore_ServerUpload()
    End Sub
    Public ReadOnly Property RestoreLinksType() As Type _
    Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ScheduledTaskProperties)
        End Get
    End Property
#End Region


End Class
''' <summary>
''' Empty because the settings need no outside references to be restored.
''' </summary>
Public Class RuntimeLinks_ScheduledTaskProperties

End Class

''' <summary>
''' Holds settings for uploading to a server. Password is excluded from serialization, so
''' Backup_ServerUpload must encrypt it into CryPsw before saving and Restore_ServerUpload decrypts
''' it back after loading; each one skips when its source is Nothing.
''' </summary>
<Serializable()> Public Class ServerUpload
    Public UploadEnabled As Boolean
    Public ServerAddressWithProtocol As String
    Public TargetFilenameOnly As String
    Public UserID As String
    <NonSerialized()> Public Password As String = "abc"
    Public CryPsw As Byte()

    Public Sub New()
    End Sub

    Public Sub Backup_ServerUpload()
        If Password IsNot Nothing Then
            Dim TripleDES As New TripleDES
            CryPsw = TripleDES.Encrypt(Password)
        End If
    End Sub

    Public Sub Restore_ServerUpload()
        If CryPsw IsNot Nothing Then
            Dim TripleDES As New TripleDES
            Password = TripleDES.Decrypt(CryPsw)
        End If
    End Sub
End Class

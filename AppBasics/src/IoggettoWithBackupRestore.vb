''' <summary>
''' An object saved with BinaryFormatter: Backup runs before it is serialized, Restore after it is
''' read back, to rebuild the NonSerialized links from a RuntimeLinks object of RestoreLinksType.
''' </summary>
Public Interface IoggettoWithBackupRestore
    Sub Backup()
    Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
    ReadOnly Property RestoreLinksType() As System.Type
End Interface

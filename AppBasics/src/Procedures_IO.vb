''' <summary>
''' Moves an existing file aside to a backup with the same name and an .old extension, so the caller
''' can then write a new file under the original name. The user can be asked first, and cancelling
''' returns Annullato. A missing file returns OK straight away. Every other path also returns OK,
''' with delete and move failures recorded through MessagingSystem instead of being thrown.
''' </summary>
Public Module Procedures_IO
    Public Function BackupExistingFileIfNecessary(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile, ByVal BackupIsNecessaryWarn As Boolean) As PublicEnumerations.EsitoBackup
        Dim ErrorLineBatch As String


        ' No file means there is nothing to protect, so OK is returned without prompting.
        If Not IO.File.Exists(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile) Then Return PublicEnumerations.EsitoBackup.OK

        ' ChangeExtension replaces the extension, so C:\data\run.xml becomes C:\data\run.old, and
        ' run.xml and run.txt in one folder map to the same backup name.
        Dim BackupFileName As String = IO.Path.ChangeExtension(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, "old")

        If BackupIsNecessaryWarn Then
            ErrorLineBatch = "The file: " + InformationAboutFile.NameOfAssociatedFile_InformationAboutFile + " already exists." + vbCrLf + _
                             "It will be replaced and a backup file created:" + BackupFileName + vbCrLf + vbCrLf + _
                             "Confirm?"
            If MsgBox(ErrorLineBatch, MsgBoxStyle.Information + MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Return PublicEnumerations.EsitoBackup.Annullato
        End If

        ' File.Move fails when the destination exists, so an older backup is deleted first; if
        ' that delete fails, the error is stored and the move below is likely to fail as well.
        If IO.File.Exists(BackupFileName) Then
            Try
                IO.File.Delete(BackupFileName)
            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText("The program could not delete an existing backup file." + vbCrLf + ExpandException(ex))
            End Try
        End If

        Try
            IO.File.Move(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, BackupFileName)

        Catch ex As Exception
            MessagingSystem.StoreMultilineErrorText("The program could not create a backup file." + vbCrLf + ExpandException(ex))
        End Try

        ' Reached even when no backup was made, so OK only means the user did not cancel.
        Return PublicEnumerations.EsitoBackup.OK
    End Function

End Module

''' <summary>
''' Writes the file described by InformationAboutFile either as two serialized objects or as UTF-8
''' text, chosen by TipoIO. Scrivi runs fixed steps in order: it shows a save dialog when no name is
''' set, backs up an existing file and stops if the user cancels, checks that the target directory
''' exists, then hands off to ScriviBinario or ScriviTesto under a wait cursor.
''' InformationAboutFile, TipoIO and either BodyObject or BodyString with WriteBOM must be set
''' before the call. Each writer stores the bytes written in ByteScritti and stamps DataLastModified
''' only on success.
''' </summary>
Public Class ScrittoreSuFile
    Public InformationAboutFile As InformationAboutFile
    Public HeaderObject As HeaderObject
    Public BodyObject As Object
    Public BodyString As String
    Public WriteBOM As Boolean
    Public TipoIO As PublicEnumerations.TipoIO
    Public ByteScritti As Long

    '*************************************************************************

    Public Function Scrivi(ByVal MessagingSystem As MessagingSystem, _
    ByVal OverwriteWarnAtPossibleDialog As Boolean, _
    ByVal BackupIsNecessaryWarn As Boolean, _
        ByVal UseFollowingInitialFolder As Boolean, _
        ByVal FolderToOverrideDefault As String) As Boolean
        'Scrive su file il contenuto di this BinaryScritture secondo quanto previsto 
        'in this BinaryScritture (HeaderObject e BodyObject per il binario, BodyString e WriteBOM per il testo)

        If MostraDialogSeNecessario(MessagingSystem, InformationAboutFile, OverwriteWarnAtPossibleDialog, UseFollowingInitialFolder, FolderToOverrideDefault) = False Then 'non devo usare i parametri, questa InformationAboutFile è già impostata
            Return False
        End If

        If Procedures_IO.BackupExistingFileIfNecessary(MessagingSystem, InformationAboutFile, BackupIsNecessaryWarn) = PublicEnumerations.EsitoBackup.Annullato Then
            MessagingSystem.StoreMultiLineInfoText("Write aborted by user")
            Return False
        End If

        Dim Directory As String = IO.Path.GetDirectoryName(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        If Not IO.Directory.Exists(Directory) Then
            MessagingSystem.StoreMultilineErrorText("Directory does not exist: " + Directory)
            Return False
        End If

        ' The Finally closes the wait cursor on every exit from the Try, including the Returns
        ' inside the Select and any exception.
        Try
            MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow()

            ' A TipoIO other than Binary or Text matches no case, so the function ends without a
            ' Return and yields False, the Boolean default.
            Select Case TipoIO
                Case PublicEnumerations.TipoIO.Binary
                    Return ScriviBinario(MessagingSystem)
                Case PublicEnumerations.TipoIO.Text
                    Return ScriviTesto(MessagingSystem, BodyString, InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, WriteBOM)
            End Select
        Finally
            MessagingSystem.WaitCursorClose()
        End Try
    End Function

    '*************************************************************************

    Public Function MostraDialogSeNecessario(ByVal MessagingSystem As MessagingSystem, ByVal i As InformationAboutFile, ByVal OverwriteWarnAtPossibleDialog As Boolean, ByVal UseFollowingInitialFolder As Boolean, ByVal FolderToOverrideDefault As String) As Boolean
        With i
            ' A Nothing, empty or whitespace-only name means there is no target yet, so the save
            ' dialog is shown; a name that is already set is used as it is.
            If .NameOfAssociatedFile_InformationAboutFile Is Nothing OrElse .NameOfAssociatedFile_InformationAboutFile.Trim = String.Empty Then
                Procedures_Application.ApriDialogSaveFileOggetto(MessagingSystem, i, OverwriteWarnAtPossibleDialog, UseFollowingInitialFolder, FolderToOverrideDefault)
                If .NameOfAssociatedFile_InformationAboutFile Is Nothing Then Return False 'se il nome del file serializzato è ancora vuoto lʼutente ha cliccato Cancel
                Return True
            Else
                Return True
            End If
        End With
    End Function

    '*************************************************************************

    Public Function ScriviBinario(ByVal MessagingSystem As MessagingSystem) As Boolean
        'Scrive su file il contenuto di this BinaryScritture secondo quanto previsto 
        'in this BinaryScritture (HeaderObject e BodyObject per il binario, BodyString e WriteBOM per il testo)
        Using FileStream As New IO.FileStream(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, IO.FileMode.Create)
            Try
                Dim BinaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                ' A fresh header holding the current time and the record's type is written on
                ' every call, always ahead of the body, so a reader must deserialize the header
                ' first and then the body.
                HeaderObject = New HeaderObject
                With HeaderObject
                    .LastWriteDate = Now
                    .TypeOfFile = InformationAboutFile.TypeOfFile
                End With
                BinaryFormatter.Serialize(FileStream, HeaderObject)
                FileStream.Flush()
                BinaryFormatter.Serialize(FileStream, BodyObject)
                MessagingSystem.StatusLineSend("Write successful")
                InformationAboutFile.DataLastModified = Now
                Return True
            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText("Error writing " + InformationAboutFile.NameOfAssociatedFile_InformationAboutFile + Chr(13) + Chr(10) + Procedures_Application.ExpandException(ex))
                Return False
            Finally
                ' This runs on success and on failure; after an error the position counts only the
                ' bytes that reached the stream.
                ByteScritti = FileStream.Position
                FileStream.Close()
            End Try
        End Using
    End Function

    '*************************************************************************

    Private Function ScriviTesto(ByVal MessagingSystem As MessagingSystem, ByVal Text As String, ByVal FileName As String, ByVal WriteBOM As Boolean) As Boolean
        Dim Encoding As System.Text.Encoding
        ' Encoding.UTF8 writes the three-byte preamble and UTF8Encoding(False) writes none.
        ' Example: "abc" takes 3 bytes without the BOM and 6 with it.
        If WriteBOM = True Then
            Encoding = System.Text.Encoding.UTF8
        Else
            Encoding = New System.Text.UTF8Encoding(False)
        End If
        Using FileStream As New IO.FileStream(FileName, System.IO.FileMode.Create)
            Using StreamWriter As New System.IO.StreamWriter(FileStream, Encoding)
                Try
                    StreamWriter.Write(Text)
                    StreamWriter.Flush()
                    MessagingSystem.StatusLineSend("Write ok")
                    InformationAboutFile.DataLastModified = Now
                    Return True
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText("Error writing " + InformationAboutFile.NameOfAssociatedFile_InformationAboutFile + Chr(13) + Chr(10) + Procedures_Application.ExpandException(ex))
                    Return False
                Finally
                    ' On success the writer has been flushed before this runs, so Position is the
                    ' full byte count, including any BOM.
                    ByteScritti = FileStream.Position
                End Try
            End Using
        End Using
    End Function

    '*************************************************************************


End Class

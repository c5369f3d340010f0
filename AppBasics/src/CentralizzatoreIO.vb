Imports VB2010 = Microsoft.VisualBasic
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Module CentralizzatoreIO

    Public Function SaveMyObject(ByVal MessagingSystem As MessagingSystem, _
                       ByVal SaveType As PublicEnumerations.SaveType, _
                       ByVal OverwriteWarnAtPossibleDialog As Boolean, _
                       ByVal o As Object, _
                       ByVal InformationAboutFileTarget As InformationAboutFile, _
                       ByVal BackupIsNecessaryWarn As Boolean, _
                       Optional ByVal InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo As InformationAboutFile = Nothing, _
                       Optional ByVal CopySaved As EventHandler = Nothing) As Boolean

        If TypeOf o Is IoggettoWithBackupRestore Then
            DirectCast(o, IoggettoWithBackupRestore).Backup()
        End If

        Dim dialogDialogOFolder As String = Nothing
        Dim apriDialogSaveFileDialog As Boolean
        Select Case SaveType
            Case PublicEnumerations.SaveType.Itself
            Case PublicEnumerations.SaveType.SaveAs
                apriDialogSaveFileDialog = True
                If InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo Is Nothing OrElse _
                    InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.SAVEAS_LastFolder Is Nothing OrElse _
                    InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.SAVEAS_LastFolder = String.Empty Then
                    dialogDialogOFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                Else
                    dialogDialogOFolder = InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.SAVEAS_LastFolder
                End If
            Case PublicEnumerations.SaveType.CloneTo
                apriDialogSaveFileDialog = True
                If InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo Is Nothing OrElse _
                    InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.CLONETO_LastFolder Is Nothing OrElse _
                    InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.CLONETO_LastFolder = String.Empty Then
                    dialogDialogOFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                Else
                    dialogDialogOFolder = InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.CLONETO_LastFolder
                End If
        End Select

        Dim ScrittoreSuFile As New ScrittoreSuFile
        With ScrittoreSuFile
            .InformationAboutFile = InformationAboutFileTarget
            .BodyObject = o
            .TipoIO = PublicEnumerations.TipoIO.Binary
            If Not .Scrivi(MessagingSystem, OverwriteWarnAtPossibleDialog, BackupIsNecessaryWarn, apriDialogSaveFileDialog, dialogDialogOFolder) Then
                Return False
            End If
        End With

        If Not CopySaved Is Nothing Then
            CopySaved.Invoke(InformationAboutFileTarget, EventArgs.Empty)
        End If
        Select Case SaveType
            Case PublicEnumerations.SaveType.Itself
            Case PublicEnumerations.SaveType.SaveAs
                If Not InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo Is Nothing Then
                    InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.SAVEAS_LastFolder = _
                        System.IO.Path.GetDirectoryName(InformationAboutFileTarget.NameOfAssociatedFile_InformationAboutFile)
                    InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.NameOfAssociatedFile_InformationAboutFile = _
                        InformationAboutFileTarget.NameOfAssociatedFile_InformationAboutFile
                End If
            Case PublicEnumerations.SaveType.CloneTo
                If Not InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo Is Nothing Then
                    InformationAboutFileOriginaleIncasoDiSaveAsOCloneTo.CLONETO_LastFolder = _
                        System.IO.Path.GetDirectoryName(InformationAboutFileTarget.NameOfAssociatedFile_InformationAboutFile)
                End If
        End Select

        If TypeOf o Is IoggettoInteractive Then
            With DirectCast(o, IoggettoInteractive)
                .StatusChanged = False
            End With
        End If

        Return True

    End Function

    Public Function LoadTorviRelObject(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile, ByRef Obj As Object) As Boolean
        Dim CaricatoreDaFile As New LettoreDaFile
        With CaricatoreDaFile
            .InformationAboutFile = InformationAboutFile
            .TipoIO = PublicEnumerations.TipoIO.Binary
            If Not .Leggi(MessagingSystem) Then
                Return False
            End If
            Obj = .BodyObject
        End With

        Return True
    End Function

    Public Function SalvataggioTesto(ByVal MessagingSystem As MessagingSystem, _
                                             ByVal Testo As String, _
                                             ByVal OverwriteWarnAtPossibleDialog As Boolean, _
                                             ByVal InformationAboutFile As InformationAboutFile, _
                                             ByVal BackupIsNecessaryWarn As Boolean, _
                                             ByVal WriteBOM As Boolean) As ScrittoreSuFile
        If Testo Is Nothing Then
            Throw New Exception("Text Null")
        End If

        Dim ScrittoreSuFile As New ScrittoreSuFile
        With ScrittoreSuFile
            .InformationAboutFile = InformationAboutFile
            .BodyString = Testo
            .TipoIO = PublicEnumerations.TipoIO.Text
            .WriteBOM = WriteBOM
            If Not .Scrivi(MessagingSystem, OverwriteWarnAtPossibleDialog, BackupIsNecessaryWarn, False, Nothing) Then
                Return Nothing
            End If
            If InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing Then
                Return Nothing
            End If
            Dim infoFile As New System.IO.FileInfo(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
            If infoFile.Exists Then
                .ByteScritti = infoFile.Length
            End If
        End With

        Return ScrittoreSuFile

    End Function

    Public Function CaricamentoTesto(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile) As LettoreDaFile
        Dim LettoreDaFile As New LettoreDaFile
        With LettoreDaFile
            .InformationAboutFile = InformationAboutFile
            .TipoIO = PublicEnumerations.TipoIO.Text
            If Not .Leggi(MessagingSystem) Then
                Return Nothing
            End If
            If Not .StringaLetta Is Nothing Then
                .ByteLetti = New System.IO.FileInfo(.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile).Length
                MessagingSystem.StatusLineSend("Read successful")
                Return LettoreDaFile
            Else
                MessagingSystem.ErrorLineSend_ExitLoopWithException("Null text in " & .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
                Return Nothing
            End If
        End With
    End Function

End Module

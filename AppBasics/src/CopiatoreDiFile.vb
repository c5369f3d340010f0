Imports SysIO = System.IO
Imports VB2010 = Microsoft.VisualBasic
Imports SysFrm = System.Windows.Forms
Imports SysDrw = System.Drawing

Public Class CopiatoreDiFile

    ''' <summary>
    ''' When True, Copia asks for the target name through a save dialog; otherwise NomeFileTarget
    ''' must already be set.
    ''' </summary>
    Public ApriDialog As Boolean
    Public EstensioneFileDestinazione As String
    Public NomeTipoFileDestinazione As String
    Public NomeFileOrigine As String
    Public NomeFileTarget As String
    Public TitoloDialog As String
    Public OverwritePrompt As Boolean
    ''' <summary>
    ''' Set by Copia to report how the last copy ended; early exits without a target name leave it
    ''' unchanged.
    ''' </summary>
    Public EsitoCopiatura As EsitoDellaCopiatura

    Public Enum EsitoDellaCopiatura
        NonImpostato
        FileOrigineNonTrovato
        Annullato
        ErroreCreazioneFile
        FileCopiatoOK
    End Enum


    ''' <summary>
    ''' Copies without deleting the source.
    ''' </summary>
    Public Sub Copia(ByVal MessagingSystem As MessagingSystem)
        Copia(MessagingSystem, False)
    End Sub

    ''' <summary>
    ''' When CancellaSource is True the source file is deleted after copying, so the operation acts
    ''' as a move.
    ''' </summary>
    Public Sub Copia(ByVal MessagingSystem As MessagingSystem, ByVal CancellaSource As Boolean)

        If Me.ApriDialog Then
            Using ofd As New SysFrm.SaveFileDialog
                With ofd
                    .AddExtension = False
                    .Title = Me.TitoloDialog
                    .OverwritePrompt = False
                    ' Example: type "Text" with extension ".txt" gives "Text (*.txt)|*.txt|All
                    ' files (*.*)|*.*".
                    .Filter = Me.NomeTipoFileDestinazione & " (*" & Me.EstensioneFileDestinazione & ")|*" & _
                                Me.EstensioneFileDestinazione & "|All files (*.*)|*.*"
                    ' Cancelling the dialog ends the copy with Annullato before any file is
                    ' touched.
                    If .ShowDialog <> SysFrm.DialogResult.OK Then
                        Me.EsitoCopiatura = EsitoDellaCopiatura.Annullato
                        .Dispose()
                        SysFrm.Application.DoEvents()
                        Exit Sub
                    End If
                    ' Both names are made absolute here so the equality test below compares like
                    ' with like; without the dialog they are compared as given.
                    Me.NomeFileTarget = SysIO.Path.GetFullPath(.FileName)
                    Me.NomeFileOrigine = SysIO.Path.GetFullPath(Me.NomeFileOrigine)
                    ' FilterIndex is 1-based: index 1 is the typed filter, so the target name and
                    ' extension go to SostituisciEstensione, while "All files" keeps the name as
                    ' typed.
                    Select Case ofd.FilterIndex
                        Case 1
                            Procedures_Files.SostituisciEstensione(Me.NomeFileTarget, Me.EstensioneFileDestinazione)
                        Case 2
                    End Select
                End With
            End Using
            SysFrm.Application.DoEvents()
        Else
            If Me.NomeFileTarget Is Nothing Then
                Exit Sub
            End If
        End If

        Try

            ' The Finally block closes this wait cursor on every exit inside Try, including the
            ' early Exit Sub paths.
            MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow()

            If Not SysIO.File.Exists(Me.NomeFileOrigine) Then
                EsitoCopiatura = EsitoDellaCopiatura.FileOrigineNonTrovato
                Exit Sub
            End If

            ' A case-insensitive match means source and target are the same file, so no copy is
            ' made and the result counts as success.
            If System.StringComparer.InvariantCultureIgnoreCase.Compare(Me.NomeFileOrigine, _
                                                                       Me.NomeFileTarget) = 0 Then
                EsitoCopiatura = EsitoDellaCopiatura.FileCopiatoOK
                Exit Sub
            End If

            Dim infoSuFileDestinazione As New InformationAboutFile
            With infoSuFileDestinazione
                .TypeOfFile = PublicEnumerations.TypeOfFile.Any
                .NameOfAssociatedFile_InformationAboutFile = NomeFileTarget
            End With

            ' Gives the existing target a chance to be backed up, honouring OverwritePrompt; a
            ' cancel there stops the copy.
            If Procedures_IO.BackupExistingFileIfNecessary(MessagingSystem, _
                                                   infoSuFileDestinazione, _
                                                   Me.OverwritePrompt) = PublicEnumerations.EsitoBackup.Annullato Then
                EsitoCopiatura = EsitoDellaCopiatura.Annullato
                Exit Sub
            End If

            ' Overwrite is allowed because any existing target has already been handled by the
            ' backup step.
            SysIO.File.Copy(NomeFileOrigine, NomeFileTarget, True)

            If SysIO.File.Exists(NomeFileTarget) Then
                EsitoCopiatura = EsitoDellaCopiatura.FileCopiatoOK
            Else
                EsitoCopiatura = EsitoDellaCopiatura.ErroreCreazioneFile
            End If
            ' Deletion happens once Copy returns, whatever result the Exists check gave.
            If CancellaSource Then
                SysIO.File.Delete(NomeFileOrigine)
            End If

        Catch ex As Exception
            ' The error is recorded and then rethrown, so callers see both EsitoCopiatura and the
            ' exception.
            EsitoCopiatura = EsitoDellaCopiatura.ErroreCreazioneFile
            MessagingSystem.StoreMultilineErrorText(Procedures_Application.ExpandException(ex) & vbCrLf & "Error copying file " & NomeFileOrigine)
            Throw
        Finally
            MessagingSystem.WaitCursorClose()
        End Try


    End Sub

End Class

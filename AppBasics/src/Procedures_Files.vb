''' <summary>
''' Makes a file path absolute and gives it the requested extension. A name that already ends in
''' that extension (case-insensitive) keeps it once; otherwise any existing extension is dropped
''' first. For example, "report.txt" with "dat" becomes the full path ending "report.dat".
''' </summary>
Public Module Procedures_Files

    Public Function SostituisciEstensione(ByVal NomeFile As String, ByVal EstensioneProprietaria As String) As String
        ' Modificato: l'estensione proprietaria però sovrascrive quella in esame (e perchè non accada basta non passarla)

        NomeFile = System.IO.Path.GetFullPath(NomeFile)
        If NomeFile.Trim.ToUpper.EndsWith("." & EstensioneProprietaria.Trim.ToUpper) Then
            NomeFile = Left(NomeFile, NomeFile.Length - EstensioneProprietaria.Length - 1)
        Else
            Dim DirectoryCorrente As String = System.IO.Path.GetDirectoryName(NomeFile)
            NomeFile = System.IO.Path.GetFileNameWithoutExtension(NomeFile)
            NomeFile = System.IO.Path.Combine(DirectoryCorrente, NomeFile)
        End If
        NomeFile = NomeFile & "." & EstensioneProprietaria

        Return NomeFile
    End Function

End Module

Imports System.Linq
Imports System.Globalization
Imports System.Text
Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Writes the records of a data source to a text file (J57) with the text settings of its
''' VirtualDBObjectProperties: TextExportMode CSV (fields separated by commas), CSV_Speciale
''' (separated by CSVSeparator) or SpacedColumns (each field CharExportSize characters wide, then
''' TextExportSpacing blanks), lines ended by TextLineBreaker, the field names first when
''' WriteFieldNamesOnTextExport is set. Also reads the records for the exports and measures the
''' fields for the sizes of the columns.
''' </summary>
Public Class TextExportWriter

    ''' <summary>
    ''' Reads the records of the data source's result with its record subsetting (ReadIsBounded,
    ''' ReadBound, ReadRandom, SamplingRate) and hands each to Azione, in the order of the result's
    ''' fields (PosizioneInListaTEMP).
    ''' </summary>
    Public Shared Sub LeggiRecords(ByVal MessagingSystem As MessagingSystem, ByVal DBDataSource As DBDataSource, ByVal Azione As Action(Of Object()))
        Dim DBDataSourceRecordProvider As New DBDataSourceRecordProvider
        With DBDataSourceRecordProvider
            .DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
            .DBDataSourceTarget = DBDataSource
            .WorkingMode = WorkingModeDBReader.DBReader
            .AfterRecordRead = Sub(M As MessagingSystem, ByRef Record As Object()) Azione(Record)
            .GetRecords(MessagingSystem, Nothing, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' A null value gives TextualExportNullFilling (Nothing when that is empty), a binary one
    ''' TextualExportBinaryFilling; any other value is given back.
    ''' </summary>
    Public Shared Function ValoreEsportato(ByVal Valore As Object, ByVal VirtualDBObjectProperties As VirtualDBObjectProperties) As Object
        If Valore Is Nothing OrElse IsDBNull(Valore) Then
            If String.IsNullOrEmpty(VirtualDBObjectProperties.TextualExportNullFilling) Then Return Nothing
            Return VirtualDBObjectProperties.TextualExportNullFilling
        End If
        If TypeOf Valore Is Byte() Then Return VirtualDBObjectProperties.TextualExportBinaryFilling
        Return Valore
    End Function

    ''' <summary>
    ''' Numbers with a point for decimals, dates as yyyy-MM-dd (with HH:mm:ss when they have a time).
    ''' </summary>
    Public Shared Function TestoValore(ByVal Valore As Object) As String
        If TypeOf Valore Is Date Then
            Dim Data As Date = CDate(Valore)
            If Data.TimeOfDay = TimeSpan.Zero Then Return Data.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Return Data.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End If
        Return Convert.ToString(Valore, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' "Scan data to determine sizes": every field's CharExportSize becomes the length of its
    ''' longest text among the records read, its name included.
    ''' </summary>
    Public Shared Sub DeterminaDimensioniCampi(ByVal MessagingSystem As MessagingSystem, ByVal DBDataSource As DBDataSource)
        Dim DBObject_QueryResult As DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
        Dim DBFields As List(Of DBField) = DBObject_QueryResult.GeneraListaDBFieldsUploadConTipoSintetico(MessagingSystem, Nothing, True)
        Dim Dimensioni As Integer() = DBFields.Select(Function(F) F.NameInObjectFieldList_DBField.Length).ToArray
        LeggiRecords(MessagingSystem, DBDataSource,
            Sub(Record As Object())
                For I As Integer = 0 To DBFields.Count - 1
                    Dim Testo As String = TestoValore(ValoreEsportato(Record(DBFields(I).PosizioneInListaTEMP), DBObject_QueryResult.VirtualDBObjectProperties))
                    Dimensioni(I) = Math.Max(Dimensioni(I), Testo.Length)
                Next
            End Sub)
        For I As Integer = 0 To DBFields.Count - 1
            DBFields(I).CharExportSize = Math.Max(1, Dimensioni(I))
            DBFields(I).StatusChanged = True
        Next
    End Sub

    ''' <summary>
    ''' Writes the file (UTF-8). In SpacedColumns mode a text longer than its column is cut when
    ''' TextExportOnTruncationContinue is set, else the export stops there with an error.
    ''' </summary>
    Public Shared Sub EsportaRecords(ByVal MessagingSystem As MessagingSystem, ByVal DBDataSource As DBDataSource, ByVal NomeFile As String)
        Dim DBObject_QueryResult As DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
        Dim DBFields As List(Of DBField) = DBObject_QueryResult.GeneraListaDBFieldsUploadConTipoSintetico(MessagingSystem, Nothing, True)
        Dim Proprieta As VirtualDBObjectProperties = DBObject_QueryResult.VirtualDBObjectProperties
        Using Scrittore As New IO.StreamWriter(NomeFile, False, New UTF8Encoding(False))
            Scrittore.NewLine = Proprieta.TextLineBreaker
            If Proprieta.WriteFieldNamesOnTextExport Then
                Scrittore.WriteLine(Riga(Proprieta, DBFields, DBFields.Select(Function(F) F.NameInObjectFieldList_DBField).ToArray))
            End If
            LeggiRecords(MessagingSystem, DBDataSource,
                Sub(Record As Object())
                    Scrittore.WriteLine(Riga(Proprieta, DBFields, DBFields.Select(Function(F) TestoValore(ValoreEsportato(Record(F.PosizioneInListaTEMP), Proprieta))).ToArray))
                End Sub)
        End Using
    End Sub

    Private Shared Function Riga(ByVal Proprieta As VirtualDBObjectProperties, ByVal DBFields As List(Of DBField), ByVal Testi As String()) As String
        If Proprieta.TextExportMode = TextExportMode.SpacedColumns Then
            Dim Linea As New StringBuilder
            For I As Integer = 0 To Testi.Length - 1
                Dim Testo As String = Testi(I)
                Dim Dimensione As Integer = DBFields(I).CharExportSize
                If Testo.Length > Dimensione Then
                    If Not Proprieta.TextExportOnTruncationContinue Then
                        Throw New Exception("""" & Testo & """ (" & DBFields(I).NameInObjectFieldList_DBField & ") is longer than its column of " & Dimensione & " characters")
                    End If
                    Testo = Testo.Substring(0, Dimensione)
                End If
                Linea.Append(Testo.PadRight(Dimensione))
                If I < Testi.Length - 1 Then Linea.Append(" "c, DBFields(I).TextExportSpacing)
            Next
            Return Linea.ToString
        End If
        Dim Separatore As String = If(Proprieta.TextExportMode = TextExportMode.CSV, ",", Proprieta.CSVSeparator)
        ' A field holding the separator, a quote or a line break is quoted, its quotes doubled.
        Return String.Join(Separatore, Testi.Select(Function(T) If(T.IndexOfAny({""""c, ControlChars.Cr, ControlChars.Lf}) >= 0 OrElse (Separatore <> String.Empty AndAlso T.Contains(Separatore)), """" & T.Replace("""", """""") & """", T)))
    End Function

    ''' <summary>
    ''' "Export to text": the text options form on the data source's result, then the file name,
    ''' then the records written and the file opened when ShowTextFileAfterExport is set.
    ''' </summary>
    Public Shared Sub EsportaConOpzioni(ByVal MessagingSystem As MessagingSystem, ByVal Owner As Form, ByVal DBDataSource As DBDataSource)
        If Not DBDataSource.CreateDBObjectQueryAndFieldsIfNecessary(MessagingSystem) Then Exit Sub
        Dim DBObject_QueryResult As DBObject_QueryResult = DBDataSource.DBObjectResultingFromQueryOrETL
        Using FormOpzioni As New TextExportOptionsForm
            FormOpzioni.DBDataSource = DBDataSource
            If FormOpzioni.ShowDialog(Owner) <> DialogResult.OK Then Exit Sub
        End Using
        Dim InformationAboutFile As New InformationAboutFile With {.TypeOfFile = TypeOfFile.Text}
        Procedures_Application.ApriDialogSaveFileOggetto(MessagingSystem, InformationAboutFile, True)
        Dim NomeFile As String = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
        If NomeFile Is Nothing OrElse NomeFile = String.Empty Then Exit Sub
        EsportaRecords(MessagingSystem, DBDataSource, NomeFile)
        MessagingSystem.StatusLineSend("Text file written: " & NomeFile)
        If DBObject_QueryResult.VirtualDBObjectProperties.ShowTextFileAfterExport Then Procedures_Application.ApriFileTesto(MessagingSystem, NomeFile)
    End Sub

End Class

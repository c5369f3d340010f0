Option Explicit On 

Imports System.Reflection
Imports System.IO


Public Module Procedures_Application

#Region "Suono di popup feedback"

    ''' <summary>
    ''' Suono di feedback all'utente che è stato ricevuto il carattere
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bkw As New ComponentModel.BackgroundWorker

    Public Sub PlaySound(ByVal Sound As IO.UnmanagedMemoryStream)

        If bkw.IsBusy Then Return

        bkw.RunWorkerAsync(Sound)


    End Sub

    Private Sub bkw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkw.DoWork
        My.Computer.Audio.Play(CType(e.Argument, IO.UnmanagedMemoryStream), AudioPlayMode.WaitToComplete)


    End Sub
#End Region

    Function TimeStamp() As String

        With Now
            TimeStamp = .ToLongDateString & " " & .ToLongTimeString
        End With

    End Function

    ''' <summary>
    ''' Restituisce WebReportxx\ProponibileXX.htm
    ''' Es. WebReport1/Report1.htm
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SmartChoiceLocalFile_HTM() As String
        Dim i As Integer = 1
        Dim st As String = G_DirectoryWebReports(True, Nothing) & "\WebReport" & i
        Do While IO.Directory.Exists(st)
            i += 1
            st = G_DirectoryWebReports(True, Nothing) & "\WebReport" & i
        Loop
        Return Path.Combine(st, "Report" & i & ".htm")
    End Function

    ''' <summary>
    ''' Restituisce proponibileXX.dtm
    ''' Es. Report1.dtm
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SmartChoiceLocalFile_DTM() As String
        Dim i As Integer = 1
        Dim st As String = Path.Combine(G_DirectoryReports(True, Nothing), "Report" & i & ".dtm")
        Do While IO.File.Exists(st)
            i += 1
            st = Path.Combine(G_DirectoryReports(True, Nothing), "Report" & i & ".dtm")
        Loop
        Return st
    End Function

    ''' <summary>
    ''' Ritorna il nome del file. Null sull'abort
    ''' </summary>
    ''' <param name="MessagingSystem"></param>
    ''' <param name="UseDocumentFolder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function BrowseFileNameImage(ByVal MessagingSystem As MessagingSystem, ByVal UseDocumentFolder As Boolean) As String
        Dim ifa As New InformationAboutFile
        With ifa
            .TypeOfFile = PublicEnumerations.TypeOfFile.Immagine
        End With

        ApriDialogLoadFileOggetto(MessagingSystem, ifa, False, UseDocumentFolder)

        If ifa.ListaFileLoad.Count = 0 Then Return Nothing

        Return ifa.ListaFileLoad(0)

    End Function


    ''' <summary>
    ''' Carica file da aprire. Ritorna vuoto su Abort
    ''' </summary>
    ''' <param name="InformationAboutFile"></param>
    ''' <param name="UseFollowingInitialFolder">Se .True. apre sulla folder che passo a fare, diversamente una folder generale</param>
    ''' <param name="FolderToOverrideDefault">directory iniziale alternativa al defaults</param>
    ''' <param name="MessagingSystem"></param>
    ''' <param name="OggettiMultipli">Seleziona oggetti Multipli</param>
    ''' <remarks></remarks>
    Sub ApriDialogLoadFileOggetto(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile, ByVal OggettiMultipli As Boolean, Optional ByVal UseFollowingInitialFolder As Boolean = False, Optional ByVal FolderToOverrideDefault As String = Nothing)
        If InformationAboutFile.ListaFileLoad Is Nothing Then InformationAboutFile.ListaFileLoad = New List(Of String)

        Dim a As New Windows.Forms.OpenFileDialog
        With a
            InformationAboutFile.ImpostaProprietaDialogSecondoTypeOfFile _
            (MessagingSystem, a, OggettiMultipli, UseFollowingInitialFolder, FolderToOverrideDefault)

            If OggettiMultipli = True Then .Multiselect = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                InformationAboutFile.ListaFileLoad.Clear()
                Dim st As String
                For Each st In .FileNames
                    InformationAboutFile.ListaFileLoad.Add(st)
                Next
            Else
                MessagingSystem.StatusLineSend("Aborted by User")
            End If
            .Dispose()
            System.Windows.Forms.Application.DoEvents()
        End With

        If InformationAboutFile.ListaFileLoad.Count > 0 Then
            InformationAboutFile.NameOfAssociatedFile_InformationAboutFile = InformationAboutFile.ListaFileLoad(0)
        End If

    End Sub

    ''' <summary>
    ''' Carica file da aprire. Ritorna vuoto su Abort
    ''' </summary>
    ''' <param name="InformationAboutFile"></param>
    ''' <param name="UseFollowingInitialFolder">Se .True. apre sulla folder che passo a fare, diversamente una folder generale</param>
    ''' <param name="FolderToOverrideDefault">directory iniziale alternativa al defaults</param>
    ''' <param name="MessagingSystem"></param>
    ''' <param name="OverwriteWarnAtPossibleDialog">Se .True. produce il warning a fine procedura</param>
    ''' <remarks></remarks>
    Sub ApriDialogSaveFileOggetto(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile, ByVal OverwriteWarnAtPossibleDialog As Boolean, Optional ByVal UseFollowingInitialFolder As Boolean = False, Optional ByVal FolderToOverrideDefault As String = Nothing)

        Dim a As New Windows.Forms.SaveFileDialog
        'inizializzazione proprieta
        With a
            InformationAboutFile.ImpostaProprietaDialogSecondoTypeOfFile(MessagingSystem, a, False, UseFollowingInitialFolder, FolderToOverrideDefault)
            Dim InitialDirectory As String = .InitialDirectory
            InitialDirectory.TrimEnd(New Char() {"\"c, "/"c})

            If InformationAboutFile.NomeOpzionaleSaveFile IsNot Nothing Then
                Dim nomecompleto As String = Path.Combine(InitialDirectory, InformationAboutFile.NomeOpzionaleSaveFile & InformationAboutFile.EstensioneProprietaria)
                Dim newname As String
                Dim i As Integer = 1
                Do While File.Exists(nomecompleto)
                    newname = InformationAboutFile.NomeOpzionaleSaveFile & i
                    nomecompleto = Path.Combine(InitialDirectory, newname & InformationAboutFile.EstensioneProprietaria)
                    i += 1
                Loop
                .FileName = nomecompleto

            End If

            .OverwritePrompt = OverwriteWarnAtPossibleDialog

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                InformationAboutFile.NameOfAssociatedFile_InformationAboutFile = .FileName
            Else
                MessagingSystem.StatusLineSend("Aborted by User")
            End If

            .Dispose()

        End With
        '-----------------------------------------------------------------------
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Se non esite il NameOfAssociated file restituisce un errore perchè non può ricostruire le informationAbouts solo con il Name of Associated file
    ''' la CURRENT directory è quella che mi serve: la dovrà quindi caricare così
    ''' Uso il returns source only se sta male. Ci penserà poi il chiamante a gestire l'errore
    ''' </summary>
    ''' <param name="MessagingSystem"></param>
    ''' <param name="SourceFolder"></param>
    ''' <param name="TargetFolder"></param>
    ''' <param name="ListOfInformationAboutFile"></param>
    ''' <remarks></remarks>
    Sub SostituisciStringaInKeyEFilename(ByVal MessagingSystem As MessagingSystem, ByVal SourceFolder As String, ByVal TargetFolder As String, ByRef ListOfInformationAboutFile As DictionaryX(Of String, InformationAboutFile))
        Dim ifaCollection As New List(Of InformationAboutFile)
        ifaCollection.AddRange(ListOfInformationAboutFile.Values)
        ListOfInformationAboutFile.Clear()
        Dim st As String
        For Each ifa As InformationAboutFile In ifaCollection

            st = Replace(ifa.NameOfAssociatedFile_InformationAboutFile, SourceFolder, TargetFolder, compare:=CompareMethod.Text)

            'se il filename cosi costruito esiste lo aggiungo al collection: aggiorno la proprieta
            If File.Exists(st) Then
                ifa.NameOfAssociatedFile_InformationAboutFile = st
                If Not ListOfInformationAboutFile.ContainsKey(st) Then
                    ListOfInformationAboutFile.Add(st, ifa)
                    MessagingSystem.StoreMultiLineInfoText("--> " & st)
                End If

            Else
                'se la collection originale include già il nuovo pointer, non la aggiunge
                If Not ListOfInformationAboutFile.ContainsKey(ifa.NameOfAssociatedFile_InformationAboutFile) Then
                    ListOfInformationAboutFile.Add(ifa.NameOfAssociatedFile_InformationAboutFile, ifa)
                    MessagingSystem.StoreMultiLineInfoText("File does not exist: " & st & ". Reference not changed (you may want to move the file before changing the pointer). ")
                End If
            End If


        Next
    End Sub

    Function IsNumericUsefulToDouble(ByVal obj As Object, ByRef Number As Double) As Boolean
        If obj Is Nothing OrElse Not IsNumeric(obj) Then Return False

        Number = CDbl(obj)
        If Double.IsNaN(Number) OrElse Double.IsInfinity(Number) Then Return False

        Return True
    End Function

    Function SerializeToBase64String(ByVal o As Object) As String
        Dim binf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim ms As New IO.MemoryStream
        binf.Serialize(ms, o)
        Dim tabBytes As Byte() = ms.ToArray
        Dim st As String = System.Convert.ToBase64String(tabBytes)
        Return st.Trim()

    End Function

    Function DeserializeFromBase64String(ByVal base64String As String) As Object
        Dim binf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim tabBytes As Byte() = System.Convert.FromBase64String(base64String.Trim(ChrW(0)))
        Dim ms As New IO.MemoryStream(tabBytes)
        Return binf.Deserialize(ms)
    End Function

    ''' <summary>
    ''' Rappresentazione ISO 8601
    ''' http://www.ip2location.com/tutorials.aspx?doc=timestamp
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CurrentDateUTCISO8601() As String

        With Date.Now
            CurrentDateUTCISO8601 = .ToUniversalTime.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'Z'")
        End With

    End Function


    ''' <summary>
    ''' Restituisce la data dall in formato As400 ossia data formattata ma cume un altro valore YYYYMMGG. Tutto il 2000 diventa 20 e 3 decimali. E quindi 20000101 e, data, 
    ''' ho che il 1 Gen del 19000 diventa 2000101
    ''' Se c'è un errore produce errore
    ''' </summary>
    ''' <returns>Data nel formato specificato dalle impostazioni [Data] del pannello di controllo</returns>
    ''' <remarks></remarks>
    Public Function AS400NumberToDate(ByVal Valore As Double) As Date

        If Valore = 0 Then Return Date.MinValue
        If Valore = 9999999 Then Return Date.MaxValue

        Dim AnnoS, MeseS, GiornoS As String
        Dim st1 As String
        Dim AnnoI, MeseI, GiornoI As Integer

        'i numeri sotto l'anno 2000 devono essere modificati perchè riguardano la data 1900 + numero
        st1 = Valore.ToString
        If st1.Length <= 7 Then
            Valore = Valore + 19000000
            st1 = Valore.ToString
        End If
        If st1.Length < 7 Then
            'dato errato
            Throw New Exception("AS400 date is expected to have more digits")
        Else
            AnnoS = st1.Substring(0, 4)
            MeseS = st1.Substring(4, 2)
            GiornoS = st1.Substring(6, 2)
            AnnoI = AnnoI + CInt(AnnoS)
            MeseI = CInt(MeseS)
            GiornoI = CInt(GiornoS)
            AS400NumberToDate = New DateTime(AnnoI, MeseI, GiornoI)
        End If

    End Function

    ''' <summary>
    ''' Copia il report su area temporanea se l'upload è attivo
    ''' </summary>
    ''' <param name="InformationAboutFile"></param>
    ''' <param name="MessagingSystem"></param>
    ''' <remarks></remarks>
    Function CopiaReportSuAreaTemporaneaPerUpload(ByVal MessagingSystem As MessagingSystem, ByVal InformationAboutFile As InformationAboutFile) As String

        'assicurato che la folder temporanea sia disponibile
        If Not Directory.Exists(G_DirectoryTemp) Then
            MessagingSystem.StoreMultiLineInfoText("folder " & G_DirectoryTemp & " to store temp files does not exists: it is created")
            Directory.CreateDirectory(G_DirectoryTemp)
        End If


        Dim risorsa As String = Path.GetFileNameWithoutExtension(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        Dim estensione As String = Path.GetExtension(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
        Dim st As String = Path.Combine(G_DirectoryTemp, risorsa & estensione)
        Dim i As Integer = 1
        Do While File.Exists(st)
            st = Path.Combine(G_DirectoryTemp, risorsa & "_copy (" & i & ")" & estensione)
            i += 1
        Loop

        IO.File.Copy(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, st)
        Return st
    End Function

    Sub Play(ByVal FileEffect As String)
        Try

            If File.Exists(FileEffect) Then
                System.Windows.Forms.Application.DoEvents()
                My.Computer.Audio.Play(FileEffect)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Function MakeListOfCalls() As String

        G_sb.Length = 0
        'il framwork si compone di chi ha chiamato chi, quindi le chiamate vanno dal basso verso l'alto (l'ultima quella che ha chiamato)
        'Nella reflection da messaggi di tipo (inglese)
        'at System.Reflection.RuntimeMethodInfo.Invoke(Object obj, BindingFlags invokeAttr, Binder binder, Object[] parameters, CultureInfo culture)
        'Il name space quindi "System.Reflection"
        'Il reflected type quelello che lo ha chiamato ossia "RuntimeMethodInfo"
        'Il name il "Invoke". 

        Dim srk As StackTrace = New StackTrace()
        Dim sFrame As StackFrame = New StackFrame()
        Dim rmi As MethodBase
        Dim st As String
        For i As Integer = srk.FrameCount - 1 To 0 Step -1
            sFrame = srk.GetFrame(i)
            rmi = sFrame.GetMethod()
            st = rmi.ReflectedType.Namespace & " " & rmi.ReflectedType.Name & " " & rmi.Name
            'tolgo le chiamate del .net framework (system e microsoft)
            If st.StartsWith("System") OrElse st.StartsWith("Microsoft") Then
                Continue For
            End If
            If Not st.EndsWith(MethodBase.GetCurrentMethod().Name) Then
                G_sb.Append(vbCrLf & st)
            End If

        Next

        Return G_sb.ToString
    End Function

    ''' <summary>
    ''' Crea una stringa di formattazione da utilizzare sulla funzione
    ''' </summary>
    ''' <param name="DecimalPlaces"></param>
    ''' <param name="UseDigitSeparator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function NumberFormatString(ByVal DecimalPlaces As Integer, ByVal UseDigitSeparator As Boolean) As String
        If UseDigitSeparator Then
            Return "#,##0." & New String("#"c, DecimalPlaces)
        Else
            Return "##0." & New String("#"c, DecimalPlaces)
        End If

    End Function

    ''' <summary>
    ''' Expand Error Message
    ''' </summary>
    ''' <param name="ex">Error</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ExpandException(ByVal ex As Exception) As String
        ReEnter = 0
        G_sb.Length = 0
        G_sb.Append(ex.Message)
        If ex.InnerException IsNot Nothing Then
            ExpandException_R(ex.InnerException)
        End If
        Return G_sb.ToString
    End Function

    Const MaxReEnter As Integer = 10
    Dim ReEnter As Integer

    Private Sub ExpandException_R(ByVal ex As Exception)
        ReEnter += 1
        If ReEnter > MaxReEnter Then Exit Sub
        G_sb.Append(vbCrLf & ex.Message)
        If ex.InnerException IsNot Nothing Then
            ExpandException_R(ex.InnerException)
        End If
    End Sub

    Function DateTimeStamp() As String
        Dim dt As Date = Now
        With dt

            Return .Day & "_" & MonthName(.Month, True) & "_" & dt.Year & "_" & .Hour & "_" & .Minute
        End With

    End Function

    ''' <summary>
    ''' Crea una descrizione del colore
    ''' </summary>
    ''' <param name="Color"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ColorDescription(ByVal Color As Color) As String
        Return ColorDescription(Color, False)
    End Function

    ''' <summary>
    ''' Crea una descrizione del colore
    ''' </summary>
    ''' <param name="Color"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ColorDescription(ByVal Color As Color, ByVal Break As Boolean) As String
        Dim st0 As String
        If Break Then
            st0 = vbCrLf
        Else
            st0 = " "
        End If

        Return Color.R.ToString & ", " & Color.G.ToString & ", " & Color.B.ToString & st0 & HexStringFromColor(Color)
    End Function

    ''' <summary>
    ''' Crea la descrizione di un font
    ''' </summary>
    ''' <param name="Font"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function FontDescription(ByVal Font As Font) As String
        Dim sb As New System.Text.StringBuilder

        With sb
            .Append(Font.Name & ", " & Font.Size & " " & Font.Unit.ToString & " (" & Font.SizeInPoints & " pt)")
            If Font.Bold Then
                sb.Append(" Bold")
            End If
            If Font.Italic Then
                sb.Append(" Italic")
            End If
            Return .ToString
        End With

    End Function


    ''' <summary>
    ''' Restituisce la descrizione del tempo trascorso
    ''' </summary>
    ''' <param name="Inizio"></param>
    ''' <param name="Fine"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ElapsedDa(ByVal Inizio As Date, ByVal Fine As Date) As String
        Return ElapsedDa(Fine.Subtract(Inizio))
    End Function

    Function ElapsedDa(ByVal Elapsed As TimeSpan) As String
        If Elapsed.TotalDays >= 1 Then
            Return Math.Round(Elapsed.TotalDays, 2) & " days"
        ElseIf Elapsed.TotalHours >= 1 Then
            Return Math.Round(Elapsed.TotalHours, 2) & " hours"
        ElseIf Elapsed.TotalMinutes >= 1 Then
            Return Math.Round(Elapsed.TotalMinutes, 2) & " minutes"
        ElseIf Elapsed.TotalSeconds >= 1 Then
            Return Math.Round(Elapsed.TotalSeconds, 2) & " seconds"
        ElseIf Elapsed.TotalMilliseconds >= 1 Then
            Return Math.Round(Elapsed.TotalMilliseconds, 2) & " milliseconds"
        Else
            Return "< 1 millisecond"
        End If

    End Function
    ''' <summary>
    ''' Converte da numero di Bytes a numero della migliata (kB), MB, GB
    ''' </summary>
    ''' <param name="Bytes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function BytesRead(ByVal Bytes As Double) As String
        If Bytes < 1024 Then

            Return Format(Bytes, "#,##0.##") & " bytes"
        ElseIf Bytes < 1048576 Then  'i 1 megabytes

            Return Format(Bytes / 1024, "#,##0.##") & " KB"
        ElseIf Bytes < 1073741824 Then '1 gigabyte

            Return Format(Bytes / 1024 / 1024, "#,##0.##") & " MB"
        Else
            Return Format(Bytes / 1024 / 1024 / 1024, "#,##0.##") & " GB"
        End If
    End Function

    ''' <summary>
    ''' Genera un nuovo nome numerato, che è assente nel Dizionario. Se la radice non esiste allora la radice, altrimenti Root + i
    ''' </summary>
    ''' <param name="Radice"></param>
    ''' <param name="DictionaryOfKeys"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GeneraNuovoNome(ByVal Radice As String, _
                                    ByVal DictionaryOfKeys As Dictionary(Of String, Boolean), _
                                    Optional ByVal IniziaDaUno As Boolean = False) As String

        Dim Conteggio As Integer
        Dim StringaNuova As String
        If IniziaDaUno Then
            Conteggio = 1
            StringaNuova = Radice & Conteggio
        Else
            Conteggio = 0
            StringaNuova = Radice
        End If

        While DictionaryOfKeys.ContainsKey(StringaNuova)
            Conteggio += 1
            StringaNuova = Radice & Conteggio
        End While

        Return StringaNuova
    End Function


    ''' <summary>
    ''' Adatta le dimensioni di un form al rettangolo dello schermo che la contiene
    ''' </summary>
    ''' <param name="Form"></param>
    ''' <param name="Rectangle"></param>
    ''' <param name="Percentuale">Un numero da .1 a 1 quota il form ad una percentuale delle dimensioni dello schermo</param>
    ''' <remarks></remarks>
    Sub DimensioniRelative(ByVal Form As Form, ByVal Rectangle As Rectangle, ByVal Percentuale As Double)

        With Form
            .WindowState = FormWindowState.Normal
            .Height = CInt(Rectangle.Height * Percentuale)
            .Width = CInt(Rectangle.Width * Percentuale)
            Form.StartPosition = FormStartPosition.CenterParent
        End With


    End Sub

    ''' <summary>
    ''' Routine che apre il browser con la URL
    ''' </summary>
    ''' <param name="MessagingSystem"></param>
    ''' <param name="URL"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ApriURL(ByVal MessagingSystem As MessagingSystem, ByVal URL As String) As Boolean

        Dim Link As String
        Link = """" & URL.Replace(" ", "%20") & """"
        System.Diagnostics.Process.Start(Link)
        Return True

    End Function

    ''' <summary>
    ''' Esegue un file di testo secondo processi standard
    ''' </summary>
    ''' <param name="MessagingSystem"></param>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ApriFileTesto(ByVal MessagingSystem As MessagingSystem, ByVal FileName As String) As Boolean

        If Not IO.File.Exists(FileName) Then
            MessagingSystem.StoreMultiLineInfoText("File " & FileName & " not found or not accessible")
            Return False
        End If

        Try
            System.Diagnostics.Process.Start("""" & FileName & """")
        Catch ex As System.ComponentModel.Win32Exception
            ' No program is associated with the file here; it stays where it was written.
            MessagingSystem.StoreMultiLineInfoText("No program could open " & FileName & " (" & ex.Message & ")")
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Verifica se è presente excel
    ''' </summary>
    ''' <param name="MessagingSystem"></param>
    ''' <param name="FileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ApriFileEXCEL(ByVal MessagingSystem As MessagingSystem, ByVal FileName As String) As Boolean
        If Not IO.File.Exists(FileName) Then
            MessagingSystem.StoreMultiLineInfoText("File " & FileName & " not found or not accessible")
            Return False
        End If
        Try
            System.Diagnostics.Process.Start("EXCEL", """" & FileName & """")
        Catch ex As System.ComponentModel.Win32Exception
            MessagingSystem.StoreMultiLineInfoText("EXCEL could not be started (" & ex.Message & "). The file is " & FileName)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Restituisce il nome del DBField
    ''' </summary>
    ''' <param name="Obj">Oggetto da cui prelevare il valore</param>
    ''' <param name="RemoveCharNothing">Se .True. toglie i charnothing alla fine della strina</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AssegnaNameInObjectFieldList_DBField(ByVal Obj As Object, ByVal RemoveCharNothing As Boolean) As String

        If Obj IsNot DBNull.Value Then
            If Not RemoveCharNothing Then
                Return Obj.ToString

            Else
                Return Obj.ToString.TrimEnd(New Char() {Chr(0)})

            End If
        Else
            Return "(Null Field)"

        End If
    End Function

    Public Function AssegnaNomeSchema(ByVal Obj As Object, ByVal RemoveCharNothing As Boolean) As String

        If Obj IsNot DBNull.Value Then
            If Not RemoveCharNothing Then
                Return Obj.ToString

            Else
                Return Obj.ToString.TrimEnd(New Char() {Chr(0)})

            End If
        Else
            Return "(Null Schema)"

        End If
    End Function

    Public Function AssegnaNomeDBObject(ByVal Obj As Object, ByVal RemoveCharNothing As Boolean) As String

        If Obj IsNot DBNull.Value Then
            If Not RemoveCharNothing Then
                Return Obj.ToString

            Else
                Return Obj.ToString.TrimEnd(New Char() {Chr(0)})

            End If
        Else
            Return "(Null DBObject)"

        End If
    End Function

    Public Function AssegnaNomeCatalog(ByVal Obj As Object, ByVal RemoveCharNothing As Boolean) As String

        If Obj IsNot DBNull.Value Then
            If Not RemoveCharNothing Then
                Return Obj.ToString

            Else
                Return Obj.ToString.TrimEnd(New Char() {Chr(0)})

            End If
        Else
            Return "(Null Catalog)"

        End If
    End Function

    Public Function AssegnaTipoDBObject(ByVal Obj As Object, ByVal RemoveCharNothing As Boolean) As String

        If Obj IsNot DBNull.Value Then
            If Not RemoveCharNothing Then
                Return Obj.ToString

            Else
                Return Obj.ToString.TrimEnd(New Char() {Chr(0)})

            End If
        Else
            Return "Null name DBObject"

        End If
    End Function


    ''' <summary>
    ''' Se la proprietà letta sull'oggetto è nulla allora restituisce una stringa vuota
    ''' </summary>
    ''' <param name="Obj"></param>
    ''' <param name="RemoveCharNothing">rimuove i caratteri .Nothing alla fine della stringa</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function StringaVuotaSeNull(ByVal Obj As Object, ByVal RemoveCharNothing As Boolean) As String
        If Obj IsNot DBNull.Value Then
            If Not RemoveCharNothing Then
                Return Obj.ToString

            Else
                Return Obj.ToString.TrimEnd(New Char() {Chr(0)})

            End If
        Else
            Return String.Empty

        End If
    End Function

    ''' <summary>
    ''' Se la proprietà presa dall'oggetto è nulla allora restituisce 0
    ''' </summary>
    ''' <param name="Obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function AssegnaValoreAOrdinale(ByVal Obj As Object) As Integer
        If Obj IsNot DBNull.Value Then
            Return CInt(Obj)

        Else
            Return 0


        End If
    End Function

    ''' <summary>
    ''' Se la proprietà presa dall'oggetto è nulla allora restituisce la data odierna
    ''' </summary>
    ''' <param name="Obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DataOdiernaSeNull(ByVal Obj As Object) As DateTime
        If Obj IsNot DBNull.Value Then
            Return CDate(Obj)

        Else
            Return Now

        End If
    End Function

    ''' <summary>
    ''' Legge le culture info per date e numeri. Determina pure le impostazioni per il formato americano o il formato
    ''' europeo.
    ''' </summary>
    ''' <remarks></remarks>
    Sub DeterminaSystemCultures()

        'Verifica la Culture
        Dim d As Double = 1.5
        If d.ToString.IndexOf("."c) = -1 Then
            G_NumberFormatSystem = PublicEnumerations.NumberFormat.Ita
            G_CultureInfoNumberFormatSystem = G_CultureIT
        Else
            G_NumberFormatSystem = PublicEnumerations.NumberFormat.Us
            G_CultureInfoNumberFormatSystem = G_CultureUS
        End If

        'Verifica il formato della data
        Dim start As New DateTime(3333, 11, 22)
        Dim CaratteristicadellaData As String = start.ToString.Substring(0, 1)

        Select Case CaratteristicadellaData
            Case "1"
                G_DateFormatSystem = PublicEnumerations.DateFormat.USA
                G_CultureInfoDateFormatSystem = G_CultureUS
            Case "2"
                G_DateFormatSystem = PublicEnumerations.DateFormat.Europa
                G_CultureInfoDateFormatSystem = G_CultureIT
            Case "3"
                G_DateFormatSystem = PublicEnumerations.DateFormat.Asia
                G_CultureInfoDateFormatSystem = G_CultureAsia
            Case Else
                G_CultureInfoDateFormatSystem = G_CultureUS
        End Select


    End Sub
    ''' <summary>
    ''' Imposta nel node tree l'immagine
    ''' </summary>
    ''' <remarks></remarks>
    Sub ImpostaIconaNodo(ByVal TreeNode As TreeNode, ByVal Indice As Integer)

        With TreeNode
            .ImageIndex = Indice
            .SelectedImageIndex = Indice
        End With

    End Sub

    Sub ImpostaIconaNodo(ByVal TreeNode As TreeNode, ByVal Indice As Integer, ByVal IndiceSelected As Integer)

        With TreeNode
            .ImageIndex = Indice
            .SelectedImageIndex = IndiceSelected
        End With

    End Sub


    ''' <summary>
    ''' Global routine that retrieve the license
    ''' </summary>
    ''' <remarks></remarks>
    Sub CreateHardLicense()

        Dim DefaultLicense As New UserLicense
        With DefaultLicense
            .CompanyName = "Company Name"
            .DeptName = "Department Name"
            .SerialCode = "XXXXX-XXXXXXX-XXXXX-XXXXX"
            .TypeOfEdition = PublicEnumerations.TypeOfEdition.UniversalDemo
            .CompanyURL = "http://groups.example/group/TorviRel"
            .CompanyImage = My.Resources.UniversalEdition
        End With

        Dim userlicense As New UserLicense
        With userlicense
            .CompanyName = "Lorneren"
            .DeptName = "Development Dept."
            .SerialCode = "Lorneren"
            .TypeOfEdition = PublicEnumerations.TypeOfEdition.FullIntegration
            .CompanyURL = "http://www.lorneren.example/"
            .CompanyImage = My.Resources.Evrinex
        End With

        G_HardLicense = DefaultLicense

    End Sub

    ''' <summary>
    ''' Start-up settings: the application, temp and work folders (created when missing), the
    ''' system date and number formats, the tree-view icons and the built-in licence.
    ''' </summary>
    Sub CaricamentoVariabiliGlobali()
        G_DirectoryApplicazione = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        G_DirectoryTemp = IO.Path.Combine(IO.Path.GetTempPath(), "TorviRel")
        IO.Directory.CreateDirectory(G_DirectoryTemp)
        WorkFolderManager.CreateWorkSubFoldersInto(Nothing)
        DeterminaSystemCultures()
        G_ProviderIconeTreeview = New ProviderIconeTreeview
        CreateHardLicense()
    End Sub

End Module

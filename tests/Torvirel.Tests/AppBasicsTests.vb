Imports System.Threading

''' <summary>
''' AppBasics: object files, scheduled events, licence matching and the keyed lists.
''' </summary>
Public Class AppBasicsTests

    Public Sub New()
        Procedures_Application.CaricamentoVariabiliGlobali()
    End Sub

    Private Shared Function NuovaCartella() As String
        Dim Cartella As String = Path.Combine(Path.GetTempPath(), "tvtest_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Cartella)
        Return Cartella
    End Function

    Private Shared Function InfoFile(ByVal Nome As String, ByVal Tipo As PublicEnumerations.TypeOfFile) As InformationAboutFile
        Dim Info As New InformationAboutFile
        Info.NameOfAssociatedFile_InformationAboutFile = Nome
        Info.TypeOfFile = Tipo
        Return Info
    End Function

    <Fact>
    Public Sub SaveMyObject_ThenLoadTorviRelObject_GivesBackTheObject_AndRenamesThePreviousFileToOld()
        Dim Cartella As String = NuovaCartella()
        Dim Nome As String = Path.Combine(Cartella, "prova.cfg")
        Dim Ms As New MessagingSystem
        Dim Originale As New ProgramInformation
        Originale.UserWorkFolder = "C:\lavoro"
        Originale.StatusChanged = True

        Assert.True(CentralizzatoreIO.SaveMyObject(Ms, PublicEnumerations.SaveType.Itself, False, Originale, InfoFile(Nome, PublicEnumerations.TypeOfFile.TorvirelCfgFile), False))
        Assert.False(Originale.StatusChanged)
        Assert.True(CentralizzatoreIO.SaveMyObject(Ms, PublicEnumerations.SaveType.Itself, False, Originale, InfoFile(Nome, PublicEnumerations.TypeOfFile.TorvirelCfgFile), False))
        Assert.True(File.Exists(Path.ChangeExtension(Nome, "old")))

        Dim Letto As Object = Nothing
        Assert.True(CentralizzatoreIO.LoadTorviRelObject(Ms, InfoFile(Nome, PublicEnumerations.TypeOfFile.TorvirelCfgFile), Letto))
        Assert.IsType(Of ProgramInformation)(Letto)
        Assert.Equal("C:\lavoro", DirectCast(Letto, ProgramInformation).UserWorkFolder)
    End Sub

    <Fact>
    Public Sub LoadTorviRelObject_RefusesAFileWithoutHeader_AndAMissingFile()
        Dim Cartella As String = NuovaCartella()
        Dim Nome As String = Path.Combine(Cartella, "estraneo.cfg")
        Using Flusso As New FileStream(Nome, FileMode.Create)
            Dim Formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Formatter.Serialize(Flusso, "not a header")
        End Using
        Dim Ms As New MessagingSystem
        Dim Letto As Object = Nothing
        Assert.False(CentralizzatoreIO.LoadTorviRelObject(Ms, InfoFile(Nome, PublicEnumerations.TypeOfFile.TorvirelCfgFile), Letto))
        Assert.Contains("unexpected object", Ms.MultiLineTextForErrors.ToString())
        Assert.Null(Letto)

        Assert.False(CentralizzatoreIO.LoadTorviRelObject(Ms, InfoFile(Path.Combine(Cartella, "manca.cfg"), PublicEnumerations.TypeOfFile.TorvirelCfgFile), Letto))
        Assert.Contains("does not exist", Ms.MultiLineTextForErrors.ToString())
    End Sub

    <Fact>
    Public Sub CaricamentoTesto_ReadsBackAUtf8Text_AndCountsItsBytes()
        Dim Info As InformationAboutFile = InfoFile(Path.Combine(NuovaCartella(), "testo.txt"), PublicEnumerations.TypeOfFile.Text)
        Dim Ms As New MessagingSystem
        Assert.NotNull(CentralizzatoreIO.SalvataggioTesto(Ms, "àèìòù", False, Info, False, False))
        Dim Letto As LettoreDaFile = CentralizzatoreIO.CaricamentoTesto(Ms, Info)
        Assert.Equal("àèìòù", Letto.StringaLetta)
        Assert.Equal(10L, Letto.ByteLetti)
    End Sub

    Private Shared Function Evento(ByVal Giorno As Integer, ByVal Ora As Integer, ByVal Minuti As Integer) As DailyEvent
        Dim De As New DailyEvent(InfoFile("/tmp/report.dtm", PublicEnumerations.TypeOfFile.ReportDocument))
        De.Giorno = Giorno
        De.Ora = Ora
        De.Minuti = Minuti
        Return De
    End Function

    <Fact>
    Public Sub DailyEvent_DistanceOrderAndSkippedToday()
        Dim Oggi As Integer = Weekday(Now, FirstDayOfWeek.Monday)
        Dim Domani As Integer = If(Oggi = 7, 1, Oggi + 1)
        Dim Dopodomani As Integer = If(Domani = 7, 1, Domani + 1)

        Dim Passato As DailyEvent = Evento(Oggi, 0, 0)
        Dim TraUnGiorno As DailyEvent = Evento(Domani, 12, 0)
        Dim TraDueGiorni As DailyEvent = Evento(Dopodomani, 12, 0)
        Dim Atteso As Integer = 86400 + 12 * 3600 - CInt(Now.TimeOfDay.TotalSeconds) + 1
        Assert.InRange(TraUnGiorno.DistanzaDaNow(), Atteso - 2, Atteso)
        Assert.True(Passato.DistanzaDaNow() <= 1)
        Assert.Equal(0, Evento(9, 0, 0).DistanzaDaNow())

        Dim Lista As New List(Of DailyEvent) From {TraDueGiorni, Passato, TraUnGiorno}
        Lista.Sort(New ComparaEventi)
        Assert.Same(Passato, Lista(0))
        Assert.Same(TraUnGiorno, Lista(1))
        Assert.Same(TraDueGiorni, Lista(2))

        Dim Tutti As New SortedListX(Of String, DailyEvent)(StringComparer.CurrentCultureIgnoreCase)
        Tutti.Add(Passato.Key_ScheduledEvent, Passato)
        Tutti.Add(TraUnGiorno.Key_ScheduledEvent, TraUnGiorno)
        Dim Eseguiti As New SubsetSortedListX(Of String, DailyEvent)(Tutti)
        Assert.True(Passato.SkippedToday(Eseguiti))
        Assert.False(TraUnGiorno.SkippedToday(Eseguiti))
        Eseguiti.Add(Passato.Key_ScheduledEvent)
        Assert.False(Passato.SkippedToday(Eseguiti))
    End Sub

    <Fact>
    Public Sub TriggeredEvent_RunsOnTheTriggerFile_AndRenamesIt_AlsoTwiceInOneSecond()
        Dim Cartella As String = NuovaCartella()
        Dim Te As New TriggeredEvent(InfoFile("/tmp/report.dtm", PublicEnumerations.TypeOfFile.ReportDocument))
        Te.Enabled = True
        Te.WatchedFolder = Cartella
        Te.TriggerFile = "fire.txt"
        Dim Eseguiti As Integer
        Te.ExecuteEvent = Sub(Se As ScheduledEvent) Interlocked.Increment(Eseguiti)
        Te.FileSystemWatcher = New FileSystemWatcher(Cartella)
        Te.FileSystemWatcher.EnableRaisingEvents = True

        File.WriteAllText(Path.Combine(Cartella, "other.txt"), "x")
        ' Both trigger files come within the same second, so the second one needs a name of its own.
        While Now.Millisecond > 200
            Thread.Sleep(10)
        End While
        For Volta As Integer = 1 To 2
            File.WriteAllText(Path.Combine(Cartella, "FIRE.txt"), "x")
            Dim Limite As DateTime = Now.AddSeconds(20)
            While Now < Limite AndAlso (Eseguiti < Volta OrElse File.Exists(Path.Combine(Cartella, "FIRE.txt")))
                Thread.Sleep(20)
            End While
        Next
        Te.FileSystemWatcher.Dispose()

        Assert.Equal(2, Eseguiti)
        Assert.False(File.Exists(Path.Combine(Cartella, "FIRE.txt")))
        Assert.Equal(2, Directory.GetFiles(Cartella, "FIRE_executed_*.txt").Length)
        Assert.True(File.Exists(Path.Combine(Cartella, "other.txt")))
    End Sub

    <Fact>
    Public Sub TriggeredEvent_NotEnabledOrFolderMissing_DoesNotFire()
        Dim Te As New TriggeredEvent(InfoFile("/tmp/report.dtm", PublicEnumerations.TypeOfFile.ReportDocument))
        Te.WatchedFolder = NuovaCartella()
        Assert.False(Te.EnabledAndCompletelyDefinedToFire())
        Te.Enabled = True
        Assert.True(Te.EnabledAndCompletelyDefinedToFire())
        Te.WatchedFolder = Path.Combine(Te.WatchedFolder, "manca")
        Assert.False(Te.EnabledAndCompletelyDefinedToFire())
    End Sub

    <Fact>
    Public Sub ShiftClick_OnAnotherLevelThanTheFirstSelection_HighlightsTheClickedNode()
        Using Albero As New TreeView
            Dim Radice As TreeNode = Albero.Nodes.Add("r0")
            Albero.Nodes.Add("r1")
            For i As Integer = 0 To 5
                Radice.Nodes.Add("c" & i)
            Next
            Dim Info As New InfoDragDrop With {.TreeViewMouseDown = Albero, .SelezioneIniziale = Radice.Nodes(5)}
            Info.AggiornaInfoDragDropSingoleOrigini(Albero.Nodes(1))
            Info.EvidenziaInsiemiDiShift()
            Assert.Equal({"r1"}, Info.NodiEvidenziati.Select(Function(n) n.Text).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TreeProcedures_CheckAllReachesGrandchildren_AndExactSearchSkipsANodeWithoutTag()
        Using Albero As New TreeView With {.CheckBoxes = True}
            Dim Figlio As TreeNode = Albero.Nodes.Add("r").Nodes.Add("c")
            Dim Nipote As TreeNode = Figlio.Nodes.Add("g")
            Figlio.Checked = True
            TreeProcedures.TreeView_ModificaStatoSelezioni(Albero, True, TreeProcedures.ModalitaDiCheck.OperaSuTutto)
            Assert.True(Nipote.Checked)

            Albero.SelectedNode = Nipote
            Assert.Null(TreeProcedures.CercaOggettoSelectedPiuVicinoDiTipo(Albero, GetType(DailyEvent), True, True, True))
        End Using
    End Sub

    <Fact>
    Public Sub ImpostaLabelFileStatus_ANameOfSpacesOnly_IsAnInvalidPath()
        Using Etichetta As New Label
            FormProcedures.ImpostaLabelFileStatus("   ", Etichetta)
            Assert.Equal("Invalid path", Etichetta.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DrawStyleControl_AColourPickedInItsEditor_NotifiesTheOwnerOnce()
        Using Finestra As New Form, Controllo As New DrawStyleControlWithOpacityTrack
            Dim Notifiche As Integer
            Controllo.DrawStyle = New DrawStyle
            Controllo.DrawStyle_RemoteNotificationStatusChanged = Sub(o As Object, t As RemoteRealTimeEffectType) Notifiche += 1
            Controllo.ColorSelectedForEdit = ColorSelectedForEdit.Forecolor
            Finestra.Controls.Add(Controllo)
            Controllo.Initialize_DrawStyleControlWithOpacityTrack(New MessagingSystemForWinforms(Finestra, Nothing, Nothing, Nothing, Nothing))
            DirectCast(Controllo.Controls.Find("DrawStyleColorEditorControl1", True).Single(), DrawStyleColorEditorControl).ColorChanged(Nothing, EventArgs.Empty)
            Assert.Equal(1, Notifiche)
        End Using
    End Sub

    <Fact>
    Public Sub UserLicense_DemoAlwaysMatches_OtherEditionsCompareIgnoringCaseAndSpaces()
        Dim Salvata As UserLicense = VariabiliGlobali.G_HardLicense
        Try
            Procedures_Application.CreateHardLicense()
            Dim Utente As New UserLicense With {.CompanyName = "Anyone", .DeptName = "", .SerialCode = ""}
            Assert.True(Utente.MatchesWithHardLicense())

            VariabiliGlobali.G_HardLicense = New UserLicense With {.CompanyName = "Acme Corp", .DeptName = "Sales Dept", .SerialCode = "AB-12", .TypeOfEdition = PublicEnumerations.TypeOfEdition.FullReporting}
            Assert.True(New UserLicense With {.CompanyName = "ACMECORP", .DeptName = "sales dept", .SerialCode = "A B-12"}.MatchesWithHardLicense())
            Assert.False(New UserLicense With {.CompanyName = "Acme Corp", .DeptName = "Sales Dept", .SerialCode = "AB-13"}.MatchesWithHardLicense())
            Assert.False(New UserLicense With {.CompanyName = "Acme Corp.", .DeptName = "Sales Dept", .SerialCode = "AB-12"}.MatchesWithHardLicense())
        Finally
            VariabiliGlobali.G_HardLicense = Salvata
        End Try
    End Sub

    <Fact>
    Public Sub DictionaryX_RemoveAndClearReachTheSubset_AndRestoreRelinksIt()
        Dim Padre As New DictionaryX(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Padre.Add("a", "uno")
        Padre.Add("b", "due")
        Padre.Add("c", "tre")
        Dim Sottoinsieme As New SubsetOfDictionaryX(Of String, String)(Padre)
        Sottoinsieme.Add("a")
        Sottoinsieme.Add("B")
        Assert.Equal("due", Sottoinsieme.ValueFromKey("b"))

        Padre.Remove("a")
        Assert.False(Sottoinsieme.ContainsKey("a"))
        Assert.True(Sottoinsieme.ContainsKey("b"))

        Dim Copia = CType(Procedures_Reflection.CloneObjectInMemoryB(New Object() {Padre, Sottoinsieme}), Object())
        Dim PadreLetto = DirectCast(Copia(0), DictionaryX(Of String, String))
        Dim SottoLetto = DirectCast(Copia(1), SubsetOfDictionaryX(Of String, String))
        Assert.Null(PadreLetto.ListOfChildLists)
        SottoLetto.Restore_SubsetOfDictionaryX(New MessagingSystem, PadreLetto)
        Assert.Same(PadreLetto, SottoLetto.DictionaryX_Parent)
        PadreLetto.Clear()
        Assert.Empty(SottoLetto)
    End Sub

    <Fact>
    Public Sub SubsetSortedListX_KeepsKeysInParentOrder_AndRestoreRelinksIt()
        Dim Padre As New SortedListX(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Padre.Add("b", 2)
        Padre.Add("a", 1)
        Dim Sottoinsieme As New SubsetSortedListX(Of String, Integer)(Padre)
        Sottoinsieme.Add("b")
        Sottoinsieme.Add("A")
        Assert.Equal(New String() {"A", "b"}, Sottoinsieme.Keys.ToArray())
        Assert.Equal(1, Sottoinsieme.ValueFromKey("a"))
        Assert.Null(Sottoinsieme.ValueFromKey("z"))
        Sottoinsieme.Remove("b")
        Assert.Single(Sottoinsieme)

        Dim Letto = DirectCast(Procedures_Reflection.CloneObjectInMemoryB(Sottoinsieme), SubsetSortedListX(Of String, Integer))
        Assert.Null(Letto.SortedListX_Parent)
        Letto.Restore_SortedListX(New MessagingSystem, New RuntimeLinks_SubsetSortedListX_keyValue(Of String, Integer)(Padre, Nothing))
        Assert.Same(Padre, Letto.SortedListX_Parent)
        Assert.True(Padre.ListOfChildLists.ContainsKey(Letto))
        Assert.Equal(1, Letto.ValueFromKey("A"))
    End Sub

End Class

Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports System.Drawing.Printing

''' <summary>
''' Report designer window. It shows the pages of ReportDocument in a DocumentEditor hosted by a
''' ComposerWindowControl, with the object toolbox (ReportToolBarForm) floating beside it, and
''' offers save, print, page settings, web export and zoom. RigenerazioneSuperficiPagineConRidisegno
''' lays the objects out on the pages (ListaReportPages), places the pages in the editor and
''' redraws them.
''' </summary>
Public Class ReportDesignerForm
    Inherits System.Windows.Forms.Form

    Public ReportDocument As ReportDocument
    Public ProjectSettings As ProjectSettings
    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    Public DocumentEditor1 As DocumentEditor
    Public ComposerWindowControl1 As ComposerWindowControl
    Public ToolReportObjectControl As ReportToolBarForm
    Public BackgroundDocumentsForm As BackgroundDocumentsForm
    Public WithEvents PrintDocument1 As PrintDocument
    ''' <summary>
    ''' Every page from (0,0) up to (LastIndexPages_Row, LastIndexPages_Col), each with the
    ''' portions of the objects that fall on it.
    ''' </summary>
    Public ListaReportPages As DictionaryX(Of RowColCoordinate, ReportPage)
    Public LastClickedReportPage As ReportPage
    Public LastIndexPages_Row As Integer
    Public LastIndexPages_Col As Integer
    ''' <summary>
    ''' Editor pixels left free above and left of the first page.
    ''' </summary>
    Public InitialOffset_X As Integer = 10
    Public InitialOffset_Y As Integer = 10

    Private MenuStrip1 As MenuStrip
    Private StatusStrip1 As StatusStrip
    Private ToolStripStatusLabel_Status As ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As ToolStripStatusLabel
    Private ToolStripProgressBar1 As ToolStripProgressBar
    Private WithEvents MenuSave, MenuSaveAs, MenuPageSettings, MenuPageBackground, MenuPrint, MenuPrintPreview, MenuExportHTML, MenuClose As ToolStripMenuItem
    Private WithEvents MenuLarger, MenuSmaller, MenuOneToOne, MenuWebMode, MenuRegenerate, MenuManageObjects, MenuBackgroundDocuments As ToolStripMenuItem
    Private ListaPaginePerStampa As List(Of ReportPage)
    Private IndicePaginaInStampa As Integer
    Private Initialized As Boolean

#Region "Costruzione"

    Public Sub New()
        MenuStrip1 = New MenuStrip
        StatusStrip1 = New StatusStrip
        ToolStripStatusLabel_Status = New ToolStripStatusLabel
        ToolStripStatusLabel_Error = New ToolStripStatusLabel
        ToolStripProgressBar1 = New ToolStripProgressBar
        ComposerWindowControl1 = New ComposerWindowControl
        DocumentEditor1 = New DocumentEditor
        PrintDocument1 = New PrintDocument
        SuspendLayout()

        MenuSave = New ToolStripMenuItem("&Save")
        MenuSave.ShortcutKeys = Keys.Control Or Keys.S
        MenuSaveAs = New ToolStripMenuItem("Save &As...")
        MenuPageSettings = New ToolStripMenuItem("Page &settings...")
        MenuPageBackground = New ToolStripMenuItem("Page &background...")
        MenuPrint = New ToolStripMenuItem("&Print...")
        MenuPrint.ShortcutKeys = Keys.Control Or Keys.P
        MenuPrintPreview = New ToolStripMenuItem("Print pre&view")
        MenuExportHTML = New ToolStripMenuItem("&Export web page (HTML)...")
        MenuClose = New ToolStripMenuItem("&Close")
        Dim MenuFile As New ToolStripMenuItem("&File")
        MenuFile.DropDownItems.AddRange(New ToolStripItem() {MenuSave, MenuSaveAs, New ToolStripSeparator, MenuPageSettings, MenuPageBackground, MenuPrint, MenuPrintPreview, New ToolStripSeparator, MenuExportHTML, New ToolStripSeparator, MenuClose})

        MenuLarger = New ToolStripMenuItem("&Larger")
        MenuLarger.ShortcutKeys = Keys.Control Or Keys.Oemplus
        MenuSmaller = New ToolStripMenuItem("&Smaller")
        MenuSmaller.ShortcutKeys = Keys.Control Or Keys.OemMinus
        MenuOneToOne = New ToolStripMenuItem("Pixel &one-to-one with print dot")
        MenuWebMode = New ToolStripMenuItem("Continuous &web page")
        MenuWebMode.CheckOnClick = True
        Dim MenuView As New ToolStripMenuItem("&View")
        MenuView.DropDownItems.AddRange(New ToolStripItem() {MenuLarger, MenuSmaller, MenuOneToOne, New ToolStripSeparator, MenuWebMode})

        MenuRegenerate = New ToolStripMenuItem("&Regenerate all report grids")
        MenuRegenerate.ShortcutKeys = Keys.F5
        MenuManageObjects = New ToolStripMenuItem("&Manage objects...")
        MenuBackgroundDocuments = New ToolStripMenuItem("Background &master pages...")
        Dim MenuReport As New ToolStripMenuItem("&Report")
        MenuReport.DropDownItems.AddRange(New ToolStripItem() {MenuRegenerate, MenuManageObjects, MenuBackgroundDocuments})
        MenuStrip1.Items.AddRange(New ToolStripItem() {MenuFile, MenuView, MenuReport})

        ToolStripStatusLabel_Status.Spring = True
        ToolStripStatusLabel_Status.TextAlign = ContentAlignment.MiddleLeft
        ToolStripStatusLabel_Error.ForeColor = Color.Red
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel_Status, ToolStripProgressBar1, ToolStripStatusLabel_Error})

        ComposerWindowControl1.Dock = DockStyle.Fill
        DocumentEditor1.Dock = DockStyle.Fill
        ComposerWindowControl1.Controls.Add(DocumentEditor1)

        Controls.Add(ComposerWindowControl1)
        Controls.Add(StatusStrip1)
        Controls.Add(MenuStrip1)
        MainMenuStrip = MenuStrip1
        ClientSize = New Size(1000, 750)
        KeyPreview = True
        Text = "Report designer"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    ''' <summary>
    ''' The document must be assigned before the window is shown (EditReportDocumentInComposer).
    ''' A document without page or print settings gets the default ones.
    ''' </summary>
    Private Sub ReportDesignerForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            With ReportDocument
                .ReportDesignerForm = Me
                If .ReportPageSettings Is Nothing Then
                    .ReportPageSettings = New ReportPageSettings(ReportDocument)
                    .ReportPageSettings.SettaReportPageSettingsDefault()
                End If
                If .ReportPrintSettings Is Nothing Then
                    .ReportPrintSettings = New ReportPrintSettings(ReportDocument)
                    .ReportPrintSettings.SettaReportPrintSettingsDefault()
                End If
                If .ListOfBackgroundDocuments Is Nothing Then .ListOfBackgroundDocuments = New DictionaryX(Of String, ReportDocument)(StringComparer.InvariantCultureIgnoreCase)
                If .ListOfBackgroundDocuments IsNot Nothing Then
                    For Each DocumentoSfondo As ReportDocument In .ListOfBackgroundDocuments.Values
                        If DocumentoSfondo IsNot Nothing AndAlso DocumentoSfondo.ReportDesignerForm Is Nothing Then DocumentoSfondo.ReportDesignerForm = Me
                    Next
                End If
                MenuWebMode.Checked = .WebMode
            End With
            AggiornaTitolo()
            With ComposerWindowControl1
                .ReportDesignerForm = Me
                .Initialize_ComposerWindow(MessagingSystemForWinforms)
            End With
            With DocumentEditor1
                .ProjectSettings = ProjectSettings
                .ObjectInReportDocument_RemoteNotificationStatusChanged = AddressOf ObjectInReportDocument_RemoteNotificationStatusChanged
                .Initialize_DocumentEditor(MessagingSystemForWinforms, Me)
            End With
            ToolReportObjectControl = New ReportToolBarForm
            With ToolReportObjectControl
                .ReportDocument = ReportDocument
                .Initialize_ReportToolBarForm(MessagingSystemForWinforms)
                .Owner = Me
                .StartPosition = FormStartPosition.Manual
                .Location = New Point(Me.Left + 20, Me.Top + 80)
                .Show()
            End With
            Initialized = True
            RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, True, True)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub AggiornaTitolo()
        With ReportDocument
            Dim Nome As String = Nothing
            If .InformationAboutFile IsNot Nothing Then Nome = .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
            If Nome Is Nothing OrElse Nome = String.Empty Then Nome = If(.Name, "(new report)")
            Text = If(.BackgroundDocumentMode, "Background page: ", "Report: ") & Nome
        End With
    End Sub

    ''' <summary>
    ''' A changed document asks before the window closes; the open editors of its objects close
    ''' with it because the window owns them.
    ''' </summary>
    Private Sub ReportDesignerForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If ReportDocument Is Nothing OrElse Not ReportDocument.StatusChanged OrElse ReportDocument.BackgroundDocumentMode Then Exit Sub
        Select Case MsgBox("The report has been changed. Save it before closing?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
            Case MsgBoxResult.Yes
                If Not Salva(False) Then e.Cancel = True
            Case MsgBoxResult.Cancel
                e.Cancel = True
        End Select
    End Sub

    Private Sub ReportDesignerForm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If Not Initialized OrElse WindowState = FormWindowState.Minimized Then Exit Sub
        RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
    End Sub

#End Region

#Region "Pagine e ridisegno"

    ''' <summary>
    ''' Lays out every object whose portions are out of date (all of them with
    ''' RicreaTutteLePorzioni), gathers the portions on their pages (background pages first),
    ''' places the pages in the editor with a 10-pixel gap (in web mode a single page as large as
    ''' the contents), recomputes the scroll ranges when asked and redraws the visible pages.
    ''' </summary>
    Public Sub RigenerazioneSuperficiPagineConRidisegno(ByVal MessagingSystem As MessagingSystem, ByVal RicreaTutteLePorzioni As Boolean, ByVal RicalcolaScrollBars As Boolean)
        If ReportDocument Is Nothing OrElse DocumentEditor1 Is Nothing OrElse ReportDocument.ReportPageSettings Is Nothing Then Exit Sub
        With ReportDocument
            .ReportPageSettings.RicalcolaMisure()
            ListaReportPages = New DictionaryX(Of RowColCoordinate, ReportPage)(IEC_RowColCoordinate)
            LastIndexPages_Row = 0
            LastIndexPages_Col = 0
            PaginaDi(G_RowCol00)
            Dim LastX As Integer = 0
            Dim LastY As Integer = 0
            For Each Oggetto As ObjectInReportDocument In .ListOfObjectInReportDocument.OrderedSequence
                PreparaPorzioni(MessagingSystem, Oggetto, RicreaTutteLePorzioni)
                If Oggetto.Hidden OrElse Oggetto.PortionsOfTheObjectForReportPages Is Nothing Then Continue For
                For Each Porzione As PortionOfReportObject In Oggetto.PortionsOfTheObjectForReportPages.Values
                    PaginaDi(Porzione.RowColCoordinateOfThePortion).ListOfObjectPortionsOnPage.Add(Porzione)
                    LastX = Math.Max(LastX, Porzione.ContainerRectangle.Right)
                    LastY = Math.Max(LastY, Porzione.ContainerRectangle.Bottom)
                Next
            Next
            If Not .WebMode Then
                For Each Coordinata As RowColCoordinate In .ListOfPagesWithBackGroundDocuments.Keys
                    PaginaDi(Coordinata)
                Next
                For R As Integer = 0 To LastIndexPages_Row
                    For C As Integer = 0 To LastIndexPages_Col
                        PaginaDi(New RowColCoordinate(R, C))
                    Next
                Next
                AggiungiPorzioniDiSfondo(MessagingSystem, RicreaTutteLePorzioni)
            End If

            Dim Scala As Double = .ScaleFactor_OnScreen
            Dim AreaEditor As Rectangle = DocumentEditor1.PictureBox1.ClientRectangle
            DocumentEditor1.PagesVisible = New List(Of ReportPage)
            For Each Pagina As ReportPage In ListaReportPages.Values
                With Pagina
                    If ReportDocument.WebMode Then
                        .W = CInt(Math.Max(ReportDocument.ReportPageSettings.PageWidth, LastX + ReportDocument.ReportPageSettings.MarginRight) * Scala)
                        .H = CInt(Math.Max(ReportDocument.ReportPageSettings.PageHeight, LastY + ReportDocument.ReportPageSettings.MarginBottom) * Scala)
                    Else
                        .W = CInt(ReportDocument.ReportPageSettings.PageWidth * Scala)
                        .H = CInt(ReportDocument.ReportPageSettings.PageHeight * Scala)
                    End If
                    .X = InitialOffset_X + .RowColCoordinate.Col * (.W + 10) - DocumentEditor1.HScrollBar1.Value
                    .Y = InitialOffset_Y + .RowColCoordinate.Row * (.H + 10) - DocumentEditor1.VScrollBar1.Value
                    If New Rectangle(.X, .Y, .W + 5, .H + 5).IntersectsWith(AreaEditor) Then DocumentEditor1.PagesVisible.Add(Pagina)
                End With
            Next
            If RicalcolaScrollBars Then
                If .WebMode Then
                    DocumentEditor1.RecomputeRanges_WebMode(LastX, LastY)
                Else
                    DocumentEditor1.RecomputeRanges_PrintMode()
                End If
            End If
        End With
        Ridisegna(MessagingSystem)
    End Sub

    Private Sub PreparaPorzioni(ByVal MessagingSystem As MessagingSystem, ByVal Oggetto As ObjectInReportDocument, ByVal RicreaTutteLePorzioni As Boolean)
        If Not (RicreaTutteLePorzioni OrElse Oggetto.Portions_NeedRecreation OrElse Oggetto.PortionsOfTheObjectForReportPages Is Nothing) Then Exit Sub
        Try
            Oggetto.Crea_Porzioni_Partizioni_Appigli(MessagingSystem, Oggetto.X, Oggetto.Y, Oggetto.ReportDocument.WebMode)
            Oggetto.Portions_NeedRecreation = False
        Catch ex As Exception
            Oggetto.PortionsOfTheObjectForReportPages = Nothing
            MessagingSystem.StoreMultilineErrorText(Oggetto.UserName_ObjectInReportDocument & ": " & ExpandException(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The page is created on first request and extends LastIndexPages_Row and _Col.
    ''' </summary>
    Private Function PaginaDi(ByVal Coordinata As RowColCoordinate) As ReportPage
        If ListaReportPages.ContainsKey(Coordinata) Then Return ListaReportPages(Coordinata)
        Dim Pagina As New ReportPage(ReportDocument, New RowColCoordinate(Coordinata.Row, Coordinata.Col))
        Pagina.ListOfObjectPortionsOnPage = New List(Of PortionOfReportObject)
        ListaReportPages.Add(Pagina.RowColCoordinate, Pagina)
        LastIndexPages_Row = Math.Max(LastIndexPages_Row, Coordinata.Row)
        LastIndexPages_Col = Math.Max(LastIndexPages_Col, Coordinata.Col)
        Return Pagina
    End Function

    ''' <summary>
    ''' A page with a background document shows, beneath its own objects, the objects of the
    ''' background document's first page.
    ''' </summary>
    Private Sub AggiungiPorzioniDiSfondo(ByVal MessagingSystem As MessagingSystem, ByVal RicreaTutteLePorzioni As Boolean)
        With ReportDocument
            If .ListOfBackgroundDocuments Is Nothing Then Exit Sub
            For Each Coordinata As RowColCoordinate In .ListOfPagesWithBackGroundDocuments.Keys
                Dim NomeSfondo As String = .ListOfPagesWithBackGroundDocuments(Coordinata)
                If NomeSfondo Is Nothing OrElse Not .ListOfBackgroundDocuments.ContainsKey(NomeSfondo) Then Continue For
                Dim DocumentoSfondo As ReportDocument = .ListOfBackgroundDocuments(NomeSfondo)
                If DocumentoSfondo Is Nothing OrElse DocumentoSfondo.ReportPageSettings Is Nothing Then Continue For
                DocumentoSfondo.ReportPageSettings.RicalcolaMisure()
                Dim PorzioniSfondo As New List(Of PortionOfReportObject)
                For Each Oggetto As ObjectInReportDocument In DocumentoSfondo.ListOfObjectInReportDocument.OrderedSequence
                    PreparaPorzioni(MessagingSystem, Oggetto, RicreaTutteLePorzioni)
                    If Oggetto.Hidden OrElse Oggetto.PortionsOfTheObjectForReportPages Is Nothing Then Continue For
                    For Each Porzione As PortionOfReportObject In Oggetto.PortionsOfTheObjectForReportPages.Values
                        If ReportingEngine_Globals.IEC_RowColCoordinate.Equals(Porzione.RowColCoordinateOfThePortion, G_RowCol00) Then PorzioniSfondo.Add(Porzione)
                    Next
                Next
                ListaReportPages(Coordinata).ListOfObjectPortionsOnPage.InsertRange(0, PorzioniSfondo)
            Next
        End With
    End Sub

    Private Sub Ridisegna(ByVal MessagingSystem As MessagingSystem)
        With DocumentEditor1
            .PreparaSuperficieGrafica()
            For Each Pagina As ReportPage In .PagesVisible
                Try
                    Pagina.DrawPage_PrintMode(MessagingSystem)
                Catch ex As Exception
                    .GraphicSurface.ResetTransform()
                    MessagingSystem.StoreMultilineErrorText("Page " & Pagina.RowColCoordinate.ToString & ": " & ExpandException(ex))
                End Try
            Next
            .MostraSuperficieGrafica()
        End With
    End Sub

    ''' <summary>
    ''' Editors of the objects report their changes here: the object is laid out again and, when
    ''' a refresh is wanted, the pages are redrawn.
    ''' </summary>
    Private Sub ObjectInReportDocument_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        If Not Initialized Then Exit Sub
        If TypeOf ObjectChanged Is ObjectInReportDocument Then DirectCast(ObjectChanged, ObjectInReportDocument).Portions_Invalidate()
        If RemoteRealTimeEffectType <> RemoteRealTimeEffectType.RefreshNotWanted Then RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
        ReportDocument.ReportChanged_StatusOnly()
    End Sub

#End Region

#Region "Comandi"

    Private Sub Esegui(ByVal Comando As Delegates_AppBasics.GenericSub)
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Comando, Initialized)
    End Sub

    Private Sub MenuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuSave.Click
        Esegui(Sub() Salva(False))
    End Sub

    Private Sub MenuSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuSaveAs.Click
        Esegui(Sub() Salva(True))
    End Sub

    ''' <summary>
    ''' A document that has no file yet is saved with a file dialog; a report saved for the first
    ''' time or under a new name joins the project open in the project manager, whose entry for the
    ''' old file stays as it is. The Reports list then shows the saved size and date.
    ''' </summary>
    Private Function Salva(ByVal SaveAs As Boolean) As Boolean
        With ReportDocument
            If .InformationAboutFile Is Nothing Then
                .InformationAboutFile = New InformationAboutFile
                .InformationAboutFile.TypeOfFile = TypeOfFile.BinaryReport
            End If
            Dim PrimoSalvataggio As Boolean = .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile Is Nothing OrElse .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile = String.Empty
            Dim Esito As Boolean
            If SaveAs OrElse PrimoSalvataggio Then
                ' The entry of the old file (the project's own, for a report opened from it) is
                ' left alone: the document takes a new entry for the new file.
                Dim Destinazione As New InformationAboutFile
                Destinazione.TypeOfFile = TypeOfFile.BinaryReport
                Destinazione.SAVEAS_LastFolder = .InformationAboutFile.SAVEAS_LastFolder
                Esito = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, SaveType.SaveAs, True, ReportDocument, Destinazione, False, Destinazione)
                If Esito Then .InformationAboutFile = Destinazione
            Else
                Esito = CentralizzatoreIO.SaveMyObject(MessagingSystemForWinforms, SaveType.Itself, False, ReportDocument, .InformationAboutFile, True)
            End If
            If Not Esito Then Return False
            AggiornaTitolo()
            MessagingSystemForWinforms.StatusLineSend("Report saved: " & .InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
            If ProjectSettings IsNot Nothing AndAlso ProjectSettings.Manager_REPORTS IsNot Nothing Then
                If SaveAs OrElse PrimoSalvataggio Then
                    ProjectSettings.Manager_REPORTS.AddInformationAboutFile_GUIUpdate(MessagingSystemForWinforms, .InformationAboutFile)
                Else
                    ProjectSettings.SalvataggioProjectSettings_Silente(MessagingSystemForWinforms)
                End If
                ProjectSettings.Manager_REPORTS.GUIUpdate()
            End If
        End With
        Return True
    End Function

    Private Sub MenuClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuClose.Click
        Close()
    End Sub

    Private Sub MenuPageSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPageSettings.Click
        Esegui(Sub()
                   Dim Editor As New ReportPageSettingsEditorForm
                   Editor.ReportPageSettings = ReportDocument.ReportPageSettings
                   Editor.ReportPageSettings_RemoteNotificationStatusChanged = AddressOf PageSettings_Changed
                   Editor.Owner = Me
                   Editor.Show()
               End Sub)
    End Sub

    Private Sub MenuPageBackground_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPageBackground.Click
        Esegui(Sub()
                   Dim Editor As New ReportPageBackgroundForm
                   Editor.ReportPageSettings = ReportDocument.ReportPageSettings
                   Editor.ReportPageSettings_RemoteNotificationStatusChanged = AddressOf PageSettings_Changed
                   Editor.Owner = Me
                   Editor.Show()
               End Sub)
    End Sub

    ''' <summary>
    ''' New sizes or margins move every object, so all are laid out again.
    ''' </summary>
    Private Sub PageSettings_Changed(ByVal sender As Object, ByVal e As EventArgs)
        RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, True, True)
        ReportDocument.ReportChanged_StatusOnly()
    End Sub

    Private Sub MenuLarger_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuLarger.Click
        Esegui(Sub() ReportDocument.CambiaGrandezzaPagine(MessagingSystemForWinforms, True))
    End Sub

    Private Sub MenuSmaller_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuSmaller.Click
        Esegui(Sub() ReportDocument.CambiaGrandezzaPagine(MessagingSystemForWinforms, False))
    End Sub

    Private Sub MenuOneToOne_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuOneToOne.Click
        Esegui(Sub() ReportDocument.GrandezzaPagine1_1conPrinter(MessagingSystemForWinforms))
    End Sub

    Private Sub MenuWebMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuWebMode.Click
        Esegui(Sub()
                   ReportDocument.WebMode = MenuWebMode.Checked
                   DocumentEditor1.HScrollBar1.Value = 0
                   DocumentEditor1.VScrollBar1.Value = 0
                   RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, True, True)
                   ReportDocument.ReportChanged_StatusOnly()
               End Sub)
    End Sub

    Private Sub MenuRegenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuRegenerate.Click
        Esegui(Sub()
                   ReportDocument.RegenerateReportDocument(MessagingSystemForWinforms)
                   RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, True, True)
                   ReportDocument.ReportChanged_StatusOnly()
               End Sub)
    End Sub

    Private Sub MenuManageObjects_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuManageObjects.Click
        Esegui(AddressOf ManageObjects)
    End Sub

    Private Sub MenuBackgroundDocuments_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuBackgroundDocuments.Click
        Esegui(Sub()
                   If BackgroundDocumentsForm IsNot Nothing AndAlso Not BackgroundDocumentsForm.IsDisposed Then
                       BackgroundDocumentsForm.Activate()
                   Else
                       BackgroundDocumentsForm = New BackgroundDocumentsForm
                       BackgroundDocumentsForm.ReportDocument = ReportDocument
                       BackgroundDocumentsForm.Owner = Me
                       BackgroundDocumentsForm.Show()
                   End If
               End Sub)
    End Sub

    Private Sub MenuExportHTML_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuExportHTML.Click
        Esegui(Sub()
                   Dim PaginaWeb As New InformationAboutFile
                   PaginaWeb.TypeOfFile = TypeOfFile.HTML_FILE_ReportDocumentation
                   Procedures_Application.ApriDialogSaveFileOggetto(MessagingSystemForWinforms, PaginaWeb, True)
                   If PaginaWeb.NameOfAssociatedFile_InformationAboutFile Is Nothing OrElse PaginaWeb.NameOfAssociatedFile_InformationAboutFile = String.Empty Then Exit Sub
                   ReportDocument.ExportToHTML(MessagingSystemForWinforms, PaginaWeb, True, False)
                   RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, True, False)
               End Sub)
    End Sub

#End Region

#Region "Gestione oggetti"

    ''' <summary>
    ''' Lists the objects of the document, front one first, and lets the user edit, reorder, hide,
    ''' show and remove them. Selecting an object on a page selects it in the list.
    ''' </summary>
    Public Sub ManageObjects()
        Dim Finestra As New Form
        Dim Lista As New ListView
        Dim Pulsanti As New FlowLayoutPanel
        With Lista
            .Dock = DockStyle.Fill
            .View = View.Details
            .FullRowSelect = True
            .HideSelection = False
            .MultiSelect = False
            .Columns.Add("Name", 180)
            .Columns.Add("Type", 150)
            .Columns.Add("Page", 60)
            .Columns.Add("Hidden", 60)
        End With
        Dim Ricarica As Action = Sub()
                                     Lista.Items.Clear()
                                     For I As Integer = ReportDocument.ListOfObjectInReportDocument.OrderedSequence.Count - 1 To 0 Step -1
                                         Dim Oggetto As ObjectInReportDocument = ReportDocument.ListOfObjectInReportDocument.OrderedSequence(I)
                                         Dim Elemento As New ListViewItem(New String() {Oggetto.UserName_ObjectInReportDocument, Oggetto.GetType.Name, Oggetto.PageRow_PrintMode & "," & Oggetto.PageCol_PrintMode, If(Oggetto.Hidden, "Yes", "No")})
                                         Elemento.Tag = Oggetto
                                         Oggetto.ListViewItem = Elemento
                                         Lista.Items.Add(Elemento)
                                     Next
                                 End Sub
        Dim Selezionato As Func(Of ObjectInReportDocument) = Function() If(Lista.SelectedItems.Count = 0, Nothing, DirectCast(Lista.SelectedItems(0).Tag, ObjectInReportDocument))
        Dim DopoModifica As Action = Sub()
                                         RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, True)
                                         ReportDocument.ReportChanged_StatusOnly()
                                         Ricarica()
                                     End Sub
        Dim AggiungiPulsante As Action(Of String, Action(Of ObjectInReportDocument)) =
            Sub(Testo As String, Azione As Action(Of ObjectInReportDocument))
                Dim Pulsante As New Button
                Pulsante.Text = Testo
                Pulsante.AutoSize = True
                AddHandler Pulsante.Click, Sub()
                                               Dim Oggetto As ObjectInReportDocument = Selezionato()
                                               If Oggetto Is Nothing Then Exit Sub
                                               MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(Sub() Azione(Oggetto), Initialized)
                                           End Sub
                Pulsanti.Controls.Add(Pulsante)
            End Sub
        AggiungiPulsante("Edit", Sub(O) O.EditOggetto(Me, AddressOf ObjectInReportDocument_RemoteNotificationStatusChanged))
        AggiungiPulsante("Bring to front", Sub(O)
                                               O.BringToFrontOggetto()
                                               DopoModifica()
                                           End Sub)
        AggiungiPulsante("Send to back", Sub(O)
                                             O.SendToBackOggetto()
                                             DopoModifica()
                                         End Sub)
        AggiungiPulsante("Hide / Show", Sub(O)
                                            O.Hidden = Not O.Hidden
                                            DopoModifica()
                                        End Sub)
        AggiungiPulsante("Move to page start", Sub(O)
                                                   O.ButtonMoveAt00(MessagingSystemForWinforms)
                                                   DopoModifica()
                                               End Sub)
        AggiungiPulsante("Remove", Sub(O)
                                       If MsgBox("Remove " & O.UserName_ObjectInReportDocument & "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
                                       O.RimuoviOggetto(MessagingSystemForWinforms)
                                       DopoModifica()
                                   End Sub)
        With Pulsanti
            .Dock = DockStyle.Bottom
            .AutoSize = True
        End With
        With Finestra
            .Text = "Objects of the report"
            .ClientSize = New Size(520, 360)
            .Controls.Add(Lista)
            .Controls.Add(Pulsanti)
            .Owner = Me
            .StartPosition = FormStartPosition.CenterParent
        End With
        Ricarica()
        Finestra.Show()
    End Sub

#End Region

#Region "Stampa"

    ''' <summary>
    ''' Pages are printed row by row, in page units (hundredths of an inch) on a sheet of the
    ''' page settings' size and orientation, with the printer stored in the print settings. A
    ''' document in web mode is printed with its page layout.
    ''' </summary>
    Private Sub PreparaStampa()
        With ReportDocument
            If .WebMode Then
                .WebMode = False
                MenuWebMode.Checked = False
                RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, True, True)
            End If
            If .ReportPrintSettings.PrinterName IsNot Nothing Then PrintDocument1.PrinterSettings.PrinterName = .ReportPrintSettings.PrinterName
            PrintDocument1.PrinterSettings.Copies = .ReportPrintSettings.Copies
            PrintDocument1.DefaultPageSettings.Landscape = .ReportPageSettings.IsLandscape
            PrintDocument1.DefaultPageSettings.PaperSize = New PaperSize("Report", .ReportPageSettings.PageW_Physical, .ReportPageSettings.PageH_Physical)
            PrintDocument1.DocumentName = Text
        End With
    End Sub

    Private Sub MenuPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPrint.Click
        Esegui(Sub()
                   PreparaStampa()
                   Using Dialogo As New PrintDialog
                       Dialogo.Document = PrintDocument1
                       Dialogo.AllowSomePages = False
                       If Dialogo.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                   End Using
                   With ReportDocument.ReportPrintSettings
                       .PrinterName = PrintDocument1.PrinterSettings.PrinterName
                       .Copies = PrintDocument1.PrinterSettings.Copies
                   End With
                   PrintDocument1.Print()
               End Sub)
    End Sub

    Private Sub MenuPrintPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuPrintPreview.Click
        Esegui(Sub()
                   PreparaStampa()
                   Using Anteprima As New PrintPreviewDialog
                       Anteprima.Document = PrintDocument1
                       Anteprima.ShowDialog(Me)
                   End Using
               End Sub)
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        ListaPaginePerStampa = New List(Of ReportPage)
        For R As Integer = 0 To LastIndexPages_Row
            For C As Integer = 0 To LastIndexPages_Col
                Dim Coordinata As New RowColCoordinate(R, C)
                If ListaReportPages.ContainsKey(Coordinata) Then ListaPaginePerStampa.Add(ListaReportPages(Coordinata))
            Next
        Next
        IndicePaginaInStampa = 0
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        If ListaPaginePerStampa Is Nothing OrElse IndicePaginaInStampa >= ListaPaginePerStampa.Count Then
            e.HasMorePages = False
            Exit Sub
        End If
        Dim Pagina As ReportPage = ListaPaginePerStampa(IndicePaginaInStampa)
        Pagina.W = ReportDocument.ReportPageSettings.PageWidth
        Pagina.H = ReportDocument.ReportPageSettings.PageHeight
        Pagina.PrintPage(MessagingSystemForWinforms, e.Graphics)
        IndicePaginaInStampa += 1
        e.HasMorePages = IndicePaginaInStampa < ListaPaginePerStampa.Count
    End Sub

    ''' <summary>
    ''' The page sizes on screen were overwritten by the print pass.
    ''' </summary>
    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDocument1.EndPrint
        RigenerazioneSuperficiPagineConRidisegno(MessagingSystemForWinforms, False, False)
    End Sub

#End Region

End Class

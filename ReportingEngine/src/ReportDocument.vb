' Holds one report (page and print settings, placed objects, background documents and on-screen
' zoom) and runs every whole-document operation on it. Editing routines such as adding, cloning
' and zooming change the object list or scale, ask the attached ReportDesignerForm to redraw its
' pages and then mark the document changed, so they need that form to be set. Batch paths such as
' regeneration, HTML export, drill actions and the scheduler walk ListOfObjectInReportDocument,
' record each object's failure in a MessagingSystem and carry on with the next object. Overloads
' taking ByRef strings create their own MessagingSystem and hand its collected text back as
' strings. Backup and Restore_ReportDocument come in pairs, as the clone routines show: Restore
' rebuilds the non-serialized members and re-links every placed object to this document.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports AppBasics
Imports AppBasics.PublicEnumerations

''' <summary>
''' Root object to manage report creation
''' </summary>
<Serializable()> _
Partial Public Class ReportDocument
    Implements IoggettoInteractive
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes


#Region "Inherited Properties"

    ''' <summary>
    ''' Not serialized, so a freshly loaded document always starts as unmodified; the change
    ''' routines below set it to True through StatusChanged.
    ''' </summary>
    <NonSerialized()> Private _StatusChanged As Boolean

    ''' <summary>
    ''' Unlike the other two backing fields this one is serialized with the document, and it starts
    ''' True for a newly created document.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True

    ''' <summary>
    ''' Tree nodes that show this document in one or more TreeViews. UI objects are not serialized,
    ''' so after loading this is Nothing until the tree routines set it again.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)

#End Region


#Region "Properties"

    ''' <summary>
    ''' File descriptor of this report on disk. The constructor fills it, but it is not serialized,
    ''' so after deserialization it stays Nothing until assigned again. ExecutionSchedulerEvent,
    ''' SaveLocal_DTM and UploadToServer_DTM read its file name to save or copy the report file.
    ''' </summary>
    <NonSerialized()> Public InformationAboutFile As InformationAboutFile
    ''' <summary>
    ''' Designer window showing this document. Most editing routines call
    ''' RigenerazioneSuperficiPagineConRidisegno on it without checking for Nothing, so they need it
    ''' set. The upload routines use only whether it is present to choose UploadFile's showUI
    ''' argument.
    ''' </summary>
    <NonSerialized()> Public ReportDesignerForm As ReportDesignerForm

    Public ReportPageSettings As ReportPageSettings
    Public ReportPrintSettings As ReportPrintSettings
    ''' <summary>
    ''' Every placed object, keyed by KeyName_ObjectInReportDocument with case-insensitive keys from
    ''' the constructor. OrderedSequence gives the order used for export, regeneration and restore
    ''' pruning; ListaKey_Oggetti gives keyed access and is used where order does not matter.
    ''' </summary>
    Public ListOfObjectInReportDocument As DictionaryXSequential(Of String, ObjectInReportDocument)
    ''' <summary>
    ''' Other report documents used as page backgrounds, looked up by name. The constructor leaves
    ''' it Nothing; Restore_ReportDocument restores it or creates an empty case-insensitive one.
    ''' </summary>
    Public ListOfBackgroundDocuments As DictionaryX(Of String, ReportDocument)
    ''' <summary>
    ''' Maps a page coordinate to the name of that page's background document in
    ''' ListOfBackgroundDocuments. Several pages may name the same document.
    ''' </summary>
    Public ListOfPagesWithBackGroundDocuments As DictionaryX(Of RowColCoordinate, String)
    Public Name As String
    Public WebMode As Boolean
    ''' <summary>
    ''' Zoom of the designer pages; 1.0 is the size set by GrandezzaPagine1_1conPrinter.
    ''' CambiaGrandezzaPagine keeps it between 0.01 and 10. It is serialized, so a saved document
    ''' reopens at its last zoom.
    ''' </summary>
    Public ScaleFactor_OnScreen As Double = 1.0R
    Public ScaleFactorPrint As Double = 1.0R

    <NonSerialized()> Public UndoEnabled As Boolean
    ''' <summary>
    ''' True while this document is edited as another document's background. Every change routine
    ''' then also calls BackgroundDocumentChanged, which must therefore be assigned first.
    ''' </summary>
    <NonSerialized()> Public BackgroundDocumentMode As Boolean
    ''' <summary>
    ''' Measuring surface backed by a 1×1 premultiplied ARGB bitmap, so it needs no window or
    ''' screen. Field initializers do not run when the object is deserialized, which is why
    ''' Restore_ReportDocument creates it again.
    ''' </summary>
    <NonSerialized()> Public GraphicsForMeasurement As System.Drawing.Graphics = Graphics.FromImage(New Bitmap(1, 1, Imaging.PixelFormat.Format32bppPArgb))
    ''' <summary>
    ''' A plain delegate field rather than an event: ReportChanged_StatusOnly and
    ''' ReportChanged_RegisterForUndoUpdateBackgroundEditors call Invoke on it directly, with no
    ''' check for Nothing.
    ''' </summary>
    <NonSerialized()> Public BackgroundDocumentChanged As EventHandler

    ''' <summary>
    ''' Dirty flag for the whole document. The change routines in this class only ever set it to
    ''' True; nothing here resets it.
    ''' </summary>
    Public Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Public Property ItsFirstTimeEdit As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

#End Region


#Region "Chart Routines"

    ''' <summary>
    ''' Binds the designer form and this document to each other, passes the project settings, and
    ''' shows the form non-modally over OwnerForm. Application.DoEvents lets the new form process
    ''' its pending messages before control returns to the caller.
    ''' </summary>
    Public Sub EditReportDocumentInComposer(ByVal MessagingSystem As MessagingSystem, ByVal ReportDesignerForm As ReportDesignerForm, ByVal ProjectSettings As ProjectSettings, ByVal OwnerForm As Form)
        Me.ReportDesignerForm = ReportDesignerForm
        With ReportDesignerForm
            .ReportDocument = Me
            .ProjectSettings = ProjectSettings
            .Owner = OwnerForm
            .Show()
            Application.DoEvents()
        End With
    End Sub

#End Region


#Region "Page scale conctrols for drawing"

    ''' <summary>
    ''' Zooms the designer pages by one step. The step is 0.1 while the scale is at least 0.15 and
    ''' 0.01 below that, so zooming out slows near the minimum: from 0.15 one step out gives about
    ''' 0.05, the next about 0.04. The result is clamped to 0.01…10, e.g. 9.95 plus 0.1 becomes 10,
    ''' and 0.01 minus 0.01 stays at 0.01.
    ''' </summary>
    Public Sub CambiaGrandezzaPagine(ByVal MessagingSystem As MessagingSystem, ByVal Aumenta As Boolean)

        Dim Incremento As Double

        If Me.ScaleFactor_OnScreen >= 0.15 Then
            Incremento = 0.1
        Else
            Incremento = 0.01
        End If
        ' A single sign flip covers zooming out, so both directions share the same step size and
        ' the same clamps.
        If Not Aumenta Then Incremento = -Incremento
        Dim newGrandezza_OnPrinter As Double = Me.ScaleFactor_OnScreen + Incremento

        If newGrandezza_OnPrinter > 10 Then
            newGrandezza_OnPrinter = 10
        End If
        If newGrandezza_OnPrinter < 0.01 Then
            newGrandezza_OnPrinter = 0.01
        End If
        ImpostaScaleFactor_OnScreen(MessagingSystem, newGrandezza_OnPrinter)

    End Sub

    Public Sub GrandezzaPagine1_1conPrinter(ByVal MessagingSystem As MessagingSystem)
        Me.ImpostaScaleFactor_OnScreen(MessagingSystem, 1.0R)
    End Sub

    ''' <summary>
    ''' Applies a new zoom and rescales the designer's scroll ranges by the ratio of new to old
    ''' zoom. Asking for 10 while already at 10 exits at once, so repeated zoom-in at the maximum
    ''' causes no redraw. Needs ReportDesignerForm to be set.
    ''' </summary>
    Public Sub ImpostaScaleFactor_OnScreen(ByVal MessagingSystem As MessagingSystem, ByVal NewScaleFactor_OnScreen As Double)

        Dim ScaleFactor As Double

        If Me.ScaleFactor_OnScreen = 10 AndAlso NewScaleFactor_OnScreen = 10 Then Exit Sub
        ' The ratio must be taken before the field is overwritten, because it needs the old zoom.
        ' Example: going from 1.0 to 1.1 gives 1.1, so a horizontal Maximum of 5000 becomes 5500,
        ' SmallChange 5500 \ 500 = 11 and LargeChange 5500 \ 100 = 55.
        ScaleFactor = NewScaleFactor_OnScreen / Me.ScaleFactor_OnScreen
        Me.ScaleFactor_OnScreen = NewScaleFactor_OnScreen
        With ReportDesignerForm
            ' Pages are rebuilt at the new scale first; the scroll settings below are then scaled
            ' from their previous values, not recomputed from the page size.
            .RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, False)
            .DocumentEditor1.HScrollBar1.Maximum = .DocumentEditor1.HScrollBar1.Maximum * ScaleFactor
            ' Integer division (\) keeps the scroll steps whole numbers, at 1/500 and 1/100 of the
            ' new range.
            .DocumentEditor1.HScrollBar1.SmallChange = .DocumentEditor1.HScrollBar1.Maximum \ 500
            .DocumentEditor1.HScrollBar1.LargeChange = .DocumentEditor1.HScrollBar1.Maximum \ 100
            .DocumentEditor1.VScrollBar1.Maximum = .DocumentEditor1.VScrollBar1.Maximum * ScaleFactor
            .DocumentEditor1.VScrollBar1.SmallChange = .DocumentEditor1.VScrollBar1.Maximum \ 500
            .DocumentEditor1.VScrollBar1.LargeChange = .DocumentEditor1.VScrollBar1.Maximum \ 100
        End With
        ' ScaleFactor_OnScreen is saved with the document, so a zoom change also marks the
        ' document modified.
        ReportChanged_StatusOnly()
    End Sub

#End Region


#Region "Web Report (HTML)"

    ''' <summary>
    ''' Entry point for callers without a MessagingSystem. It exports to the given path and returns
    ''' the collected text as strings; each is Nothing when the collected text is empty or
    ''' whitespace only. The page is never opened afterwards and no backup warning is requested.
    ''' </summary>
    Public Sub CreateWebReport(ByVal PhysicalPathTemporaryWebReport As String, ByVal InstanceID As String, ByVal EnableDrillDownFunctionality As Boolean, ByVal RelativePath_DrillScript As String, ByVal AddDownloadLinkForClientDesigners As Boolean, ByVal LinkForRemoteDesigners As String, ByRef InfoMessages As String, ByRef ErrorMessages As String)

        Dim MessagingSystem As New MessagingSystem
        Dim InformationAboutFile As InformationAboutFile

        InformationAboutFile = New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = TypeOfFile.HTML_FILE_ReportDocumentation
            .NameOfAssociatedFile_InformationAboutFile = PhysicalPathTemporaryWebReport
        End With
        ExportToHTML(MessagingSystem, InformationAboutFile, False, False, InstanceID, EnableDrillDownFunctionality, RelativePath_DrillScript, AddDownloadLinkForClientDesigners, LinkForRemoteDesigners)
        ' The same Trim-then-Nothing conversion recurs in every ByRef wrapper of this class, so
        ' callers can test each message with Is Nothing instead of checking for blank text.
        If MessagingSystem.MultiLineTextForInfo.ToString.Trim <> String.Empty Then
            InfoMessages = MessagingSystem.MultiLineTextForInfo.ToString
        Else
            InfoMessages = Nothing
        End If
        If MessagingSystem.MultiLineTextForErrors.ToString.Trim <> String.Empty Then
            ErrorMessages = MessagingSystem.MultiLineTextForErrors.ToString
        Else
            ErrorMessages = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Plain export: forwards with no instance ID, drill-down off, no drill script path and no
    ''' download link for client designers.
    ''' </summary>
    Public Function ExportToHTML( _
        ByVal MessagingSystem As MessagingSystem, _
        ByVal InformationAboutFileWebPage As InformationAboutFile, _
        ByVal ApriWebPage As Boolean, _
        ByVal BackupIsNecessaryWarn As Boolean) As List(Of String)

        Return ExportToHTML(MessagingSystem, InformationAboutFileWebPage, ApriWebPage, BackupIsNecessaryWarn, Nothing, False, Nothing, False, Nothing)

    End Function

    ''' <summary>
    ''' Builds the HTML report and its image files and returns the file names WriteFilesImages
    ''' reports; UploadToServer_HTM treats these as names relative to the page's folder. Objects are
    ''' published in OrderedSequence order. A failure in one object is stored as an error and
    ''' publishing goes on; a failure outside that loop propagates to the caller after the wait
    ''' cursor is closed, and nothing is returned then.
    ''' </summary>
    Public Function ExportToHTML( _
            ByVal MessagingSystem As MessagingSystem, _
            ByVal InformationAboutFileWebPage As InformationAboutFile, _
            ByVal ApriWebPage As Boolean, _
            ByVal BackupIsNecessaryWarn As Boolean, _
            ByVal InstanceID As String, _
            ByVal EnableDrillDownFunctionality As Boolean, _
            ByVal RelativePath_DrillScript As String, _
            ByVal AddDownloadLinkForClientDesigners As Boolean, _
            ByVal LinkForRemoteDesigners As String) As List(Of String)

        Dim DirectoryWebPage As String
        Dim WebDocument As WebDocument
        Dim ListaFileImmagini As List(Of String)

        ' The page's folder is created when missing, so a fresh output path works; the creation is
        ' noted as info, not as an error.
        DirectoryWebPage = IO.Path.GetDirectoryName(InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile)
        If Not IO.Directory.Exists(DirectoryWebPage) Then
            MessagingSystem.StoreMultiLineInfoText("Folder " & DirectoryWebPage & " does not exist. It will be created.")
            IO.Directory.CreateDirectory(DirectoryWebPage)
        End If
        Try

            ' Shown inside the Try so that the Finally below always closes the wait cursor, even
            ' when the export throws.
            MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow("Creating web report...")

            '------- WEB DOCUMENT INITIALIZATION
            WebDocument = New WebDocument
            With WebDocument

                ' Start, publishing of each object and EndWebDocument run in this order on the
                ' same WebDocument; WriteFilesImages comes last so that it writes the finished
                ' document.
                .StartWebDocument(MessagingSystem, Me, InstanceID, EnableDrillDownFunctionality, RelativePath_DrillScript, AddDownloadLinkForClientDesigners, LinkForRemoteDesigners)


                '------- WEB DOCUMENT CREATION            
                For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.OrderedSequence
                    Try
                        With ObjectInReportDocument
                            ' Hidden objects are left out of the web page altogether, not just
                            ' drawn invisibly.
                            If .Hidden Then
                                Continue For
                            End If
                            ' The web-mode coordinates X_WebMode and Y_WebMode are passed, so each
                            ' object's position on the web page is held apart from its X and Y on
                            ' the printed page.
                            .PublishObject_OnWeb(MessagingSystem, WebDocument, EnableDrillDownFunctionality, .X_WebMode, .Y_WebMode)
                        End With
                    Catch ex As Exception
                        ' Caught per object so one faulty object does not stop the rest of the
                        ' report from being published.
                        MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                    End Try
                Next
                .EndWebDocument(AddDownloadLinkForClientDesigners, LinkForRemoteDesigners, True)

                '----------- WRITE HTML FILE
                ListaFileImmagini = .WriteFilesImages(MessagingSystem, InformationAboutFileWebPage, BackupIsNecessaryWarn)
            End With
            ' Sent even when objects failed in the loop above, because those failures were only
            ' stored, not thrown.
            MessagingSystem.StatusLineSend("Web report created successfully: " & InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile)
        Finally
            MessagingSystem.WaitCursorClose()
        End Try
        ' The page is opened only if the file really exists on disk and ApriWebPage asks for it.
        If IO.File.Exists(InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile) Then
            If ApriWebPage Then
                ReportingEngine_Globals.ApriFileHTML(MessagingSystem, InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile, ReportDesignerForm)
            End If
        End If
        Return ListaFileImmagini
    End Function

    ''' <summary>
    ''' Exports one grid on its own: drill-down off, no download link, published at x 30, y 50.
    ''' Folder creation, wait cursor, image file list and the open-after rule work as in
    ''' ExportToHTML. Unlike ExportToHTML there is no per-object Try, so a publishing failure
    ''' propagates after the wait cursor closes.
    ''' </summary>
    Public Function ExportReportGridToHTML( _
            ByVal MessagingSystem As MessagingSystem, _
            ByVal ReportGridVisual As ReportGridVisual, _
            ByVal InformationAboutFileWebPage As InformationAboutFile, _
            ByVal ApriWebPage As Boolean, _
            ByVal BackupIsNecessaryWarn As Boolean) As List(Of String)

        Dim DirectoryWebPage As String = IO.Path.GetDirectoryName(InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile)
        If Not IO.Directory.Exists(DirectoryWebPage) Then
            MessagingSystem.StoreMultiLineInfoText("Folder " & DirectoryWebPage & " does not exist. It will be created.")
            IO.Directory.CreateDirectory(DirectoryWebPage)
        End If
        Dim ListaFileImmagini As List(Of String)
        Try
            MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow("Exporting DataGrid to HTML file...")
            Dim WebDocument As New WebDocument
            With WebDocument
                .StartWebDocumentForSingleGrid(MessagingSystem, ReportGridVisual)
                ReportGridVisual.PublishObject_OnWeb(MessagingSystem, WebDocument, False, 30, 50)
                .EndWebDocument(False, Nothing, False)
                ListaFileImmagini = .WriteFilesImages(MessagingSystem, InformationAboutFileWebPage, BackupIsNecessaryWarn)
                MessagingSystem.StatusLineSend("HTML export created successfully: " & InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile)
            End With
        Finally
            MessagingSystem.WaitCursorClose()
        End Try
        If IO.File.Exists(InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile) Then
            If ApriWebPage Then
                ReportingEngine_Globals.ApriFileHTML(MessagingSystem, InformationAboutFileWebPage.NameOfAssociatedFile_InformationAboutFile, ReportDesignerForm)
            End If
        End If
        Return ListaFileImmagini
    End Function

#End Region


#Region "Report Regeneration"

    ''' <summary>
    ''' Regenerates with per-object query parameter overrides and returns the collected messages as
    ''' strings, each Nothing when blank.
    ''' </summary>
    Public Sub RegenerateReportDocument(ByVal QueryParametersOverride As String(), ByRef InfoMessages As String, ByRef ErrorMessages As String)

        Dim MessagingSystem As New MessagingSystem
        RegenerateReportDocument(MessagingSystem, QueryParametersOverride)
        If MessagingSystem.MultiLineTextForInfo.ToString.Trim <> String.Empty Then
            InfoMessages = MessagingSystem.MultiLineTextForInfo.ToString
        Else
            InfoMessages = Nothing
        End If
        If MessagingSystem.MultiLineTextForErrors.ToString.Trim <> String.Empty Then
            ErrorMessages = MessagingSystem.MultiLineTextForErrors.ToString
        Else
            ErrorMessages = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Regenerates every grid with its own stored query parameters and returns the collected
    ''' messages as strings, each Nothing when blank.
    ''' </summary>
    Public Sub RegenerateReportDocument(ByRef InfoMessages As String, ByRef ErrorMessages As String)

        Dim MessagingSystem As New MessagingSystem
        RegenerateReportDocument(MessagingSystem, Nothing)
        If MessagingSystem.MultiLineTextForInfo.ToString.Trim <> String.Empty Then
            InfoMessages = MessagingSystem.MultiLineTextForInfo.ToString
        Else
            InfoMessages = Nothing
        End If
        If MessagingSystem.MultiLineTextForErrors.ToString.Trim <> String.Empty Then
            ErrorMessages = MessagingSystem.MultiLineTextForErrors.ToString
        Else
            ErrorMessages = Nothing
        End If

    End Sub

    Public Sub RegenerateReportDocument(ByVal MessagingSystem As MessagingSystem)
        RegenerateReportDocument(MessagingSystem, Nothing)
    End Sub

    ''' <summary>
    ''' Re-queries every ReportGridVisual in OrderedSequence order; other object types are left as
    ''' they are. With QueryParametersOverride, the array is first split into parameter lists per
    ''' object name; if that gives Nothing, nothing at all is regenerated. Names in the override
    ''' that match no object are reported as errors but do not stop the run. A failing grid is
    ''' stored as an error and the loop goes on.
    ''' </summary>
    Public Sub RegenerateReportDocument(ByVal MessagingSystem As MessagingSystem, ByVal QueryParametersOverride As String())

        Dim ListOfNames As Dictionary(Of String, Boolean)
        Dim QueryParametersForEachObject As SortedList(Of String, ListX(Of QueryParameter))

        If QueryParametersOverride IsNot Nothing Then
            QueryParametersForEachObject = Procedure.CreaQueryParametersForEachObject(MessagingSystem, QueryParametersOverride, Me)
            If QueryParametersForEachObject Is Nothing Then Exit Sub
            ' The name set is case-insensitive, so an override naming "sales" passes this check
            ' for an object named "Sales".
            ListOfNames = ListOfObjectNames(MessagingSystem)
            For Each ObjectName As String In QueryParametersForEachObject.Keys
                If Not ListOfNames.ContainsKey(ObjectName) Then
                    MessagingSystem.StoreMultilineErrorText("Object name not found in report: " & ObjectName)
                End If
            Next
            For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.OrderedSequence
                With ObjectInReportDocument
                    Try
                        If TypeOf ObjectInReportDocument Is ReportGridVisual Then
                            Dim ReportGridVisual As ReportGridVisual = DirectCast(ObjectInReportDocument, ReportGridVisual)
                            ' Only grids named in the override receive an override list; every
                            ' other grid regenerates with its own parameters, as in the branch
                            ' without overrides.
                            If QueryParametersForEachObject.ContainsKey(.UserName_ObjectInReportDocument) Then
                                Dim QueryParameters As ListX(Of QueryParameter) = QueryParametersForEachObject(.UserName_ObjectInReportDocument)
                                ReportGridVisual.RegenerationReportGrid(MessagingSystem, QueryParameters, False)
                            Else
                                ReportGridVisual.RegenerationReportGrid(MessagingSystem)
                            End If
                        End If
                    Catch Exc As Exception
                        MessagingSystem.StoreMultilineErrorText("Error generating " & .UserName_ObjectInReportDocument & vbCrLf & ExpandException(Exc))
                    End Try
                End With
            Next
        Else
            For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.OrderedSequence
                With ObjectInReportDocument
                    Try
                        If TypeOf ObjectInReportDocument Is ReportGridVisual Then
                            Dim ReportGridVisual As ReportGridVisual = DirectCast(ObjectInReportDocument, ReportGridVisual)
                            ReportGridVisual.RegenerationReportGrid(MessagingSystem)
                        End If
                    Catch Exc As Exception
                        MessagingSystem.StoreMultilineErrorText("Error generating " & .UserName_ObjectInReportDocument & vbCrLf & ExpandException(Exc))
                    End Try
                End With
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the user names of all objects as a case-insensitive set whose values are all False.
    ''' Names differing only in case collapse into one entry. An object whose name makes the
    ''' dictionary throw, such as a Nothing name in ContainsKey, is noted as info and skipped.
    ''' </summary>
    Public Function ListOfObjectNames(ByVal MessagingSystem As MessagingSystem) As Dictionary(Of String, Boolean)
        Dim L As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.OrderedSequence
            Try
                If Not L.ContainsKey(ObjectInReportDocument.UserName_ObjectInReportDocument) Then
                    L.Add(ObjectInReportDocument.UserName_ObjectInReportDocument, False)
                End If
            Catch Exc As Exception
                MessagingSystem.StoreMultiLineInfoText(ExpandException(Exc))
            End Try
        Next
        Return L
    End Function

#End Region


#Region "Execution Scheduler"

    ''' <summary>
    ''' Scheduled run, skipped entirely when the event has no task properties. The report is
    ''' regenerated and saved to its own file first, because the source-report copy and upload
    ''' further down both read that saved file. Each of the four outputs is optional, and every
    ''' skipped one is logged to the scheduler log. Exceptions from UploadToServer_DTM are rethrown
    ''' and leave this routine; UploadToServer_HTM only logs its own.
    ''' </summary>
    Public Sub ExecutionSchedulerEvent(ByVal MessagingSystem As MessagingSystem, ByVal ScheduledEvent As ScheduledEvent)
        With ScheduledEvent
            If .ScheduledTaskProperties Is Nothing Then Exit Sub
            RegenerateReportDocument(MessagingSystem)
            ' Saves to Me.InformationAboutFile, so that field must be set on a document run by the
            ' scheduler.
            ProgramObjectsManagement.SaveProjectObject(Me, Me.InformationAboutFile)
            With .ScheduledTaskProperties
                MessagingSystem.StoreMultiLineInfoText_AppendingToFile(ControlChars.CrLf & "Report regenerated", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                If .SaveLocal_HTM Then
                    SaveLocal_HTM(MessagingSystem, .LocalFile_HTM, False)
                Else
                    MessagingSystem.StoreMultiLineInfoText_AppendingToFile("Local save of web report not selected", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                End If
                ' Uploads the web report without opening any URL afterwards.
                If .ServerUpload_ForHTM.UploadEnabled Then : UploadToServer_HTM(MessagingSystem, .ServerUpload_ForHTM, .PlaySounds, False, Nothing)
                Else : MessagingSystem.StoreMultiLineInfoText_AppendingToFile("Server upload of web report not selected", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                End If

                If .SaveLocal_DTM Then
                    SaveLocal_DTM(MessagingSystem, .LocalFile_DTM)
                Else
                    MessagingSystem.StoreMultiLineInfoText_AppendingToFile("Local save of source report not selected", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                End If
                If .ServerUpload_ForDTM.UploadEnabled Then
                    UploadToServer_DTM(MessagingSystem, .ServerUpload_ForDTM, .PlaySounds)
                Else
                    MessagingSystem.StoreMultiLineInfoText_AppendingToFile("Server upload of source report not selected", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                End If
            End With
        End With

    End Sub

    ''' <summary>
    ''' Exports the web report to a local file, with no backup warning, and logs the path to the
    ''' scheduler log. The log line is written whenever ExportToHTML returns, even if it stored
    ''' object errors.
    ''' </summary>
    Public Sub SaveLocal_HTM(ByVal MessagingSystem As MessagingSystem, ByVal LocalFile_HTM As String, ByVal OpenAfterSave As Boolean)

        Dim InformationAboutFile As InformationAboutFile

        InformationAboutFile = New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = TypeOfFile.HTML_FILE_ReportDocumentation
            .NameOfAssociatedFile_InformationAboutFile = LocalFile_HTM
        End With
        ExportToHTML(MessagingSystem, InformationAboutFile, OpenAfterSave, False)
        MessagingSystem.StoreMultiLineInfoText_AppendingToFile(ControlChars.CrLf & "Web report created " & InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
    End Sub

    ''' <summary>
    ''' Copies the report file on disk, named by Me.InformationAboutFile, to LocalFile_DTM. The
    ''' in-memory document is not written here, so the copy holds what was last saved, which
    ''' ExecutionSchedulerEvent ensures by saving just before.
    ''' </summary>
    Public Sub SaveLocal_DTM(ByVal MessagingSystem As MessagingSystem, ByVal LocalFile_DTM As String)
        Dim CopiatoreDiFile As CopiatoreDiFile
        Dim InformationAboutFile As InformationAboutFile = New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = TypeOfFile.BinaryReport
            .NameOfAssociatedFile_InformationAboutFile = LocalFile_DTM
        End With
        CopiatoreDiFile = New CopiatoreDiFile
        With CopiatoreDiFile
            .NomeFileOrigine = Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
            .NomeFileTarget = LocalFile_DTM
            .Copia(MessagingSystem)
        End With
        MessagingSystem.StoreMultiLineInfoText_AppendingToFile(ControlChars.CrLf & "Regenerated source report copied to " & LocalFile_DTM, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
    End Sub

    ''' <summary>
    ''' Uploads a copy of the saved report file. Checks run in order: network available, target name
    ''' not blank, extension .dtm in any letter case ("Report.DTM" passes); a failed check logs an
    ''' error and returns. Any exception is logged and rethrown. The temporary copy is deleted in
    ''' Finally either way, and a failed delete is only logged as info.
    ''' </summary>
    Public Sub UploadToServer_DTM(ByVal MessagingSystem As MessagingSystem, ByVal ServerUpload_DTM As ServerUpload, ByVal PlaySounds As Boolean)

        Dim NomeFileSorgenteTemporaneo As String = Nothing
        Dim URLServer As String = Nothing
        Dim TargetFilenameOnly As String

        Try
            With ServerUpload_DTM
                TargetFilenameOnly = .TargetFilenameOnly.Trim
                .ServerAddressWithProtocol = .ServerAddressWithProtocol.TrimEnd("/"c, "\"c)
                .ServerAddressWithProtocol &= "/"
            End With

            If Not My.Computer.Network.IsAvailable Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Network not available (cannot do upload to " & ServerUpload_DTM.ServerAddressWithProtocol, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                Exit Sub
            End If
            If TargetFilenameOnly = String.Empty Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Target file name is empty (example: report.dtm)", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                Exit Sub
            End If
            If StringComparer.InvariantCultureIgnoreCase.Compare(Path.GetExtension(TargetFilenameOnly), ".dtm") <> 0 Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Target file must have .dtm extension", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                Exit Sub
            End If

            URLServer = ServerUpload_DTM.ServerAddressWithProtocol & TargetFilenameOnly

            ' The report file is first copied to a temporary area; that copy is what gets uploaded
            ' and later deleted in Finally.
            NomeFileSorgenteTemporaneo = Procedures_Application.CopiaReportSuAreaTemporaneaPerUpload(MessagingSystem, Me.InformationAboutFile)
            ' As for the web upload, the progress dialog (showUI) appears only when a designer form
            ' is attached; 10000 is the connection timeout in milliseconds.
            My.Computer.Network.UploadFile(NomeFileSorgenteTemporaneo, URLServer, ServerUpload_DTM.UserID, ServerUpload_DTM.Password, Not (Me.ReportDesignerForm Is Nothing), 10000)
            MessagingSystem.StoreMultiLineInfoText_AppendingToFile(ControlChars.CrLf & "Source report uploaded to " & URLServer, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
            If PlaySounds Then PlaySound(My.Resources.Upload)

        Catch Exc As Exception
            ' URLServer is set only after every check has passed, so the URL line is logged only
            ' for failures during the copy or the upload itself.
            If URLServer IsNot Nothing Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Error trying to upload to " & URLServer, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
            End If
            MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & ExpandException(Exc), G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
            Throw

        Finally
            ' Nested Try so that a failed delete cannot replace the exception being rethrown
            ' above.
            Try
                If NomeFileSorgenteTemporaneo IsNot Nothing Then IO.File.Delete(NomeFileSorgenteTemporaneo)
            Catch ex As Exception
                MessagingSystem.StoreMultiLineInfoText_AppendingToFile("Could not delete temporary file " & NomeFileSorgenteTemporaneo, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Exports the web report into the temp folder under the target file name, then uploads every
    ''' file the export lists to the server folder. A failed upload of one file is logged and the
    ''' next file is still tried; other exceptions are logged and not rethrown. When OpenAfterUpload
    ''' is True, URLToOpenAfterUpload must not be Nothing, since it is trimmed.
    ''' </summary>
    Public Sub UploadToServer_HTM(ByVal MessagingSystem As MessagingSystem, ByVal ServerUpload_HTM As ServerUpload, ByVal PlaySounds As Boolean, ByVal OpenAfterUpload As Boolean, ByVal URLToOpenAfterUpload As String)

        Dim URLServer As String = Nothing
        Dim AuthentificateOnServer As Boolean
        Dim TargetFilenameOnly As String
        Dim InformationAboutFile As InformationAboutFile
        Dim BackupIsNecessaryWarn As Boolean
        Dim ForSingleGrid As Boolean
        Dim ListaFileImmagini As List(Of String)
        Dim FileName As String
        Dim exist_ToBeAuthentificated As Boolean

        Try
            TargetFilenameOnly = ServerUpload_HTM.TargetFilenameOnly.Trim
            If Not My.Computer.Network.IsAvailable Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Network not available (cannot do upload to " & ServerUpload_HTM.ServerAddressWithProtocol, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                Exit Sub
            End If

            If TargetFilenameOnly = String.Empty Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Target file name is empty (example: report1.htm)", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                Exit Sub
            End If

            ' Accepts .htm or .html in any letter case; any other extension, or none, stops the
            ' upload before anything is exported.
            If StringComparer.InvariantCultureIgnoreCase.Compare(Path.GetExtension(TargetFilenameOnly), ".htm") <> 0 AndAlso _
                StringComparer.InvariantCultureIgnoreCase.Compare(Path.GetExtension(TargetFilenameOnly), ".html") <> 0 Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Target file must have .htm(l) extension", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                Exit Sub
            End If


            With ServerUpload_HTM
                ' Same single-trailing-slash normalization as UploadToServer_DTM, done here only
                ' after the name checks have passed.
                .ServerAddressWithProtocol = .ServerAddressWithProtocol.TrimEnd("/"c, "\"c)
                .ServerAddressWithProtocol &= "/"
            End With

            ' The export writes into G_DirectoryTemp, so the folder is created when it is missing.
            If Not IO.Directory.Exists(VariabiliGlobali.G_DirectoryTemp) Then
                MessagingSystem.StoreMultiLineInfoText_AppendingToFile(ControlChars.CrLf & "Folder " & VariabiliGlobali.G_DirectoryTemp & " to store temp files does not exists: it will be created", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                IO.Directory.CreateDirectory(VariabiliGlobali.G_DirectoryTemp)
            End If

            InformationAboutFile = New InformationAboutFile
            With InformationAboutFile
                .TypeOfFile = TypeOfFile.HTML_FILE_ReportDocumentation
                .NameOfAssociatedFile_InformationAboutFile = VariabiliGlobali.G_DirectoryTemp & "\" & TargetFilenameOnly
            End With

            BackupIsNecessaryWarn = False
            ForSingleGrid = False
            ' Both flags reach ExportToHTML as False, so the page is not opened locally and no
            ' backup warning is requested.
            ListaFileImmagini = Me.ExportToHTML(MessagingSystem, InformationAboutFile, BackupIsNecessaryWarn, ForSingleGrid)

            If ListaFileImmagini IsNot Nothing Then
                With ServerUpload_HTM

                    ' Each entry is joined both to G_DirectoryTemp for the local file and to the
                    ' server address for the URL, so entries act as names relative to the temp
                    ' folder, and the page and its images land side by side in the server folder.
                    For Each FileImmagine As String In ListaFileImmagini

                        Try

                            If Not exist_ToBeAuthentificated Then
                                FileName = FileImmagine
                            Else
                                FileName = .TargetFilenameOnly
                                exist_ToBeAuthentificated = False
                            End If

                            URLServer = .ServerAddressWithProtocol & FileName
                            AuthentificateOnServer = Not (Me.ReportDesignerForm Is Nothing)
                            My.Computer.Network.UploadFile(VariabiliGlobali.G_DirectoryTemp & "\" & FileImmagine, URLServer, .UserID, .Password, AuthentificateOnServer, 10000)
                            MessagingSystem.StoreMultiLineInfoText_AppendingToFile(ControlChars.CrLf & "Web file sent to " & URLServer, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                        Catch ex As Exception
                            MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & ExpandException(ex), G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                        End Try

                    Next
                End With

                ' Opening the URL has its own Try, so a failure to open it is logged without being
                ' treated as an upload failure.
                Try
                    If OpenAfterUpload Then
                        If URLToOpenAfterUpload.Trim <> String.Empty Then
                            ApriURL(MessagingSystem, URLToOpenAfterUpload)
                        Else
                            MessagingSystem.StoreMultiLineInfoText_AppendingToFile(ControlChars.CrLf & "Open URL after upload enabled. URL to open is empty" & URLServer, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                        End If
                    End If
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Could not open URL " & ControlChars.CrLf & ExpandException(ex), G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
                End Try
                ' Played after the loop even when some files failed to upload, since those
                ' failures were only logged.
                If PlaySounds Then PlaySound(My.Resources.Upload)
            Else
                ' ExportToHTML returned no file list, so nothing was uploaded.
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Error when trying to create temporary files", G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
            End If

        Catch Exc As Exception
            ' Set only once the first file's upload has started, so the URL logged is the one in
            ' use when the error happened.
            If URLServer IsNot Nothing Then
                MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & "Error trying to upload to " & URLServer, G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
            End If
            MessagingSystem.StoreMultilineErrorText_AppendingToFile(ControlChars.CrLf & ExpandException(Exc), G_ProgramInformation.LogFileScheduler, G_ProgramInformation.LogFileEnabled)
        End Try

    End Sub

#End Region


#Region "Bitmap File"

    ''' <summary>
    ''' Overload that forwards to the five-argument AddImageBoxesForFramesImage with Nothing as its
    ''' last argument.
    ''' </summary>
    Public Sub AddImageBoxesForFramesImage(ByVal MessagingSystem As MessagingSystem, ByVal Image As Bitmap, ByVal Posizione As Point, ByVal RowColCoordinateAncoraggio As RowColCoordinate)
        AddImageBoxesForFramesImage(MessagingSystem, Image, Posizione, RowColCoordinateAncoraggio, Nothing)
    End Sub

#End Region


#Region "Collapse / Expand All Datagrids"

    ''' <summary>
    ''' Collapses every grid and returns the collected messages as strings, each Nothing when blank.
    ''' </summary>
    Public Sub CollapseAllDataGrids(ByRef InfoMessages As String, ByRef ErrorMessages As String)

        Dim MessagingSystem As New MessagingSystem
        CollapseAllDataGrids(MessagingSystem)

        If MessagingSystem.MultiLineTextForInfo.ToString.Trim <> String.Empty Then
            InfoMessages = MessagingSystem.MultiLineTextForInfo.ToString
        Else
            InfoMessages = Nothing
        End If
        If MessagingSystem.MultiLineTextForErrors.ToString.Trim <> String.Empty Then
            ErrorMessages = MessagingSystem.MultiLineTextForErrors.ToString
        Else
            ErrorMessages = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Expands every grid and returns the collected messages as strings, each Nothing when blank.
    ''' </summary>
    Public Sub ExpandAllDataGrids(ByRef InfoMessages As String, ByRef ErrorMessages As String)

        Dim MessagingSystem As New MessagingSystem
        ExpandAllDataGrids(MessagingSystem)

        If MessagingSystem.MultiLineTextForInfo.ToString.Trim <> String.Empty Then
            InfoMessages = MessagingSystem.MultiLineTextForInfo.ToString
        Else
            InfoMessages = Nothing
        End If
        If MessagingSystem.MultiLineTextForErrors.ToString.Trim <> String.Empty Then
            ErrorMessages = MessagingSystem.MultiLineTextForErrors.ToString
        Else
            ErrorMessages = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Rolls every grid up in one go. A grid is re-queried only when RollUp_All returns True, so
    ''' grids for which it returns False are left untouched. A failing grid is stored as an error
    ''' and the loop goes on.
    ''' </summary>
    Public Sub CollapseAllDataGrids(ByVal MessagingSystem As MessagingSystem)

        Dim ReportGridVisual As ReportGridVisual
        Dim Cell As Cell

        For Each ObjectInReportDocument As ObjectInReportDocument In Me.ListOfObjectInReportDocument.OrderedSequence
            Try
                If TypeOf ObjectInReportDocument Is ReportGridVisual Then
                    ReportGridVisual = DirectCast(ObjectInReportDocument, ReportGridVisual)
                    With ReportGridVisual
                        Cell = .CelleReportGrid.EstraiPrimoValue()
                        If .RollUp_All(False) Then
                            .RegenerationReportGrid(MessagingSystem)
                        End If
                    End With
                End If
            Catch Exc As Exception
                MessagingSystem.StoreMultilineErrorText("Error generating " & ObjectInReportDocument.UserName_ObjectInReportDocument & vbCrLf & ExpandException(Exc))
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Drill-down counterpart of CollapseAllDataGrids: a grid is re-queried only when DrillDown_All
    ''' returns True, and a failing grid is stored as an error without stopping the loop.
    ''' </summary>
    Public Sub ExpandAllDataGrids(ByVal MessagingSystem As MessagingSystem)

        Dim ReportGridVisual As ReportGridVisual
        Dim Cell As Cell

        For Each ObjectInReportDocument As ObjectInReportDocument In Me.ListOfObjectInReportDocument.OrderedSequence
            Try
                If TypeOf ObjectInReportDocument Is ReportGridVisual Then
                    ReportGridVisual = DirectCast(ObjectInReportDocument, ReportGridVisual)
                    With ReportGridVisual
                        Cell = .CelleReportGrid.EstraiPrimoValue()
                        If .DrillDown_All(False) Then .RegenerationReportGrid(MessagingSystem)
                    End With
                End If
            Catch Exc As Exception
                MessagingSystem.StoreMultilineErrorText("Error generating " & ObjectInReportDocument.UserName_ObjectInReportDocument & vbCrLf & ExpandException(Exc))
            End Try
        Next

    End Sub

#End Region


#Region "Interactive Report Drill implementation (that is, adding and removing columns)"

    ''' <summary>
    ''' Returns True as soon as the first grid is found, so it tests for at least one grid, not
    ''' exactly one.
    ''' </summary>
    Public Function ContainsOneReportGrid() As Boolean
        For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.OrderedSequence
            If TypeOf ObjectInReportDocument Is ReportGridVisual Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Only error text is handed back; info messages collected during the action are dropped.
    ''' </summary>
    Public Sub ApplyDrillActionToReport(ByVal DrillAction As DrillAction, ByVal ReportObjectKeyName As String, ByVal RowColCoordinate As RowColCoordinate, ByRef ErrorMessages As String)

        Dim MessagingSystem As New MessagingSystem
        ApplyDrillActionToReport(MessagingSystem, DrillAction, ReportObjectKeyName, RowColCoordinate)
        If MessagingSystem.MultiLineTextForErrors.ToString.Trim <> String.Empty Then
            ErrorMessages = MessagingSystem.MultiLineTextForErrors.ToString
        Else
            ErrorMessages = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Funzioni che emulano i pulsanti Zoom
    ''' </summary>
    Public Sub ApplyDrillActionToReport(ByVal MessagingSystem As MessagingSystem, ByVal DrillAction As DrillAction, ByVal ReportObjectKeyName As String, ByVal RowColCoordinate As RowColCoordinate)

        ' The object is looked up by its key name, not its user name. Only grids react: the action
        ' applies to the cell at RowColCoordinate, and a coordinate missing from the grid does
        ' nothing at all. Every action is called with False, and no regeneration is started here.
        ' Image and text boxes are accepted and ignored; any other object type is reported as an
        ' error.
        Dim ObjectInReportDocument As ObjectInReportDocument = ListOfObjectInReportDocument.ListaKey_Oggetti(ReportObjectKeyName)
        Dim ReportGridVisual As ReportGridVisual
        Dim Cell As Cell

        With ObjectInReportDocument
            If TypeOf ObjectInReportDocument Is ReportGridVisual Then
                ReportGridVisual = DirectCast(ObjectInReportDocument, ReportGridVisual)
                With ReportGridVisual
                    If .CelleReportGrid.ContainsKey(RowColCoordinate) Then
                        Cell = .CelleReportGrid(RowColCoordinate)
                        With Cell
                            Select Case DrillAction
                                ' The two grid-wide actions, DrillDown_All and RollUp_All, use the
                                ' cell only as proof that the coordinate exists; the cell-level
                                ' actions use the cell itself.
                                Case DrillAction.DrillDown_All
                                    ReportGridVisual.DrillDown_All(False)
                                Case DrillAction.DrillDown_IncludeNextSequence
                                    .DRILLDOWN_IncludeNextDimension(False, False)
                                Case DrillAction.DrillDown_IncludeNextSequenceExpanded
                                    .DRILLDOWN_IncludeNextDimension(False, True)
                                Case DrillAction.DrillDown_ThisValue
                                    .DrillDownThisValue(False)
                                Case DrillAction.DrillDown_AllValuesThisField
                                    .DrillDownAllValuesThisField(False)
                                Case DrillAction.DrillDown_ParentValue
                                    .DrillDownParentValue(MessagingSystem, False)
                                Case DrillAction.RollUp_All
                                    .ReportGridVisual.RollUp_All(False)
                                Case DrillAction.RollUp_ExcludeNextSequence
                                    .ROLLUP_ExcludeNextDimension(False, False)
                                Case DrillAction.RollUp_ExcludeNextSequenceCollapsed
                                    .ROLLUP_ExcludeNextDimension(False, True)
                                Case DrillAction.RollUp_ThisValue
                                    .RollUpThisValue(False)
                                Case DrillAction.RollUp_AllValuesThisField
                                    .RollUpAllValuesThisField(False)
                                Case DrillAction.RollUp_ParentValue
                                    .RollUpParentValue(MessagingSystem, False)
                                ' NotSet gets its own message so it can be told apart from a value
                                ' this Select does not know.
                                Case DrillAction.NotSet
                                    MessagingSystem.StoreMultilineErrorText("Unexpected event: Drill action was NotSet")
                                Case Else
                                    MessagingSystem.StoreMultilineErrorText("Unexpected DrillAction")
                            End Select
                        End With
                    End If
                End With

            ElseIf TypeOf ObjectInReportDocument Is ReportImageBox Then

            ElseIf TypeOf ObjectInReportDocument Is ReportTextBox Then

            Else

                MessagingSystem.StoreMultilineErrorText("Unexpected type of ObjectInReportDocument")

            End If
        End With

    End Sub

#End Region

#Region "Cumulative Event Code for report changes"

    ''' <summary>
    ''' Marks the document modified and, in background mode, tells the owning document through
    ''' BackgroundDocumentChanged. Invoke on an unassigned delegate throws NullReferenceException,
    ''' so the handler must be set before BackgroundDocumentMode becomes True.
    ''' </summary>
    Public Overridable Sub ReportChanged_StatusOnly()
        StatusChanged = True
        If BackgroundDocumentMode Then
            BackgroundDocumentChanged.Invoke(Me, EventArgs.Empty)
        End If
    End Sub

#End Region


#Region "Update MultiGauge"


    ''' <summary>
    ''' Returns every MultiGauge for which GaugeUsaCella(Cell) is True, in ListaKey_Oggetti order
    ''' rather than in OrderedSequence. A gauge that throws during the test is skipped and the
    ''' exception noted as info.
    ''' </summary>
    Public Function ListaGaugesCheUsanoCella(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell) As List(Of MultiGauge)
        Dim L As New List(Of MultiGauge)
        Dim MultiGauge As MultiGauge
        For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.ListaKey_Oggetti.Values
            Try
                If TypeOf ObjectInReportDocument Is MultiGauge Then
                    MultiGauge = DirectCast(ObjectInReportDocument, MultiGauge)
                    If MultiGauge.GaugeUsaCella(Cell) Then
                        L.Add(MultiGauge)
                    End If
                End If
            Catch Exc As Exception
                MessagingSystem.StoreMultiLineInfoText(ExpandException(Exc))
            End Try
        Next
        Return L

    End Function

    ''' <summary>
    ''' For each gauge in the list, as returned by ListaGaugesCheUsanoCella: relink its scales to
    ''' cells, redraw its editor form if one is open, then invalidate its bitmap. A failing gauge is
    ''' stored as an error and the rest are still processed.
    ''' </summary>
    Public Sub RigeneraMultiGaugeInLista(ByVal MessagingSystem As MessagingSystem, ByVal L As List(Of MultiGauge))

        For Each Multigauge As MultiGauge In L
            Try
                With Multigauge
                    .AllScalesCellRelinkIfPossible(MessagingSystem, False)
                    ' The IsDisposed check skips an editor form that was closed but is still
                    ' referenced.
                    If (.MultigaugeEditorForm IsNot Nothing) AndAlso Not .MultigaugeEditorForm.IsDisposed Then .MultigaugeEditorForm.TracciaGrafico()
                    .Bitmap_Invalidate()
                End With
            Catch Exc As Exception
                MessagingSystem.StoreMultilineErrorText(ExpandException(Exc))
            End Try
        Next
    End Sub
#End Region


#Region "Backgound Document (Reckoners or Background images for the report)"

    ''' <summary>
    ''' Marks this document changed and, only while its own designer is open, redraws the designer
    ''' of each background document its pages use. Each such document is switched to
    ''' BackgroundDocumentMode so its own later changes notify back. A document named by several
    ''' pages is redrawn once per page: if pages (0,0) and (0,1) both map to "Frame", it is redrawn
    ''' twice.
    ''' </summary>
    Public Overridable Sub ReportChanged_RegisterForUndoUpdateBackgroundEditors(ByVal MessagingSystem As MessagingSystem)
        StatusChanged = True
        Dim ReportDocument As ReportDocument

        If Me.ReportDesignerForm IsNot Nothing AndAlso Not Me.ReportDesignerForm.IsDisposed Then
            For Each NomeBackgroundDocument As String In Me.ListOfPagesWithBackGroundDocuments.Values
                ReportDocument = Me.ListOfBackgroundDocuments(NomeBackgroundDocument)
                ' Names that resolve to Nothing in ListOfBackgroundDocuments are skipped.
                If ReportDocument Is Nothing Then
                    Continue For
                End If
                With ReportDocument
                    .BackgroundDocumentMode = True
                    If .ReportDesignerForm IsNot Nothing AndAlso Not ReportDocument.ReportDesignerForm.IsDisposed Then
                        .ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, True, True)
                    End If
                End With
            Next
        End If
        ' Same notification rule as in ReportChanged_StatusOnly: the handler must be set while in
        ' background mode.
        If BackgroundDocumentMode Then
            BackgroundDocumentChanged.Invoke(Me, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Duplicates a grid. The parent is backed up and deep-cloned, and the clone is restored with
    ''' links to this document. The clone gets a new "RG" key, a new "ReportGrid" user name, the
    ''' anchor page, and a place 50 units right of and below the parent. If cloning returns Nothing,
    ''' the routine returns without changing anything.
    ''' </summary>
    Public Sub AddReportGridClone(ByVal MessagingSystem As MessagingSystem, ByVal ReportGridVisualParent As ReportGridVisual, ByVal RowColCoordinateAncoraggio As RowColCoordinate)
        Dim ReportGridClone As ReportGridVisual
        ReportGridVisualParent.Backup()
        ReportGridClone = DirectCast(Procedure.CloneObjectInMemory(ReportGridVisualParent), ReportGridVisual)
        If ReportGridClone Is Nothing Then Exit Sub
        With ReportGridClone
            .Restore(MessagingSystem, New RuntimeLinks_ReportGridVisual(Me, Nothing, Nothing, Nothing))
            .KeyName_ObjectInReportDocument = GeneraNuovoNome("RG", Me.ListOfObjectInReportDocument.DictionaryOfKeys, True)
            .UserName_ObjectInReportDocument = GeneraNuovoNome("ReportGrid", NamesInUseForObjects(MessagingSystem), True)
            .PageRow = RowColCoordinateAncoraggio.Row
            .PageCol = RowColCoordinateAncoraggio.Col
            Me.ListOfObjectInReportDocument.AddSeq(.KeyName_ObjectInReportDocument, ReportGridClone)
            .BringToFrontOggetto()
            .X = ReportGridVisualParent.X + 50
            .Y = ReportGridVisualParent.Y + 50
            .Update_ReportGrid(MessagingSystem, False, WidthProcessing.Adapt_ToKeepGraphicMeasureInGrid, HeightProcessing.Adapt_ToKeepGraphicMeasureInGrid, False, False, False, False, Nothing)
        End With
        ' Redraw, then mark the document changed: the same closing pair as every add and clone
        ' routine here.
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportChanged_StatusOnly()

    End Sub

    ''' <summary>
    ''' Duplicates a chart with the same backup, clone and restore steps as AddReportGridClone. Its
    ''' page is taken from the parent rather than from an anchor, and it sits 50 units right of and
    ''' below the parent. With AsLegend the clone becomes a legend chart instead of a copy of the
    ''' chart.
    ''' </summary>
    Public Sub GenerateCloneChart(ByVal MessagingSystem As MessagingSystem, ByVal MultichartLinkedToGridParent As MultichartLinkedToGrid, ByVal AsLegend As Boolean)
        Dim MultichartClone As MultichartLinkedToGrid
        MultichartLinkedToGridParent.Backup()
        MultichartClone = DirectCast(Procedure.CloneObjectInMemory(MultichartLinkedToGridParent), MultichartLinkedToGrid)
        If MultichartClone Is Nothing Then Exit Sub
        With MultichartClone
            .Restore(MessagingSystem, New RuntimeLinks_MultichartLinkedToGrid(Me, Nothing, Nothing))
            .KeyName_ObjectInReportDocument = GeneraNuovoNome("MC", Me.ListOfObjectInReportDocument.DictionaryOfKeys, True)
            .UserName_ObjectInReportDocument = GeneraNuovoNome("Chart", NamesInUseForObjects(MessagingSystem), True)
            If AsLegend Then
                .TipoMultichartLinkedToGrid = TipoMultichartLinkedToGrid.Legend
                ' The Legenda is built on the clone, not the parent, so it belongs to the new
                ' chart.
                .Legenda = New Legenda(MultichartClone)
            End If
            Me.ListOfObjectInReportDocument.AddSeq(.KeyName_ObjectInReportDocument, MultichartClone)
            .BringToFrontOggetto()
            .X = MultichartLinkedToGridParent.X + 50
            .Y = MultichartLinkedToGridParent.Y + 50
            .PageRow = MultichartLinkedToGridParent.PageRow
            .PageCol = MultichartLinkedToGridParent.PageCol
            .Update_MultichartLinkedToGrid(MessagingSystem, True, False, False, 0, True, True, True)
        End With
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportChanged_StatusOnly()

    End Sub

    ''' <summary>
    ''' Duplicates a gauge with the same backup, clone and restore steps. Page and position come
    ''' from the parent (offset 50 units), and unlike the grid and chart clones no update call
    ''' follows, only the redraw.
    ''' </summary>
    Public Sub AddMultiGaugeClone(ByVal MessagingSystem As MessagingSystem, ByVal MultiGaugeParent As MultiGauge, ByVal RowColCoordinateAncoraggio As RowColCoordinate)
        Dim MultiGaugeClone As MultiGauge
        MultiGaugeParent.Backup()
        MultiGaugeClone = DirectCast(Procedure.CloneObjectInMemory(MultiGaugeParent), MultiGauge)
        If MultiGaugeClone Is Nothing Then Exit Sub
        With MultiGaugeClone
            .Restore(MessagingSystem, New RuntimeLinks_MultiGauge(Me, Nothing, Nothing))
            .KeyName_ObjectInReportDocument = GeneraNuovoNome("MG", Me.ListOfObjectInReportDocument.DictionaryOfKeys, True)
            .UserName_ObjectInReportDocument = GeneraNuovoNome("Gauge", NamesInUseForObjects(MessagingSystem), True)
            Me.ListOfObjectInReportDocument.AddSeq(.KeyName_ObjectInReportDocument, MultiGaugeClone)
            .BringToFrontOggetto()
            .PageRow = MultiGaugeParent.PageRow
            .PageCol = MultiGaugeParent.PageCol
            .X = MultiGaugeParent.X + 50
            .Y = MultiGaugeParent.Y + 50
        End With
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportChanged_StatusOnly()

    End Sub

#End Region

#Region "Report Object Creation (ReportGridVisual, ReportTextBox, ReportImageBox)"

    ''' <summary>
    ''' Case-insensitive set of the user names in use, passed to GeneraNuovoNome; a candidate that
    ''' differs from an existing name only in case is found in it. Failures are stored as errors
    ''' here, whereas ListOfObjectNames stores them as info.
    ''' </summary>
    Public Function NamesInUseForObjects(ByVal MessagingSystem As MessagingSystem) As Dictionary(Of String, Boolean)
        Dim L As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.ListaKey_Oggetti.Values
            Try
                If Not L.ContainsKey(ObjectInReportDocument.UserName_ObjectInReportDocument) Then
                    L.Add(ObjectInReportDocument.UserName_ObjectInReportDocument, False)
                End If
            Catch Exc As Exception
                MessagingSystem.StoreMultilineErrorText(ExpandException(Exc))
            End Try
        Next
        Return L
    End Function

    ''' <summary>
    ''' Creates an image box without adding it to the document. With no image given it looks for
    ''' Images\CorporateLogo.png in the application folder, then .jpg, so PNG wins when both exist.
    ''' If neither exists or loading fails, the built-in CorporateLogo resource is used. The box
    ''' takes the image's size.
    ''' </summary>
    Public Function CreaReportImageBox(ByVal MessagingSystem As MessagingSystem, ByVal PossibleImage As Bitmap) As ReportImageBox

        Dim ReportImageBox As ReportImageBox
        Dim NomeFile As String
        Dim NomeFileCorporateLogoPNG As String
        Dim NomeFileCorporateLogoJPG As String
        If PossibleImage Is Nothing Then
            NomeFile = Nothing
            NomeFileCorporateLogoPNG = G_DirectoryApplicazione & "\Images\CorporateLogo.png"
            NomeFileCorporateLogoJPG = G_DirectoryApplicazione & "\Images\CorporateLogo.jpg"
            If File.Exists(NomeFileCorporateLogoPNG) Then : NomeFile = NomeFileCorporateLogoPNG
            ElseIf File.Exists(NomeFileCorporateLogoJPG) Then : NomeFile = NomeFileCorporateLogoJPG
            End If
            If NomeFile IsNot Nothing Then
                Try
                    ' Image.FromFile returns an Image; DirectCast to Bitmap fails for non-bitmap
                    ' formats such as metafiles, and that failure lands in the same Catch as an
                    ' unreadable file.
                    PossibleImage = DirectCast(Image.FromFile(NomeFile), Bitmap)
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText("Possible invalid image format")
                End Try
            End If
        End If
        If PossibleImage Is Nothing Then
            PossibleImage = My.Resources.CorporateLogo
        End If
        ' The owner document is taken from ReportDesignerForm.ReportDocument, so the designer form
        ' must be set before calling.
        ReportImageBox = New ReportImageBox(ReportDesignerForm.ReportDocument)
        With ReportImageBox
            .Image = PossibleImage
            .SizeReportImageBox = PossibleImage.Size
        End With
        Return ReportImageBox
    End Function

    ''' <summary>
    ''' Preset title box: bold italic Arial, DodgerBlue text and border, background colour set but
    ''' hidden, lines centred vertically. It is not added to the document; pass it to
    ''' AggiungiReportTextBox for that.
    ''' </summary>
    Public Function CreaReportTextBox_BigText(ByVal SizeOggetto As Size) As ReportTextBox

        Dim ReportTextBox As ReportTextBox
        ReportTextBox = New ReportTextBox(Me)
        With ReportTextBox
            .StringaEDrawStyle = New StringaEDrawStyle
            With .StringaEDrawStyle
                .Stringa = "Title text"
                .DrawStyle = New DrawStyle
                With .DrawStyle
                    .LineAlignment = StringAlignment.Center
                    .Forecolor = Color.DodgerBlue
                    .BackColor = Color.Yellow
                    .ShowBackColor = False
                    ' GraphicsUnit.Pixel makes 40 a size in pixels rather than points.
                    .Font = New Font("Arial", 40, FontStyle.Italic Or FontStyle.Bold, GraphicsUnit.Pixel)
                    .BorderColor = Color.DodgerBlue
                    .OpacityPercentage_Forecolor = 100 : .OpacityPercentage_BackColor = 100 : .OpacityPercentage_BorderColor = 100
                    ' Called after every style value has been set, so it works from the final
                    ' colours, font and opacities.
                    .RecomputeFormatFlags_CreateBrushesAndPens()
                End With
            End With
            .Size = SizeOggetto
        End With

        Return ReportTextBox

    End Function

    ''' <summary>
    ''' Preset comment box: regular Times New Roman at 16 pixels, black text on a shown ivory
    ''' background with a light grey border, lines aligned to the top. Not added to the document.
    ''' </summary>
    Public Function CreaReportTextBox_SmallText(ByVal SizeOggetto As Size) As ReportTextBox

        Dim ReportTextBox As ReportTextBox
        ReportTextBox = New ReportTextBox(Me)
        With ReportTextBox
            .StringaEDrawStyle = New StringaEDrawStyle
            With .StringaEDrawStyle
                .Stringa = "Comment Text"
                .DrawStyle = New DrawStyle
                With .DrawStyle
                    .LineAlignment = StringAlignment.Near
                    .Forecolor = Color.Black
                    .BackColor = Color.Ivory
                    .ShowBackColor = True
                    .Font = New Font("Times New Roman", 16, FontStyle.Regular, GraphicsUnit.Pixel)
                    .BorderColor = Color.LightGray
                    .OpacityPercentage_Forecolor = 100 : .OpacityPercentage_BackColor = 100 : .OpacityPercentage_BorderColor = 100
                    .RecomputeFormatFlags_CreateBrushesAndPens()
                End With
            End With
            .Size = SizeOggetto
        End With

        Return ReportTextBox

    End Function

    ''' <summary>
    ''' Names, places and adds an image box, then redraws and marks the document changed. A
    ''' MultiGauge is accepted here as a ReportImageBox, and gets "MG"/"Gauge" names while a plain
    ''' box gets "IB"/"ImageBox". The key is generated against existing keys and the user name
    ''' against NamesInUseForObjects.
    ''' </summary>
    Public Sub AggiungiReportImageBox(ByVal MessagingSystem As MessagingSystem, ByVal ReportImageBox As ReportImageBox, ByVal Posizione As Point, ByVal RowColCoordinateAncoraggio As RowColCoordinate)
        Dim Gauge As Boolean = TypeOf ReportImageBox Is MultiGauge
        With ReportImageBox
            .KeyName_ObjectInReportDocument = GeneraNuovoNome(If(Gauge, "MG", "IB"), ListOfObjectInReportDocument.DictionaryOfKeys, True)
            .UserName_ObjectInReportDocument = GeneraNuovoNome(If(Gauge, "Gauge", "ImageBox"), NamesInUseForObjects(MessagingSystem), True)
            .PageRow = RowColCoordinateAncoraggio.Row
            .PageCol = RowColCoordinateAncoraggio.Col
            .X = Posizione.X
            .Y = Posizione.Y
        End With
        ListOfObjectInReportDocument.AddSeq(ReportImageBox.KeyName_ObjectInReportDocument, ReportImageBox)
        ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportChanged_StatusOnly()
    End Sub

    ''' <summary>
    ''' Same steps as AggiungiReportImageBox, but the box is also bound to this document first, so a
    ''' box built for another document ends up owned by this one. The same instance is returned.
    ''' </summary>
    Public Function AggiungiReportTextBox(ByVal MessagingSystem As MessagingSystem, ByVal ReportTextBox As ReportTextBox, ByVal Posizione As Point, ByVal RowColCoordinateAncoraggio As RowColCoordinate) As ReportTextBox
        With ReportTextBox
            .ReportDocument = Me
            .KeyName_ObjectInReportDocument = GeneraNuovoNome("TB", ListOfObjectInReportDocument.DictionaryOfKeys, True)
            .UserName_ObjectInReportDocument = GeneraNuovoNome("TextBox", NamesInUseForObjects(MessagingSystem), True)
            .PageRow = RowColCoordinateAncoraggio.Row
            .PageCol = RowColCoordinateAncoraggio.Col
            .X = Posizione.X
            .Y = Posizione.Y
        End With
        ListOfObjectInReportDocument.AddSeq(ReportTextBox.KeyName_ObjectInReportDocument, ReportTextBox)
        Me.ReportDesignerForm.RigenerazioneSuperficiPagineConRidisegno(MessagingSystem, False, True)
        ReportChanged_StatusOnly()
        Return ReportTextBox
    End Function

#End Region


#Region "Query Parameters Management at runtime"

    ''' <summary>
    ''' Return Array of values [optional] |NameReportGridVisual, Query1 Parameter Name, Query 1 Parameter Value, Query 2 Parameter Name, Query 2 Parameter Value, ..., |NameReportGridVisual2, ....
    ''' </summary>
    Public Function RetrieveDatasourcesQueryParameters() As String()
        ' Only grids whose query has a parameter list contribute, and each parameter contributes
        ' its default value, not any value set at run time.
        Dim L As New List(Of String)
        For Each ObjectInReportDocument As ObjectInReportDocument In ListOfObjectInReportDocument.OrderedSequence
            If TypeOf ObjectInReportDocument Is ReportGridVisual Then
                With DirectCast(ObjectInReportDocument, ReportGridVisual)
                    If .ReportGridEngine.DBDataSource.DBQuery.QueryParameters IsNot Nothing Then
                        L.Add("|")
                        L.Add(ObjectInReportDocument.UserName_ObjectInReportDocument)
                        For Each QueryParameter As QueryParameter In .ReportGridEngine.DBDataSource.DBQuery.QueryParameters
                            With QueryParameter
                                L.Add(.Name_QueryParameter)
                                L.Add(.Value_Default)
                            End With
                        Next
                    End If
                End With
            End If
        Next
        ' Drops the leading "|", so the result starts with the first grid's name and "|" appears
        ' only between grids.
        If L.Count > 0 Then L.RemoveAt(0)
        ' Each contributing grid adds an even count of items (marker, name, then name/value
        ' pairs), so after the removal any non-empty result is odd. Example: one grid "G1" with
        ' A=1 and B=2 gives "G1","A","1","B","2" (5 items), which is returned; a single grid with
        ' an empty list gives just "G1", and Nothing is returned.
        If L.Count > 2 AndAlso L.Count Mod 2 = 1 Then Return L.ToArray
        Return Nothing
    End Function


#End Region

#Region "Constructor"

    ''' <summary>
    ''' Sets up a new, empty document. Constructors do not run on deserialization, so
    ''' Restore_ReportDocument creates any collection that is still missing. Page and print settings
    ''' and ListOfBackgroundDocuments are left Nothing here.
    ''' </summary>
    Public Sub New()
        InformationAboutFile = New InformationAboutFile
        With InformationAboutFile
            ' The description is stamped from the descriptor's own DateCreated, so it matches the
            ' creation time held there.
            .Description = "Report Document created " & .DateCreated.ToLongDateString & " " & .DateCreated.ToLongTimeString
            .TypeOfFile = TypeOfFile.BinaryReport
        End With
        ListOfObjectInReportDocument = New DictionaryXSequential(Of String, ObjectInReportDocument)(StringComparer.InvariantCultureIgnoreCase)
        ' Uses the IEC_RowColCoordinate comparer; Restore_ReportDocument rebuilds a missing map
        ' with the same comparer.
        ListOfPagesWithBackGroundDocuments = New DictionaryX(Of RowColCoordinate, String)(ReportingEngine_Globals.IEC_RowColCoordinate)
    End Sub

#End Region

#Region "Backup/Restore"

    ''' <summary>
    ''' Calls the backup routine of each member that exists, skipping those that are Nothing;
    ''' Restore_ReportDocument undoes this member by member.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup

        If ReportPageSettings IsNot Nothing Then
            ReportPageSettings.Backup_ReportPageSettings()
        End If
        If ReportPrintSettings IsNot Nothing Then
            ReportPrintSettings.Backup_ReportPrintSettings()
        End If
        If ListOfBackgroundDocuments IsNot Nothing Then
            ListOfBackgroundDocuments.Backup_DictionaryX()
        End If
        If ListOfPagesWithBackGroundDocuments IsNot Nothing Then
            ListOfPagesWithBackGroundDocuments.Backup_DictionaryX()
        End If
        If ListOfObjectInReportDocument IsNot Nothing Then
            ListOfObjectInReportDocument.Backup_DictionaryXSequential()
        End If

    End Sub


    ''' <summary>
    ''' Restores without a designer form, using links that carry Nothing, and returns the collected
    ''' messages as strings, each Nothing when blank.
    ''' </summary>
    Public Sub Restore_ReportDocument(ByRef InfoMessages As String, ByRef ErrorMessages As String)
        Dim MessagingSystem As New MessagingSystem
        Restore_ReportDocument(MessagingSystem, New RuntimeLinks_ReportDocument(Nothing))
        If MessagingSystem.MultiLineTextForInfo.ToString.Trim <> String.Empty Then
            InfoMessages = MessagingSystem.MultiLineTextForInfo.ToString
        Else
            InfoMessages = Nothing
        End If
        If MessagingSystem.MultiLineTextForErrors.ToString.Trim <> String.Empty Then
            ErrorMessages = MessagingSystem.MultiLineTextForErrors.ToString
        Else
            ErrorMessages = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds runtime state after loading or cloning. RuntimeLinks must be a
    ''' RuntimeLinks_ReportDocument: any other type throws InvalidCastException, and Nothing fails
    ''' when its designer form is read. Steps run in order: measuring surface, designer link,
    ''' settings, background documents, page map, object list, then removal of charts left without a
    ''' grid.
    ''' </summary>
    Public Sub Restore_ReportDocument(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

        Dim RuntimeLinks_ReportDocument As RuntimeLinks_ReportDocument


        ' Not serialized, so it is created again on every restore.
        GraphicsForMeasurement = Graphics.FromImage(New Bitmap(1, 1, Imaging.PixelFormat.Format32bppPArgb))

        RuntimeLinks_ReportDocument = DirectCast(RuntimeLinks, RuntimeLinks_ReportDocument)
        With RuntimeLinks_ReportDocument

            Me.ReportDesignerForm = .ReportDesignerForm

            If ReportPageSettings IsNot Nothing Then ReportPageSettings.Restore_ReportPageSettings(MessagingSystem, Me)
            If ReportPrintSettings IsNot Nothing Then ReportPrintSettings.Restore_ReportPrintSettings(Me)
            If ListOfBackgroundDocuments IsNot Nothing Then
                ' Background documents get links carrying this document's designer form, so they
                ' are restored against the same designer.
                ListOfBackgroundDocuments.Restore_DictionaryX(MessagingSystem, New RuntimeLinks_ReportDocument(.ReportDesignerForm), Nothing)
            Else
                ListOfBackgroundDocuments = New DictionaryX(Of String, ReportDocument)(StringComparer.InvariantCultureIgnoreCase)
            End If
        End With
        If ListOfPagesWithBackGroundDocuments IsNot Nothing Then
            ListOfPagesWithBackGroundDocuments.Restore_DictionaryX(MessagingSystem, Nothing, Nothing)
        Else
            ListOfPagesWithBackGroundDocuments = New DictionaryX(Of RowColCoordinate, String)(ReportingEngine_Globals.IEC_RowColCoordinate)
        End If
        ' An existing object list is kept as it is; only a missing one is replaced by an empty
        ' case-insensitive list before the restore below.
        If ListOfObjectInReportDocument IsNot Nothing Then
        Else
            ListOfObjectInReportDocument = New DictionaryXSequential(Of String, ObjectInReportDocument)(StringComparer.InvariantCultureIgnoreCase)
        End If

        ' One link object per object type, each pointing back to this document;
        ' Restore_DictionaryXSequential receives the whole array.
        Dim Array_RuntimeLinks_ObjectInReportDocument As Object() = { _
            New RuntimeLinks_ReportGridVisual(Me, Nothing, Nothing, Nothing), _
            New RuntimeLinks_MultichartLinkedToGrid(Me, Nothing, Nothing), _
            New RuntimeLinks_MultiGauge(Me, Nothing, Nothing), _
            New RuntimeLinks_GraphicText(Me, Nothing, Nothing, Nothing, Nothing, Nothing), _
            New RuntimeLinks_ReportImageBox(Me, Nothing, Nothing), _
            New RuntimeLinks_ReportTextBox(Me, Nothing, Nothing)}

        ListOfObjectInReportDocument.Restore_DictionaryXSequential(MessagingSystem, Array_RuntimeLinks_ObjectInReportDocument)

        ' Walks backwards so removing the current chart does not shift entries still to be
        ' visited. A chart whose ReportGridVisual is Nothing after restore is removed and reported
        ' as an error.
        For I As Integer = ListOfObjectInReportDocument.OrderedSequence.Count - 1 To 0 Step -1
            Dim ObjectInReportDocument As ObjectInReportDocument = ListOfObjectInReportDocument.OrderedSequence(I)
            If TypeOf ObjectInReportDocument Is MultichartLinkedToGrid Then
                Dim MultichartLinkedToGrid As MultichartLinkedToGrid = DirectCast(ObjectInReportDocument, MultichartLinkedToGrid)

                With MultichartLinkedToGrid
                    If .ReportGridVisual Is Nothing Then

                        MessagingSystem.StoreMultilineErrorText("Removing " & .UserName_ObjectInReportDocument & " because linked reportgrid does not exist")
                        If ListOfObjectInReportDocument.ListaKey_Oggetti.ContainsKey(.KeyName_ObjectInReportDocument) Then
                            ListOfObjectInReportDocument.Remove(.KeyName_ObjectInReportDocument)
                        End If
                    End If
                End With

            End If
        Next

    End Sub

    ''' <summary>
    ''' The links type that Restore_ReportDocument casts its RuntimeLinks argument to.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ReportDocument)
        End Get
    End Property

#End Region

#Region "IObjectWithAssociatedTreenodes implementation and Treenode routines"

    ''' <summary>
    ''' The tree nodes are labelled with Name.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Name, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        ' The node gets the icon returned by Icon_ReportDocument.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_ReportDocument, TreeView)
    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_ReportDocument As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode_ReportDocument
        End With
    End Sub

    ''' <summary>
    ''' Every report document shows the same icon.
    ''' </summary>
    Public Function Icon_ReportDocument() As Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return Icone.ReportDocuments
    End Function

#End Region

End Class

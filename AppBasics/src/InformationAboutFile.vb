' Holds the descriptive and output settings attached to one file of the program, and also
' configures Windows Forms file dialogs for that file's kind. The TypeOfFile field drives most of
' the behaviour. ImpostaSecondoTipo turns it into an extension, a type name, a dialog title and a
' default folder. ImpostaProprietaDialogSecondoTypeOfFile calls it before copying those values
' into a dialog. Icon_InformationAboutFile also uses the type to pick the tree icon. Backup and
' Restore pass each call on to the owned child objects. Restore must receive a
' RuntimeLinks_InformationAboutFile so it can put back the tree-node list, which is never
' serialized.
Imports System.IO

<Serializable()> Public Class InformationAboutFile
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes
    Implements IoggettoConDataLastModified

#Region "Data"
    ' ------------------- INFORMAZIONI FILE ------------------------
    Public TypeOfFile As PublicEnumerations.TypeOfFile

    ''' <summary>
    ''' Path checked on disk by NameDateSize and Icon_InformationAboutFile, and passed to
    ''' TreeProcedures when the tree nodes are refreshed.
    ''' </summary>
    Public NameOfAssociatedFile_InformationAboutFile As String  ' nome a cui è associata questa descrizione
    Public SAVEAS_LastFolder As String
    Public CLONETO_LastFolder As String

    Public Description As String  ' descrizione libera di quanto contenuto nello specifico file 

    ''' <summary>
    ''' Taken from the clock when the object is constructed, and never updated anywhere in this
    ''' class.
    ''' </summary>
    Public DateCreated As Date = Now
    ''' <summary>
    ''' Also starts at construction time; NameDateSize shows this stored value rather than the
    ''' timestamp of the file on disk.
    ''' </summary>
    Private _DataLastModified As System.DateTime = Now  ' data ultima modifica del file a cui si riferisce questo INFORMATION_ABOUT_FILE
    Public Property DataLastModified As System.DateTime Implements IoggettoConDataLastModified.DataLastModified
        Get
            Return _DataLastModified
        End Get
        Set(value As System.DateTime)
            _DataLastModified = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty list, so Backup and Restore reach Backup_ListX/Restore_ListX unless
    ''' something later sets it to Nothing.
    ''' </summary>
    Public DailyEvents As ListX(Of DailyEvent) = New ListX(Of DailyEvent)
    ''' <summary>
    ''' Created in the constructor with this object as its owner, and recreated the same way by
    ''' Restore if it is Nothing.
    ''' </summary>
    Public TriggeredEvent As TriggeredEvent
    Public ScheduledTaskProperties As ScheduledTaskProperties


    ' -----   Data per TriggeredResultDefition  --------


    ''' <summary>
    ''' Full name, for example: C:\Pippo\PaginaInternet.htm
    ''' </summary>
    ''' <remarks></remarks>
    Public LocalFile_HTM As String

    ''' <summary>
    ''' Full name, for example: C:\Pippo\PaginaInternet.dtm
    ''' </summary>
    ''' <remarks></remarks>
    Public LocalFile_DTM As String

    ''' <summary>
    ''' Defaults for the report-output fields; a new instance opens generated and uploaded pages
    ''' unless these are cleared.
    ''' </summary>
    Public OpenWebPageAfterGeneration As Boolean = True

    ''' <summary>
    ''' Pattern for HTM: ftp://MyServer/WebReports/Folder1 . NO //slash// at the end
    ''' </summary>
    ''' <remarks></remarks>
    Public ServerUpload_ForHTM As ServerUpload

    ''' <summary>       
    ''' Pattern For standard DTM: ftp://TorviRelPortal/XMLReports . NO reserved (//slash//) at the end
    ''' </summary>
    ''' <remarks></remarks>
    Public ServerUpload_ForDTM As ServerUpload

    Public AskAboutDestination As Boolean = True  ' per default da punto interrogativo
    Public OpenWebPageAfterUpload As Boolean = True

    ''' <summary>
    ''' Example: http://www.mySite.com/ReportsWeb/Report1.htm    
    ''' </summary>
    ''' <remarks></remarks>
    Public URLToTryToOpen As String

    ''' <summary>
    ''' Se TRUE la prima riga viene presa come riga da cui ricavare il nome dei campi (header)
    ''' </summary>
    ''' <remarks></remarks>
    Public FirstRowContainsColumnHeaders As Boolean = True


    ''' <summary>
    ''' These five fields are filled by ImpostaSecondoTipo and then read by
    ''' ImpostaProprietaDialogSecondoTypeOfFile; they hold whatever the last call set, and a
    ''' TypeOfFile of Any leaves them unchanged.
    ''' </summary>
    Public EstensioneProprietaria As String
    Public NomeTipoFileProprietari As String
    Public NomeOpzionaleSaveFile As String
    Public TitoloDialog As String
    Public DirectoryDiDefaultInRootApplicazione As String

#End Region

    '  ------------------ Multiload ----------------
    Public ListaFileLoad As List(Of String)
    '  ----------------------------------------------------------------

    <NonSerialized()>
    Public StatusChanged As Boolean  ' runtime

    ''' <summary>
    ''' Fills every report-output field so that a new instance has both ServerUpload objects and a
    ''' TriggeredEvent before any Backup or Restore runs.
    ''' </summary>
    Public Sub New()
        ' Passes Me so that the event can reach its owning file description.
        Me.TriggeredEvent = New TriggeredEvent(Me)
        LocalFile_HTM = SmartChoiceLocalFile_HTM()
        LocalFile_DTM = SmartChoiceLocalFile_DTM()
        URLToTryToOpen = "http://www.MyServer.com/ReportsWeb/Folder1/Report1.htm"

        ' The HTM and DTM targets are separate objects with separate server folders and file
        ' names, so they can be changed independently.
        ServerUpload_ForHTM = New ServerUpload
        With ServerUpload_ForHTM
            .ServerAddressWithProtocol = "ftp://RemoteServer/Reports/Report1/"
            .TargetFilenameOnly = "Report1.htm"
            .UserID = "YourName"
        End With

        ServerUpload_ForDTM = New ServerUpload
        With ServerUpload_ForDTM
            .ServerAddressWithProtocol = "ftp://TorviRelPortal/SourceReportRepository"
            .TargetFilenameOnly = "Report1.dtm"
            .UserID = "YourName"
        End With
    End Sub

    ''' <summary>
    ''' Asks each owned child to save its own state, skipping any that is Nothing; the order matches
    ''' the one Restore uses.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup

        If Me.ServerUpload_ForHTM IsNot Nothing Then Me.ServerUpload_ForHTM.Backup_ServerUpload()
        If Me.ServerUpload_ForDTM IsNot Nothing Then Me.ServerUpload_ForDTM.Backup_ServerUpload()
        If Me.ScheduledTaskProperties IsNot Nothing Then Me.ScheduledTaskProperties.Backup()
        If Me.DailyEvents IsNot Nothing Then Me.DailyEvents.Backup_ListX()
        If Me.TriggeredEvent IsNot Nothing Then Me.TriggeredEvent.Backup()

    End Sub

    ''' <summary>
    ''' Undoes Backup child by child, handing each child a fresh runtime-links object; the
    ''' DailyEvent and TriggeredEvent links carry Me as their owner.
    ''' </summary>
    Public Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

        If Me.ServerUpload_ForHTM IsNot Nothing Then Me.ServerUpload_ForHTM.Restore_ServerUpload()
        If Me.ServerUpload_ForDTM IsNot Nothing Then Me.ServerUpload_ForDTM.Restore_ServerUpload()
        If Me.ScheduledTaskProperties IsNot Nothing Then Me.ScheduledTaskProperties.Restore(MessagingSystem, New RuntimeLinks_ScheduledTaskProperties())
        If Me.DailyEvents IsNot Nothing Then Me.DailyEvents.Restore_ListX(MessagingSystem, New RuntimeLinks_DailyEvent(Me, Nothing), Nothing)
        ' If TriggeredEvent is missing, a new one is built instead of being restored, so after
        ' Restore the field is never Nothing.
        If Me.TriggeredEvent IsNot Nothing Then Me.TriggeredEvent.Restore(MessagingSystem, New RuntimeLinks_TriggeredEvent(Me, Nothing)) Else Me.TriggeredEvent = New TriggeredEvent(Me)

        ' CType fails here unless the caller passes the type named by RestoreLinksType; this is
        ' how the non-serialized tree-node list returns to the object.
        Dim Lrtls As RuntimeLinks_InformationAboutFile = CType(RuntimeLinks, RuntimeLinks_InformationAboutFile)  ' riceve il link a passi di classe in classe
        With Lrtls
            Me.TreeNodesAssociated = .TreeNodesAssociated_InformationAboutFile
        End With

    End Sub

    ''' <summary>
    ''' Builds a display string from the stored name and DataLastModified; only the size is read
    ''' from disk, through BytesRead. For an existing a.pdf this gives "a.pdf [&lt;date&gt;
    ''' &lt;time&gt; size: &lt;BytesRead result&gt;]". For a missing file the size segment is left
    ''' out.
    ''' </summary>
    Public Function NameDateSize() As String
        ' trova un nome del tipo pluto.pdf [28/10/2009 8:00 size: 1,3 MB]

        If System.IO.File.Exists(Me.NameOfAssociatedFile_InformationAboutFile) Then
            ' FileInfo is created only after File.Exists succeeds, so Length is read only from a
            ' file that was present at the check.
            Dim fileInfo = New System.IO.FileInfo(Me.NameOfAssociatedFile_InformationAboutFile)
            Return Me.NameOfAssociatedFile_InformationAboutFile & " [" & Me.DataLastModified.ToShortDateString & " " & Me.DataLastModified.ToShortTimeString &
                " size: " & BytesRead(fileInfo.Length) & "]"
        End If

        Return Me.NameOfAssociatedFile_InformationAboutFile & " [" & Me.DataLastModified.ToShortDateString & " " & Me.DataLastModified.ToShortTimeString & "]"
    End Function
    ''' <summary>
    ''' Runtime link to the TreeView nodes; being NonSerialized it is Nothing after deserialization
    ''' until Restore assigns it from the runtime links.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)   ' collegamento runtime con i treenodes 

    ''' <summary>
    ''' Prepares a Save or Open dialog for this file's type. MessagingSystem and PerMultiselezione
    ''' are not used in the body. FolderToOverrideDefault matters only when
    ''' UseFollowingInitialFolder is True.
    ''' </summary>
    Public Sub ImpostaProprietaDialogSecondoTypeOfFile(MessagingSystem As MessagingSystem, Dialog As FileDialog, PerMultiselezione As Boolean, UseFollowingInitialFolder As Boolean, FolderToOverrideDefault As String)

        ' ImpostaSecondoTipo must run first because DefaultExt, Title, the Case Else filter and
        ' InitialDirectory all read the fields it sets. Its prefix gives titles such as "Target
        ' Report" for a save or "Pick up Report" for an open.
        If TypeOf (Dialog) Is SaveFileDialog Then
            Me.ImpostaSecondoTipo("Target ")
        ElseIf TypeOf (Dialog) Is OpenFileDialog Then
            Me.ImpostaSecondoTipo("Pick up ")
        Else
            ' Any FileDialog that is neither a SaveFileDialog nor an OpenFileDialog stops here,
            ' before the dialog is changed at all.
            Throw New Exception("Unexpected event")
        End If

        With Dialog
            .DefaultExt = Me.EstensioneProprietaria
            ' Types with a fixed list of foreign formats get a hand-written filter; every other
            ' type falls to Case Else, which builds the filter from the type's own extension.
            Select Case Me.TypeOfFile

                Case PublicEnumerations.TypeOfFile.Immagine
                    .Filter = "All files (*.*)|*.*|Bitmap files (*.bmp)|*.bmp|Portble Network Graphics files (*.png)|*.png|" &
                        "Jpeg files (*.jpg)|*.jpg|Tiff files (*.tif)|*.tif|GIF files (*.gif)|*.gif" & "|Windows Meta files (*.wmf)|*.wmf" & "|Windows Icon files (*.ico)|*.ico"

                Case PublicEnumerations.TypeOfFile.FileDatabase
                    .Filter = "Access files (*.mdb)|*.mdb|XML Spreadsheet (EXCEL) (*.xml)|*.xml|Excel files (*.xls)|*.xls|Delimited Text files (*.txt)|*.txt|Delimited Text files (*.csv)|*.csv|DB files (DB.*)|DB.*|All files (*.*)|*.* "

                Case PublicEnumerations.TypeOfFile.VisualFoxPro
                    .Filter = "VFP files (*.dbf)|*.dbf|All files (*.*)|*.* "

                ' With Any, ImpostaSecondoTipo returned without touching the fields, so DefaultExt
                ' and Title keep whatever an earlier call left.
                Case PublicEnumerations.TypeOfFile.Any
                    .Filter = Nothing

                Case PublicEnumerations.TypeOfFile.XML  ' XML spreadsheet
                    .Filter = "XML Spreadsheet (*.xml)|*.xml|All files (*.*)|*.*"

                Case PublicEnumerations.TypeOfFile.Access
                    .Filter = "Access files (*.mdb)|*.mdb|All files (*.*)|*.*"

                Case PublicEnumerations.TypeOfFile.MDFSqlServer
                    .Filter = "Sql Server files (*.mdf)|*.mdf|All files (*.*)|*.*"

                Case PublicEnumerations.TypeOfFile.Excel
                    .Filter = "Excel files (*.xls)|*.xls|XML Spreadsheet (EXCEL) (*.xml)|*.xml|All files (*.*)|*.*"

                Case PublicEnumerations.TypeOfFile.Text
                    .Filter = "Text files (*.txt)|*.txt|Delimited Text files (*.csv)|*.csv|All files (*.*)|*.*"

                    '  Standard Files
                Case Else
                    ' Example for LoadTask: name "Load Task" and extension ".lt" give "Load Task
                    ' (*.lt)|*.lt|All files (*.*)|*.*"; Html gives "html files (*.htm)|*.htm|All
                    ' files (*.*)|*.*".
                    .Filter = Me.NomeTipoFileProprietari & " (*" & Me.EstensioneProprietaria & ")|*" & Me.EstensioneProprietaria & "|All files (*.*)|*.*"

            End Select
            .Title = TitoloDialog
            .AddExtension = True

            ' When True, the override folder is used only if it is not Nothing and exists;
            ' otherwise the user's Personal (Documents) folder is used. When False, the per-type
            ' default from ImpostaSecondoTipo is used.
            If UseFollowingInitialFolder Then
                If FolderToOverrideDefault IsNot Nothing AndAlso System.IO.Directory.Exists(FolderToOverrideDefault) Then
                    .InitialDirectory = FolderToOverrideDefault
                Else
                    .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) ' initial folder "Documenti"
                End If
            Else
                .InitialDirectory = Me.DirectoryDiDefaultInRootApplicazione
            End If


            ' Makes the dialog put the process's current directory back after it closes, so
            ' picking a folder here does not change relative-path behaviour elsewhere.
            .RestoreDirectory = True

        End With

    End Sub

    ''' <summary>
    ''' Maps TypeOfFile to five settings: extension, type name, suggested file name, title (the
    ''' prefix in Stringa plus a noun) and default folder. The program's own types take their folder
    ''' from a G_Directory… call. Foreign formats default to the Desktop.
    ''' </summary>
    Public Sub ImpostaSecondoTipo(Optional Stringa As String = "")
        Select Case Me.TypeOfFile


            Case PublicEnumerations.TypeOfFile.TorvirelCfgFile
                EstensioneProprietaria = ".cfg"
                NomeTipoFileProprietari = "Configuration files"
                NomeOpzionaleSaveFile = "Torvirel"
                TitoloDialog = Stringa & "Configuration file"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryApplicazione

            Case PublicEnumerations.TypeOfFile.DBConnection
                EstensioneProprietaria = ".ole"
                NomeTipoFileProprietari = "Oledb Connection"
                NomeOpzionaleSaveFile = "Connection"
                TitoloDialog = Stringa & "Oledb Connection"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryConnections(True, Nothing)

            Case PublicEnumerations.TypeOfFile.Datasource
                EstensioneProprietaria = ".ds"
                NomeTipoFileProprietari = "Data source"
                NomeOpzionaleSaveFile = "Datasource"
                TitoloDialog = Stringa & "Data source"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryDataSources(True, Nothing)

            Case PublicEnumerations.TypeOfFile.LoadTask
                EstensioneProprietaria = ".lt"
                NomeTipoFileProprietari = "Load Task"
                NomeOpzionaleSaveFile = "LoadTask"
                TitoloDialog = Stringa & "Load Task"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryDBLoadTask(True, Nothing)

            Case PublicEnumerations.TypeOfFile.TorviRelProjects
                EstensioneProprietaria = ".prj"
                NomeTipoFileProprietari = "Project"
                NomeOpzionaleSaveFile = "Project"
                TitoloDialog = Stringa & "Project"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryProjects(True, Nothing)

            Case PublicEnumerations.TypeOfFile.BackgroundDocument
                ' BackgroundDocument and ReportDocument share ".dtm"; they differ only in names,
                ' title and folder.
                EstensioneProprietaria = ".dtm"
                NomeTipoFileProprietari = "BackgroundDocument"
                NomeOpzionaleSaveFile = "BackgroundDocument"
                TitoloDialog = Stringa & "BackgroundDocument"
                DirectoryDiDefaultInRootApplicazione = G_BackgroundDocuments(True, Nothing)

            Case PublicEnumerations.TypeOfFile.ReportDocument
                EstensioneProprietaria = ".dtm"
                NomeTipoFileProprietari = "Report"
                NomeOpzionaleSaveFile = "Report"
                TitoloDialog = Stringa & "Report"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryReports(True, Nothing)

            Case PublicEnumerations.TypeOfFile.GridStyles
                EstensioneProprietaria = ".sty"
                NomeTipoFileProprietari = "GridStyles"
                NomeOpzionaleSaveFile = "GridStyles"
                TitoloDialog = Stringa & "Grid Style"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryGridStyles(True, Nothing)

            Case PublicEnumerations.TypeOfFile.Multigauge
                EstensioneProprietaria = ".mtg"
                NomeTipoFileProprietari = "Gauge"
                NomeOpzionaleSaveFile = "Gauge"
                TitoloDialog = Stringa & "Gauge"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryNeedleGauge2D(True, Nothing)


            Case PublicEnumerations.TypeOfFile.EventSettings
                EstensioneProprietaria = ".evs"
                NomeTipoFileProprietari = "EventSettings"
                NomeOpzionaleSaveFile = "EventSettings"
                TitoloDialog = Stringa & "Event Settings"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryEventSettings(True, Nothing)

            Case PublicEnumerations.TypeOfFile.ConnectionString
                EstensioneProprietaria = ".cs.txt"
                NomeTipoFileProprietari = "Connection String text files"
                NomeOpzionaleSaveFile = "ConnectionString"
                TitoloDialog = Stringa & "Connection-String file"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryConnectionStrings(True, Nothing)


            Case PublicEnumerations.TypeOfFile.UserSQLQueries
                EstensioneProprietaria = ".sql.txt"
                NomeTipoFileProprietari = "UserSQLQueries"
                NomeOpzionaleSaveFile = "UserSQLQuerie"
                TitoloDialog = Stringa & "User SQL Query"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryUserSQLQueries(True, Nothing)

            Case PublicEnumerations.TypeOfFile.UserSQLFunctions
                EstensioneProprietaria = ".SqlFunct.txt"
                NomeTipoFileProprietari = "SQL Function template text files"
                NomeOpzionaleSaveFile = "SQLFunction"
                TitoloDialog = Stringa & "SQL Function template"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryUserSQLFunctions(True, Nothing)


            Case PublicEnumerations.TypeOfFile.CustomOrderList
                EstensioneProprietaria = ".order.txt"
                NomeTipoFileProprietari = "Custom Order List text files"
                NomeOpzionaleSaveFile = "CustomOrderList"
                TitoloDialog = Stringa & "Custom-Order List"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryCustomOrderLists(True, Nothing)


            Case PublicEnumerations.TypeOfFile.UserETLFunctions
                ' UserETLFunctions and UserFunctionForAggregations both use ".vb"; only their
                ' folder and labels keep them apart.
                EstensioneProprietaria = ".vb"
                NomeTipoFileProprietari = "User ETL Function text files"
                NomeOpzionaleSaveFile = "UserETLFunction"
                TitoloDialog = Stringa & "User ETL Function"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryUserETLFunctions(True, Nothing)

            Case PublicEnumerations.TypeOfFile.UserFunctionForAggregations
                EstensioneProprietaria = ".vb"
                NomeTipoFileProprietari = "User Aggregate Functions text files"
                NomeOpzionaleSaveFile = "UserFunctionForAggregation"
                TitoloDialog = Stringa & "User Aggregate Function"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryUserFunctionForAggregations(True, Nothing)


            Case PublicEnumerations.TypeOfFile.Immagine
                ' Image and FileDatabase leave the extension and type name as Nothing; this is
                ' fine because both have explicit filters in
                ' ImpostaProprietaDialogSecondoTypeOfFile, so the Case Else filter that would read
                ' these fields is never built for them.
                EstensioneProprietaria = Nothing
                NomeTipoFileProprietari = Nothing
                NomeOpzionaleSaveFile = Nothing
                TitoloDialog = Stringa & "image file"
                DirectoryDiDefaultInRootApplicazione = WorkFolderManager.G_DirectoryImages(True, Nothing) ' allaccio al file system

            Case PublicEnumerations.TypeOfFile.FileDatabase
                EstensioneProprietaria = Nothing
                NomeTipoFileProprietari = Nothing
                NomeOpzionaleSaveFile = "Archive"
                TitoloDialog = Stringa & "Database file"
                DirectoryDiDefaultInRootApplicazione = WorkFolderManager.G_DirectoryDatabases(True, Nothing) ' allaccio al file system

            Case PublicEnumerations.TypeOfFile.Html
                EstensioneProprietaria = ".htm"
                NomeTipoFileProprietari = "html files"
                NomeOpzionaleSaveFile = "Report"
                TitoloDialog = Stringa & "hypertext file"
                DirectoryDiDefaultInRootApplicazione = G_DirectoryWebReports(True, Nothing)

            Case PublicEnumerations.TypeOfFile.XML  ' XML spreadsheet
                ' The database and spreadsheet formats from here to Excel store the extension
                ' without a leading dot, unlike the program's own types above.
                EstensioneProprietaria = "xml"
                NomeTipoFileProprietari = "XML Spreadsheet (EXCEL)"
                NomeOpzionaleSaveFile = "Sheet"
                TitoloDialog = Stringa & "XML Spreadsheet (EXCEL)"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

            Case PublicEnumerations.TypeOfFile.Access
                EstensioneProprietaria = "mdb"
                NomeTipoFileProprietari = "Access files"
                NomeOpzionaleSaveFile = "Database"
                TitoloDialog = Stringa & "Access file"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

            Case PublicEnumerations.TypeOfFile.MDFSqlServer
                EstensioneProprietaria = "mdf"
                NomeTipoFileProprietari = "Sql Server files"
                NomeOpzionaleSaveFile = "Database"
                TitoloDialog = Stringa & "Sql Server file"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

            Case PublicEnumerations.TypeOfFile.VisualFoxPro
                EstensioneProprietaria = "dbf"
                NomeTipoFileProprietari = "Visual Fox Pro"
                NomeOpzionaleSaveFile = "VFPArchive"
                TitoloDialog = Stringa & "Visual Fox Pro file"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

            Case PublicEnumerations.TypeOfFile.Excel
                EstensioneProprietaria = "xls"
                NomeTipoFileProprietari = "Excel files"
                NomeOpzionaleSaveFile = "Sheet"
                TitoloDialog = Stringa & "Excel file"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

            Case PublicEnumerations.TypeOfFile.Text
                EstensioneProprietaria = ".txt"
                NomeTipoFileProprietari = "Text files"
                NomeOpzionaleSaveFile = "TextFile"
                TitoloDialog = Stringa & "text file"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

            ' ReportingDumpFile has no explicit filter case, so the dialog uses the built one:
            ' "SQL scripts (*.sql)|*.sql|All files (*.*)|*.*".
            Case PublicEnumerations.TypeOfFile.ReportingDumpFile
                EstensioneProprietaria = ".sql"
                NomeTipoFileProprietari = "SQL scripts"
                NomeOpzionaleSaveFile = "Dump"
                TitoloDialog = Stringa & "SQL script (load task dump)"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

            Case PublicEnumerations.TypeOfFile.Any
                ' Returns without assigning anything, so all five fields keep their previous
                ' values.
                Exit Sub

            ' Any type not listed, including ones added to the enumeration later, gets the same
            ' settings as Text.
            Case Else
                'default
                EstensioneProprietaria = ".txt"
                NomeTipoFileProprietari = "Text files"
                NomeOpzionaleSaveFile = "TextFile"
                TitoloDialog = Stringa & "text file"
                DirectoryDiDefaultInRootApplicazione = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)

        End Select

    End Sub


#Region "TreeNode Procedures Generiche"
    ''' <summary>
    ''' Backed by the NonSerialized field, so the value lives only for the current session and is
    ''' supplied again through Restore.
    ''' </summary>
    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated

        Get
            Return Me._TreeNodesAssociated

        End Get
        Set(value As List(Of TreeNode))
            Me._TreeNodesAssociated = value

        End Set
    End Property

    ''' <summary>
    ''' These tree members hand Me to the matching TreeProcedures routine; RefreshAllTreeNodes also
    ''' passes the associated file name.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Me.NameOfAssociatedFile_InformationAboutFile, RappresentaMembri)

    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)

    End Sub


    Public Sub RemoveTreeNode(TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)

    End Sub

    ''' <summary>
    ''' Uses the current node list, which is Nothing until Restore or the property setter assigns
    ''' it.
    ''' </summary>
    Public Function TreeNodeAssociato(TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)

    End Function

    Public Sub SetOnTreeNode(TreeNodeTarget As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        ' The icon is computed at call time, so whether the file exists is checked again each time
        ' the node is set.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Me.Icon_InformationAboutFile, TreeView)

    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(TreeNode_InformationAboutFile As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        Dim LTreeNodeInformationBD As TreeNode = TreeNode_InformationAboutFile

        LTreeNodeInformationBD = Nothing

    End Sub

    ''' <summary>
    ''' A missing file always gets the NotExists icon, whatever its type. Existing files get a
    ''' type-specific icon for five types and the generic one for all others.
    ''' </summary>
    Public Function Icon_InformationAboutFile() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon

        If System.IO.File.Exists(Me.NameOfAssociatedFile_InformationAboutFile) Then
            Select Case Me.TypeOfFile
                Case PublicEnumerations.TypeOfFile.TorviRelProjects
                    Return PublicEnumerations.Icone.InformationAboutFileProject
                Case PublicEnumerations.TypeOfFile.DBConnection
                    Return PublicEnumerations.Icone.InformationAboutFileDBConnection
                Case PublicEnumerations.TypeOfFile.Datasource
                    Return PublicEnumerations.Icone.InformationAboutFileDBDataSource
                Case PublicEnumerations.TypeOfFile.LoadTask
                    Return PublicEnumerations.Icone.InformationAboutFileDBLoadTask
                Case PublicEnumerations.TypeOfFile.ReportDocument
                    Return PublicEnumerations.Icone.InformationAboutFileReportDocument
                Case Else
                    Return PublicEnumerations.Icone.InformationAboutFileGeneric
            End Select
        Else
            Return PublicEnumerations.Icone.InformationAboutFileNotExists
        End If

    End Function


#End Region


    ''' <summary>
    ''' Names the runtime-links type that Restore casts its RuntimeLinks argument to; the two must
    ''' stay matched.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_InformationAboutFile)
        End Get
    End Property

End Class


''' <summary>
''' Carries the tree-node list into Restore, because the object itself does not serialize that list.
''' </summary>
Public Class RuntimeLinks_InformationAboutFile

    Public TreeNodesAssociated_InformationAboutFile As List(Of TreeNode)
    Public Sub New(TreeNodesAssociated_InformationAboutFile As List(Of TreeNode))
        Me.TreeNodesAssociated_InformationAboutFile = TreeNodesAssociated_InformationAboutFile
    End Sub

End Class

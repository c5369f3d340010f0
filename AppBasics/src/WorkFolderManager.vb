' Works out where the application keeps its work documents, creates a fixed set of named
' subfolders under a root, and copies files between matching subfolders of two roots.
' G_CurrentWorkFolder chooses the root, ProvideWorkFolder joins a root with a subfolder name and
' can fall back to the user's Documents folder, and each G_... wrapper pins one on-disk subfolder
' name. CreateWorkSubFoldersInto and CopyToWorkSubFolders walk the same list of wrappers, so a new
' kind of subfolder needs a wrapper plus a line in both lists. CopyFolder copies recursively,
' reporting progress and messages through a MessagingSystem and adding to a caller-owned ByRef
' counter.
Imports System.IO

Public Module WorkFolderManager
#Region "Current Work Folder"
    ''' <summary>
    ''' Returns the user's work folder only when program information exists, the folder is set, is
    ''' not blank and exists on disk; every other case falls back to G_DirectoryApplicazione.
    ''' Example: UserWorkFolder = "   " trims to empty, so the application directory is returned.
    ''' </summary>
    Public Function G_CurrentWorkFolder() As String
        If G_ProgramInformation IsNot Nothing Then
            If G_ProgramInformation.UserWorkFolder IsNot Nothing Then
                ' AndAlso keeps Directory.Exists from running on a blank path. The value returned
                ' is the untrimmed original, not the trimmed one.
                If G_ProgramInformation.UserWorkFolder.Trim <> String.Empty AndAlso Directory.Exists(G_ProgramInformation.UserWorkFolder) Then
                    Return G_ProgramInformation.UserWorkFolder
                End If
            End If
        End If
        Return G_DirectoryApplicazione
    End Function
#End Region
#Region "Destination Work Folder Name"
    ''' <summary>
    ''' Root is AlternativeTargetFolder when given, otherwise the current work folder. With
    ''' DefaultIfMissing False the combined path is returned whether or not it exists; create and
    ''' copy rely on this. With True it is returned only if it exists. Example: root C:\Work,
    ''' FolderName "Images", folder missing, True gives the Documents folder.
    ''' </summary>
    Public Function ProvideWorkFolder(ByVal FolderName As String, ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Dim Target As String
        If AlternativeTargetFolder Is Nothing Then
            Target = IO.Path.Combine(G_CurrentWorkFolder, FolderName)
        Else
            Target = IO.Path.Combine(AlternativeTargetFolder, FolderName)
        End If
        If DefaultIfMissing = False Then Return Target
        If IO.Directory.Exists(Target) Then Return Target
        ' The fallback is the user's Documents folder itself, not the work root and not a
        ' subfolder of it, so callers asking for different kinds can all receive the same path.
        Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    End Function
    ''' <summary>
    ''' Each wrapper's string literal is the on-disk subfolder name. Several differ from the
    ''' function name, for example Gauges2D, LoadTasks, SourceReports and UserAggregateFunctions.
    ''' Changing a literal makes paths point at a new folder, so files already saved under the old
    ''' name are no longer found.
    ''' </summary>
    Public Function G_BackgroundDocuments(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("BackgroundPages", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryConnections(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("Connections", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryConnectionStrings(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("ConnectionStrings", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryCustomOrderLists(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("CustomOrderLists", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryDatabases(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("Databases", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryDataSources(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("DataSources", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryProjects(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        ' The on-disk name "TorviRelProjects" differs from the function name.
        Return ProvideWorkFolder("TorviRelProjects", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryNeedleGauge2D(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("Gauges2D", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryGridStyles(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("GridStyles", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryEventSettings(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("EventSettings", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryImages(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("Images", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryDBLoadTask(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("LoadTasks", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryReports(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("SourceReports", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryUserFunctionForAggregations(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("UserAggregateFunctions", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryUserETLFunctions(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("UserETLFunctions", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryUserSQLFunctions(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("UserSQLFunctions", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryUserSQLQueries(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("UserSQLQueries", DefaultIfMissing, AlternativeTargetFolder)
    End Function
    Public Function G_DirectoryWebReports(ByVal DefaultIfMissing As Boolean, Optional ByVal AlternativeTargetFolder As String = Nothing) As String
        Return ProvideWorkFolder("WebReports", DefaultIfMissing, AlternativeTargetFolder)
    End Function
#End Region
#Region "Create Work Subfolders"
    ''' <summary>
    ''' Passes False so each wrapper returns the path without an existence check.
    ''' Directory.CreateDirectory also creates missing parents, including TargetFolder itself, and
    ''' does nothing for folders that already exist, so calling this again is harmless.
    ''' </summary>
    Public Sub CreateWorkSubFoldersInto(ByVal TargetFolder As String)
        Directory.CreateDirectory(WorkFolderManager.G_BackgroundDocuments(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryConnections(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryConnectionStrings(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryCustomOrderLists(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryDatabases(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryDataSources(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryProjects(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryNeedleGauge2D(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryGridStyles(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryEventSettings(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryImages(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryDBLoadTask(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryReports(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryUserFunctionForAggregations(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryUserETLFunctions(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryUserSQLFunctions(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryUserSQLQueries(False, TargetFolder))
        Directory.CreateDirectory(WorkFolderManager.G_DirectoryWebReports(False, TargetFolder))
    End Sub
#End Region
#Region "Copy Docs to Work Subfolders"
    ''' <summary>
    ''' Builds matching source and target paths for each kind and copies them in the same order as
    ''' CreateWorkSubFoldersInto. FilesCopied is never reset here and accumulates across all kinds,
    ''' so the caller must initialise it. Each source subfolder must exist: GetFiles on a missing
    ''' directory throws, which ends the run and leaves the later kinds uncopied.
    ''' </summary>
    Public Sub CopyToWorkSubFolders( _
        ByVal MessagingSystem As MessagingSystem, _
        ByVal SourceFolder As String, _
        ByVal TargetFolder As String, _
        ByVal DeleteSourceFileIfCopied As Boolean, _
        ByRef FilesCopied As Integer, _
        ByVal OverwriteExistingFiles As Boolean _
        )

        CopyFolder(MessagingSystem, WorkFolderManager.G_BackgroundDocuments(False, SourceFolder), WorkFolderManager.G_BackgroundDocuments(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryConnections(False, SourceFolder), WorkFolderManager.G_DirectoryConnections(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryConnectionStrings(False, SourceFolder), WorkFolderManager.G_DirectoryConnectionStrings(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryCustomOrderLists(False, SourceFolder), WorkFolderManager.G_DirectoryCustomOrderLists(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryDatabases(False, SourceFolder), WorkFolderManager.G_DirectoryDatabases(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryDataSources(False, SourceFolder), WorkFolderManager.G_DirectoryDataSources(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryProjects(False, SourceFolder), WorkFolderManager.G_DirectoryProjects(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryNeedleGauge2D(False, SourceFolder), WorkFolderManager.G_DirectoryNeedleGauge2D(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryGridStyles(False, SourceFolder), WorkFolderManager.G_DirectoryGridStyles(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryEventSettings(False, SourceFolder), WorkFolderManager.G_DirectoryEventSettings(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryImages(False, SourceFolder), WorkFolderManager.G_DirectoryImages(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryDBLoadTask(False, SourceFolder), WorkFolderManager.G_DirectoryDBLoadTask(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryReports(False, SourceFolder), WorkFolderManager.G_DirectoryReports(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryUserFunctionForAggregations(False, SourceFolder), WorkFolderManager.G_DirectoryUserFunctionForAggregations(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryUserETLFunctions(False, SourceFolder), WorkFolderManager.G_DirectoryUserETLFunctions(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryUserSQLFunctions(False, SourceFolder), WorkFolderManager.G_DirectoryUserSQLFunctions(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryUserSQLQueries(False, SourceFolder), WorkFolderManager.G_DirectoryUserSQLQueries(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
        CopyFolder(MessagingSystem, WorkFolderManager.G_DirectoryWebReports(False, SourceFolder), WorkFolderManager.G_DirectoryWebReports(False, TargetFolder), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
    End Sub


    Public Sub CopyFolder( _
        ByVal MessagingSystem As MessagingSystem, _
        ByVal Src As String, _
        ByVal Dst As String, _
        ByVal DeleteSourceFileIfCopied As Boolean, _
        ByRef FilesCopied As Integer, _
        ByVal OverwriteExistingFiles As Boolean _
        )

        ' Wraps both paths in DirectoryInfo and delegates to the recursive overload, passing the
        ' same ByRef counter through.
        CopyFolder(MessagingSystem, New IO.DirectoryInfo(Src), New IO.DirectoryInfo(Dst), DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
    End Sub
    Public Sub CopyFolder( _
        ByVal MessagingSystem As MessagingSystem, _
        ByVal source As System.IO.DirectoryInfo, _
        ByVal target As System.IO.DirectoryInfo, _
        ByVal DeleteSourceFileIfCopied As Boolean, _
        ByRef FilesCopied As Integer, _
        ByVal OverwriteExistingFiles As Boolean _
        )

        ' Full paths are compared case-insensitively, so "C:\Work\Images" and "c:\work\images"
        ' count as the same folder. This stops a file from being copied onto itself and then
        ' deleted when DeleteSourceFileIfCopied is set. The exit comes before the Try, so the
        ' progress indicator is neither initialised nor closed.
        If StringComparer.CurrentCultureIgnoreCase.Compare(source.FullName, target.FullName) = 0 Then
            MessagingSystem.StoreMultiLineInfoText("Target and destination folder are the same: " & source.FullName)
            Exit Sub
        End If
        Try
            If Not System.IO.Directory.Exists(target.FullName) Then
                System.IO.Directory.CreateDirectory(target.FullName)
            End If
            ' Each call, including each recursive call for a subfolder, starts its own 0–100
            ' indicator. It advances once per file and once per subfolder of this level only.
            MessagingSystem.ProgressIndicatorInitialize(0, 100)
            For Each fi As FileInfo In source.GetFiles()
                ' Called before each file and each subfolder, so the messaging system gets a turn
                ' on every step of a long copy.
                MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow()
                MessagingSystem.ProgressIndicatorAdvance()
                Dim TargetDocument As String = IO.Path.Combine(target.ToString(), fi.Name)
                ' In overwrite mode every file is copied and counted. Otherwise a file whose
                ' target already exists is skipped, logged and not counted. Example: three source
                ' files, one already present, no overwrite: FilesCopied grows by 2 and one
                ' "Skipped existing" line is written.
                If OverwriteExistingFiles = True Then
                    fi.CopyTo(TargetDocument, True)
                    FilesCopied += 1
                    ' The delete runs only after CopyTo returns, so a file that fails to copy
                    ' stays in the source. A skipped file is never deleted in either mode.
                    If DeleteSourceFileIfCopied Then fi.Delete()
                    MessagingSystem.StoreMultiLineInfoText("Created: " & TargetDocument)
                Else
                    If IO.File.Exists(TargetDocument) Then
                        MessagingSystem.StoreMultiLineInfoText("Skipped existing: " & TargetDocument)
                    Else
                        fi.CopyTo(TargetDocument, False)
                        FilesCopied += 1
                        If DeleteSourceFileIfCopied Then fi.Delete()
                        MessagingSystem.StoreMultiLineInfoText("Created: " & TargetDocument)
                    End If
                End If
            Next
            ' CreateSubdirectory also returns an existing folder, so merging into a populated
            ' target works. The recursion passes the same flags and the same counter, so
            ' FilesCopied totals the whole tree. Only files are deleted; source folders remain
            ' even after they are emptied.
            For Each diSourceSubDir As DirectoryInfo In source.GetDirectories()
                MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow()
                MessagingSystem.ProgressIndicatorAdvance()
                Dim nextTargetSubDir As DirectoryInfo
                nextTargetSubDir = target.CreateSubdirectory(diSourceSubDir.Name)
                CopyFolder(MessagingSystem, diSourceSubDir, nextTargetSubDir, DeleteSourceFileIfCopied, FilesCopied, OverwriteExistingFiles)
            Next
        Finally
            ' Runs on normal completion and when an exception escapes, so each Initialize above is
            ' matched by a Close.
            MessagingSystem.ProgressIndicatorClose()
        End Try
    End Sub
#End Region
End Module

' Scheduled event that fires when a file with the trigger name appears in a watched folder,
' detected through a file system watcher's Created and Renamed events. On a match, if the event is
' enabled and its folder and file name are valid, the ExecuteEvent delegate runs. The trigger file
' is then renamed with a timestamp so the name is free for the next time. The delegate and the
' watcher are not serialized, so both must be assigned again after a reload; Restore turns its own
' links type into the base class's. The class also supplies its own key, description, icon and
' tree-node members.
Imports System.IO
Imports System.Windows.Forms
<System.Serializable()> _
Public Class TriggeredEvent
    Inherits ScheduledEvent

    Public Enabled As Boolean
    Public TriggerFile As String
    Public WatchedFolder As String
    ''' <summary>
    ''' Called with this event on each match. It runs on the watcher's thread unless the watcher has
    ''' a synchronizing object.
    ''' </summary>
    <System.NonSerialized()> Public ExecuteEvent As Delegates_AppBasics.ExecuteEvent
    ''' <summary>
    ''' WithEvents connects the Created and Renamed handlers below to whichever watcher is assigned
    ''' here. Assigning a new watcher detaches the old one.
    ''' </summary>
    <System.NonSerialized()> Public WithEvents FileSystemWatcher As System.IO.FileSystemWatcher

#Region "Constructors"
    Sub New(ByVal InformationAboutFile As InformationAboutFile)
        MyBase.New(InformationAboutFile)
        TriggerFile = "fire.txt"
        ' By default the trigger path is fire.txt on the current user's desktop until changed.
        WatchedFolder = My.Computer.FileSystem.SpecialDirectories.Desktop
    End Sub
#End Region

#Region "Runtime"

    Overrides Sub Backup()
        Call MyBase.Backup()
    End Sub
    ''' <summary>
    ''' Expects RuntimeLinks_TriggeredEvent and rebuilds a base links object from its two fields
    ''' before passing it on.
    ''' </summary>
    Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        With CType(RuntimeLinks, RuntimeLinks_TriggeredEvent)
            Dim RuntimeLinks_ScheduledEvent As New RuntimeLinks_ScheduledEvent(.InformationAboutFile, .TreeNodesAssociated_DailyEvent)
            Call MyBase.Restore(MessagingSystem, RuntimeLinks_ScheduledEvent)
        End With
    End Sub

    Private Sub FileSystemWatcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) _
    Handles FileSystemWatcher.Created
        Dim PathCompleta As String = e.FullPath
        ' The file name is compared ignoring case under the current culture, so FIRE.TXT matches
        ' fire.txt. The folder part of the path is not compared.
        If StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetFileName(PathCompleta), TriggerFile) = 0 AndAlso EnabledAndCompletelyDefinedToFire() Then
            ExecuteEvent.Invoke(Me)
            ' Renaming frees the trigger name, so the next file with that name fires again. The
            ' move raises a Renamed event, but the new name no longer matches, so it does not fire
            ' twice.
            ' A file still held open by its writer cannot be moved yet, so the move is retried briefly.
            For Tentativo As Integer = 1 To 50
                Try
                    File.Move(PathCompleta, NuovoNome(PathCompleta))
                    Exit For
                Catch ex As IOException
                    ' If the file is already gone there is nothing to rename, so the retries stop.
                    ' Otherwise the code waits 100 ms and gives up after 50 tries (about five
                    ' seconds), leaving the file in place.
                    If Not File.Exists(PathCompleta) Then Exit For
                    Threading.Thread.Sleep(100)
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Inserts "_executed_" and a timestamp before the extension, with unpadded parts. For example,
    ''' fire.txt at 9:05:07 becomes fire_executed_&lt;year&gt;_&lt;month&gt;_&lt;day&gt;-9_5_7.txt.
    ''' When that name is already taken, a counter is appended before the extension.
    ''' </summary>
    Overloads Function NuovoNome(ByVal PathCompleta As String) As String
        Dim Directory As String = Path.GetDirectoryName(PathCompleta)
        Dim Filename As String = Path.GetFileNameWithoutExtension(PathCompleta)
        Dim Extension As String = Path.GetExtension(PathCompleta)
        Dim Stamp As DateTime = Now
        Dim Base As String = Filename & "_executed_" & Stamp.Year & "_" & Stamp.Month & "_" &
                    Stamp.Day & "-" & Stamp.Hour & "_" & Stamp.Minute & "_" & Stamp.Second
        Dim Candidate As String = Path.Combine(Directory, Base & Extension)
        Dim Counter As Integer = 1
        ' Counter starts at 1, so a second rename in the same second gives a name ending in _1
        ' before the extension, the next one _2.
        Do While File.Exists(Candidate)
            Candidate = Path.Combine(Directory, Base & "_" & Counter & Extension)
            Counter += 1
        Loop
        Return Candidate
    End Function
    ''' <summary>
    ''' Same check and rename as the Created handler, but the move is tried only once, with no
    ''' retry.
    ''' </summary>
    Private Sub FileSystemWatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) _
    Handles FileSystemWatcher.Renamed
        Dim PathCompleta As String = e.FullPath
        If StringComparer.CurrentCultureIgnoreCase.Compare(System.IO.Path.GetFileName(PathCompleta), TriggerFile) = 0 AndAlso EnabledAndCompletelyDefinedToFire() Then
            ExecuteEvent.Invoke(Me)
            Call System.IO.File.Move(PathCompleta, NuovoNome(PathCompleta))
        End If
    End Sub
#End Region

#Region "Utils"
    ''' <summary>
    ''' Returns False (the function variable's default) as soon as one condition fails: disabled,
    ''' blank folder or file name, or a folder that does not exist.
    ''' </summary>
    Public Function EnabledAndCompletelyDefinedToFire() As Boolean
        If Enabled = False OrElse WatchedFolder.Trim = String.Empty OrElse TriggerFile.Trim = String.Empty OrElse System.IO.Directory.Exists(WatchedFolder) = False Then Exit Function
        EnabledAndCompletelyDefinedToFire = True
    End Function

    Overrides Function Key_ScheduledEvent() As String
        ' For example, file Report1 with trigger C:\Watch\fire.txt gives "Report1 | on creation of
        ' C:\Watch\fire.txt".
        Key_ScheduledEvent = InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & " | on creation of " & PathCompletaTriggerFile()
    End Function
    Public Function PathCompletaTriggerFile() As String
        ' Path.Combine adds a separator only when needed. If TriggerFile is a rooted path, it
        ' replaces the folder.
        PathCompletaTriggerFile = Path.Combine(WatchedFolder, TriggerFile)
    End Function
    ''' <summary>
    ''' A disabled event returns a fixed message. For an enabled event, a missing folder, a
    ''' nonexistent folder and a missing file name are checked in that order. Only an enabled,
    ''' complete event reaches the full description.
    ''' </summary>
    Overrides Function DescriptionEvent() As String
        If Enabled Then
            If WatchedFolder.Trim() Is String.Empty Then
                Return ": Trigger file enabled but trigger file folder not specified"
            ElseIf System.IO.Directory.Exists(WatchedFolder) = False Then
                Return ": Trigger file enabled but trigger file folder " & WatchedFolder & " does not exist"
            ElseIf TriggerFile.Trim() Is String.Empty Then
                Return ": Trigger enabled but trigger file not specified"
            End If
        Else
            Return ": Trigger file not enabled"
        End If
        Return "Event: " & Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & ", triggered by ->" & Me.PathCompletaTriggerFile() & ", enabled status: " & Enabled.ToString
    End Function

    Overrides Sub CreaRappresentazioneMembriSuTreeNode_ScheduledEvent(ByVal TreeNode_ScheduledEvent As TreeNode, ByVal TreeView As System.Windows.Forms.TreeView)
        With TreeNode_ScheduledEvent
            Dim TreeNode_MembroLatoSinistro As System.Windows.Forms.TreeNode
            Dim TreeNode_Watcher As System.Windows.Forms.TreeNode
            ' A typed child node is added only for the report and load-task event types; any other
            ' type gets just the file-name node added below.
            Select Case TypeOfScheduledEvent
                Case PublicEnumerations.TypeOfScheduledEvent.UpdateReport
                    'Aggiungi sottonodo:  nome Report
                    TreeNode_MembroLatoSinistro = New System.Windows.Forms.TreeNode
                    With TreeNode_MembroLatoSinistro
                        .Text = "Report document"
                        .Tag = Me.InformationAboutFile
                        Call Procedures_Application.ImpostaIconaNodo(TreeNode_MembroLatoSinistro, PublicEnumerations.Icone.ReportDocument)
                    End With
                    .Nodes.Add(TreeNode_MembroLatoSinistro)
                Case PublicEnumerations.TypeOfScheduledEvent.UpdateLoadTask
                    'Aggiungi sottonodo:  nome Load Task
                    TreeNode_Watcher = New System.Windows.Forms.TreeNode
                    With TreeNode_Watcher
                        .Text = "Load Task"
                        .Tag = Me.InformationAboutFile
                        Call Procedures_Application.ImpostaIconaNodo(TreeNode_Watcher, PublicEnumerations.Icone.LoadTask)
                    End With
                    .Nodes.Add(TreeNode_Watcher)
            End Select
            'Aggiungi sottonodo: nome file associato
            TreeNode_MembroLatoSinistro = New System.Windows.Forms.TreeNode
            With TreeNode_MembroLatoSinistro
                .Text = Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
                Call Procedures_Application.ImpostaIconaNodo(TreeNode_MembroLatoSinistro, PublicEnumerations.Icone.DailyTask)
            End With
            .Nodes.Add(TreeNode_MembroLatoSinistro)
        End With
    End Sub
    Overrides Function Icon_ScheduledEvent() As PublicEnumerations.Icone
        Return PublicEnumerations.Icone.TriggeredEvent
    End Function
#End Region

End Class
''' <summary>
''' Adds no fields. It exists so callers can give a TriggeredEvent the links type its Restore casts
''' to.
''' </summary>
Public Class RuntimeLinks_TriggeredEvent
    Inherits RuntimeLinks_ScheduledEvent
    Public Sub New(ByVal InformationAboutFile As InformationAboutFile, ByVal TreeNodesAssociated_DailyEvent As List(Of TreeNode))
        MyBase.New(InformationAboutFile, TreeNodesAssociated_DailyEvent)
    End Sub
End Class

''' <summary>
''' Holds the program-wide settings (a case-insensitive project list, work folder, browser setup,
''' log file path and flag, and the events already run today), is serialized as a whole, and plugs
''' into the interactive editing contract. Backup and Restore act on it around a clone or a
''' deserialize: Backup saves the state of ExecutedToday, while Restore rebuilds a missing project
''' list, drops projects with a blank file name, and restores a missing log path.
''' SalvataggioProgramInformation writes the object to TorviRel.cfg.
''' InserisciInListaDailyEventsGiaEseguiti first prunes stale keys, then clears the list on a new
''' day, then records the event.
''' </summary>
<Serializable>
Public Class ProgramInformation
    Implements IoggettoInteractive


    ''' <summary>
    ''' NonSerialized, so a freshly deserialized instance always starts with StatusChanged False.
    ''' </summary>
    <NonSerialized>
    Private _StatusChanged As Boolean

    Public Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Public Sub Backup() Implements IoggettoInteractive.Backup
        If ExecutedToday IsNot Nothing Then
            ExecutedToday.Backup_SortedListX()
        End If
    End Sub

    ''' <summary>
    ''' Runs after loading. Blank projects are collected first and removed in a second loop, because
    ''' removing keys while For Each walks the dictionary would break the enumeration.
    ''' </summary>
    Public Sub Restore_ProgramInformation(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoInteractive.Restore
        If ListaProjects Is Nothing Then
            ListaProjects = New DictionaryX(Of String, InformationAboutFile)(StringComparer.CurrentCultureIgnoreCase)
        Else
            Dim ProjectDaRimuovere As New List(Of String)
            For Each coppiaProject In ListaProjects
                ' In VB, comparing a String to Nothing with = is also True for "", so this catches
                ' null and empty. Trim then catches whitespace-only names, and OrElse keeps Trim
                ' from running on Nothing.
                If coppiaProject.Value.NameOfAssociatedFile_InformationAboutFile = Nothing OrElse coppiaProject.Value.NameOfAssociatedFile_InformationAboutFile.Trim = String.Empty Then
                    ProjectDaRimuovere.Add(coppiaProject.Key)
                End If
            Next

            For Each chiaveDaRimuovere In ProjectDaRimuovere
                ListaProjects.Remove(chiaveDaRimuovere)
            Next
        End If

        ' A file saved with no log path gets the same desktop default that the field initializer
        ' sets.
        If LogFileScheduler Is Nothing Then
            LogFileScheduler = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "TorvirelLog.txt")
        End If
    End Sub


    Public Property ItsFirstTimeEdit As Boolean = True Implements IoggettoInteractive.ItsFirstTimeEdit
    Public UserLicense As UserLicense
    Public ListaProjects As DictionaryX(Of String, InformationAboutFile)

    Public TypeOfFile As TypeOfFile = TypeOfFile.TorvirelCfgFile
    Public UserWorkFolder As String
    Public BrowserSetup As New BrowserSetup
    Public DateCreated As Date
    Public LogFileScheduler As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "TorvirelLog.txt") 'default value
    Public LogFileEnabled As Boolean = True 'default
    Public ExecutedToday As SubsetSortedListX(Of String, DailyEvent)

    Public Sub New()
        DateCreated = Now
        ListaProjects = New DictionaryX(Of String, InformationAboutFile)(StringComparer.CurrentCultureIgnoreCase)
    End Sub

    ''' <summary>
    ''' Saves Me with SaveType.Itself under G_DirectoryApplicazione; the InformationAboutFile built
    ''' here only carries the type and target path.
    ''' </summary>
    Public Sub SalvataggioProgramInformation(MessagingSystem As MessagingSystem)

        Dim informationAboutFile As New InformationAboutFile
        With informationAboutFile
            .TypeOfFile = Me.TypeOfFile
            .NameOfAssociatedFile_InformationAboutFile = IO.Path.Combine(G_DirectoryApplicazione, "TorviRel.cfg")
        End With
        If Not CentralizzatoreIO.SaveMyObject(MessagingSystem, SaveType.Itself, False, Me, informationAboutFile, False, Nothing, Nothing) Then Exit Sub


    End Sub

    ''' <summary>
    ''' Walks the keys from last to first so RemoveAt does not shift indexes still to be visited.
    ''' Drops keys whose event no longer exists in the parent list. ExecutedToday must not be
    ''' Nothing.
    ''' </summary>
    Public Sub EliminaExecutedTodayInesistenti()

        For intero As Integer = ExecutedToday.Keys.Count - 1 To 0 Step -1
            If Not (ExecutedToday.SortedListX_Parent.ContainsKey(ExecutedToday.Keys(intero))) Then
                ExecutedToday.RemoveAt(intero)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Records each scheduled event at most once per day. For example, if the first stored key's
    ''' parent event has a different Giorno than the incoming event, the list is cleared and only
    ''' the new key remains. An incoming key already present is skipped.
    ''' </summary>
    Public Sub InserisciInListaDailyEventsGiaEseguiti(DailyEvent As DailyEvent)
        EliminaExecutedTodayInesistenti()

        'DATA OTHER DAYS THEN IT DOES AUTODISPOSE THEM
        If ExecutedToday.Count > 0 Then
            ' Only the first remaining key's event is used to decide which day the list belongs
            ' to.
            Dim Parent = ExecutedToday.SortedListX_Parent.Item(ExecutedToday.Keys(0))
            If Parent IsNot Nothing Then
                If Parent.Giorno <> DailyEvent.Giorno Then
                    ExecutedToday.Clear()
                Else
                End If
            End If
        End If

        With DailyEvent
            If ExecutedToday.ContainsKey(.Key_ScheduledEvent) Then
            Else
                ExecutedToday.Add(.Key_ScheduledEvent)
            End If
        End With

    End Sub

    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ProgramInformation)
        End Get
    End Property

End Class

Public Class RuntimeLinks_ProgramInformation
End Class

''' <summary>
''' Describes a scheduled event tied to one weekday, hour and minute for a file, and works out how
''' far away its next occurrence is. DistanzaDaNow gives the seconds until the chosen time.
''' SkippedToday and Description_DailyEvent combine that distance with a list of keys already run
''' today to label the event executed, skipped or queued. ComparaEventi sorts events by the same
''' distance. Key_ScheduledEvent builds the text key used in that list, and the TreeNode method adds
''' child nodes describing the event for display.
''' </summary>
<Serializable()> _
Public Class DailyEvent : Inherits ScheduledEvent
    Public Giorno As Integer '1 = lunedì, 2 = martedì, etc.
    Public Ora As Integer ' 0-23
    Public Minuti As Integer '0-59

    ''' <summary>
    ''' Not serialized, so it is Nothing after loading.
    ''' </summary>
    <NonSerialized()>
    Public ProjectSettings As Object

    Sub New(InformationAboutFile As InformationAboutFile)
        MyBase.New(InformationAboutFile)
    End Sub


    Public Overrides Sub Backup()
        MyBase.Backup()
    End Sub
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        ' CType throws InvalidCastException if the links are not RuntimeLinks_DailyEvent. The base
        ' class receives the same file information and tree nodes, repackaged as
        ' RuntimeLinks_ScheduledEvent.
        Dim Links As RuntimeLinks_DailyEvent = CType(RuntimeLinks, RuntimeLinks_DailyEvent)
        With Links
            MyBase.Restore(MessagingSystem, New RuntimeLinks_ScheduledEvent(.InformationAboutFile, .TreeNodesAssociated_DailyEvent))
        End With
    End Sub


    Public Overrides Function Key_ScheduledEvent() As String
        ' Only the time part of this DateTime is used. New DateTime throws
        ' ArgumentOutOfRangeException if Ora or Minuti is out of range. The key depends on the
        ' current culture's weekday name and short time format, so keys built under different
        ' cultures do not match.
        Dim TEMPDateTime As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, Ora, Minuti, 0)
        Return Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & " | Schedule time: " & WeekdayName(Giorno, False, FirstDayOfWeek.Monday) & " " & TEMPDateTime.ToShortTimeString
    End Function
    Public Function DistanzaDaNow() As Integer
        '(Calcola la distanza del foglio di lavoro da NOW. Restituisce il numero di secondi)

        Dim TEMPNow As DateTime = Now
        ' Weekday with Monday as the first day gives 1 for Monday through 7 for Sunday, the same
        ' numbering as Giorno.
        Dim DayOfWeek_Da_Ora As Integer = Weekday(TEMPNow, FirstDayOfWeek.Monday) ' da 1 a 7
        Dim TEMPDayOfWeek As Integer = DayOfWeek_Da_Ora
        Dim Counter As Integer = 0
        Dim TEMPSeconds As Integer

        ' --------- Cerca il primo DayOfWeek successivo (compreso il corrente) -----
        For I = 1 To 7
            If Giorno = TEMPDayOfWeek Then
                TEMPSeconds = Counter * (24 * 3600) + Ora * (3600) + Minuti * (60)
                ' For example, on Wednesday (3) with Giorno 5, Ora 8, Minuti 30 and now 10:00:00,
                ' Counter is 2 and the result is 172800+28800+1800-36000+1 = 167401. When Giorno
                ' is today and the time has passed, the result is zero or negative, not a week
                ' ahead: 8:30 at 10:00 gives 30600-36000+1 = -5399.
                TEMPSeconds = TEMPSeconds - CInt(TEMPNow.TimeOfDay.TotalSeconds) + 1
                Return TEMPSeconds
            End If
            TEMPDayOfWeek += 1
            Counter += 1
            If TEMPDayOfWeek > 7 Then TEMPDayOfWeek = 1
        Next
    End Function
    Public Function SkippedToday(ExecutedToday As SubsetSortedListX(Of String, DailyEvent)) As Boolean
        ' The distance is non-positive when the weekday is today and its time has been reached.
        ' Combined with the key being absent from ExecutedToday, this means today's time has
        ' passed without a run.
        Return DistanzaDaNow() <= 0 AndAlso (ExecutedToday.ContainsKey(Key_ScheduledEvent) = False)
    End Function
    Public Overrides Function DescriptionEvent() As String
        ' No list is passed, so this text never carries an executed, skipped or queued suffix.
        Return Description_DailyEvent()
    End Function
    Public Function Description_DailyEvent(Optional ByVal ExecutedToday As SubsetSortedListX(Of String, DailyEvent) = Nothing) As String
        Dim TEMPDateTime As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, Ora, Minuti, 0)
        Dim output As String = "Daily event. Start time: " & WeekdayName(Giorno, False, FirstDayOfWeek.Monday) & ", " & TEMPDateTime.ToShortTimeString
        ' A suffix is added only when a list is given. Executed takes priority over skipped, and
        ' everything else, such as later today or another day, counts as queued.
        If ExecutedToday IsNot Nothing Then
            If ExecutedToday.ContainsKey(Key_ScheduledEvent()) Then
                output &= " Executed today"
            Else
                If SkippedToday(ExecutedToday) Then
                    output &= " Skipped today"
                Else
                    output &= " queued"
                End If
            End If
        End If
        Return output
    End Function
    Public Overrides Sub CreaRappresentazioneMembriSuTreeNode_ScheduledEvent(ByVal TreeNode_ScheduledEvent As TreeNode, ByVal TreeView As TreeView)
        With TreeNode_ScheduledEvent

            '---------------------------------------------------------------------------------------
            Select Case TypeOfScheduledEvent

                Case PublicEnumerations.TypeOfScheduledEvent.UpdateReport
                    Dim TEMPTreeNode As New TreeNode
                    With TEMPTreeNode
                        .Text = "Report document"
                        .Tag = Me.InformationAboutFile
                        ImpostaIconaNodo(TEMPTreeNode, PublicEnumerations.Icone.RADAR)
                    End With
                    .Nodes.Add(TEMPTreeNode)
                Case PublicEnumerations.TypeOfScheduledEvent.UpdateLoadTask
                    Dim TEMPTreeNode As New TreeNode
                    With TEMPTreeNode
                        .Text = "Load Task"
                        .Tag = Me.InformationAboutFile
                        ImpostaIconaNodo(TEMPTreeNode, PublicEnumerations.Icone.LOADTASK)
                    End With
                    .Nodes.Add(TEMPTreeNode)
            End Select
            '---------------------------------------------------------------------------------------


            Dim TextName As New TreeNode
            With TextName
                .Text = Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile
                ImpostaIconaNodo(TextName, PublicEnumerations.Icone.TXT)
            End With
            ' The file-name node is added after any typed node, so it is always the last child.
            .Nodes.Add(TextName)
        End With


        '----------------------------------------------
    End Sub
    Public Overrides Function Icon_ScheduledEvent() As PublicEnumerations.Icone
        Return PublicEnumerations.Icone.DailyEvent
    End Function
    Public Overrides ReadOnly Property RestoreLinksType() As Type
        Get
            Return GetType(RuntimeLinks_DailyEvent)
        End Get
    End Property

End Class
Public Class RuntimeLinks_DailyEvent : Inherits RuntimeLinks_ScheduledEvent
    Public Sub New(ByVal InformationAboutFile As InformationAboutFile, ByVal TreeNodesAssociated_DailyEvent As List(Of TreeNode))
        MyBase.New(InformationAboutFile, TreeNodesAssociated_DailyEvent)
    End Sub
End Class


Public Class ComparaEventi : Implements IComparer(Of DailyEvent)
    Public Function Compare(x As DailyEvent, ByVal y As DailyEvent) As Integer Implements System.Collections.Generic.IComparer(Of DailyEvent).Compare
        ' Each DistanzaDaNow call reads Now again. Events are ordered by seconds until their next
        ' time, so today's already-passed events, with non-positive distances, sort first.
        Return Comparer(Of Integer).Default.Compare(x.DistanzaDaNow, y.DistanzaDaNow)
    End Function
End Class

' Base class for a serializable event tied to one associated file: it holds the task settings,
' mails notifications about a run, and shows itself in one or more tree views. Subclasses override
' the key, description, icon and member-node routines, which here return Nothing or do nothing.
' The file information and the tree nodes are not serialized, so after a reload Restore must be
' called with a RuntimeLinks_ScheduledEvent to put them back. Backup and Restore also pass the
' call down to the task settings. InvioNotificaADestinatari reads the settings, the file
' information and the messaging log, so both links must already be in place.
Imports System.Windows.Forms

<System.Serializable()> _
Public Class ScheduledEvent
    Implements IoggettoWithBackupRestore, IObjectWithAssociatedTreeNodes

    Public LastExecutionHasErrors As Boolean
    Public ScheduledTaskProperties As ScheduledTaskProperties
    Public TypeOfScheduledEvent As PublicEnumerations.TypeOfScheduledEvent
    ''' <summary>
    ''' Not serialized. The constructor sets it and Restore sets it again; InvioNotificaADestinatari
    ''' reads its file type and name.
    ''' </summary>
    <NonSerialized()> Public InformationAboutFile As InformationAboutFile

#Region "Constructors"
    Sub New(ByVal InformationAboutFile As InformationAboutFile)
        Me.InformationAboutFile = InformationAboutFile
    End Sub
#End Region

#Region "Runtime"
    Public Overridable Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If ScheduledTaskProperties IsNot Nothing Then ScheduledTaskProperties.Backup()
    End Sub
    ''' <summary>
    ''' RuntimeLinks is cast directly, so any other type throws InvalidCastException; TriggeredEvent
    ''' converts its own links into this type before calling here. The task settings get an empty
    ''' links object because they need nothing from outside.
    ''' </summary>
    Public Overridable Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_ScheduledEvent)
            InformationAboutFile = .InformationAboutFile
            TreeNodesAssociated = .TreeNodesAssociated_DailyEvent
        End With
        If ScheduledTaskProperties IsNot Nothing Then ScheduledTaskProperties.Restore(MessagingSystem, New RuntimeLinks_ScheduledTaskProperties())
    End Sub

#End Region

#Region "Utils"
    ''' <summary>
    ''' The base returns Nothing; TriggeredEvent overrides it to build a key from the file name and
    ''' the trigger path.
    ''' </summary>
    Public Overridable Function Key_ScheduledEvent() As String
        '          Routine virtuale
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends a separate message to each recipient line in the settings, each with the body after
    ''' tag substitution. A failure for one recipient is logged as an error and the loop moves on,
    ''' so later recipients still get mail. When the network is unavailable nothing is sent and a
    ''' single error is logged. MailSound is played after each successful send if the settings allow
    ''' sounds.
    ''' </summary>
    Public Sub InvioNotificaADestinatari(ByVal MessagingSystem As MessagingSystem, ByVal MailSound As IO.UnmanagedMemoryStream)
        With ScheduledTaskProperties
            Dim a() As String

            If My.Computer.Network.IsAvailable = False Then
                MessagingSystem.StoreMultilineErrorText("Could not send notifications: Network is not available")
                Exit Sub
            End If

            ' Splitting on both CR and LF leaves an empty entry between the two characters of each
            ' CRLF. For example, "a" & vbNewLine & "b" gives "a", "", "b". The loop skips these
            ' blank entries.
            a = .RecipientList.Split(Chr(13), Chr(10))

            ' All recipients share one client. Its Host is set just before each send, and the
            ' catch handler reads it for the error text.
            Dim smtp As System.Net.Mail.SmtpClient = New System.Net.Mail.SmtpClient()
            Dim MailSender As System.Net.Mail.MailAddress
            Dim x As String
            Dim MailRecipient As System.Net.Mail.MailAddress
            Dim Msg As System.Net.Mail.MailMessage
            For Each x In a
                If x.Trim() = String.Empty Then Continue For
                ' Reset on every pass so the catch handler does not report the previous
                ' recipient's address or dispose the previous message.
                MailRecipient = Nothing
                Msg = Nothing
                Try
                    ' An invalid sender or recipient address throws here. The catch below logs it,
                    ' and only this recipient is skipped.
                    MailSender = New System.Net.Mail.MailAddress(.SenderAddress)
                    MailRecipient = New System.Net.Mail.MailAddress(x)
                    Msg = New System.Net.Mail.MailMessage(MailSender, MailRecipient)

                    Msg.Subject = .Subject

                    Msg.Body = .Body
                    ' Start 1, count -1 and text compare replace every occurrence regardless of
                    ' case, so <time> and <TIME> are also substituted. Only the body is processed,
                    ' not the subject.
                    Msg.Body = Replace(Msg.Body, "<Time>", Now.ToShortTimeString, 1, -1, vbTextCompare)
                    Msg.Body = Replace(Msg.Body, "<Date>", Now.ToShortDateString, 1, -1, vbTextCompare)
                    Msg.Body = Replace(Msg.Body, "<MailServer>", .MailServer, 1, -1, vbTextCompare)
                    Msg.Body = Replace(Msg.Body, "<SenderAddress>", .SenderAddress, 1, -1, vbTextCompare)

                    ' Only load-task and report-document files are handled. Any other type throws,
                    ' and the catch below logs it as a send error, so with such a file no
                    ' recipient gets a message.
                    If InformationAboutFile.TypeOfFile = PublicEnumerations.TypeOfFile.LoadTask Then
                        Msg.Body = Replace(Msg.Body, "<LoadTaskFile>", InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, 1, -1, vbTextCompare)
                    ElseIf InformationAboutFile.TypeOfFile = PublicEnumerations.TypeOfFile.ReportDocument Then
                        Msg.Body = Replace(Msg.Body, "<SourceReport>", InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, 1, -1, vbTextCompare)
                    Else
                        Throw New System.Exception("Unexpected event: DailyEvent type of file non considered")
                    End If

                    Msg.Body = Replace(Msg.Body, "<LocalHTMFile>", .LocalFile_HTM, 1, -1, vbTextCompare)
                    Msg.Body = Replace(Msg.Body, "<TargetHTMfile>", .ServerUpload_ForHTM.TargetFilenameOnly, 1, -1, vbTextCompare)
                    Msg.Body = Replace(Msg.Body, "<RemoteServerForHTM>", .ServerUpload_ForHTM.ServerAddressWithProtocol, 1, -1, vbTextCompare)

                    Msg.Body = Replace(Msg.Body, "<LocalDTMFile>", .LocalFile_DTM, 1, -1, vbTextCompare)
                    Msg.Body = Replace(Msg.Body, "<TargetDTMfile>", .ServerUpload_ForDTM.TargetFilenameOnly, 1, -1, vbTextCompare)
                    Msg.Body = Replace(Msg.Body, "<RemoteServerForDTM>", .ServerUpload_ForDTM.ServerAddressWithProtocol, 1, -1, vbTextCompare)


                    ' A report is attached only for report documents with AttachReport set. The
                    ' attachment is a temporary copy, not the report itself, and a failed copy is
                    ' logged without stopping the mail.
                    If InformationAboutFile.TypeOfFile = PublicEnumerations.TypeOfFile.ReportDocument AndAlso .AttachReport Then
                        Dim b As String
                        Try
                            'Crea copia del report attaccato in area temporanea
                            'Copia per attachment a email
                            b = Procedures_Application.CopiaReportSuAreaTemporaneaPerUpload(MessagingSystem, InformationAboutFile)
                            If b IsNot Nothing Then Msg.Attachments.Add(New System.Net.Mail.Attachment(b))
                        Catch ex As Exception
                            MessagingSystem.StoreMultilineErrorText("Report could not be attached to email" & vbNewLine & Procedures_Application.ExpandException(ex))
                        End Try
                    End If

                    ' The appended log is the messaging system's info and error text as it stands
                    ' now. Each later recipient's mail therefore also contains the "sent" lines
                    ' logged for earlier recipients.
                    If .AppendLog Then Msg.Body = Msg.Body & vbNewLine & vbNewLine & "------------------------- Log -------------------------" & _
                        vbNewLine & vbNewLine & (MessagingSystem.MultiLineTextForInfo).ToString() & vbNewLine & vbNewLine & (MessagingSystem.MultiLineTextForErrors).ToString()

                    smtp.Host = .MailServer
                    smtp.Send(Msg)

                    MessagingSystem.StoreMultiLineInfoText(vbNewLine & "Email Notification sent to " & MailRecipient.Address & " via " & smtp.Host)
                    ' Attachments.Count is checked because the copy may have failed or returned
                    ' Nothing, in which case nothing was attached.
                    If .AttachReport AndAlso Msg.Attachments.Count > 0 Then MessagingSystem.StoreMultiLineInfoText("Attached: " & InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
                    If Me.ScheduledTaskProperties.AppendLog Then
                        MessagingSystem.StoreMultiLineInfoText("Log attached to email")
                    Else
                        MessagingSystem.StoreMultiLineInfoText("Log not attached to email")
                    End If
                    If MailSound IsNot Nothing AndAlso .PlaySounds = True Then Procedures_Application.PlaySound(MailSound)
                Catch ex As Exception
                    If MailRecipient IsNot Nothing Then
                        MessagingSystem.StoreMultilineErrorText(vbNewLine & "Error sending email Notification sent to " & MailRecipient.Address & " via " & smtp.Host)
                    Else
                        MessagingSystem.StoreMultilineErrorText(vbNewLine & "Error sending an email Notification via " & smtp.Host)
                    End If
                Finally
                    ' Disposing the message also disposes its attachments, which releases the file
                    ' handle on the temporary report copy.
                    If Msg IsNot Nothing Then Msg.Dispose()
                End Try
            Next
        End With
    End Sub

    ''' <summary>
    ''' This text labels the tree nodes through RefreshAllTreeNodes; subclasses override it.
    ''' </summary>
    Public Overridable Function DescriptionEvent() As String
        Return "Description event"
    End Function
#End Region

#Region "Representation on tree node"
    ''' <summary>
    ''' Not serialized; Restore refills it from the runtime links.
    ''' </summary>
    <System.NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated As List(Of System.Windows.Forms.TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        Call TreeProcedures.RefreshAllTreeNodes(Me, DescriptionEvent, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        Call TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        Call TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode_DailyEvent(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        ' Icon_ScheduledEvent is overridable, so the node gets the subclass icon. The base returns
        ' Nothing, which for an enum is its zero value.
        Call TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_ScheduledEvent, TreeView)
    End Sub
    Public Overridable Sub CreaRappresentazioneMembriSuTreeNode_ScheduledEvent(ByVal TreeNode_ScheduledEvent As TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        '      Routine virtuale
    End Sub
    Public Overridable Function Icon_ScheduledEvent() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        '      Routine virtuale
        Icon_ScheduledEvent = Nothing
    End Function
#End Region

#Region "RuntimeLinks"
    Public Overridable ReadOnly Property RestoreLinksType() As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_ScheduledEvent)
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Carries the non-serialized references that Restore copies back into a ScheduledEvent after
''' deserialization.
''' </summary>
Public Class RuntimeLinks_ScheduledEvent
    Public InformationAboutFile As InformationAboutFile
    Public TreeNodesAssociated_DailyEvent As List(Of TreeNode)
    Sub New(ByVal InformationAboutFile As InformationAboutFile, ByVal TreeNodesAssociated_DailyEvent As List(Of TreeNode))
        Me.InformationAboutFile = InformationAboutFile
        Me.TreeNodesAssociated_DailyEvent = TreeNodesAssociated_DailyEvent
    End Sub
End Class

' Hosts TextFileEditControl1 in a form, passes display settings through to it, relays its two
' status-changed callbacks to the caller, and prints the text of its RichTextBoxTesto one page at
' a time. Load creates the messaging system, configures and initializes the control, and sets
' Initialized only after all of that has succeeded. The relay handlers and the print, setup and
' preview menu commands all depend on that flag or on the messaging system that Load creates.
' Printing runs BeginPrint, then PrintPage once per page, then EndPrint, and these share the
' m_nFirstCharOnPage offset.
Imports System.Drawing.Printing
Public Class TextEditorForm

    ''' <summary>
    ''' Copied into the control only once, during Load, so it must be set before the form is shown.
    ''' Later changes do not reach the control.
    ''' </summary>
    Public StringaEDrawStyle As StringaEDrawStyle
    ''' <summary>
    ''' Caller-supplied handler. Mid_StringaEDrawStyle_RemoteNotificationStatusChanged invokes it
    ''' only after Initialized becomes True.
    ''' </summary>
    Public StringaEDrawStyle_RemoteNotificationStatusChanged As EventHandler
    Public Stringa_RemoteNotificationStatusChanged As EventHandler
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Becomes True only when every step in the Load Try block completes. It stays False if any of
    ''' them throws.
    ''' </summary>
    Private Initialized As Boolean

    Private Sub TextEditorForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Created before the Try so that both the Catch and the Finally can use it.
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            ' The loop starts before the control is configured and is closed in Finally, so it
            ' ends whether or not configuration throws.
            MessagingSystemForWinforms.StartMessagingLoop()

            With TextFileEditControl1
                .StringaEDrawStyle = StringaEDrawStyle
                .ShowLoadPasteButtons = ShowLoadPasteButtons
                .ShowSaveCopyButtons = ShowSaveCopyButtons
                .ShowClearButton = ShowClearButton
                .ReadOnlyText = ReadOnlyText
                .ColorePannello = ColorePannello
                ' Callbacks are attached before Initialize_TextFileEditControl runs. Any callback
                ' raised during initialization reaches the Mid_ handlers while Initialized is
                ' still False, so it is dropped.
                .StringaEDrawStyle_RemoteNotificationStatusChanged = AddressOf Mid_StringaEDrawStyle_RemoteNotificationStatusChanged
                .Stringa_RemoteNotificationStatusChanged = AddressOf Mid_Stringa_RemoteNotificationStatusChanged
                .Initialize_TextFileEditControl(MessagingSystemForWinforms)
            End With

            Initialized = True
        Catch ex As Exception
            ' The expanded exception text goes to the error label path. The form stays open with
            ' Initialized False.
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' This property and the ones after it keep no state of their own; every read and write goes
    ''' straight to TextFileEditControl1.
    ''' </summary>
    Public Property ShowLoadPasteButtons As Boolean
        Get
            Return TextFileEditControl1.ShowLoadPasteButtons
        End Get
        Set(ByVal newValue As Boolean)
            TextFileEditControl1.ShowLoadPasteButtons = newValue
        End Set
    End Property

    Public Property MyNumeric_UpDownFontSizeVisible As Boolean
        Get
            Return TextFileEditControl1.MyNumeric_UpDownFontSizeVisible
        End Get
        Set(ByVal newValue As Boolean)
            TextFileEditControl1.MyNumeric_UpDownFontSizeVisible = newValue
        End Set
    End Property

    Public Property ShowSaveCopyButtons As Boolean
        Get
            Return TextFileEditControl1.ShowSaveCopyButtons
        End Get
        Set(ByVal newValue As Boolean)
            TextFileEditControl1.ShowSaveCopyButtons = newValue
        End Set
    End Property

    Public Property ShowClearButton As Boolean
        Get
            Return TextFileEditControl1.ShowClearButton
        End Get
        Set(ByVal newValue As Boolean)
            TextFileEditControl1.ShowClearButton = newValue
        End Set
    End Property


    Public Property ReadOnlyText As Boolean
        Get
            Return TextFileEditControl1.ReadOnlyText
        End Get
        Set(ByVal newValue As Boolean)
            TextFileEditControl1.ReadOnlyText = newValue
        End Set
    End Property

    Public Property WordWrapText As Boolean
        Get
            Return TextFileEditControl1.WordWrapText
        End Get
        Set(ByVal newValue As Boolean)
            TextFileEditControl1.WordWrapText = newValue
        End Set
    End Property


    Public Property ColorePannello() As Color
        Get
            Return TextFileEditControl1.ColorePannello
        End Get
        Set(ByVal newValue As Color)
            TextFileEditControl1.ColorePannello = newValue
        End Set
    End Property

    Private Sub Mid_StringaEDrawStyle_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Suppresses forwarding until Load has finished successfully.
        If Not Initialized Then Exit Sub
        StringaEDrawStyle_RemoteNotificationStatusChanged.Invoke(sender, e)
    End Sub
    Private Sub Mid_Stringa_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not Initialized Then Exit Sub
        Stringa_RemoteNotificationStatusChanged.Invoke(sender, e)
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub PrintDocument1_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Every print job starts again from character 0, including a preview pass, which also
        ' raises BeginPrint.
        m_nFirstCharOnPage = 0
    End Sub

    ''' <summary>
    ''' Offset of the first character not yet printed, carried from one PrintPage call to the next.
    ''' </summary>
    Private m_nFirstCharOnPage As Integer
    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The value returned becomes the start of the next page. For example, if the text is 5000
        ' characters and a call returns 2100, another page is requested from 2100. Once a call
        ' returns 5000, printing stops.
        m_nFirstCharOnPage = TextFileEditControl1.RichTextBoxTesto.FormatRange(False, e, m_nFirstCharOnPage, TextFileEditControl1.RichTextBoxTesto.TextLength)
        ' Another page is requested only while the offset is still below the text length.
        If m_nFirstCharOnPage < TextFileEditControl1.RichTextBoxTesto.TextLength Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    Private Sub PrintDocument1_EndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
        ' Runs once after the last page of a job, whether it is a real print or a preview.
        TextFileEditControl1.RichTextBoxTesto.FormatRangeDone()
    End Sub

    ''' <summary>
    ''' Each of these formatting handlers applies one fixed style, size or font name to the current
    ''' selection of RichTextBoxTesto.
    ''' </summary>
    Private Sub MenuFormatBold_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionBold(True)
    End Sub
    Private Sub MenuFormatItalic_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionItalic(True)
    End Sub
    Private Sub MenuFormatUnderlined_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionUnderlined(True)
    End Sub
    Private Sub MenuFontSize8_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionSize(8)
    End Sub
    Private Sub MenuFontSize10_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionSize(10)
    End Sub
    Private Sub MenuFontSize12_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionSize(12)
    End Sub
    Private Sub MenuFontSize18_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionSize(18)
    End Sub
    Private Sub MenuFontSize24_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionSize(24)
    End Sub
    Private Sub MenuFontArial_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionFont("Arial")
    End Sub
    Private Sub MenuFontCourier_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionFont("Courier New")
    End Sub
    Private Sub MenuFontTimes_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TextFileEditControl1.RichTextBoxTesto.SetSelectionFont("Times New Roman")
    End Sub


    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        ' Ignores the click if Load has not yet created the messaging system.
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        ' The action runs through the wrapper, which is also given the Initialized flag. The same
        ' pattern is used for page setup and preview.
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf PrintToolStripMenuItem_Click_IC, Initialized)
    End Sub
    Private Sub PrintToolStripMenuItem_Click_IC()
        ' Raises BeginPrint, then PrintPage for each page, then EndPrint.
        PrintDocument1.Print()
    End Sub

    Private Sub PageSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PageSetupToolStripMenuItem.Click
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf PageSetupToolStripMenuItem_Click_IC, Initialized)
    End Sub
    Private Sub PageSetupToolStripMenuItem_Click_IC()
        ' The dialog result is not used.
        PageSetupDialog1.ShowDialog()
    End Sub


    Private Sub PrintPreviewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        If MessagingSystemForWinforms Is Nothing Then Exit Sub
        MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf PrintPreviewToolStripMenuItem_Click_IC, Initialized)
    End Sub
    Public Sub PrintPreviewToolStripMenuItem_Click_IC()
        ' The preview itself renders through PrintDocument1. A real print follows only when the
        ' dialog returns OK.
        If PrintPreviewDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then PrintDocument1.Print()
    End Sub

End Class

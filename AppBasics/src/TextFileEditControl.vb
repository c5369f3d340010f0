''' <summary>
''' A WinForms user control for editing the text held in StringaEDrawStyle through a RichTextBox.
''' Initialize_TextFileEditControl copies the model into the controls and then sets Initialized.
''' From then on, text edits and font-size changes are written back into StringaEDrawStyle and
''' announced through the two public EventHandler fields. Each button click passes through
''' MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler, together with
''' Initialized, to a matching _IC method that clears, copies, pastes, loads, saves or toggles
''' colours. The _IC methods and the change handlers share the RichTextBox and StringaEDrawStyle,
''' and the change handlers keep the model in step after each edit.
''' </summary>
Public Class TextFileEditControl

    ''' <summary>
    ''' The edited model: Stringa holds the text and DrawStyle.Font the display font. It must be
    ''' assigned before Initialize_TextFileEditControl, because ReLoadClassToInterface reads it
    ''' without a check.
    ''' </summary>
    Public StringaEDrawStyle As StringaEDrawStyle
    ''' <summary>
    ''' Invoked with the model as sender after a font-size change. The call has no Nothing check, so
    ''' it needs a handler once the control is initialized.
    ''' </summary>
    Public StringaEDrawStyle_RemoteNotificationStatusChanged As System.EventHandler
    ''' <summary>
    ''' Invoked after each text edit once initialized, again without a Nothing check.
    ''' </summary>
    Public Stringa_RemoteNotificationStatusChanged As System.EventHandler

    ''' <summary>
    ''' Initialized is set last so that the TextChanged and value-changed events raised while
    ''' ReLoadClassToInterface fills the controls exit early and do not write back or notify.
    ''' </summary>
    Sub Initialize_TextFileEditControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        ReLoadClassToInterface()
        Initialized = True
    End Sub

    Public Property TypeOfFile As PublicEnumerations.TypeOfFile

    Public Property ShowLoadPasteButtons As Boolean
        Get
            ' The getter returns True only when both buttons are visible; the setter shows or
            ' hides them together.
            If Not ButtonLoadTesto.Visible OrElse Not ButtonPasteFromClipboard.Visible Then Return False
            Return True
        End Get
        Set(ByVal value As Boolean)
            ButtonLoadTesto.Visible = value
            ButtonPasteFromClipboard.Visible = value
        End Set
    End Property

    Public Property ShowSaveCopyButtons As Boolean
        Get
            If Not ButtonSaveTesto.Visible OrElse Not ButtonCopyToClipboard.Visible Then Return False
            Return True
        End Get
        Set(ByVal value As Boolean)
            ButtonSaveTesto.Visible = value
            ButtonCopyToClipboard.Visible = value
        End Set
    End Property

    Public Property MyNumeric_UpDownFontSizeVisible As Boolean
        Get
            Return MyNumeric_UpDown1.Visible
        End Get
        Set(ByVal value As Boolean)
            MyNumeric_UpDown1.Visible = value
        End Set
    End Property


    Public Property ShowClearButton As Boolean
        Get
            Return ButtonClearSQLWindow.Visible
        End Get
        Set(ByVal value As Boolean)
            ButtonClearSQLWindow.Visible = value
        End Set
    End Property

    Public Property ReadOnlyText As Boolean
        Get
            Return RichTextBoxTesto.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            RichTextBoxTesto.ReadOnly = value
        End Set
    End Property

    Public Property WordWrapText As Boolean
        Get
            Return RichTextBoxTesto.WordWrap
        End Get
        Set(ByVal value As Boolean)
            RichTextBoxTesto.WordWrap = value
        End Set
    End Property

    Public Property ColorePannello As Color
        Get
            Return RichTextBoxTesto.BackColor
        End Get
        Set(ByVal value As Color)
            RichTextBoxTesto.BackColor = value
        End Set
    End Property

    Public Property ColoreTesto As Color
        Get
            Return RichTextBoxTesto.ForeColor
        End Get
        Set(ByVal value As Color)
            RichTextBoxTesto.ForeColor = value
        End Set
    End Property

    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    ''' <summary>
    ''' False until Initialize_TextFileEditControl runs; the change handlers check it, and every
    ''' click handler passes it to the message wrapper.
    ''' </summary>
    Private Initialized As Boolean


    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    ''' <summary>
    ''' Setting CheckBoxWrap raises CheckedChanged, which writes the same wrap value back to the
    ''' box, so the two stay matched.
    ''' </summary>
    Public Sub ReLoadClassToInterface()
        CheckBoxWrap.Checked = RichTextBoxTesto.WordWrap

        With StringaEDrawStyle
            RichTextBoxTesto.Text = .Stringa
            MyNumeric_UpDown1.Value = .DrawStyle.Font.Size
        End With

    End Sub

    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Forwards to InteractiveInterfaceInfo only when one is attached; otherwise the call does
        ' nothing.
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        If InteractiveInterfaceInfo IsNot Nothing Then InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
    End Sub

    Public Sub StoreSettingsOfControlsRefreshWanted()
        With StringaEDrawStyle

        End With
        Display_InternalProcessing_NoEventRaising()
    End Sub

    Private Sub InteractiveControls1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyNumeric_UpDown1.ValoreChanged_TextChanged
        If Not Initialized Then Exit Sub
        With StringaEDrawStyle

            ' The font is rebuilt only while the up-down is visible. It keeps the family and style
            ' and is measured in pixels, so a value of 12 gives a 12-pixel font of the same
            ' family.
            If MyNumeric_UpDownFontSizeVisible Then
                .DrawStyle.Font = New Font(.DrawStyle.Font.FontFamily.Name, Convert.ToSingle(MyNumeric_UpDown1.Value), .DrawStyle.Font.Style, GraphicsUnit.Pixel)
                RichTextBoxTesto.Font = .DrawStyle.Font
                StringaEDrawStyle_RemoteNotificationStatusChanged.Invoke(Me.StringaEDrawStyle, EventArgs.Empty) 'probabilmente super inutile

            End If
        End With

    End Sub

    Private Sub InteractiveControls2(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBoxTesto.TextChanged
        If Not Initialized Then Exit Sub
        With StringaEDrawStyle
            ' RichTextBox breaks lines with LF only (with CR LF under Mono), so "a" LF "b" and
            ' "a" CR LF "b" are both stored as "a" CR LF "b".
            .Stringa = RichTextBoxTesto.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbNewLine)
            ' The notification fires after Stringa is updated, so listeners read the new text.
            Stringa_RemoteNotificationStatusChanged.Invoke(Me.StringaEDrawStyle, EventArgs.Empty)
        End With

    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh()
        With StringaEDrawStyle

        End With
    End Sub


    Public Sub Display_InternalProcessing_NoEventRaising()

        With StringaEDrawStyle

        End With

    End Sub

    Public Sub ReloadText()
        ' After initialization this raises TextChanged, which normalizes the line breaks, writes
        ' the text back to Stringa and notifies.
        RichTextBoxTesto.Text = StringaEDrawStyle.Stringa
    End Sub


    Private Sub ButtonClearSQLWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearSQLWindow.Click
        ' Before Initialize_TextFileEditControl the messaging system is Nothing, so the click does
        ' nothing.
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonClearSQLWindow_Click_IC, Initialized)
    End Sub

    Public Sub ButtonClearSQLWindow_Click_IC()
        ' Text that is empty or only whitespace skips the prompt. Only OK clears the box, and the
        ' Clear raises TextChanged, which empties Stringa.
        If RichTextBoxTesto.Text.Trim = String.Empty Then Exit Sub
        If MsgBox("Text be cleared. Confirm?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        RichTextBoxTesto.Clear()

    End Sub

    Private Sub ButtonCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopyToClipboard.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCopyToClipboard_Click_IC, Initialized)
    End Sub

    Public Sub ButtonCopyToClipboard_Click_IC()
        ' The emptiness test uses the box, but the copy comes from Stringa, which holds CR LF line
        ' breaks after normalization.
        If RichTextBoxTesto.Text.Trim = String.Empty Then Exit Sub
        Clipboard.SetDataObject(StringaEDrawStyle.Stringa)
        MessagingSystemForWinforms.StatusLineSend("Text saved to clipboard")
    End Sub


    Private Sub ButtonPasteFromClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPasteFromClipboard.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonPasteFromClipboard_Click_IC, Initialized)
    End Sub

    Public Sub ButtonPasteFromClipboard_Click_IC()
        ' The clipboard text is appended at the end of the box, not at the caret; TextChanged then
        ' updates the model.
        RichTextBoxTesto.Text &= GetClipboardText()
    End Sub

    Private Sub ButtonLoadTesto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoadTesto.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonLoadTesto_Click_IC, Initialized)
    End Sub

    Public Sub ButtonLoadTesto_Click_IC()
        Dim InformationAboutFile As New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = TypeOfFile
            .NameOfAssociatedFile_InformationAboutFile = Nothing
        End With

        Dim LettoreDaFile As LettoreDaFile = CentralizzatoreIO.CaricamentoTesto(MessagingSystemForWinforms, InformationAboutFile)
        ' When CaricamentoTesto returns Nothing, the current text is left as it is.
        If LettoreDaFile Is Nothing Then Exit Sub

        RichTextBoxTesto.Text = LettoreDaFile.StringaLetta
    End Sub


    Private Sub ButtonSaveTesto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveTesto.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonSaveTesto_Click_IC, Initialized)
    End Sub

    Public Sub ButtonSaveTesto_Click_IC()
        Dim InformationAboutFile As New InformationAboutFile
        With InformationAboutFile
            .TypeOfFile = TypeOfFile
        End With

        ' The model's Stringa is saved, not the box text; both match once TextChanged has run.
        CentralizzatoreIO.SalvataggioTesto(MessagingSystemForWinforms, StringaEDrawStyle.Stringa, False, InformationAboutFile, True, True)
    End Sub


    Private Sub ButtonQuickStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQuickStyle.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonQuickStyle_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Chooses the scheme for the next click. It starts False, so the first click gives white text
    ''' on black.
    ''' </summary>
    Private Alterna As Boolean

    Public Sub ButtonQuickStyle_Click_IC()
        If Alterna Then
            RichTextBoxTesto.BackColor = Color.White
            RichTextBoxTesto.ForeColor = Color.Black
        Else
            RichTextBoxTesto.BackColor = Color.Black
            RichTextBoxTesto.ForeColor = Color.White
        End If
        Alterna = Not Alterna
        ' Lets pending window messages, including the repaint with the new colours, run before
        ' returning.
        System.Windows.Forms.Application.DoEvents()

    End Sub


    Private Sub CheckBoxWrap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxWrap.CheckedChanged
        ' The checkbox drives WordWrap directly. Setting WordWrapText changes the box but does not
        ' update the checkbox.
        RichTextBoxTesto.WordWrap = CheckBoxWrap.Checked
    End Sub

End Class

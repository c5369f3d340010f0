''' <summary>
''' A user control that edits the font of a shared DrawStyle: a numeric box sets the size, one
''' button opens DrawStyle's own font editor, and another shows a print preview listing every
''' installed font family. Its load, store and display routines are wired into an
''' InteractiveInterfaceInfo during Initialize_FontChooser, so DrawStyle and its notification
''' handler must be assigned first. The preview walks FontFamily.Families across pages and keeps
''' PageNumber and FontIndex as fields, so each PrintPage event resumes where the previous page
''' stopped.
''' </summary>
Public Class FontChooserControl

    Public DrawStyle As DrawStyle
    Public DrawStyle_RemoteNotificationStatusChanged As HandlerRealTimeInteraction
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Private Initialized As Boolean

    Public Sub Initialize_FontChooser(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, DrawStyle, DrawStyle_RemoteNotificationStatusChanged, _
                                                                  AddressOf LoadClassToInterface, _
                                                                  AddressOf StoreSettingsOfControlsRefreshWanted, _
                                                                  AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                                                  AddressOf Display_InternalProcessing_NoEventRaising, _
                                                                  Me.MessagingSystemForWinforms)
        Me.InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()
        Initialized = True
    End Sub

    ''' <summary>
    ''' Only the size goes into the numeric box; the full font is shown as text by
    ''' Display_InternalProcessing_NoEventRaising.
    ''' </summary>
    Private Sub LoadClassToInterface()
        With DrawStyle
            MyNumeric_UpDownFontSize.Value = .Font.Size
        End With
    End Sub

    ''' <summary>
    ''' Fires as the size text changes; the null check skips changes raised before
    ''' InteractiveInterfaceInfo exists.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyNumeric_UpDownFontSize.ValoreChanged_TextChanged
        If Me.InteractiveInterfaceInfo IsNot Nothing Then
            Me.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If
    End Sub

    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.InteractiveInterfaceInfo IsNot Nothing Then
            If Me.InteractiveInterfaceInfo IsNot Nothing Then
                Me.InteractiveInterfaceInfo.StoreOnlyControlsDoNotWantRefresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Font's properties are read-only, so a new Font is built from the old family, style and
    ''' unit with the box's size; for example, 10 pt bold with the box at 14 becomes 14 pt bold.
    ''' </summary>
    Public Sub StoreSettingsOfControlsRefreshWanted()
        With DrawStyle
            .Font = New Font(.Font.FontFamily, MyNumeric_UpDownFontSize.Value, .Font.Style, .Font.Unit)
        End With
    End Sub

    Public Sub StoreSettingsOfControlsDoNotWantRefresh()

        With DrawStyle
        End With

    End Sub
    Private Sub Display_InternalProcessing_NoEventRaising()
        With DrawStyle
            TextBoxDimensionFont.Text = FontDescription(.Font)
        End With
    End Sub

    ''' <summary>
    ''' Runs the handler inside the messaging system's message and exception wrapper, which also
    ''' receives Initialized; nothing runs until initialization has supplied the messaging system.
    ''' </summary>
    Private Sub ButtonFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonFont_Click_IC, Initialized)
        End If
    End Sub
    Public Sub ButtonFont_Click_IC()
        ' EditFont reports live changes through the _MID handler; only when it returns True is the
        ' result stored and a reload and refresh requested.
        If DrawStyle.EditFont(Me.FindForm, AddressOf DrawStyle_RemoteNotificationStatusChanged_MID) Then
            Me.InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        End If
    End Sub
    Public Sub DrawStyle_RemoteNotificationStatusChanged_MID(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As RemoteRealTimeEffectType)
        Me.InteractiveInterfaceInfo.ChainReact(RemoteRealTimeEffectType)
    End Sub

    ''' <summary>
    ''' These persist between PrintPage events: PageNumber counts pages printed, and FontIndex is
    ''' the next family to print.
    ''' </summary>
    Private WithEvents PrintDocument1 As New System.Drawing.Printing.PrintDocument
    Private PageNumber As Integer
    Private FontIndex As Integer

    Private Sub ButtonBrowseFonts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowseFonts.Click
        If Me.MessagingSystemForWinforms IsNot Nothing Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonBrowseFonts_Click_IC, Initialized)
        End If
    End Sub

    Public Sub ButtonBrowseFonts_Click_IC()
        ' The dialog renders the preview by printing PrintDocument1, which raises BeginPrint and
        ' PrintPage; the counters are reset again after it closes so the next preview starts at
        ' the first family.
        Dim PrintPreviewDialog1 As New PrintPreviewDialog
        With PrintPreviewDialog1
            .Document = PrintDocument1
            .ShowDialog()
        End With
        PrintPreviewDialog1.Dispose()

        PageNumber = 0
        FontIndex = 0

    End Sub

    ''' <summary>
    ''' Each print job starts from the first family, including any job started again from the
    ''' preview window.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        PageNumber = 0
        FontIndex = 0
    End Sub

    Private Sub PrintDocument1_PrintPage1(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try

            ' A failure on a page is stored as error text in the messaging loop instead of
            ' propagating, and Finally closes the loop either way.
            MessagingSystemForWinforms.StartMessagingLoop()
            PrintFontPages(e)

        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Prints one page: each family gets a 12-pixel sample in its first listed style, and y grows
    ''' by the font height. When y passes the bottom margin the page ends with HasMorePages True and
    ''' FontIndex already past the last printed family, so the next page continues with the
    ''' following one.
    ''' </summary>
    Private Sub PrintFontPages(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim y As Integer = e.MarginBounds.Top
        PageNumber += 1

        While FontIndex < FontFamily.Families.Length
            Dim fontFamily As FontFamily =
                FontFamily.Families(FontIndex)

            Try

                Dim stylesForFontFamily As New StylesForFontFamily(fontFamily)
                ' Families whose style list is empty are skipped without printing a line.
                If stylesForFontFamily.Styles.Count > 0 Then
                    Dim style As FontStyle = CType(stylesForFontFamily.Styles(
                     0), FontStyle)

                    Dim font As New Font(fontFamily, 12, style,
                     GraphicsUnit.Pixel)

                    ' The printed number is the one-based position in FontFamily.Families, so
                    ' index 0 prints as 1.
                    e.Graphics.DrawString(FontIndex + 1 & " " & fontFamily.Name, font, Brushes.Black, e.MarginBounds.Left + 50, y)

                    If Not font Is Nothing Then
                        y += font.Height
                        font.Dispose()
                    End If

                    ' The check comes after drawing, so the line that crosses the bottom margin
                    ' still appears on this page.
                    If y > e.MarginBounds.Bottom Then
                        y = e.MarginBounds.Top
                        e.HasMorePages = True
                        FontIndex += 1
                        Return
                    End If
                    FontIndex += 1
                Else
                    FontIndex += 1
                End If
            Catch ex As Exception
                ' A family that fails is reported in place using the control's own font, and
                ' printing moves on to the next family.
                e.Graphics.DrawString(fontFamily.Name & ": " & ExpandException(ex), Me.Font, Brushes.Black, 150, y)
                FontIndex += 1
            End Try


        End While

        ' Reached only after every family has been handled, which ends the document.
        e.HasMorePages = False
    End Sub

End Class

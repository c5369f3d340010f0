' Collects information and error text across nested messaging loops. StartMessagingLoop registers
' the instance in StackLoops under the current depth. At depth zero it clears the buffers and the
' abort flag; deeper starts take their buffers from the instance one level down.
' CloseMessagingLoop removes the top level and resets the suppression flags once no level is left.
' The ExecuteWrapping overloads route delegates into one wrapper that blocks re-entry per
' delegate, opens a loop, runs the delegate, records any exception as error text and always closes
' the loop. The base class's status, cursor and progress members do nothing;
' MessagingSystemForWinforms overrides them to drive a status strip, a progress bar, the wait
' cursor, a RichTextBox log and pop-up log windows.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices

Public Class MessagingSystem

    ''' <summary>
    ''' Maps a 0-based depth to the instance that opened it, while LevelLoops counts the open
    ''' levels, so the top level is key LevelLoops - 1. After two starts the keys are 0 and 1 and
    ''' LevelLoops is 2.
    ''' </summary>
    Public StackLoops As New Dictionary(Of Integer, MessagingSystem)
    Public LevelLoops As Integer
    Public UserAbortRequested As Boolean
    Public AvoidCollectingStatusInfo As Boolean
    Public AvoidCollectingErrorInfo As Boolean

    ''' <summary>
    ''' The base StartMessagingLoop replaces this builder with a new one at depth zero, so a
    ''' reference kept from before no longer receives text.
    ''' </summary>
    Public MultiLineTextForInfo As New StringBuilder ' Note: MultiLineText and Memo1A.Text are different ... they are equal only after an actual paint and if memo is on absolute top-left
    Public MultiLineTextForErrors As New StringBuilder

    ''' <summary>
    ''' Keys are the delegates currently running inside the wrapper. It is created lazily on first
    ''' use. Delegate equality compares target and method, so a second delegate instance for the
    ''' same handler counts as already running.
    ''' </summary>
    Private Semaphors As Dictionary(Of Object, Boolean)

    ''' <summary>
    ''' The flag is set before the loop opens and is cleared only when the stack empties, so it also
    ''' silences every loop nested inside this one.
    ''' </summary>
    Public Sub StartMessagingLoop_NoStatusInfo()
        AvoidCollectingStatusInfo = True
        StartMessagingLoop()
    End Sub
    Public Overridable Sub StartMessagingLoop()
        ' Only the outermost start clears the buffers and UserAbortRequested, so an abort request
        ' stays in force for all nested levels.
        If LevelLoops = 0 Then
            ClearAll()
            MultiLineTextForInfo = New StringBuilder
            MultiLineTextForErrors = New StringBuilder
        Else
            ' A nested level writes into the builders of the instance registered one level down,
            ' so all levels add to one shared text.
            With StackLoops(LevelLoops - 1)
                MultiLineTextForInfo = .MultiLineTextForInfo
                MultiLineTextForErrors = .MultiLineTextForErrors
            End With
        End If
        ' ------------------- Message System ------------------
        If StackLoops.ContainsKey(LevelLoops) Then
            ' This situation can happen: Messages.StartMessagingLoop_NoStatusInfo(); then some processing with "Save" that contains a "StartMessagingLoop"
        Else
            ' The instance is registered first and the depth is raised afterwards: from LevelLoops
            ' 0, key 0 is added and LevelLoops becomes 1. When the key already exists, nothing is
            ' added and the depth does not grow.
            StackLoops.Add(LevelLoops, Me)
            LevelLoops = LevelLoops + 1
        End If
    End Sub

    Public Overridable Sub ClearAll()
        UserAbortRequested = False
        ' Setting Length to 0 empties each builder in place and keeps the same objects.
        MultiLineTextForInfo.Length = 0
        MultiLineTextForErrors.Length = 0
    End Sub

    Public Sub StartMessagingLoop_NoErrorInfo()
        AvoidCollectingErrorInfo = True
        StartMessagingLoop()
    End Sub
    ''' <summary>
    ''' Sets the abort flag on every registered instance and then always throws, even when no loop
    ''' is open, so the caller's work unwinds at once. Later abort checks keep throwing until an
    ''' outermost start clears the flag.
    ''' </summary>
    Public Overridable Sub RequestMessagingLoopAbort()
        If StackLoops.Count > 0 Then
            For Each Messaggis As MessagingSystem In StackLoops.Values
                With Messaggis
                    .UserAbortRequested = True
                End With
            Next
        End If
        Throw New Exception("Process aborted by user.")
    End Sub

    ''' <summary>
    ''' Removes the top level only when it is registered. From LevelLoops 2, key 1 is removed and
    ''' LevelLoops becomes 1; because one level remains, the suppression flags are kept.
    ''' </summary>
    Public Overridable Sub CloseMessagingLoop()
        ' ------------------- Message System ------------------
        If Not StackLoops.ContainsKey(LevelLoops - 1) Then
            ' This situation can happen: Messages.StartMessagingLoop_NoStatusInfo(); then some processing with "Save" that contains a "StartMessagingLoop"
        Else
            LevelLoops = LevelLoops - 1
            StackLoops.Remove(LevelLoops)
        End If
        ' The suppression flags are reset only here, so a _NoStatusInfo or _NoErrorInfo request
        ' made at any depth lasts until the outermost loop closes.
        If StackLoops.Count = 0 Then
            AvoidCollectingStatusInfo = False
            AvoidCollectingErrorInfo = False
        End If
    End Sub

    Public Sub Say(ByVal Msg As String)
        StoreMultiLineInfoText(Msg)
    End Sub

    Public Overridable Sub StoreMultilineErrorText(ByVal Text As String)
        If Not AvoidCollectingErrorInfo Then
            ' Each entry is prefixed with CRLF, so "a" and then "b" give vbCrLf & "a" & vbCrLf &
            ' "b", and the buffer starts with a line break.
            MultiLineTextForErrors.Append(vbCrLf & Text)
        End If
    End Sub
    ''' <summary>
    ''' The file is appended to whether or not error collection is suppressed, and WriteAllText
    ''' creates the file if it is missing. On the first write failure the exception message is
    ''' stored as error text and the caller's Enabled variable is set False through ByRef, so later
    ''' calls that pass the same variable skip the file.
    ''' </summary>
    Public Sub StoreMultilineErrorText_AppendingToFile(ByVal Text As String, ByVal Filename As String, ByRef Enabled As Boolean)
        StoreMultilineErrorText(Text)
        Try
            If Enabled Then
                My.Computer.FileSystem.WriteAllText(Filename, vbCrLf & Text, True)
            End If
        Catch ex As Exception
            StoreMultilineErrorText(ex.Message)
            Enabled = False
        End Try
    End Sub
   
    Public Overridable Sub StoreMultiLineInfoText(ByVal Text As String)
        If Not AvoidCollectingStatusInfo Then
            MultiLineTextForInfo.Append(vbCrLf & Text)
        End If
    End Sub
    ''' <summary>
    ''' Works like the error variant, but the text goes to the info buffer while a file write
    ''' failure is recorded in the error buffer.
    ''' </summary>
    Public Sub StoreMultiLineInfoText_AppendingToFile(ByVal Text As String, ByVal Filename As String, ByRef Enabled As Boolean)
        StoreMultiLineInfoText(Text)
        Try
            If Enabled Then
                My.Computer.FileSystem.WriteAllText(Filename, vbCrLf & Text, True)
            End If
        Catch ex As Exception
            StoreMultilineErrorText(ex.Message)
            Enabled = False
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing here; MessagingSystemForWinforms overrides it to show the text in the status
    ''' label.
    ''' </summary>
    Public Overridable Sub StatusLineSend(ByVal TextMsg As String)
        ' Here we are inside a class without winforms dependencies
    End Sub
    Public Sub WaitCursorCheckForcedTerminationDoEventsShow(ByVal ProcessMessage As String)
        ' The status text is sent before the abort check, so it is shown even when that check then
        ' throws.
        StatusLineSend(ProcessMessage)
        WaitCursorCheckForcedTerminationDoEventsShow()
    End Sub
    Public Overridable Sub WaitCursorCheckForcedTerminationDoEventsShow()
        ' Here we are inside a class without winforms dependencies
        If StackLoops.Count > 0 AndAlso UserAbortRequested Then
            Throw New Exception("Process aborted by user.")
        End If
    End Sub
    ''' <summary>
    ''' With an empty body the function returns False.
    ''' </summary>
    Public Overridable Function WaitCursorClose() As Boolean
        ' Here we are inside a class without winforms dependencies
    End Function
    Public Overridable Function WaitCursorClose(ByVal ClearStatuAlso As Boolean) As Boolean
        ' Here we are inside a class without winforms dependencies
    End Function
    Public Overridable Sub ErrorLineSend_ExitLoopWithException(ByVal TextMsg As String)
        ' Here we are inside a class without winforms dependencies
    End Sub
    Public Overridable Sub ClearStatusMessage()
        ' Here we are inside a class without winforms dependencies
    End Sub
    Public Overridable Sub ClearErrorMessage()
        ' Here we are inside a class without winforms dependencies
    End Sub
    Public Overridable Sub ProgressIndicatorInitialize(ByVal min As Integer, ByVal max As Integer)
        ' Here we are inside a class without winforms dependencies
    End Sub
    Public Overridable Sub ProgressIndicatorAdvance()
        ' Here we are inside a class without winforms dependencies
    End Sub
    Public Overridable Sub ProgressIndicatorClose()
        ' Here we are inside a class without winforms dependencies
    End Sub
    Public Overridable Sub ShowStoredMessages()
        ' Here we are inside a class without winforms dependencies
    End Sub

#Region "Tentato risultato finale delegati"
#Region "Handler trasformato a mondo"

    ''' <summary>
    ''' The overloads without GreenSemaphore pass True. Every overload passes NoErrorInfo False
    ''' except the mouse and key overloads, which take it from the caller.
    ''' </summary>
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.GenericSub)
        WrappingWithMessageAndExceptionHandler(Processor, Nothing, Nothing, False, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.GenericSub, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, Nothing, Nothing, False, GreenSemaphore)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As EventHandler, ByVal sender As Object, ByVal e As EventArgs)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As EventHandler, ByVal sender As Object, ByVal e As EventArgs, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, GreenSemaphore)
    End Sub

    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerScroll, ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerScroll, ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, GreenSemaphore)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerDrag, ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerDrag, ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, GreenSemaphore)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerMouse, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal NoErrorInfo As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, NoErrorInfo, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerMouse, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal NoErrorInfo As Boolean, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, NoErrorInfo, GreenSemaphore)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerKey, ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal NoErrorInfo As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, NoErrorInfo, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerKey, ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal NoErrorInfo As Boolean, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, NoErrorInfo, GreenSemaphore)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.TreeViewSub, ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.TreeViewSub, ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, GreenSemaphore)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerCancel, ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, True)
    End Sub
    Public Sub ExecuteWrappingWithMessageAndExceptionHandler(ByVal Processor As Delegates_AppBasics.HandlerCancel, ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs, ByVal GreenSemaphore As Boolean)
        WrappingWithMessageAndExceptionHandler(Processor, sender, e, False, GreenSemaphore)
    End Sub
    ''' <summary>
    ''' When GreenSemaphore is False it returns at once without opening a loop. When the same
    ''' delegate is already running, the nested call is dropped. Exceptions raised by the processor
    ''' are caught and stored as error text and are not rethrown, so callers never see them.
    ''' </summary>
    Private Sub WrappingWithMessageAndExceptionHandler(ByVal OProcessor As Object, ByVal Osender As Object, ByVal Oe As Object, ByVal NoErrorInfo As Boolean, ByVal GreenSemaphore As Boolean)
        If Not GreenSemaphore Then Exit Sub
        ' ------------------------------------
        If Semaphors Is Nothing Then
            Semaphors = New Dictionary(Of Object, Boolean)
        Else
            If Semaphors.ContainsKey(OProcessor) Then
                Exit Sub
            End If
        End If
        ' Standard processor
        Try
            ' The entry is added inside Try, so the Finally block removes it even when the loop
            ' start or the handler fails.
            Semaphors.Add(OProcessor, False)
            If NoErrorInfo Then
                ' The error-suppression flag set here stays until the stack empties, so errors
                ' caught below are not collected either.
                StartMessagingLoop_NoErrorInfo()
            Else
                StartMessagingLoop()
            End If
            ' Dispatch goes by the delegate's runtime type. Oe is cast to the matching EventArgs
            ' type, and a wrong type raises InvalidCastException, which the Catch records. An
            ' unrecognised delegate type shows a message box instead of raising.
            If TypeOf OProcessor Is Delegates_AppBasics.GenericSub Then
                CType(OProcessor, Delegates_AppBasics.GenericSub).Invoke()
            ElseIf TypeOf OProcessor Is EventHandler Then
                CType(OProcessor, EventHandler).Invoke(Osender, CType(Oe, EventArgs))
            ElseIf TypeOf OProcessor Is Delegates_AppBasics.HandlerScroll Then
                CType(OProcessor, Delegates_AppBasics.HandlerScroll).Invoke(Osender, CType(Oe, System.Windows.Forms.ScrollEventArgs))
            ElseIf TypeOf OProcessor Is Delegates_AppBasics.HandlerDrag Then
                CType(OProcessor, Delegates_AppBasics.HandlerDrag).Invoke(Osender, CType(Oe, System.Windows.Forms.DragEventArgs))
            ElseIf TypeOf OProcessor Is Delegates_AppBasics.HandlerMouse Then
                CType(OProcessor, Delegates_AppBasics.HandlerMouse).Invoke(Osender, CType(Oe, System.Windows.Forms.MouseEventArgs))
            ElseIf TypeOf OProcessor Is Delegates_AppBasics.HandlerKey Then
                CType(OProcessor, Delegates_AppBasics.HandlerKey).Invoke(Osender, CType(Oe, System.Windows.Forms.KeyEventArgs))
            ElseIf TypeOf OProcessor Is Delegates_AppBasics.TreeViewSub Then
                CType(OProcessor, Delegates_AppBasics.TreeViewSub).Invoke(Osender, CType(Oe, System.Windows.Forms.TreeViewEventArgs))
            ElseIf TypeOf OProcessor Is Delegates_AppBasics.HandlerCancel Then
                CType(OProcessor, Delegates_AppBasics.HandlerCancel).Invoke(Osender, CType(Oe, System.ComponentModel.CancelEventArgs))
            Else
                MsgBox("Unexpected event")
            End If
            ' Pending window messages are processed while the loop is still open and the delegate
            ' is still marked as running, so a repeated event arriving now is dropped by the
            ' semaphore check.
            Application.DoEvents()
        Catch ex As Exception
            ' The text built by Procedures_Application.ExpandException goes to the error buffer,
            ' which the Winforms subclass also writes to its log box.
            StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            ' The loop closes before the semaphore is released. In the Winforms subclass, closing
            ' the outermost loop shows the collected messages.
            CloseMessagingLoop()
            Semaphors.Remove(OProcessor)
        End Try
    End Sub
#End Region
#End Region
End Class

''' <summary>
''' Windows Forms version of the messaging system that reports to the status strip, progress bar,
''' wait cursor and RichTextBox supplied to its constructor, and shows the collected text in
''' StoredLogTextForm windows when the outermost loop closes.
''' </summary>
Public Class MessagingSystemForWinforms
    Inherits MessagingSystem

    ''' <summary>
    ''' Used as the owner of the log windows and for ClearAll's disposed check; its Name appears in
    ''' abort messages.
    ''' </summary>
    Public WithEvents OwnerForm As Form

    ''' <summary>
    ''' The log windows are created on first display, kept for reuse and recreated after they are
    ''' disposed.
    ''' </summary>
    Private StoredLogTextForInfo As AppBasics.StoredLogTextForm
    Private StoredLogTextFormForErrors As AppBasics.StoredLogTextForm
    Protected StoredLogTextFormDebugOnly As StoredLogTextForm


    Private RichTextBoxLog As RichTextBox
    Private ToolStripStatusLabel As ToolStripStatusLabel
    Private ToolStripErrorLabel As ToolStripStatusLabel
    Private ToolStripProgressBar As ToolStripProgressBar
    ''' <summary>
    ''' Records that this instance switched to the wait cursor, so WaitCursorClose restores the
    ''' default cursor only in that case.
    ''' </summary>
    Private CursorChangedToWait As Boolean


    ''' <summary>
    ''' ClearAll runs here and reads OwnerForm.IsDisposed, so OwnerForm must not be Nothing.
    ''' ClearAll skips controls that are Nothing, but StatusLineSend, ClearStatusMessage,
    ''' ClearErrorMessage, ErrorLineSend_ExitLoopWithException and the progress methods use their
    ''' controls directly, so those controls must be supplied before any of these is called.
    ''' </summary>
    Public Sub New(ByVal OwnerForm As Form, ByVal ToolStripStatusLabel As ToolStripStatusLabel, ByVal ToolStripErrorLabel As ToolStripStatusLabel, ByVal ToolStripProgressBar As ToolStripProgressBar, ByVal RichTextBoxLog As RichTextBox)
        Me.OwnerForm = OwnerForm
        Me.ToolStripStatusLabel = ToolStripStatusLabel
        Me.ToolStripErrorLabel = ToolStripErrorLabel
        Me.ToolStripProgressBar = ToolStripProgressBar
        Me.RichTextBoxLog = RichTextBoxLog
        ClearAll()
    End Sub
    ''' <summary>
    ''' Unlike the base class, depth zero empties the existing builders in place instead of
    ''' replacing them, so references to the old builders stay valid.
    ''' </summary>
    Public Overrides Sub StartMessagingLoop()
        If LevelLoops = 0 Then
            ClearAll()
        Else
            With StackLoops(LevelLoops - 1)
                MultiLineTextForInfo = .MultiLineTextForInfo
                MultiLineTextForErrors = .MultiLineTextForErrors
            End With
        End If
        ' ------------------- Message System ------------------
        If StackLoops.ContainsKey(LevelLoops) Then
            ' This situation can happen: Messages.StartMessagingLoop_NoStatusInfo(); then some processing with "Save" that contains a "StartMessagingLoop"
        Else
            StackLoops.Add(LevelLoops, Me)
            LevelLoops = LevelLoops + 1
        End If
        ' Each start re-attaches any open log window to OwnerForm.
        If StoredLogTextForInfo IsNot Nothing AndAlso Not StoredLogTextForInfo.IsDisposed Then StoredLogTextForInfo.Owner = OwnerForm
        If StoredLogTextFormForErrors IsNot Nothing AndAlso Not StoredLogTextFormForErrors.IsDisposed Then StoredLogTextFormForErrors.Owner = OwnerForm
    End Sub

    Public Overrides Sub ClearAll()
        MyBase.ClearAll()
        ' The controls are touched only while the owner form is alive, so clearing the buffers
        ' still works after the form has closed.
        If Not OwnerForm.IsDisposed Then
            If ToolStripProgressBar IsNot Nothing Then ToolStripProgressBar.Visible = False
            If ToolStripStatusLabel IsNot Nothing Then ToolStripStatusLabel.Text = String.Empty
            If ToolStripErrorLabel IsNot Nothing Then ToolStripErrorLabel.Text = String.Empty
            If RichTextBoxLog IsNot Nothing Then RichTextBoxLog.Clear()
        End If
    End Sub
    ''' <summary>
    ''' When the abort flag is not set it processes pending messages, which lets an abort request be
    ''' handled, and then shows the wait cursor. CursorChangedToWait is set True on every call, even
    ''' when the cursor was already the wait cursor.
    ''' </summary>
    Public Overrides Sub WaitCursorCheckForcedTerminationDoEventsShow()
        If StackLoops.Count > 0 AndAlso UserAbortRequested Then
            Throw New Exception("Process aborted by user. (Loop aborted originated from " & OwnerForm.Name & ")")
        End If
        Application.DoEvents()
        If Cursor.Current <> Cursors.WaitCursor Then
            Cursor.Current = Cursors.WaitCursor
        End If
        CursorChangedToWait = True
    End Sub
    Public Overrides Sub RequestMessagingLoopAbort()
        If StackLoops.Count > 0 Then
            For Each Messaggis As MessagingSystem In StackLoops.Values
                With Messaggis
                    .UserAbortRequested = True
                    ' Every registered instance must be a MessagingSystemForWinforms, otherwise
                    ' the cast throws InvalidCastException. The abort note is written to this
                    ' instance's info text.
                    With CType(Messaggis, MessagingSystemForWinforms)
                        StoreMultiLineInfoText("Aborted loop starting from " & .OwnerForm.Name)
                    End With
                End With
            Next
        End If
        Throw New Exception("Process aborted by user.")
    End Sub


    ''' <summary>
    ''' When the last level closes, ShowStoredMessages runs while the suppression flags are still
    ''' set, so a suppressed category is neither shown nor emptied. The flags are reset and the wait
    ''' cursor is restored only afterwards.
    ''' </summary>
    Public Overrides Sub CloseMessagingLoop()
        ' ------------------- Message System ------------------
        If Not StackLoops.ContainsKey(LevelLoops - 1) Then
            ' This situation can happen: Messages.StartMessagingLoop_NoStatusInfo(); then some processing with "Save" that contains a "StartMessagingLoop"
        Else
            LevelLoops = LevelLoops - 1
            StackLoops.Remove(LevelLoops)
        End If
        If StackLoops.Count = 0 Then
            ShowStoredMessages()
            AvoidCollectingStatusInfo = False
            AvoidCollectingErrorInfo = False
            WaitCursorClose()
        End If
    End Sub
    Public Overrides Function WaitCursorClose() As Boolean
        ' The result of the overload is discarded, so this always returns False.
        WaitCursorClose(False)
    End Function
    Public Overrides Function WaitCursorClose(ByVal ClearStatusAlso As Boolean) As Boolean
        ' The default cursor is restored only when this instance set the wait cursor, so a cursor
        ' set by other code is left alone.
        If CursorChangedToWait Then
            If Cursor.Current <> Cursors.Default Then Cursor.Current = Cursors.Default
            CursorChangedToWait = False
        End If
        If ClearStatusAlso Then ClearStatusMessage()
        Application.DoEvents()
    End Function
    ''' <summary>
    ''' The text appears in the error label and is then thrown. Inside the wrapper it is also
    ''' recorded as error text by the Catch block.
    ''' </summary>
    Public Overrides Sub ErrorLineSend_ExitLoopWithException(ByVal TextMsg As String)
        ToolStripErrorLabel.Text = TextMsg
        Application.DoEvents()
        Throw New Exception(TextMsg)
    End Sub
    Public Overrides Sub StatusLineSend(ByVal TextMsg As String)
        ToolStripStatusLabel.Text = TextMsg
        Application.DoEvents()
    End Sub
    Public Overrides Sub ClearStatusMessage()
        ToolStripStatusLabel.Text = String.Empty
    End Sub
    Public Overrides Sub ClearErrorMessage()
        ToolStripErrorLabel.Text = String.Empty
    End Sub
    ''' <summary>
    ''' Text is appended to the log box as given, without the leading CRLF that the buffer and the
    ''' info path add.
    ''' </summary>
    Public Overrides Sub StoreMultilineErrorText(ByVal Text As String)
        If Not AvoidCollectingErrorInfo Then
            If RichTextBoxLog IsNot Nothing Then
                RichTextBoxLog.AppendText(Text)
                RichTextBoxLog.ScrollToCaret()
                Application.DoEvents()
            End If
            MultiLineTextForErrors.Append(vbCrLf & Text)
        End If
    End Sub
    Public Overrides Sub StoreMultiLineInfoText(ByVal Text As String)
        If Not AvoidCollectingStatusInfo Then
            MultiLineTextForInfo.Append(vbCrLf & Text)
            If RichTextBoxLog IsNot Nothing Then
                With RichTextBoxLog
                    .AppendText(vbCrLf & Text)
                    .ScrollToCaret()
                End With
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Messages are processed before and after the changes, so the bar is repainted at once. Value
    ''' starts at min.
    ''' </summary>
    Public Overrides Sub ProgressIndicatorInitialize(ByVal min As Integer, ByVal max As Integer)
        Application.DoEvents()
        ToolStripProgressBar.Minimum = min
        ToolStripProgressBar.Maximum = max
        ToolStripProgressBar.Value = min
        ToolStripProgressBar.Visible = True
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' The value cycles: with min 0 and max 3 it reads 1, 2, 3, 1, 2, 3. If min equals max, the
    ''' value after the reset plus 1 exceeds Maximum and the Value setter throws.
    ''' </summary>
    Public Overrides Sub ProgressIndicatorAdvance()
        If ToolStripProgressBar.Value = ToolStripProgressBar.Maximum Then
            ToolStripProgressBar.Value = ToolStripProgressBar.Minimum
        End If
        ToolStripProgressBar.Value += 1
    End Sub
    ''' <summary>
    ''' The cursor is reset whatever CursorChangedToWait says, and that flag is left set.
    ''' </summary>
    Public Overrides Sub ProgressIndicatorClose()
        If ToolStripProgressBar IsNot Nothing Then
            ToolStripProgressBar.Value = ToolStripProgressBar.Minimum
            ToolStripProgressBar.Visible = False
        End If
        If Cursor.Current <> Cursors.Default Then Cursor.Current = Cursors.Default
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Each category that is non-empty and not suppressed is shown in its own window, which is kept
    ''' in the field through ByRef. The window title is set after display, and the buffer is then
    ''' emptied so the next outermost close shows only new text.
    ''' </summary>
    Public Overrides Sub ShowStoredMessages()
        If Not AvoidCollectingStatusInfo AndAlso MultiLineTextForInfo.Length > 0 Then
            DisplayStoredLogText(StoredLogTextForInfo, MultiLineTextForInfo.ToString, OwnerForm, 0.95F)
            If StoredLogTextForInfo IsNot Nothing Then StoredLogTextForInfo.Text = "General information"
            ' --- do not remove ---
            MultiLineTextForInfo.Length = 0
        End If
        If Not AvoidCollectingErrorInfo AndAlso MultiLineTextForErrors.Length > 0 Then
            DisplayStoredLogText(StoredLogTextFormForErrors, MultiLineTextForErrors.ToString, OwnerForm, 0.95F)
            If StoredLogTextFormForErrors IsNot Nothing Then StoredLogTextFormForErrors.Text = "Error information"
            ' --- do not remove ---
            MultiLineTextForErrors.Length = 0
        End If
    End Sub
    ''' <summary>
    ''' ByRef lets the caller's field receive a newly created form. Text that is empty or only
    ''' whitespace is ignored. A new form gets a 12-pixel monospace font and is owned by OwnerForm
    ''' when that form is alive, otherwise it is made TopMost; opacity is applied only below 1. An
    ''' existing form only gets the new text, a reload and activation, and keeps its earlier owner
    ''' and opacity.
    ''' </summary>
    Public Sub DisplayStoredLogText(ByRef StoredLogTextForm As StoredLogTextForm, ByVal Text As String, ByVal OwnerForm As Form, ByVal Opacity As Single)
        If Text.Trim <> String.Empty Then
            If StoredLogTextForm Is Nothing OrElse StoredLogTextForm.IsDisposed Then
                StoredLogTextForm = New StoredLogTextForm
                With StoredLogTextForm
                    .StringaEDrawStyle = New StringaEDrawStyle
                    With .StringaEDrawStyle
                        .Stringa = Text
                        .DrawStyle = New DrawStyle()
                        With .DrawStyle
                            .Font = New Font(FontFamily.GenericMonospace, 12, FontStyle.Regular, GraphicsUnit.Pixel)
                            .RecomputeFormatFlags_CreateBrushesAndPens()
                        End With
                    End With
                    If OwnerForm IsNot Nothing AndAlso Not OwnerForm.IsDisposed Then
                        .Owner = OwnerForm
                    Else
                        .TopMost = True
                    End If
                    If Opacity < 1 Then
                        .Opacity = Opacity
                    End If
                    .Show()
                End With
            Else
                With StoredLogTextForm
                    .StringaEDrawStyle.Stringa = Text
                    .ReloadText()
                    .Activate()
                End With
            End If
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Always works on the StoredLogTextFormDebugOnly field, creating it as a TopMost window with
    ''' no owner and full opacity. Like DisplayStoredLogText, it ignores text that is only
    ''' whitespace.
    ''' </summary>
    Public Sub DisplayDebugText(ByVal StoredLogTextForm As StoredLogTextForm, ByVal Text As String)
        If Text.Trim <> String.Empty Then
            If StoredLogTextFormDebugOnly Is Nothing OrElse StoredLogTextFormDebugOnly.IsDisposed Then
                StoredLogTextFormDebugOnly = New StoredLogTextForm
                With StoredLogTextFormDebugOnly
                    .StringaEDrawStyle = New StringaEDrawStyle
                    With .StringaEDrawStyle
                        .Stringa = Text
                        .DrawStyle = New DrawStyle()
                        With .DrawStyle
                            .Font = New Font(FontFamily.GenericMonospace, 12, FontStyle.Regular, GraphicsUnit.Pixel)
                            .RecomputeFormatFlags_CreateBrushesAndPens()
                        End With
                    End With
                    .TopMost = True
                    .Show()
                End With
            Else
                With StoredLogTextFormDebugOnly
                    .StringaEDrawStyle.Stringa = Text
                    .ReloadText()
                    .Activate()
                End With
            End If
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Later info and error text go to the new box; the buffers and the box previously set are left
    ''' as they are.
    ''' </summary>
    Public Sub SetNewDestinationRichTextBox(ByVal RichTextBoxLog As RichTextBox)
        Me.RichTextBoxLog = RichTextBoxLog
    End Sub
End Class

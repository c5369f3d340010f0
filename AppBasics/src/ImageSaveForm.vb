' Saves the Image held in a public field to disk, in the format chosen by radio buttons. On load
' it wires a messaging object to the status label, error label and progress bar, reports the image
' size, and sets Initialized only if that succeeds. The save button runs the save routine through
' the messaging wrapper and passes it Initialized. The routine asks for a file name, writes the
' image to a temporary name, moves it over the target and closes the form.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Drawing.Imaging

Public Class ImageSaveForm
    ''' <summary>
    ''' Must be assigned before the form loads, since Load reads its Width and Height and the save
    ''' routine writes it.
    ''' </summary>
    Public Image As Image

    'Fields to hold the MessagingSystemForWinforms object
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Becomes True only when Load finishes without an exception, and each save click passes it to
    ''' the wrapper.
    ''' </summary>
    Private Initialized As Boolean

    Private Sub ImageSaveForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'First initialize the MessaginSystemForWinforms object
        Me.MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, Me.ToolStripStatusLabel_Status, _
                                                                       Me.ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Nothing)

        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()

            ' The format "#,##0.##" adds thousands separators, so a width of 1920 shows as
            ' "1,920".
            Me.MessagingSystemForWinforms.StatusLineSend("Bitmap size:" & Format(Image.Width, "#,##0.##") & " x " & Format(Image.Height, "#,##0.##"))

            Me.Initialized = True

        Catch Exception As Exception
            ' Initialized stays False on this path.
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(Exception))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        ' Skips clicks that arrive before Load has created the messaging object.
        If Not (Me.MessagingSystemForWinforms Is Nothing) Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler( _
                               AddressOf Me.ButtonSave_Click_IC, Me.Initialized)
        End If
    End Sub
    Public Sub ButtonSave_Click_IC()

        ' Opens a dialog 
        Dim fd As New SaveFileDialog
        Dim myImageFormat As ImageFormat
        If Me.RadioButtonBMP.Checked Then
            fd.Filter = "Bitmap files (*.bmp)|*.bmp"
            fd.DefaultExt = ".bmp"
            myImageFormat = ImageFormat.Bmp
        ElseIf Me.RadioButtonJPG.Checked Then
            fd.Filter = "Jpeg files (*.jpg)|*.jpg"
            fd.DefaultExt = ".jpg"
            myImageFormat = ImageFormat.Jpeg
        ElseIf Me.RadioButtonTIF.Checked Then
            fd.Filter = "Tiff files (*.tif)|*.tif"
            fd.DefaultExt = ".tif"
            myImageFormat = ImageFormat.Tiff
        ElseIf Me.RadioButtonWMF.Checked Then
            fd.Filter = "Windows Meta files (*.wmf)|*.wmf"
            fd.DefaultExt = ".wmf"
            myImageFormat = ImageFormat.Wmf
        ElseIf Me.RadioButtonPNG.Checked Then
            fd.Filter = "Portble Network Graphics files (*.png)|*.png"
            fd.DefaultExt = ".png"
            myImageFormat = ImageFormat.Png
        ElseIf Me.RadioButtonICO.Checked Then
            fd.Filter = "Windows Icon files (*.ico)|*.ico "
            fd.DefaultExt = ".ico"
            myImageFormat = ImageFormat.Icon
        Else
            ' With no format selected nothing is saved and the form stays open.
            Exit Sub
        End If

        ' Cancelling disposes the dialog and returns without closing the form.
        If fd.ShowDialog() <> DialogResult.OK Then
            fd.Dispose()
            Application.DoEvents()
            Exit Sub
        End If

        Dim FileName As String = fd.FileName
        fd.Dispose()
        Application.DoEvents()

        fd = Nothing

        Dim TempFileName As String
        ' The temporary name appends the time and milliseconds, so "a.png" at 14:05:09.042 becomes
        ' "a.png14050942". The existing file is deleted only after the write succeeds.
        Try
            ' This requires having full access to
            ' the folder where the file exists.
            TempFileName = FileName & Now.ToString("HHmmss") & Now.Millisecond
            If myImageFormat Is ImageFormat.Jpeg Then
                ' JPEG output goes through SaveJPG instead of Image.Save.
                SaveJPG(Me.Image, TempFileName, 100, 32)
            Else
                Me.Image.Save(TempFileName, myImageFormat)
            End If
            File.Delete(FileName)
            File.Move(TempFileName, FileName)
        Catch Exception As Exception
            ' Errors are shown in a message box, and the form still closes afterwards.
            MsgBox(ExpandException(Exception))
        End Try

        ' Close the dialog.
        Me.Close()
    End Sub

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        Me.Close()
    End Sub

End Class

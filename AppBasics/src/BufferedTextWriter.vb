Imports SystemAlias = System

Public Class BufferedTextWriter

#Region "Fields, Constants, Variables"

    Public StreamWriter As System.IO.StreamWriter
    Public FileStream As System.IO.FileStream
    Public Buffer As New System.Text.StringBuilder
    ''' <summary>
    ''' Threshold in characters, not bytes: a flush happens only once the buffer holds more than
    ''' this, so small writes collect in memory.
    ''' </summary>
    Private Const MaxBufferSize As Long = 2000000

#End Region

#Region "Initializations"

    ''' <summary>
    ''' Must run before WriteTextPortion, which writes through StreamWriter; FileMode.Create
    ''' truncates any existing file of that name and clearing Buffer drops text left from earlier
    ''' use.
    ''' </summary>
    Public Sub StartBufferedTextWriter(ByVal MessagingSystem As MessagingSystem, ByVal FileName As String)
        FileStream = New System.IO.FileStream(FileName, System.IO.FileMode.Create)
        StreamWriter = New System.IO.StreamWriter(FileStream, System.Text.Encoding.UTF8)
        Buffer.Length = 0
    End Sub

#End Region

#Region "Methods"

    Public Sub WriteTextPortion(ByVal Text As String)
        Buffer.Append(Text)
        ' Example: appending 1,500,000 then 600,000 characters leaves 2,100,000 in the buffer, so
        ' all of it is written, flushed and the buffer emptied.
        If Buffer.Length > MaxBufferSize Then
            StreamWriter.Write(Buffer.ToString)
            StreamWriter.Flush()
            Buffer.Length = 0
        End If
    End Sub

    ''' <summary>
    ''' Writes whatever remains in the buffer and releases both streams; after the fields are set to
    ''' Nothing a repeated call writes nothing.
    ''' </summary>
    Public Sub EndBufferedTextWriter(ByVal MessagingSystem As MessagingSystem)
        Dim sw As System.IO.StreamWriter = StreamWriter
        If sw IsNot Nothing Then
            sw.Write(Buffer.ToString)
            sw.Flush()
            sw.Close()
            sw.Dispose()
            sw = Nothing
        End If
        If FileStream IsNot Nothing Then
            FileStream.Dispose()
        End If
        FileStream = Nothing
        StreamWriter = Nothing
    End Sub

#End Region


End Class

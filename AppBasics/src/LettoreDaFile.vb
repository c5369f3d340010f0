Imports VB2010 = Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary
Public Class LettoreDaFile

    Public InformationAboutFile As InformationAboutFile
    Public TipoIO As PublicEnumerations.TipoIO
    ''' <summary>
    ''' Stream position at the end of the last read, set even when reading fails.
    ''' </summary>
    Public ByteLetti As Long
    Public HeaderObject As HeaderObject
    ''' <summary>
    ''' Second object in a binary file, read after the HeaderObject.
    ''' </summary>
    Public BodyObject As Object
    Public StringaLetta As String

    ''' <summary>
    ''' Resolves the file name, prompting if empty, checks that directory and file exist, then reads
    ''' according to TipoIO; errors are stored in MessagingSystem and reported as False.
    ''' </summary>
    Public Function Leggi(ByVal MessagingSystem As MessagingSystem) As Boolean
        With Me.InformationAboutFile
            If .NameOfAssociatedFile_InformationAboutFile Is Nothing OrElse _
                .NameOfAssociatedFile_InformationAboutFile.Trim = String.Empty Then
                ' With no name set, a load dialog is opened to fill InformationAboutFile.
                Procedures_Application.ApriDialogLoadFileOggetto(MessagingSystem, Me.InformationAboutFile, False, False, Nothing)
                ' No file chosen in the dialog means nothing to read.
                If .ListaFileLoad.Count = 0 Then
                    Return False
                End If
            End If
            ' The name is stored back as an absolute path, so later messages and both readers use
            ' the full path.
            .NameOfAssociatedFile_InformationAboutFile = IO.Path.GetFullPath(.NameOfAssociatedFile_InformationAboutFile)

            Dim NomeDirectory As String = IO.Path.GetDirectoryName(.NameOfAssociatedFile_InformationAboutFile)
            If Not IO.Directory.Exists(NomeDirectory) Then
                MessagingSystem.StoreMultilineErrorText("Directory """ & NomeDirectory & """ does not exist")
                Return False
            End If
            If Not IO.File.Exists(.NameOfAssociatedFile_InformationAboutFile) Then
                MessagingSystem.StoreMultilineErrorText("File """ & .NameOfAssociatedFile_InformationAboutFile & """ does not exist")
                Return False
            End If

            Try
                MessagingSystem.WaitCursorCheckForcedTerminationDoEventsShow()

                Select Case Me.TipoIO
                    Case PublicEnumerations.TipoIO.Binary
                        Return Me.ReadBinary(MessagingSystem, .NameOfAssociatedFile_InformationAboutFile)
                    Case PublicEnumerations.TipoIO.Text
                        Return Me.ReadString(MessagingSystem, .NameOfAssociatedFile_InformationAboutFile)
                    ' Any other TipoIO reads nothing yet reports success.
                    Case Else
                        Return True
                End Select
            Finally
                ' Runs after the Return value of either reader has been computed, so the wait
                ' cursor is closed on every path.
                MessagingSystem.WaitCursorClose()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Expects two serialized objects in sequence: a HeaderObject, then the body; a different first
    ''' object rejects the file.
    ''' </summary>
    Private Function ReadBinary(ByVal MessagingSystem As MessagingSystem, ByVal FileName As String) As Boolean
        ' Opens the name held in InformationAboutFile, which Leggi also passes as FileName, so
        ' both refer to the same file.
        Using InputStream As New IO.FileStream(Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile, IO.FileMode.Open)
            Dim formatter As New BinaryFormatter
            ' Exceptions from this first Deserialize are not caught here and propagate out through
            ' Leggi.
            Dim x As Object = formatter.Deserialize(InputStream)
            Dim w As HeaderObject
            If TypeOf x Is HeaderObject Then
                w = DirectCast(x, HeaderObject)
                Me.HeaderObject = w
                With w
                    MessagingSystem.StatusLineSend("File read OK")
                    .LastReadDate = VB2010.Now
                End With
            Else
                MessagingSystem.StoreMultilineErrorText("File """ & Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & _
                                                     """ contains an unexpected object: " & x.GetType.Name)
                ' Returning here skips the inner Finally, so ByteLetti keeps its previous value.
                Return False
            End If

            Try
                MessagingSystem.StatusLineSend("Deserializing object from file...")
                ' Continues from where the header ended in the same stream.
                Me.BodyObject = formatter.Deserialize(InputStream)
                Return True
            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText("Error reading " & Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & vbCrLf & vbCrLf & Procedures_Application.ExpandException(ex))
                Return False
            Finally
                ' After success this is the end of the body; after a failure it is wherever the
                ' formatter stopped.
                Me.ByteLetti = InputStream.Position
                MessagingSystem.ClearStatusMessage()
            End Try
        End Using
    End Function


    ''' <summary>
    ''' Reads the whole file as one string into StringaLetta.
    ''' </summary>
    Private Function ReadString(ByVal MessagingSystem As MessagingSystem, ByVal FileName As String) As Boolean
        Using InputStream As New IO.FileStream(FileName, IO.FileMode.Open)
            ' UTF-8 is the default, though StreamReader still honours a byte-order mark if
            ' present.
            Using SR As New IO.StreamReader(InputStream, Encoding.UTF8)
                Try
                    MessagingSystem.StatusLineSend("Reading text from file...")
                    Me.StringaLetta = SR.ReadToEnd
                    Return True
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText("Error reading " & Me.InformationAboutFile.NameOfAssociatedFile_InformationAboutFile & vbCrLf & vbCrLf & Procedures_Application.ExpandException(ex))
                    Return False
                Finally
                    ' StreamReader reads ahead in blocks, so after ReadToEnd this equals the file
                    ' length rather than the characters returned.
                    Me.ByteLetti = InputStream.Position
                    MessagingSystem.ClearStatusMessage()
                End Try
            End Using
        End Using
    End Function

End Class

''' <summary>
''' Edits and saves RichTextBox content through the control's selection. The caret is read and set
''' via SelectionStart, and font and colour apply to whatever range is selected. Insertion rebuilds
''' the whole text around the caret, while appending selects just the new text so that only it gets
''' styled.
''' </summary>
Public Module Procedures_Rtf

    Sub InserisciTestoInRichTextBox(ByVal RichTextBox As RichTextBox, ByVal TestoDaInserire As String, ByVal Font As Font, _
                ByVal Color As Color)
        Dim Indice As Integer

        With RichTextBox
            .Focus()

            ' The caret index must be captured before Clear and the Text assignment replace the
            ' content; the caret is then restored after the insert, e.g. index 5 plus a
            ' 3-character string puts it at 8.
            Indice = RichText_PosizioneCorrenteCursore(RichTextBox)

            Dim TestoTotale As String = .Text

            .SelectionFont = Font
            .SelectionColor = Color

            .Clear()
            ' Assigning Text keeps only plain characters, so earlier per-range formatting is not
            ' kept; String.Insert needs Indice between 0 and the text length.
            .Text = TestoTotale.Insert(Indice, TestoDaInserire)
            RichText_PosizionaCursore(RichTextBox, Indice + TestoDaInserire.Length)

        End With
    End Sub

    Sub RichTextBox_Reset(ByVal RichTextBox As RichTextBox)
        With RichTextBox
            .SelectionFont = .Font
            .SelectionColor = .ForeColor
            .SelectAll()
            .Clear()
        End With
    End Sub

    Function RichText_PosizioneCorrenteCursore(ByVal RichTextBox As RichTextBox) As Integer
        Return RichTextBox.SelectionStart
    End Function

    Sub RichText_PosizionaCursore(ByVal RichTextBox As RichTextBox, ByVal Posizione As Integer)
        RichTextBox.Select(Posizione, 0)
    End Sub

    Public Sub RichTextBox_AppendiConColore(ByVal RichTextBox As RichTextBox, ByVal Colore As Color, ByVal Font As Font, ByVal Frase As String)
        Dim LunghezzaFrase As Integer
        Dim Shift As Integer

        With RichTextBox
            .AppendText(Frase)

            ' Line breaks are counted apart because the control stores vbCrLf as a single
            ' character: "ab" & vbCrLf & "cd" gives 4 visible plus 1 break, selecting exactly the
            ' 5 appended characters.
            LunghezzaFrase = Frase.Replace(vbCrLf, "").Length
            Shift = NumeroDiVbCrLf(Frase)
            ' Math.Max keeps the start from going negative if the computed span is longer than the
            ' text.
            .Select(Math.Max(.TextLength - LunghezzaFrase - Shift, 0), LunghezzaFrase + Shift)
            .SelectionFont = Font
            .SelectionColor = Colore

            .ScrollToCaret()

        End With

    End Sub


    ''' <summary>
    ''' SaveFile with only a path writes RTF, even though the dialog gives the file a .doc
    ''' extension; cancelling the dialog leaves without saving.
    ''' </summary>
    Public Sub SalvaSuDOC(ByVal RichTextBox As RichTextBox)
        Dim OpenFileDialog As New SaveFileDialog
        Dim PathFileDestinazione As String
        With OpenFileDialog
            .Filter = "Word documents (*.doc) | *.doc"
            .Title = "Save Transformation log to document"
            .AddExtension = True
            .DefaultExt = ".doc"

            If .ShowDialog <> DialogResult.OK Then
                .Dispose()
                ' DoEvents processes pending messages, such as repainting the area the closed
                ' dialog covered, before continuing.
                Application.DoEvents()
                Exit Sub
            End If

            PathFileDestinazione = .FileName

            .Dispose()
            Application.DoEvents()
            RichTextBox.SaveFile(PathFileDestinazione)

        End With

    End Sub

    ''' <summary>
    ''' Checks each adjacent pair of characters for CR followed by LF; strings shorter than two
    ''' characters give 0, and "a" &amp; vbCrLf &amp; vbCrLf &amp; "b" gives 2.
    ''' </summary>
    Function NumeroDiVbCrLf(ByVal Stringa As String) As Integer
        Dim i As Integer
        Dim Count As Integer = 0

        For i = 0 To Stringa.Length - 2

            If Stringa(i) & Stringa(i + 1) = vbCrLf Then Count += 1

        Next
        Return Count
    End Function
End Module

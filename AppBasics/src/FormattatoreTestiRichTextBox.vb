' Highlights chosen words in a RichTextBox by font and colour. Carica sets the normal font and
' colour and empties the box. Formatta goes through each ClasseStringheRTF group in array order
' and styles every occurrence of each of its strings, so a word listed in two groups ends with the
' later group's style. Styling works through the control's selection, so the caret is saved before
' the search and put back afterwards with the normal style.
Option Explicit On

Public Class FormattatoreTestiRichTextBox

#Region " Proprietà "

    Public RichTextBox As System.Windows.Forms.RichTextBox
    Public ClassiStringheRTF As ClasseStringheRTF()
    Public FontNormale As Font
    Public ColoreNormale As Color

#End Region

    Public Sub Carica()
        ' The normal style is applied to the whole selection before Clear, so the emptied box
        ' starts from FontNormale and ColoreNormale.
        RichTextBox.SelectAll()
        RichTextBox.SelectionFont = FontNormale
        RichTextBox.SelectionColor = ColoreNormale
        RichTextBox.Clear()
    End Sub

    Public Sub Formatta()

        Dim ClasseStringaRtf As ClasseStringheRTF
        ' None gives a case-insensitive substring search, so a word also matches inside longer
        ' words.
        Dim Modalità As RichTextBoxFinds = RichTextBoxFinds.None
        For Each ClasseStringaRtf In ClassiStringheRTF
            With ClasseStringaRtf
                CercaSelezionaEtFormattaParole(RichTextBox, .Stringhe, .Font, .Colore, Modalità)
            End With
        Next

    End Sub

    Private Sub CercaSelezionaEtFormattaParole(ByVal RichTextBox As System.Windows.Forms.RichTextBox, _
                                             ByVal VettoreParole() As String, _
                                             ByVal Font As System.Drawing.Font, _
                                             ByVal Colore As System.Drawing.Color, _
                                             ByVal Modalita As RichTextBoxFinds)
        Dim intParolaDaCercare As Integer
        Dim intPosizioneCorrente As Integer
        Dim intTesto As Integer
        Dim intTestoPartenza As Integer

        With RichTextBox
            .SuspendLayout()
            .Focus()

            'Ricordo dov'era cursore
            intTestoPartenza = .SelectionStart

            'Ciclo su vettore parole passato
            For intParolaDaCercare = 0 To If(VettoreParole Is Nothing, -1, VettoreParole.GetUpperBound(0))
                intTesto = -1 : intPosizioneCorrente = -1

                Do
                    Try
                        If VettoreParole Is Nothing OrElse VettoreParole(intParolaDaCercare) Is Nothing Then Exit Do
                        'trova stringa
                        intTesto = .Find(VettoreParole(intParolaDaCercare), intPosizioneCorrente + 1, Modalita)

                        'Controlla quando fine trovata
                        If intTesto < 0 Or intPosizioneCorrente >= intTesto Then
                            Exit Do
                        End If

                        intPosizioneCorrente = intTesto
                    Catch ex As Exception
                        Exit Do
                    End Try
                    'Formatta ora stringa conttrovata
                    .SelectionFont = Font
                    .SelectionColor = Colore
                    .SelectionLength = 0
                    intTesto += 1
                Loop
            Next

            .ResumeLayout()

            'Riposiziono cursore
            .Focus()
            ' Putting the caret back with the normal style keeps new typing from taking on the
            ' last highlight.
            .Select(intTestoPartenza, 0)
            .SelectionFont = FontNormale
            .SelectionColor = ColoreNormale

        End With


    End Sub

  
End Class

Public Class ClasseStringheRTF
    Public Stringhe() As String
    Public Colore As System.Drawing.Color
    Public Font As System.Drawing.Font
End Class

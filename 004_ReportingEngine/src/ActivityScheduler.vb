Imports AppBasics

Public Class ActivityScheduler
    Public InformationAboutFile As InformationAboutFile 'modified 15/10/2011

    Public ProgrammazioniGiorni As List(Of ProgrammazioneGiorno)
    Public DrawStyleComune As DrawStyle 'new 14/10/2011
    Public RientroLabels As Integer = 10
    Public DistanzaLabelGrafico As Integer = 10
    Private AltezzaSingolaRiga As Integer = 26

    Public BordoInternoGiornate As Integer = 4
    Public SpaziaturaOre As Integer = 1
    Public NumeroPorzioniOre As Integer = 4

    Public SpaziaturaRighe As Integer = 15
    Private LarghezzaAreaNomiGiornate As Integer
    Private DimensioneElemento As Integer

    Public Sub New(ByVal InformationAboutFile As InformationAboutFile)
        Me.InformationAboutFile = InformationAboutFile
    End Sub

    ''' <summary>
    ''' Paints one day: the background, every quarter-hour cell, then the day name on top of them.
    ''' </summary>
    Private Sub DisegnaSingolaCella(ByVal ProgrammazioneGiorno As ProgrammazioneGiorno, ByVal Graphics As Graphics)
        With ProgrammazioneGiorno
            Graphics.FillRectangle(Brushes.WhiteSmoke, .ContenitoreGiorno)
            DrawRect3DUp(Graphics, .ContenitoreGiorno, 1)

            For Each RigaVera In .ProgrammazioniOre
                With RigaVera
                    For Each Porzione In .ProgrammazioniPorzioniOra
                        With Porzione
                            ' Unselected cells are blue with a dark blue border, and selected
                            ' cells are yellow with a red border.
                            If Not .Selezionata Then
                                Graphics.FillRectangle(Brushes.DodgerBlue, .ContenitorePorzioneOra)
                                Graphics.DrawRectangle(Pens.DarkBlue, .ContenitorePorzioneOra)
                            Else
                                Graphics.FillRectangle(Brushes.Yellow, .ContenitorePorzioneOra)
                                Graphics.DrawRectangle(Pens.Red, .ContenitorePorzioneOra)
                            End If
                        End With
                    Next
                End With
            Next

            ' Centres the label in the first row. With AltezzaSingolaRiga 26, BordoInternoGiornate
            ' 4 and a label 12 high, the offset is (26-4-4-12)/2 = 3, so Y is YTop+7.
            Dim QuakyPosition As New Point(.XLeft + RientroLabels, .YTop + BordoInternoGiornate + CInt((AltezzaSingolaRiga - BordoInternoGiornate - BordoInternoGiornate - .SizeLabel.Height) / 2))
            Dim Rect As New RectangleF(QuakyPosition.X, QuakyPosition.Y, .SizeLabel.Width, .SizeLabel.Height)
            If DrawStyleComune.ShowBackColor Then
                Graphics.FillRectangle(DrawStyleComune.Brush_BackColor, Rect)
            End If

            ' Weekday with Monday first uses the same numbering as Giorno, so only today's label
            ' is green. Labels are brighter when the day has a selection and muted when it has
            ' none.
            If .Giorno = Weekday(Now, FirstDayOfWeek.Monday) Then
                If .ContieneUnaSelezione Then
                    Graphics.DrawString(.Giornata, DrawStyleComune.Font, Brushes.ForestGreen, Rect, DrawStyleComune.StringFormat)
                Else
                    Graphics.DrawString(.Giornata, DrawStyleComune.Font, Brushes.DarkGreen, Rect, DrawStyleComune.StringFormat)
                End If
            Else
                If .ContieneUnaSelezione Then
                    Graphics.DrawString(.Giornata, DrawStyleComune.Font, Brushes.Black, Rect, DrawStyleComune.StringFormat)
                Else
                    Graphics.DrawString(.Giornata, DrawStyleComune.Font, Brushes.Gray, Rect, DrawStyleComune.StringFormat)
                End If
            End If

        End With
    End Sub

    Public Sub DisegnaActivityScheduler(ByVal Graphics As Graphics)

        ' Cells go first so the hour axis drawn afterwards sits on top of them.
        For Each Giorno In ProgrammazioniGiorni
            DisegnaSingolaCella(Giorno, Graphics)
        Next

        Dim Sinistra As Integer = Int32.MaxValue
        Dim Destra As Integer = Int32.MinValue
        ' The hour axis is read from the first day only, so every day must share the same hours
        ' and XLeft positions. An empty ProgrammazioniGiorni throws here.
        Dim ProgrammazioneGiorno As ProgrammazioneGiorno = ProgrammazioniGiorni(0)
        For Each Ora In ProgrammazioneGiorno.ProgrammazioniOre
            With Ora
                ' Labels and ticks sit at a fixed Y of 50, and each tick reaches 5 above and 5
                ' below it.
                Dim PuntoDiRiferimento As New Point(.XLeft, 50)
                Graphics.DrawString(.Ora.ToString, DrawStyleComune.Font, DrawStyleComune.Brush_Forecolor, PuntoDiRiferimento.X, PuntoDiRiferimento.Y, DrawStyleComune.StringFormat)
                Graphics.DrawLine(Pens.Black, PuntoDiRiferimento.X, PuntoDiRiferimento.Y - 5, PuntoDiRiferimento.X, PuntoDiRiferimento.Y + 5)
                If Sinistra > PuntoDiRiferimento.X Then Sinistra = PuntoDiRiferimento.X
                If Destra < PuntoDiRiferimento.X Then Destra = PuntoDiRiferimento.X
            End With
        Next

        Graphics.DrawLine(Pens.Black, Sinistra, 50, Destra, 50)

    End Sub

    Public Sub CreaSommarioEventiPerSingoloOggetto(ByVal RichTextBox As RichTextBox)

        ' G_sb is shared, so it is emptied before reuse; the text box content is replaced, not
        ' appended to.
        G_sb.Length = 0
        For Each Giorno In ProgrammazioniGiorni
            With Giorno
                For Each RigaVera In .ProgrammazioniOre
                    With RigaVera
                        For Each Porzione In .ProgrammazioniPorzioniOra
                            With Porzione
                                If .Selezionata Then
                                    ' Lines come out in day, hour and quarter order, one for each
                                    ' selected cell.
                                    G_sb.Append("Start time " & .OraUSA & ", " & .ProgrammazioneOra.ProgrammazioneGiorno.Giornata & vbNewLine)
                                End If
                            End With
                        Next
                    End With
                Next
            End With
        Next

        RichTextBox.Text = G_sb.ToString


    End Sub

    Public Sub FillDailyEventsDaSchedulerPerSingoloOggetto(ByRef DailyEvents As ListX(Of DailyEvent))
        ' Cleared first so the list holds only the current selection, with one event for each
        ' selected cell.
        DailyEvents.Clear()
        Dim DailyEventPadre As DailyEvent
        For Each Giorno In ProgrammazioniGiorni
            With Giorno
                For Each RigaVera In .ProgrammazioniOre
                    With RigaVera
                        For Each Porzione In .ProgrammazioniPorzioniOra
                            With Porzione
                                If .Selezionata Then
                                    DailyEventPadre = New DailyEvent(Me.InformationAboutFile)
                                    With DailyEventPadre
                                        .Giorno = Porzione.ProgrammazioneOra.ProgrammazioneGiorno.Giorno
                                        .Ora = Porzione.ProgrammazioneOra.Ora
                                        .Minuti = Porzione.Minuti
                                    End With
                                    DailyEvents.Add(DailyEventPadre)
                                End If
                            End With
                        Next
                    End With
                Next
            End With
        Next

    End Sub

End Class

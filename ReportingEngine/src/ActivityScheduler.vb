' Builds a weekly grid of time cells and paints it. The grid has one row per weekday, and each row
' has 24 hour columns split into equal cells. The grid is also converted to and from the
' DailyEvents of an InformationAboutFile. CreaActivityScheduler must run first: it fills
' ProgrammazioniGiorni and the private sizes, and the painting, summary and event-filling methods
' only walk that tree of days, hours and cells. Each cell links back to its hour and each hour to
' its day, so the day and hour can be read from a cell alone. DrawStyleComune must be assigned by
' the caller before creating or painting, since its font measures and draws every label.
Imports AppBasics

Public Class ActivityScheduler
    Public InformationAboutFile As InformationAboutFile 'modified 15/10/2011

    Public ProgrammazioniGiorni As List(Of ProgrammazioneGiorno)
    Public DrawStyleComune As DrawStyle 'new 14/10/2011
    ''' <summary>
    ''' Horizontal indent of the day name from the row's left edge, in pixels.
    ''' </summary>
    Public RientroLabels As Integer = 10
    ''' <summary>
    ''' Gap between the widest day name and the first hour column.
    ''' </summary>
    Public DistanzaLabelGrafico As Integer = 10
    ''' <summary>
    ''' Height of each day row; minus BordoInternoGiornate at top and bottom it leaves 26 - 4 - 4 =
    ''' 18 pixels for the cells and the label.
    ''' </summary>
    Private AltezzaSingolaRiga As Integer = 26

    ''' <summary>
    ''' Padding inside each day row, at its top, bottom and right end.
    ''' </summary>
    Public BordoInternoGiornate As Integer = 4
    ''' <summary>
    ''' Extra pixels after the cells of each hour, separating hour columns.
    ''' </summary>
    Public SpaziaturaOre As Integer = 1
    ''' <summary>
    ''' Cells per hour; must be at least 1 because it is a divisor, and 60 \ it gives the minutes
    ''' per cell, so 4 gives 15-minute cells.
    ''' </summary>
    Public NumeroPorzioniOre As Integer = 4

    ''' <summary>
    ''' Vertical gap between day rows, also used between the hour labels and the first row.
    ''' </summary>
    Public SpaziaturaRighe As Integer = 15
    ''' <summary>
    ''' Width of the day-name column, set by CreaActivityScheduler from the widest measured name.
    ''' </summary>
    Private LarghezzaAreaNomiGiornate As Integer
    ''' <summary>
    ''' Side of each square cell in pixels, set by CreaActivityScheduler.
    ''' </summary>
    Private DimensioneElemento As Integer

    ''' <summary>
    ''' The stored object supplies the DailyEvents that select cells and becomes the owner of events
    ''' built by FillDailyEventsDaSchedulerPerSingoloOggetto.
    ''' </summary>
    Public Sub New(ByVal InformationAboutFile As InformationAboutFile)
        Me.InformationAboutFile = InformationAboutFile
    End Sub

    ''' <summary>
    ''' Paints one day row: a WhiteSmoke background with a raised border, then each cell blue if
    ''' free or yellow with a red outline if selected, then the day name drawn last so it sits above
    ''' the row.
    ''' </summary>
    Private Sub DisegnaSingolaCella(ByVal ProgrammazioneGiorno As ProgrammazioneGiorno, ByVal Graphics As Graphics)
        With ProgrammazioneGiorno
            Graphics.FillRectangle(Brushes.WhiteSmoke, .ContenitoreGiorno)
            DrawRect3DUp(Graphics, .ContenitoreGiorno, 1)

            For Each RigaVera In .ProgrammazioniOre
                With RigaVera
                    For Each Porzione In .ProgrammazioniPorzioniOra
                        With Porzione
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

            ' Centers the label inside the padded row height; with a label 14 pixels high, (26 - 4
            ' - 4 - 14) / 2 = 2, so it starts 6 pixels below YTop.
            Dim LabelPosition As New Point(.XLeft + RientroLabels, .YTop + BordoInternoGiornate + CInt((AltezzaSingolaRiga - BordoInternoGiornate - BordoInternoGiornate - .SizeLabel.Height) / 2))
            Dim Rect As New RectangleF(LabelPosition.X, LabelPosition.Y, .SizeLabel.Width, .SizeLabel.Height)
            ' The optional back color fills only the label's own rectangle, not the row.
            If DrawStyleComune.ShowBackColor Then
                Graphics.FillRectangle(DrawStyleComune.Brush_BackColor, Rect)
            End If

            ' Weekday with FirstDayOfWeek.Monday numbers Monday as 1, the same numbering
            ' CreaActivityScheduler gives Giorno, so this matches today's row and picks a green
            ' shade for it.
            If .Giorno = Weekday(Now, FirstDayOfWeek.Monday) Then
                ' A row with a selected cell gets the darker text; ContieneUnaSelezione rescans
                ' the row's cells on every paint.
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

    ''' <summary>
    ''' Builds the grid that DisegnaActivityScheduler paints: one row per weekday (Monday first),
    ''' each with 24 hours split into NumeroPorzioniOre cells, below the hour axis drawn at Y 50.
    ''' The cells are as wide as the area allows, at most as high as a row. A cell is selected when
    ''' a daily event of InformationAboutFile falls on its day, hour and minutes. Graphics is used
    ''' to measure the labels; when RettangoloContenitore is empty the whole drawing surface is the
    ''' area.
    ''' </summary>
    Public Sub CreaActivityScheduler(ByVal Graphics As Graphics, ByVal RettangoloContenitore As Rectangle)
        Dim Area As Rectangle = RettangoloContenitore
        If Area.Width <= 0 OrElse Area.Height <= 0 Then Area = Rectangle.Round(Graphics.VisibleClipBounds)

        Dim LarghezzaMassimaLabel As Single = 0
        ' Measures all seven names in the current culture so the label column fits the widest one
        ' whichever day it is.
        For Giorno As Integer = 1 To 7
            LarghezzaMassimaLabel = Math.Max(LarghezzaMassimaLabel, Graphics.MeasureString(WeekdayName(Giorno, False, FirstDayOfWeek.Monday), DrawStyleComune.Font).Width)
        Next
        ' Example: a widest name of 60.3 pixels rounds up to 61, giving 10 + 61 + 10 = 81.
        LarghezzaAreaNomiGiornate = RientroLabels + CInt(Math.Ceiling(LarghezzaMassimaLabel)) + DistanzaLabelGrafico

        Dim AltezzaUtileRiga As Integer = AltezzaSingolaRiga - 2 * BordoInternoGiornate
        ' Integer division by 24 hours; with an area 800 wide, (800 - 81 - 4) \ 24 = 29 pixels per
        ' hour.
        Dim LarghezzaDisponibileOra As Integer = (Area.Width - LarghezzaAreaNomiGiornate - BordoInternoGiornate) \ 24
        ' Continuing the example, (29 - 1) \ 4 = 7 and Min(18, 7) = 7; the cell never exceeds the
        ' row's usable height, and Max(1, ...) keeps it at 1 pixel when the area is too narrow and
        ' the result goes negative.
        DimensioneElemento = Math.Max(1, Math.Min(AltezzaUtileRiga, (LarghezzaDisponibileOra - SpaziaturaOre) \ NumeroPorzioniOre))
        Dim LarghezzaOra As Integer = NumeroPorzioniOre * DimensioneElemento + SpaziaturaOre
        ' Minutes covered by each cell, 15 for four cells; this is also the width of the minute
        ' range that selects a cell.
        Dim MinutiPorzione As Integer = 60 \ NumeroPorzioniOre

        ' The first row starts below the hour labels.
        Dim AltezzaLabelOre As Integer = CInt(Math.Ceiling(Graphics.MeasureString("00", DrawStyleComune.Font).Height))
        ' 50 is the y of the hour axis that DisegnaActivityScheduler draws at a fixed position, so
        ' the two values must change together.
        Dim YPrimaRiga As Integer = 50 + AltezzaLabelOre + SpaziaturaRighe

        ' Each call rebuilds the whole tree, so any selection not present in DailyEvents is lost.
        ProgrammazioniGiorni = New List(Of ProgrammazioneGiorno)
        For Giorno As Integer = 1 To 7
            Dim ProgrammazioneGiorno As New ProgrammazioneGiorno
            With ProgrammazioneGiorno
                .Giorno = Giorno
                .XLeft = Area.X
                ' Example: with hour labels 15 high, YPrimaRiga is 50 + 15 + 15 = 80, and day 3
                ' starts at 80 + 2 * (26 + 15) = 162.
                .YTop = YPrimaRiga + (Giorno - 1) * (AltezzaSingolaRiga + SpaziaturaRighe)
                .SizeLabel = Graphics.MeasureString(.Giornata, DrawStyleComune.Font)
                ' Row width spans the label column, 24 hour columns and the right padding: 81 + 24
                ' * 29 + 4 = 781 in the example.
                .ContenitoreGiorno = New Rectangle(.XLeft, .YTop, LarghezzaAreaNomiGiornate + 24 * LarghezzaOra + BordoInternoGiornate, AltezzaSingolaRiga)
                .ProgrammazioniOre = New List(Of ProgrammazioneOra)
                For Ora As Integer = 0 To 23
                    Dim ProgrammazioneOra As New ProgrammazioneOra
                    With ProgrammazioneOra
                        .ProgrammazioneGiorno = ProgrammazioneGiorno
                        .Ora = Ora
                        .XLeft = ProgrammazioneGiorno.XLeft + LarghezzaAreaNomiGiornate + Ora * LarghezzaOra
                        .ProgrammazioniPorzioniOra = New List(Of ProgrammazionePorzioneOra)
                        For Porzione As Integer = 0 To NumeroPorzioniOre - 1
                            Dim ProgrammazionePorzioneOra As New ProgrammazionePorzioneOra
                            With ProgrammazionePorzioneOra
                                .ProgrammazioneOra = ProgrammazioneOra
                                .Minuti = Porzione * MinutiPorzione
                                .XLeft = ProgrammazioneOra.XLeft + Porzione * DimensioneElemento
                                ' Width is two less than the cell pitch to leave a gap between
                                ' cells; height is one less than the usable height because
                                ' DrawRectangle outlines one pixel beyond the given size.
                                .ContenitorePorzioneOra = New Rectangle(.XLeft, ProgrammazioneGiorno.YTop + BordoInternoGiornate, Math.Max(1, DimensioneElemento - 2), AltezzaUtileRiga - 1)
                                For Each DailyEvent As DailyEvent In InformationAboutFile.DailyEvents
                                    ' A cell covers the half-open range [Minuti, Minuti +
                                    ' MinutiPorzione), so with 15-minute cells an event at 10:37
                                    ' selects the cell starting at 10:30.
                                    If DailyEvent.Giorno = Giorno AndAlso DailyEvent.Ora = Ora AndAlso DailyEvent.Minuti >= .Minuti AndAlso DailyEvent.Minuti < .Minuti + MinutiPorzione Then
                                        .Selezionata = True
                                        ' The first matching event is enough; several events
                                        ' inside one cell still mark only that one cell.
                                        Exit For
                                    End If
                                Next
                            End With
                            .ProgrammazioniPorzioniOra.Add(ProgrammazionePorzioneOra)
                        Next
                    End With
                    .ProgrammazioniOre.Add(ProgrammazioneOra)
                Next
            End With
            ProgrammazioniGiorni.Add(ProgrammazioneGiorno)
        Next
    End Sub

    ''' <summary>
    ''' Paints every row, then the hour axis along y 50, using the hour positions of the first day,
    ''' since every row shares them.
    ''' </summary>
    Public Sub DisegnaActivityScheduler(ByVal Graphics As Graphics)

        For Each Giorno In ProgrammazioniGiorni
            DisegnaSingolaCella(Giorno, Graphics)
        Next

        Dim Sinistra As Integer = Int32.MaxValue
        Dim Destra As Integer = Int32.MinValue
        Dim ProgrammazioneGiorno As ProgrammazioneGiorno = ProgrammazioniGiorni(0)
        For Each Ora In ProgrammazioneGiorno.ProgrammazioniOre
            With Ora
                Dim PuntoDiRiferimento As New Point(.XLeft, 50)
                ' Each hour number is drawn at its column's left edge, with a tick 5 pixels above
                ' and below the axis.
                Graphics.DrawString(.Ora.ToString, DrawStyleComune.Font, DrawStyleComune.Brush_Forecolor, PuntoDiRiferimento.X, PuntoDiRiferimento.Y, DrawStyleComune.StringFormat)
                Graphics.DrawLine(Pens.Black, PuntoDiRiferimento.X, PuntoDiRiferimento.Y - 5, PuntoDiRiferimento.X, PuntoDiRiferimento.Y + 5)
                If Sinistra > PuntoDiRiferimento.X Then Sinistra = PuntoDiRiferimento.X
                If Destra < PuntoDiRiferimento.X Then Destra = PuntoDiRiferimento.X
            End With
        Next

        ' The axis runs from the tick of hour 0 to the tick of hour 23, so it stops at the left
        ' edge of the last hour.
        Graphics.DrawLine(Pens.Black, Sinistra, 50, Destra, 50)

    End Sub

    Public Sub CreaSommarioEventiPerSingoloOggetto(ByVal RichTextBox As RichTextBox)

        ' The shared builder is emptied first so text from an earlier call is not carried over.
        G_sb.Length = 0
        For Each Giorno In ProgrammazioniGiorni
            With Giorno
                For Each RigaVera In .ProgrammazioniOre
                    With RigaVera
                        For Each Porzione In .ProgrammazioniPorzioniOra
                            With Porzione
                                If .Selezionata Then
                                    ' One line per selected cell, in day, hour and minute order,
                                    ' such as "Start time " followed by the cell's start as a
                                    ' short time and the day name.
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

    ''' <summary>
    ''' Replaces the list's contents with one new event per selected cell, holding only the day,
    ''' hour and the cell's starting minute. An event read in at 10:37 therefore comes back as
    ''' 10:30, and events that shared a cell come back as one.
    ''' </summary>
    Public Sub FillDailyEventsDaSchedulerPerSingoloOggetto(ByRef DailyEvents As ListX(Of DailyEvent))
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

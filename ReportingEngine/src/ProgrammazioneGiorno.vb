''' <summary>
''' One weekday row of the grid, with its day number (1 = Monday), position, label size, outer
''' rectangle and 24 hours. Giornata gives the day's name in the current culture.
''' ContieneUnaSelezione scans the row's cells and returns at the first selected one.
''' </summary>
Public Class ProgrammazioneGiorno
    Public SizeLabel As SizeF
    Public YTop As Integer
    Public XLeft As Integer 'new 14/10/2011
    Public ProgrammazioniOre As List(Of ProgrammazioneOra)

    Public Giorno As Integer
    Public ContenitoreGiorno As Rectangle

    Public Function Giornata() As String
        Return WeekdayName(Giorno, False, FirstDayOfWeek.Monday)
    End Function

    Public Function ContieneUnaSelezione() As Boolean

        For Each RigaVera In Me.ProgrammazioniOre
            With RigaVera
                For Each Porzione In .ProgrammazioniPorzioniOra
                    With Porzione
                        If .Selezionata Then Return True
                    End With
                Next
            End With
        Next
        Return False
    End Function

End Class

''' <summary>
''' One hour column of a day row, holding its cells and left edge, linked back to its day.
''' </summary>
Public Class ProgrammazioneOra
    Public ProgrammazioneGiorno As ProgrammazioneGiorno

    Public XLeft As Integer 'new 14/10/2011
    Public ProgrammazioniPorzioniOra As List(Of ProgrammazionePorzioneOra)

    Public Ora As Integer

End Class

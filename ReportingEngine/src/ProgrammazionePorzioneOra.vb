''' <summary>
''' One grid cell, holding its starting minute, selection flag and rectangle, linked to its hour.
''' OraUSA formats that hour and minute as a short time in the current culture.
''' </summary>
Public Class ProgrammazionePorzioneOra
    Public ProgrammazioneOra As ProgrammazioneOra 'new 14-15/10/2011

    Public XLeft As Integer

    Public Minuti As Integer
    Public Selezionata As Boolean
    Public ContenitorePorzioneOra As Rectangle

    Public Function OraUSA() As String
        Dim DateNow As Date = Now
        Dim data As New Date(DateNow.Year, Now.Month, Now.Day, Me.ProgrammazioneOra.Ora, Minuti, 0)
        Return data.ToShortTimeString
    End Function
End Class

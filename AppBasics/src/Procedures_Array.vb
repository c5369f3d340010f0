Public Module Procedures_Array

    ''' <summary>
    ''' Confronto senza considerare i caratteri minuscoli
    ''' </summary>
    ''' <param name="VettoreStringhe"></param>
    ''' <param name="Stringa"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VettoreContieneStringaInsensitive(ByVal VettoreStringhe() As String, _
                                                      ByVal Stringa As String) As Boolean
        Dim Str As String
        For Each Str In VettoreStringhe
            If StringComparer.InvariantCultureIgnoreCase.Compare(Str, Stringa) = 0 Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Crea un range di numeri interi
    ''' </summary>
    ''' <param name="Inizio">Dove inizia il vettore (incluso)</param>
    ''' <param name="Fine">Dove finisce (incluso)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Array_VettoreInteri(ByVal Inizio As Integer, ByVal Fine As Integer) As Integer()

        Dim Vettore(Fine - Inizio) As Integer
        Dim I As Integer

        For I = 0 To Fine - Inizio
            Vettore(I) = Inizio + I
        Next

        Return Vettore
    End Function

    ''' <summary>
    ''' Rimpiaza una singola stringa all'interno di un array.
    ''' Se non c'è, non lo fa.
    ''' </summary>
    ''' <param name="StringheUniche"></param>
    ''' <param name="VecchiaStringa"></param>
    ''' <param name="NuovaStringa"></param>
    ''' <remarks></remarks>
    Public Sub Array_RimpiazzaStringaUnicaInVettore(ByVal StringheUniche() As String, ByVal VecchiaStringa As String, ByVal NuovaStringa As String)
        Dim i As Integer = Array.IndexOf(StringheUniche, VecchiaStringa)
        If i <> -1 Then
            StringheUniche(i) = NuovaStringa
        End If
    End Sub


End Module

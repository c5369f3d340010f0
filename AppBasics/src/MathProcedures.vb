''' <summary>
''' Tells whether a Double is a whole number inside the Integer range; NaN and out-of-range values
''' give False.
''' </summary>
Public Module MathProcedures


    Public Function Math_EstIntero(ByVal Valore As Double) As Boolean
        If Valore < Integer.MinValue Or Valore > Integer.MaxValue Then Return False
        If Valore = Math.Floor(Valore) Or Valore = Math.Ceiling(Valore) Then Return True

        Return False

    End Function

End Module

''' <summary>
''' Returns the current local date and time as long-format text in the current culture.
''' </summary>
Public Module Procedures_Datetime
    Public Function GiornoOraNow() As String
        Dim adesso As Date = Now
        Return adesso.ToLongDateString & " " & adesso.ToLongTimeString
    End Function
End Module

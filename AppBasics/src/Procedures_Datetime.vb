Public Module Procedures_Datetime
    Public Function GiornoOraNow() As String
        ' Long date and time layouts follow the current culture.
        Return Now.ToLongDateString & " " & Now.ToLongTimeString
    End Function
End Module

''' <summary>
''' Pairs the system's decimal separator and date format with the ones the data uses.
''' </summary>
Public Class InfoFormatiDati_Sistema
    Public SeparatoreDecimaleSistema As String
    Public FormatoDataSistema As String
    Public SeparatoreDecimaleDati As String
    Public FormatoDataDati As String
End Class

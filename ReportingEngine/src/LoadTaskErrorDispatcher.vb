''' <summary>
''' Carries one error report as plain public fields: a DBConnection, a message, the text of five
''' commands (connect, read, create, insert, join) with one failure flag each, and a record number.
''' </summary>
Public Class LoadTaskErrorDispatcher
    Public DBConnection As DBConnection
    Public ErrorMessage As String
    Public ConnectCommand As String  'comandi che possono generare errori
    Public ReadCommand As String
    Public CreateCommand As String
    Public InsertCommand As String
    Public JoinCommand As String
    Public ConnectFailed As Boolean 'comandi che possono generare errori
    Public CreateFailed As Boolean
    Public ReadFailed As Boolean
    Public InsertFailed As Boolean
    Public JoinFailed As Boolean
    Public RecordNumber As Integer
End Class

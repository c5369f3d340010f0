' Plain holder pairing a command string with a DataTable, an error flag and a message.
Imports System.Data.Common
Public Class EsitoInvioComandoSQL
    Public ComandoInviato As String
    Public DataTableRisultante As DataTable
    Public StatoDiErrore As Boolean
    Public MsgErrore As String
End Class

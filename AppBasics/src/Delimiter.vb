''' <summary>
''' Serializable named pair of delimiter strings, Sinistro and Destro, tagged with a
''' TipoDelimiterSQL kind. ToString shows Sinistro, a space, Destro, two spaces and the name in
''' parentheses.
''' </summary>
<Serializable()> _
Public Class Delimiter
    Public Nome As String
    Public Sinistro As String
    Public Destro As String
    Public TipoDelimiterSQL As PublicEnumerations.TipoDelimiterSQL
    Public Sub New(ByVal Nome As String, ByVal Sinistro As String, ByVal Destro As String, ByVal TipoDelimiterSQL As PublicEnumerations.TipoDelimiterSQL)
        Me.Nome = Nome
        Me.Sinistro = Sinistro
        Me.Destro = Destro
        Me.TipoDelimiterSQL = TipoDelimiterSQL
    End Sub
    Public Overrides Function ToString() As String
        Return Sinistro & " " & Destro & "  (" & Nome & ")"
    End Function
End Class

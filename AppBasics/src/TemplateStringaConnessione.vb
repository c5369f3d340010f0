''' <summary>
''' Holds a named connection-string template with its provider and a comment.
''' </summary>
Public Class TemplateStringaConnessione
    Public Nome As String
    Public StringaProvider As String
    Public StringaConnessione As String
    Public Commento As String
    Public Contributor As String
End Class

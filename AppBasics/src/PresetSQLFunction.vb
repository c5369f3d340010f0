''' <summary>
''' Names a preset SQL function with its command text and flags; ToString returns Nome.
''' </summary>
Public Class PresetSQLFunction
    Public Nome As String
    Public Command As String
    Public Description As String
    Public Aggregate As Boolean
    Public DuplicationSensitive As Boolean

    Public Overrides Function ToString() As String
        Return Nome
    End Function

End Class

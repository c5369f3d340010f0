''' <summary>
''' Holds the connection given at construction, plus a DBStructure the constructor leaves unset.
''' </summary>
Public Class ExtractionInfo
    Public DBConnection As DBConnection
    Public DBStructure As DBStructure
    Public Sub New(ByVal DBConnection As DBConnection)
        Me.DBConnection = DBConnection
    End Sub
End Class

''' <summary>
''' Serializable holder of a single public string, ReportFieldDimensionPercentuali_KeyName.
''' </summary>
<Serializable()> _
Public Class RuntimeRetrievalInfo_FunctionForGrid
    Public ReportFieldDimensionPercentuali_KeyName As String
    '---------------------------------
End Class

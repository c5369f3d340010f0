''' <summary>
''' RuntimeLinks_Cell carries a live ReportGridVisual reference, while Cell_RestoreInfo is a
''' serializable record that keeps report field keys, total keys and block indexes as plain strings
''' and integers rather than object references.
''' </summary>
Public Class RuntimeLinks_Cell
    Public ReportGridVisual As ReportGridVisual
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual)
        Me.ReportGridVisual = ReportGridVisual
    End Sub
End Class

<Serializable()> Public Class Cell_RestoreInfo
    Public KeyReportField As String
    Public KeyReportFieldStack As String
    Public KeyReportFieldStratificanteTotale As String
    ''' <summary>
    ''' Each block index starts at -1, so an index that was never assigned can be told apart from
    ''' position 0.
    ''' </summary>
    Public IndexBlockIdentifierRiga As Integer = -1
    Public IndexBlockIdentifierColonna As Integer = -1
    Public IndexBlockIdentifierRiga_Spacing As Integer = -1
    Public IndexBlockIdentifierColonna_Spacing As Integer = -1
    Public IndexBlockIdentifierPerTotaleRiga As Integer = -1
    Public IndexBlockIdentifierPerTotaleColonna As Integer = -1
    Public IndexBlockIdentifierColonnaHeader As Integer = -1
    Public IndexBlockIdentifierRigaHeader As Integer = -1
    Public IndexBlockIdentifierColonnaHeaderSezioneOrizzontale As Integer = -1
    Public IndexBlockIdentifierRigaHeaderSezioneVerticale As Integer = -1
    Public KeyTotalForMeasure As String
    Public KeyTotalForGridFunction As String
End Class

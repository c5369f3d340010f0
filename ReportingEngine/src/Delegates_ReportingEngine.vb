''' <summary>
''' Shared constants for a comma-separated list of action codes carried in a hidden field, a
''' stylesheet rule, a shared origin coordinate, and two delegate shapes used to aggregate values
''' for reports.
''' </summary>
Public Module Delegates_ReportingEngine

    Public Const G_EnabledActionsAttribute As String = "ac"
    Public Const G_HiddenFieldID As String = "actionCodesField"
    Public Const G_HiddenFieldName As String = "actionCodes"
    Public Const G_SeparerToken As Char = ","c
    Public Const G_CodePNGFix As String = vbCrLf & "img { behavior: url(iepngfix.htc); }"

    Public G_RowCol00 As New RowColCoordinate(0, 0)

    ''' <summary>
    ''' Each record is one Object array, so an implementation reduces a list of rows to a single
    ''' aggregate for the given measure.
    ''' </summary>
    Public Delegate Function AggregateRecords(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Records As List(Of Object()), ByVal ReportFieldMeasure As ReportFieldMeasure) As Object
    Public Delegate Function AggregateValuesOverGridForGridTotal(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal Cells As List(Of Cell)) As Object

End Module

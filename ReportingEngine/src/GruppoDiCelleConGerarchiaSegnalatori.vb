''' <summary>
''' Pairs a coordinate-keyed subset of cells with an ordered, string-keyed subset of alarms.
''' </summary>
Public Class GruppoDiCelleConGerarchiaSegnalatori
    Public GruppoDiCelle As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell)
    Public GerarchiaSegnalatori As AppBasics.SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)
End Class

''' <summary>
''' An object that refers to a FunctionForAggregationOfGridValues by its key name, in the
''' predefined or in the user-defined collection as UseUserFunction chooses.
''' </summary>
Public Interface IObjectWithFunForAggrGridValuesKeyName
    Property FunctionForAggregationKeyName() As String
    Property UseUserFunction() As Boolean
End Interface

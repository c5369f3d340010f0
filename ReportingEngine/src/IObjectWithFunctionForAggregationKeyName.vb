''' <summary>
''' An object that refers to a FunctionForAggregation by its key name.
''' </summary>
Public Interface IObjectWithFunctionForAggregationKeyName
    Property FunctionForAggregationKeyName() As String
    Property FunctionForAggregationUserName() As String
    Function FunctionForAggregation_PredefiniedOrUserDefined() As FunctionForAggregation
End Interface

''' <summary>
''' An object that refers to a FunctionForGrid by its key name.
''' </summary>
Public Interface IObjectWithFunctionForGridKeyName
    Property FunctionForGridKeyName() As String
End Interface

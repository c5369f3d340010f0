''' <summary>
''' An object that refers to a DBField by its key name.
''' </summary>
Public Interface IObjectWithDBFieldKeyName
    Property DBFieldKeyName() As String
End Interface

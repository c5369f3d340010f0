''' <summary>
''' An object that refers to an AlarmEffect by its key name.
''' </summary>
Public Interface IObjectWithAlarmEffectKeyName
    Property AlarmEffectKeyName() As String
End Interface

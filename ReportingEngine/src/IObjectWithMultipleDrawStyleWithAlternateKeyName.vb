Imports AppBasics.PublicEnumerations

''' <summary>
''' An object that refers to several DrawStyleWithAlternate by key name, one for each kind of cell;
''' TypeStyleInEdit tells which of them is being edited.
''' </summary>
Public Interface IObjectWithMultipleDrawStyleWithAlternateKeyName
    Property TypeStyleInEdit() As TypeStyleInEdit
    Property DrawStyleWithAlternate_Value_KeyName() As String
    Property DrawStyleWithAlternate_Total_KeyName() As String
    Property DrawStyleWithAlternate_TotalLabel_KeyName() As String
    Property DrawStyleWithAlternate_Header_KeyName() As String
    Property DrawStyleWithAlternate_Section_KeyName() As String
End Interface

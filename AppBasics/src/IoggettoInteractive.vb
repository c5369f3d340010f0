''' <summary>
''' An object edited through an interactive form or control.
''' </summary>
Public Interface IoggettoInteractive : Inherits IoggettoWithBackupRestore
    Property StatusChanged() As Boolean
    Property ItsFirstTimeEdit() As Boolean
End Interface

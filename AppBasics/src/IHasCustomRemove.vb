''' <summary>
''' A collection whose Remove also keeps its related lists in step.
''' </summary>
Public Interface IHasCustomRemove(Of Key)
    Sub Remove(ByVal ItemKey As Key)
End Interface

''' <summary>
''' Orders a dimension's values by the user's list (ListaOrdinatrice of the report field): listed
''' values first, in the list's order, then the others in the field's own order (Comparer_Base).
''' </summary>
<Serializable()> Public Class Comparer_ValoriDBField_Custom
    Implements IComparer(Of Object)

    Public ReportField As ReportFieldDimension

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
        Dim PosizioneX, PosizioneY As Integer
        Dim InListaX As Boolean = x IsNot Nothing AndAlso ReportField.ListaOrdinatrice.TryGetValue(x, PosizioneX)
        Dim InListaY As Boolean = y IsNot Nothing AndAlso ReportField.ListaOrdinatrice.TryGetValue(y, PosizioneY)
        If InListaX AndAlso InListaY Then Return PosizioneX.CompareTo(PosizioneY)
        If InListaX Then Return -1
        If InListaY Then Return 1
        Return ReportField.Comparer_Base.Compare(x, y)
    End Function

End Class

''' <summary>
''' Orders file-information objects by DataLastModified descending, newest first, because the
''' default date comparer receives y before x.
''' </summary>
<Serializable()> _
Public Class Comparatore_OggettoConDataLastModified(Of u As InformationAboutFile)
    Implements System.collections.Generic.IComparer(Of u)
    Public Function Compare(ByVal x As u, ByVal y As u) As Integer Implements System.collections.Generic.IComparer(Of u).Compare
        Return Comparer(Of Date).Default.Compare(y.DataLastModified, x.DataLastModified)
    End Function
End Class

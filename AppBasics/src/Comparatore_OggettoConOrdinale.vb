Option Strict On
Option Explicit On

''' <summary>
''' Orders objects that implement IOggettoConOrdinale by ascending Ordinale, for non-generic
''' sorting; both arguments are cast to that interface, so any other type raises
''' InvalidCastException.
''' </summary>
<Serializable()> Public Class Comparatore_OggettoConOrdinale

    Implements System.Collections.IComparer

    Public Overridable Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim OCO As IOggettoConOrdinale
        OCO = CType(x, IOggettoConOrdinale)
        Dim OCOY As IOggettoConOrdinale
        OCOY = CType(y, IOggettoConOrdinale)
        Compare = System.Collections.Generic.Comparer(Of Integer).Default.Compare(OCO.Ordinale, OCOY.Ordinale)
    End Function

End Class

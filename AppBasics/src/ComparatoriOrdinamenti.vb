' Provides comparers for sorting: ascending and descending comparers for objects, both
' case-sensitive and case-insensitive, a reversed integer comparer, and a ListView comparer that
' sorts by one column's sub-item text. Each descending comparer calls the matching ascending
' comparison with its two arguments swapped, so a tie still gives zero and every other sign flips.
' The module keeps one shared instance of each object comparer, so callers need not build their
' own.
Option Strict On
Option Explicit On
Option Compare Binary

Public Module ComparatoriOrdinamenti

    ''' <summary>
    ''' Shared instances with no fields, so one instance can serve any number of sorts at the same
    ''' time.
    ''' </summary>
    Public cSensAZ As New Comparatore_AZsens_Object
    Public cSensZA As New Comparatore_ZAsens_Object
    Public cInsensAZ As New Comparatore_AZinsens_Object
    Public cInsensZA As New Comparatore_ZAinsens_Object

    <Serializable()> Public Class Comparatore_AZsens_Object : Inherits Collections.Generic.Comparer(Of Object)
        Public Overrides Function Compare(ByVal x As Object, ByVal y As Object) As Integer
            ' Uses the default comparer, which relies on the values' own IComparable ordering;
            ' strings therefore compare by culture with case significant.
            Return Collections.Generic.Comparer(Of Object).Default.Compare(x, y)
        End Function
    End Class

    <Serializable()> Public Class Comparatore_ZAsens_Object : Inherits Collections.Generic.Comparer(Of Object)
        Public Overrides Function Compare(ByVal x As Object, ByVal y As Object) As Integer
            Return Collections.Generic.Comparer(Of Object).Default.Compare(y, x)
        End Function
    End Class

    <Serializable()> Public Class ComparerOfIntegerReversed : Inherits Collections.Generic.Comparer(Of Integer)
        Public Overrides Function Compare(ByVal x As Integer, ByVal y As Integer) As Integer
            Return Collections.Generic.Comparer(Of Integer).Default.Compare(y, x)
        End Function
    End Class

    <Serializable()> Public Class Comparatore_AZinsens_Object
        Implements Collections.Generic.IComparer(Of Object)
        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements Collections.Generic.IComparer(Of Object).Compare
            ' Compares strings ignoring case under the invariant culture, so "abc" and "ABC" give
            ' 0; values that are not strings fall back to the ordinary comparison.
            Return Collections.CaseInsensitiveComparer.DefaultInvariant.Compare(x, y)
        End Function
    End Class

    <Serializable()> Public Class Comparatore_ZAinsens_Object
        Implements Collections.Generic.IComparer(Of Object)
        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements Collections.Generic.IComparer(Of Object).Compare
            Return Collections.CaseInsensitiveComparer.DefaultInvariant.Compare(y, x)
        End Function
    End Class

    <Serializable()> Public Class ListViewItemComparer : Implements IComparer

        Private IndiceColonna As Integer
        ''' <summary>
        ''' Holds the caller's array itself, not a copy, so a later change to an entry there changes
        ''' how this comparer sorts.
        ''' </summary>
        Private OrdiniColonne() As SortOrder

        Public Sub New(ByVal IndiceColonna As Integer, ByRef OrdiniColonne() As SortOrder)
            Me.IndiceColonna = IndiceColonna
            Me.OrdiniColonne = OrdiniColonne
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            ' Reads the direction from the array on every call. Descending swaps the two texts;
            ' any other value, None included, sorts ascending. Both items must be ListViewItems
            ' that have a sub-item at the column index.
            If Me.OrdiniColonne(IndiceColonna) = SortOrder.Descending Then
                Return StringComparer.InvariantCulture.Compare(CType(y, ListViewItem).SubItems(IndiceColonna).Text, CType(x, ListViewItem).SubItems(IndiceColonna).Text)
            Else
                Return StringComparer.InvariantCulture.Compare(CType(x, ListViewItem).SubItems(IndiceColonna).Text, CType(y, ListViewItem).SubItems(IndiceColonna).Text)
            End If

        End Function

    End Class

End Module

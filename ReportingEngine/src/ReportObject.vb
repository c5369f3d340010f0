''' <summary>
''' Provides the small data types for placing report pages on a grid. RowColCoordinate holds a row
''' and column pair. It comes with an equality comparer for hashed collections and three comparers
''' that order coordinates by row, by column, or by row then column. TextChain holds a list of
''' report text boxes.
''' </summary>
<Serializable()> Public Class TextChain

    Public ReportTextBoxes As List(Of ReportTextBox)

End Class

<Serializable()> Public Class RowColCoordinate

    Public Row As Integer
    Public Col As Integer

    Sub New()

    End Sub
    Sub New(ByVal Row As Integer, ByVal Col As Integer)
        Me.Row = Row
        Me.Col = Col
    End Sub
    Public Overrides Function ToString() As String
        Return Row & "," & Col
    End Function

End Class

<Serializable()> Public Class IEqualityComparer_RowColCoordinate : Implements IEqualityComparer(Of RowColCoordinate)

    Public Overloads Function Equals(x As RowColCoordinate, y As RowColCoordinate) As Boolean Implements IEqualityComparer(Of RowColCoordinate).Equals
        Return (x.Row Xor y.Row) + (x.Col Xor y.Col) = 0
    End Function

    Public Overloads Function GetHashCode(obj As RowColCoordinate) As Integer Implements IEqualityComparer(Of RowColCoordinate).GetHashCode
        ' For example, (2,3) hashes from 2003. Equal coordinates always give equal hashes, and
        ' collisions such as (0,1000) with (1,0) only cost lookup speed.
        Return (1000 * obj.Row + obj.Col).GetHashCode
    End Function

End Class

Friend Class RowColCoordinate_ByRow : Implements IComparer(Of RowColCoordinate)
    Public Function Compare(x As RowColCoordinate, y As RowColCoordinate) As Integer Implements IComparer(Of RowColCoordinate).Compare
        Return Comparer(Of Integer).Default.Compare(x.Row, y.Row)
    End Function
End Class

Public Class RowColCoordinate_ByCol : Implements IComparer(Of RowColCoordinate)
    Public Function Compare(x As RowColCoordinate, y As RowColCoordinate) As Integer Implements IComparer(Of RowColCoordinate).Compare
        Return Comparer(Of Integer).Default.Compare(x.Col, y.Col)
    End Function
End Class

Public Class Comparer_RowColCoordinate_ByRow_ByCol : Implements IComparer(Of RowColCoordinate)

    Public Function Compare(x As RowColCoordinate, y As RowColCoordinate) As Integer Implements IComparer(Of RowColCoordinate).Compare
        ' Rows decide first and columns break ties, so (1,5) sorts before (2,0), and (1,2) sorts
        ' before (1,5).
        Dim r As Integer = Comparer(Of Integer).Default.Compare(x.Row, y.Row)
        If r <> 0 Then Return r
        Return Comparer(Of Integer).Default.Compare(x.Col, y.Col)
    End Function

End Class

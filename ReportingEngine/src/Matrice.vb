''' <summary>
''' Dense matrix of Double stored in a two-dimensional array indexed (row, column), with inclusive
''' upper bounds in RowBound and ColBound and element counts in Rows and Cols. Every operation
''' builds and returns a new matrix and leaves the receiver unchanged. The operations are a product
''' with the receiver on the left, an elementwise sum, row and column extraction, horizontal and
''' vertical concatenation, and a transpose. Determinante runs Gaussian elimination on a copy and
''' Inversa runs Gauss-Jordan column operations on a copy; both expect square matrices. Print lays
''' the values out as aligned text.
''' </summary>
Public Class Matrice

    ''' <summary>
    ''' Each constructor sets Rows and Cols to the bounds plus one. Code that writes item or the
    ''' bounds directly must keep all four fields in step.
    ''' </summary>
    Public Rows As Integer
    Public Cols As Integer
    Public RowBound As Integer
    Public ColBound As Integer
    ''' <summary>
    ''' Stays Nothing when the parameterless constructor is used.
    ''' </summary>
    Public item(,) As Double

    ''' <summary>
    ''' Empty matrix: bounds are -1, counts are 0, and no array is allocated.
    ''' </summary>
    Public Sub New()
        RowBound = -1
        ColBound = -1
        Rows = RowBound + 1
        Cols = ColBound + 1
    End Sub

    ''' <summary>
    ''' Takes inclusive upper bounds, not counts: New Matrice(3, 9) is 4 rows by 10 columns, all set
    ''' to 0.
    ''' </summary>
    Public Sub New(ByVal RowBound As Integer, ByVal ColBound As Integer)
        ReDim item(RowBound, ColBound)
        Me.RowBound = RowBound
        Me.ColBound = ColBound
        Rows = Me.RowBound + 1
        Cols = Me.ColBound + 1
    End Sub

    ''' <summary>
    ''' Copies the values one by one, so later changes to the source array do not reach this matrix.
    ''' Sizes come from the source's upper bounds.
    ''' </summary>
    Public Sub New(ByVal Array(,) As Double)
        Dim Riga As Integer
        Dim Colonna As Integer
        RowBound = Array.GetUpperBound(0)
        ColBound = Array.GetUpperBound(1)
        Rows = RowBound + 1
        Cols = ColBound + 1
        ReDim item(RowBound, ColBound)
        For Riga = 0 To RowBound
            For Colonna = 0 To ColBound
                item(Riga, Colonna) = Array(Riga, Colonna)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sized like the bounds constructor, with every element set to FillValue.
    ''' </summary>
    Public Sub New(ByVal RowBound As Integer, ByVal ColBound As Integer, ByVal FillValue As Double)
        Dim Riga As Integer
        Dim Colonna As Integer
        ReDim item(RowBound, ColBound)
        Me.RowBound = RowBound
        Me.ColBound = ColBound
        Rows = Me.RowBound + 1
        Cols = Me.ColBound + 1
        For Riga = 0 To Me.RowBound
            For Colonna = 0 To Me.ColBound
                item(Riga, Colonna) = FillValue
            Next
        Next
    End Sub

    ''' <summary>
    ''' 1x1 matrix holding the scalar; the scalar overloads of Premoltiplica and Sum build their
    ''' operand this way.
    ''' </summary>
    Public Sub New(ByVal Scalare As Double)
        ReDim item(0, 0)
        RowBound = 0
        ColBound = 0
        Rows = 1
        Cols = 1
        item(0, 0) = Scalare
    End Sub

    ''' <summary>
    ''' Returns Me times MatriceDestra, with Me on the left. The result has Me's rows and the right
    ''' matrix's columns. The inner sum runs over Me's columns, so MatriceDestra needs at least that
    ''' many rows. For example, a 4x4 times a 4x10 gives a 4x10.
    ''' </summary>
    Public Function Premoltiplica(ByVal MatriceDestra As Matrice) As Matrice
        Dim ColRiga As Matrice
        Dim Riga As Integer
        Dim Colonna As Integer
        Dim x As Integer
        ColRiga = New Matrice(RowBound, MatriceDestra.ColBound)
        For Riga = 0 To RowBound
            For Colonna = 0 To MatriceDestra.ColBound
                ColRiga.item(Riga, Colonna) = 0#
                For x = 0 To ColBound
                    ColRiga.item(Riga, Colonna) = ColRiga.item(Riga, Colonna) + Me.item(Riga, x) * MatriceDestra.item(x, Colonna)
                Next
            Next
        Next
        Return ColRiga
    End Function

    ''' <summary>
    ''' Wraps the scalar in a 1x1 matrix and goes through the matrix product, so Me must have a
    ''' single column. The result then has each row multiplied by the scalar.
    ''' </summary>
    Public Function Premoltiplica(ByVal Scalare As Double) As Matrice
        Dim NewM As Matrice = New Matrice(Scalare)
        Return Premoltiplica(NewM)
    End Function

    ''' <summary>
    ''' Elementwise sum sized from Me. The addend is read at every index of Me, so it must be at
    ''' least as large.
    ''' </summary>
    Public Function Sum(ByVal MatriceAddenda As Matrice) As Matrice
        Dim M As Matrice
        Dim Riga As Integer
        Dim Colonna As Integer
        M = New Matrice(RowBound, ColBound)
        For Riga = 0 To RowBound
            For Colonna = 0 To ColBound
                M.item(Riga, Colonna) = Me.item(Riga, Colonna) + MatriceAddenda.item(Riga, Colonna)
            Next
        Next
        Return M
    End Function

    ''' <summary>
    ''' Goes through the 1x1 wrapper, so it applies only when Me is 1x1.
    ''' </summary>
    Public Function Sum(ByVal Scalare As Double) As Matrice
        Dim NewM As Matrice = New Matrice(Scalare)
        Return Sum(NewM)
    End Function

    ''' <summary>
    ''' Reduces a copy to upper triangular form and multiplies the pivots. A zero pivot is replaced
    ''' by swapping in the first later column with a nonzero entry in that row, which flips the
    ''' sign; if no such column exists, the result is 0. RowBound is used for both dimensions, so
    ''' the matrix must be square. Example: for [[0,2],[3,4]] the columns swap to [[2,0],[4,3]], det
    ''' goes to -1 and then -2, and the last pivot stays 3, giving -6.
    ''' </summary>
    Public Function Determinante() As Double
        Dim pivot As Double
        Dim det As Double
        Dim m(,) As Double
        Dim temp As Double
        Dim i As Integer
        Dim j As Integer
        Dim n As Integer
        Dim k As Integer
        Dim l As Integer
        n = CInt(RowBound)
        det = 1
        ' Works on a clone so that item keeps its values.
        m = CType(item.Clone, Double(,))
        For k = 0 To n
            If m(k, k) = 0 Then
                j = k
                ' The scan stops at column n, so the test below also covers the last column.
                Do While j < n And m(k, j) = 0
                    j += 1
                Loop
                If m(k, j) = 0 Then
                    det = 0
                    Exit Function
                End If
                ' Only rows k to n are swapped, because earlier rows are never read again.
                For i = k To n
                    temp = m(i, j)
                    m(i, j) = m(i, k)
                    m(i, k) = temp
                Next
                det = -det
            End If
            pivot = m(k, k)
            det = det * pivot
            If k < n Then
                l = k + 1
                For i = l To n
                    For j = l To n
                        ' Only columns after k are updated; column k below the diagonal is never
                        ' read again.
                        m(i, j) = m(i, j) - m(i, k) * (m(k, j) / pivot)
                    Next
                Next
            End If
        Next
        Return det
    End Function

    ''' <summary>
    ''' If the determinant is exactly 0, it sends the Null Determinant message through
    ''' MessagingSystem and returns Nothing, which the caller must handle. Otherwise it performs
    ''' column operations on a copy A and applies each one to an identity matrix in parallel. When A
    ''' has become the identity, the accumulated matrix is the inverse. Example: for diag(2,4),
    ''' column 0 is scaled by 0.5 and column 1 by 0.25, giving diag(0.5,0.25).
    ''' </summary>
    Public Function Inversa(ByVal MessagingSystem As AppBasics.MessagingSystem) As Matrice
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ajj As Double
        Dim ajk As Double
        Dim Soglia As Double
        Dim A(,) As Double
        Dim Ainverse As Matrice
        ' Diagonal entries smaller than this in magnitude are treated as zero pivots.
        Soglia = 1.0E-10
        If Me.Determinante = 0 Then
            MessagingSystem.StatusLineSend("Null Determinant")
            Return Nothing
        End If
        A = CType(item.Clone, Double(,))
        Ainverse = New Matrice(RowBound, RowBound)
        For i = 0 To RowBound
            For j = 0 To RowBound
                Ainverse.item(i, j) = 0
            Next
            Ainverse.item(i, i) = 1
        Next
        For j = 0 To RowBound
            ' A near-zero pivot is fixed by adding to column j the first later column whose entry
            ' in row j exceeds the threshold. The same addition is made in both matrices, which
            ' keeps the inverse consistent.
            If Math.Abs(A(j, j)) < Soglia Then
                For i = j + 1 To RowBound
                    If i <> j AndAlso Math.Abs(A(j, i)) > Soglia Then
                        For k = 0 To RowBound
                            A(k, j) = A(k, j) + A(k, i)
                            Ainverse.item(k, j) = Ainverse.item(k, j) + Ainverse.item(k, i)
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Scales column j so that A(j,j) becomes 1.
            ajj = 1 / A(j, j)
            For k = 0 To RowBound
                A(k, j) = ajj * A(k, j)
                Ainverse.item(k, j) = ajj * Ainverse.item(k, j)
            Next
            ' Subtracts multiples of column j from every other column to clear row j of A.
            For k = 0 To RowBound
                If k <> j Then
                    ajk = A(j, k)
                    For i = 0 To RowBound
                        A(i, k) = A(i, k) - ajk * A(i, j)
                        Ainverse.item(i, k) = Ainverse.item(i, k) - ajk * Ainverse.item(i, j)
                    Next
                End If
            Next
        Next
        Return Ainverse
    End Function

    ''' <summary>
    ''' Returns a new array holding the Rows values of the given column.
    ''' </summary>
    Public Function Colonna(ByVal IndiceColonna As Integer) As Double()
        Dim ColonnaEstratta() As Double
        Dim Riga As Integer
        ReDim ColonnaEstratta(RowBound)
        For Riga = 0 To RowBound
            ColonnaEstratta(Riga) = item(Riga, IndiceColonna)
        Next
        Return ColonnaEstratta
    End Function

    ''' <summary>
    ''' Returns a new array holding the Cols values of the given row.
    ''' </summary>
    Public Function Riga(ByVal IndiceRiga As Integer) As Double()
        Dim RigaEstratta() As Double
        Dim Colonna As Integer
        ReDim RigaEstratta(ColBound)
        For Colonna = 0 To ColBound
            RigaEstratta(Colonna) = item(IndiceRiga, Colonna)
        Next
        Return RigaEstratta
    End Function

    ''' <summary>
    ''' Appends the other matrix's columns on the right. Rows come from Me, so the other matrix
    ''' needs at least as many rows. A 4x2 joined with a 4x3 gives a 4x5, with the other's column c
    ''' landing at c+2.
    ''' </summary>
    Public Function ConcatenazioneOrizzontale(ByVal MatriceConcatenanda As Matrice) As Matrice
        Dim NuovaM As Matrice
        Dim ColonnaCorrente As Integer
        Dim Riga As Integer
        Dim IndiceColonna As Integer
        NuovaM = New Matrice(RowBound, Cols + MatriceConcatenanda.Cols - 1)
        For Riga = 0 To RowBound
            If Me.Cols > 0 Then
                For IndiceColonna = 0 To ColBound
                    NuovaM.item(Riga, IndiceColonna) = item(Riga, IndiceColonna)
                Next
            End If
            For ColonnaCorrente = 0 To MatriceConcatenanda.ColBound
                NuovaM.item(Riga, ColonnaCorrente + Me.Cols) = MatriceConcatenanda.item(Riga, ColonnaCorrente)
            Next
        Next
        Return NuovaM
    End Function

    ''' <summary>
    ''' Stacks the other matrix below Me. Columns come from Me, and the other's row r lands at r
    ''' plus Rows.
    ''' </summary>
    Public Function ConcatenazioneVerticale(ByVal MatriceConcatenanda As Matrice) As Matrice
        Dim NuovaM As Matrice
        Dim RigaCorrente As Integer
        Dim Colonna As Integer
        Dim IndiceRiga As Integer
        NuovaM = New Matrice(Rows + MatriceConcatenanda.Rows - 1, ColBound)
        For Colonna = 0 To ColBound
            If Me.Rows > 0 Then
                For IndiceRiga = 0 To RowBound
                    NuovaM.item(IndiceRiga, Colonna) = item(IndiceRiga, Colonna)
                Next
            End If
            For RigaCorrente = 0 To MatriceConcatenanda.RowBound
                NuovaM.item(RigaCorrente + Rows, Colonna) = MatriceConcatenanda.item(RigaCorrente, Colonna)
            Next
        Next
        Return NuovaM
    End Function

    ''' <summary>
    ''' Builds a result of ColBound+1 rows by RowBound+1 columns, with element (r,c) taken from
    ''' (c,r).
    ''' </summary>
    Public Function Trasposta() As Matrice
        Dim MatriceTrasposta As Matrice
        Dim Riga As Integer
        Dim Colonna As Integer
        MatriceTrasposta = New Matrice(ColBound, RowBound)
        For Riga = 0 To ColBound
            For Colonna = 0 To RowBound
                MatriceTrasposta.item(Riga, Colonna) = item(Colonna, Riga)
            Next
        Next
        Return MatriceTrasposta
    End Function

    ''' <summary>
    ''' Builds text of the matrix with every value formatted as 0.0000 and right-aligned within its
    ''' column.
    ''' </summary>
    Public Sub Print(ByVal NomeIdentificativo As String, ByVal Append As Boolean)
        Dim EsponenteFormato() As Long
        Dim i As Long
        Dim LunghezzaFormato As Long
        Dim Riga As Integer
        Dim Colonna As Integer
        Dim RigaScansione As Integer
        Dim EsponenteFormatoTemp As String
        Dim RigaFormattata As String
        Dim Formato As String
        Dim SB As New Text.StringBuilder(NomeIdentificativo & "" & vbNewLine & vbNewLine)
        EsponenteFormatoTemp = Nothing
        RigaFormattata = String.Empty
        ReDim EsponenteFormato(ColBound)
        For Riga = 0 To RowBound
            For Colonna = 0 To ColBound
                ' Column widths are computed once, while processing the first row. Each width is
                ' the length of the longest formatted value in the column, plus one when that
                ' value is negative.
                If Riga = 0 Then
                    EsponenteFormato(Colonna) = 0
                    For RigaScansione = 0 To RowBound
                        Formato = Format(Me.item(RigaScansione, Colonna), "0.0000")
                        LunghezzaFormato = Len(Formato)
                        If EsponenteFormato(Colonna) < LunghezzaFormato Then
                            EsponenteFormato(Colonna) = LunghezzaFormato
                            EsponenteFormatoTemp = Formato
                        End If
                    Next
                    If Mid(EsponenteFormatoTemp, 1, 1) = "-" Then EsponenteFormato(Colonna) = EsponenteFormato(Colonna) + 1
                End If
                Formato = Format(Me.item(Riga, Colonna), "0.0000")
                ' Padding adds two spaces for each character a cell falls short of its column
                ' width; negative cells get one extra space.
                If Mid(Formato, 1, 1) = "-" Then
                    LunghezzaFormato = Len(Formato)
                    If EsponenteFormato(Colonna) >= LunghezzaFormato Then
                        For i = 1 To EsponenteFormato(Colonna) - LunghezzaFormato
                            RigaFormattata = RigaFormattata + "  "
                        Next
                        RigaFormattata = RigaFormattata + " "
                    End If
                Else
                    LunghezzaFormato = Len(Formato)
                    If EsponenteFormato(Colonna) > LunghezzaFormato Then
                        For i = 1 To EsponenteFormato(Colonna) - LunghezzaFormato
                            RigaFormattata = RigaFormattata + "  "
                        Next
                    End If
                End If
                RigaFormattata = RigaFormattata + "  " + Format(Me.item(Riga, Colonna), "0.0000")
            Next
            ' Every row except the last ends with a new line.
            If Riga <> RowBound Then
                SB.Append(RigaFormattata + vbNewLine)
                RigaFormattata = String.Empty
            End If
            SB.Append(RigaFormattata)
            RigaFormattata = String.Empty
        Next
    End Sub


End Class

' Records one grid column by index, sortable by position, with the widest content measured on it.
' Only Col and LarghezzaMax survive serialization; the partition, X offset and vertical anchors
' come back empty and must be set again.
Option Infer Off
Option Explicit On
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
#Region "Layout angolare e Vnode"
<Serializable()> Public Class ColonnaGrid
    Implements IComparable
    Public Col As Integer
    Public LarghezzaMax As Integer 'Larghezza max contenente (testi + titoli) sulla colonna
    <NonSerialized()> Public NeedsRemeasure As Boolean
    <NonSerialized()> Public PartizioneColonne As PartizioneColonne
    <NonSerialized()> Public XLeft As Integer

    <NonSerialized()> Public AppiglioVerticaleLeft As AppiglioVerticale
    <NonSerialized()> Public AppiglioVerticaleRight As AppiglioVerticale

    Public Sub New(ByVal Col As Integer)
        Me.Col = Col
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Sorts ascending by Col; comparing with Nothing or another type throws.
        Return Comparer(Of Integer).Default.Compare(Me.Col, CType(obj, ColonnaGrid).Col)
    End Function
End Class

#End Region

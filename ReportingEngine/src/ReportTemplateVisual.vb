' Defines the runtime links used to restore a report grid, the serializable row record of a grid,
' and a small group of cells. RigaGrid keeps only Row and AltezzaMax across serialization. Its
' position and anchors are filled at layout time, the anchors by
' PartizioneRighe.GeneraAppigliRighe.
Imports AppBasics
Public Class RuntimeLinks_ReportGridVisual
  Inherits RuntimeLinks_ObjectInReportDocument

  Public TreeNodesAssociated_DBObjectVirtual As List(Of TreeNode)
  Public TreeNodesAssociated_DBObjectVirtualWithETL As List(Of TreeNode)

  Public Sub New _
    (ReportDocument As ReportDocument,
     TreeNodesAssociated_ObjectInReportDocument As List(Of TreeNode),
     TreeNodesAssociated_DBObjectVirtual As List(Of TreeNode),
     TreeNodesAssociated_DBObjectVirtualWithETL As List(Of TreeNode))
    MyBase.New(ReportDocument, TreeNodesAssociated_ObjectInReportDocument)
    Me.TreeNodesAssociated_DBObjectVirtual = TreeNodesAssociated_DBObjectVirtual
    Me.TreeNodesAssociated_DBObjectVirtualWithETL = TreeNodesAssociated_DBObjectVirtualWithETL
  End Sub

End Class
<Serializable> Public Class RigaGrid
  Implements IComparable
  Public Row As Integer
  Public AltezzaMax As Integer
  <NonSerialized()> Public NeedsRemeasure As Boolean
  <NonSerialized()> Public PartizioneRighe As PartizioneRighe
  <NonSerialized()> Public YTop As Integer
  <NonSerialized()> Public AppiglioOrizzontaleTop As AppiglioOrizzontale
  <NonSerialized()> Public AppiglioOrizzontaleBottom As AppiglioOrizzontale
  Public Sub New(Row As Integer)
    Me.Row = Row
  End Sub
  ''' <summary>
  ''' Orders rows by Row alone, so sorting gives ascending row numbers; obj must be a RigaGrid, or
  ''' the cast throws.
  ''' </summary>
  Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
    Return Comparer(Of Integer).Default.Compare(Row, DirectCast(obj, RigaGrid).Row)
  End Function
End Class

Friend Class Strato
  Public BlockIdentifier As BlockIdentifier
  Public ListaCelle As List(Of Cell)
  Public Somma As Double
  ''' <summary>
  ''' Needs at least one cell in ListaCelle.
  ''' </summary>
  Public Function PrimaCella() As Cell
    Return Me.ListaCelle(0)
  End Function
End Class

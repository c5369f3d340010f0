' Groups a query processor, a query, a starting DBObject and the subsets of DBObjects and
' DBRelationships collected for one gemmazione. ContieneTutteLeTabelleDiLista checks these
' collected objects. Tree-view methods hand off to TreeProcedures, with
' Name_GemmazioneDaDBObjectForbidDuplication as the node label.
Option Explicit On 
Option Strict On

Imports AppBasics

Public Class GemmazioneDaDBObjectForbidDuplication
    Implements IOggettoConQueryProcessor
    Implements IObjectWithAssociatedTreeNodes

    '------------------------------------------------------------------------
    ' PROPERTIES
    '------------------------------------------------------------------------
    Public Property QueryProcessor() As QueryProcessor Implements IOggettoConQueryProcessor.QueryProcessor
    Public Property DBQuery() As DBQuery Implements IOggettoConQueryProcessor.DBQuery

    Public Name_GemmazioneDaDBObjectForbidDuplication As String ' solo per comodità di lettura del tree

    Public DBObjectForbidDuplicationGemmante As DBObject

    ''' <summary>
    ''' These keyed subsets are what ContieneTutteLeTabelleDiLista checks; matching is done by key,
    ''' not by object instance.
    ''' </summary>
    Public DBObjectsInGemmazione As SequentialSubsetOfDictionaryX(Of String, DBObject)
    Public DBRelationshipsInGemmazione As SequentialSubsetOfDictionaryX(Of String, DBRelationship)


    ''' <summary>
    ''' Returns True only when every key in DBTablesReduced is also a key in DBObjectsInGemmazione,
    ''' and stops at the first miss. For example, keys {A, B} against {A, B, C} give True, while {A,
    ''' D} give False at D. An empty list gives True.
    ''' </summary>
    Public Function ContieneTutteLeTabelleDiLista(ByRef DBTablesReduced As SequentialSubsetOfDictionaryX(Of String, DBObject)) As Boolean

        For Each CurrDBTable As String In DBTablesReduced.Keys
            If Not DBObjectsInGemmazione.ContainsKey(CurrDBTable) Then Return False
        Next
        Return True
    End Function

    Public Property TreeNodesAssociated() As List(Of System.Windows.Forms.TreeNode) Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodesAssociated
    ''' <summary>
    ''' The node label is the plain name field, so a Nothing name gives an unlabelled node text.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements AppBasics.IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Name_GemmazioneDaDBObjectForbidDuplication, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements AppBasics.IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_GemmazioneDaDBObjectForbidDuplication, TreeView)
    End Sub
    ''' <summary>
    ''' Adds no child nodes under this node.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_GemmazioneDaDBObjectForbidDuplication As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode_GemmazioneDaDBObjectForbidDuplication
        End With
    End Sub
    Public Function Icon_GemmazioneDaDBObjectForbidDuplication() As AppBasics.PublicEnumerations.Icone Implements AppBasics.IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.GemmazioneDaDBObjectForbidDuplication
    End Function
End Class

Imports AppBasics

''' <summary>
''' A part of a join path whose tables are joined by relationships that do not multiply rows, with
''' the stems (GemmazioneDaDBObjectForbidDuplication) grown from its tables that must not be
''' repeated, and the query that puts them together.
''' </summary>
Public Class PartizioneDiSequenza
    Implements IOggettoConQueryProcessor
    Implements IObjectWithAssociatedTreeNodes

    Public Property QueryProcessor() As QueryProcessor Implements IOggettoConQueryProcessor.QueryProcessor
    Public Property DBQuery() As DBQuery Implements IOggettoConQueryProcessor.DBQuery

    Public Name_PartizioneDiSequenza As String
    Public DBObjectsInPartizione As SequentialSubsetOfDictionaryX(Of String, DBObject)
    Public DBRelationshipsInPartizione As SequentialSubsetOfDictionaryX(Of String, DBRelationship)
    Public DBObjectsAllowDuplication As SequentialSubsetOfDictionaryX(Of String, DBObject)
    Public DBObjectsForbidDuplication As SequentialSubsetOfDictionaryX(Of String, DBObject)
    Public ListaGemmazioni As New List(Of GemmazioneDaDBObjectForbidDuplication)
    ''' <summary>
    ''' The query fields read from the tables of the partition's stems, in the order of the data
    ''' source's query fields.
    ''' </summary>
    Public QueryFieldsInUnioneGemmazioni As New List(Of QueryField)

    Public Sub New(JoinPath As JoinPath)
        DBObjectsInPartizione = New SequentialSubsetOfDictionaryX(Of String, DBObject)(JoinPath.DBObjectsInPath.DictionaryX_Parent)
        DBRelationshipsInPartizione = New SequentialSubsetOfDictionaryX(Of String, DBRelationship)(JoinPath.DBRelationshipsInPath.DictionaryX_Parent)
        DBObjectsAllowDuplication = New SequentialSubsetOfDictionaryX(Of String, DBObject)(JoinPath.DBObjectsInPath.DictionaryX_Parent)
        DBObjectsForbidDuplication = New SequentialSubsetOfDictionaryX(Of String, DBObject)(JoinPath.DBObjectsInPath.DictionaryX_Parent)
    End Sub

    ''' <summary>
    ''' Collects the query fields whose fields are in use and belong to tables of the partition's
    ''' stems (all the query fields in use for the residual partition). Without query fields each
    ''' field in use is one.
    ''' </summary>
    Public Sub CreazioneListeOrdinateTabelle_Variabili(QueryFields As List(Of QueryField), DBFieldsInUso As DictionaryX(Of String, DBField), PartizioneResiduale As Boolean)
        QueryFieldsInUnioneGemmazioni.Clear()
        If QueryFields Is Nothing Then
            ' Without query fields of the user, each field in use is one.
            QueryFields = New List(Of QueryField)
            If DBFieldsInUso IsNot Nothing Then
                For Each DBField As DBField In DBFieldsInUso.Values
                    QueryFields.Add(New QueryField With {.TipoQueryField = PublicEnumerations.TipoQueryField.DBField, .DBField = DBField})
                Next
            End If
        End If
        Dim TabelleGemmazioni As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)
        For Each Gemmazione As GemmazioneDaDBObjectForbidDuplication In ListaGemmazioni
            For Each Chiave As String In Gemmazione.DBObjectsInGemmazione.Keys
                TabelleGemmazioni(Chiave) = True
            Next
        Next
        For Each QueryField As QueryField In QueryFields
            Dim DaIncludere As Boolean = True
            For Each DBField As DBField In QueryField.DBFieldsLetti
                If DBFieldsInUso IsNot Nothing AndAlso Not DBFieldsInUso.ContainsKey(DBField.KeyName_DBField) Then DaIncludere = False
                If Not PartizioneResiduale AndAlso Not TabelleGemmazioni.ContainsKey(DBField.DBObject.KeyDBObject) Then DaIncludere = False
            Next
            If DaIncludere Then QueryFieldsInUnioneGemmazioni.Add(QueryField)
        Next
    End Sub

#Region "TreeView"
    Public Property TreeNodesAssociated() As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated

    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, Name_PartizioneDiSequenza, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode(TreeNodeTarget As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_PartizioneDiSequenza, TreeView)
    End Sub

    ''' <summary>
    ''' One child node for each stem.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(TreeNode As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        For Each Gemmazione As GemmazioneDaDBObjectForbidDuplication In ListaGemmazioni
            Dim Nodo As New TreeNode(Gemmazione.Name_GemmazioneDaDBObjectForbidDuplication)
            Gemmazione.SetOnTreeNode(Nodo, TreeView)
            TreeNode.Nodes.Add(Nodo)
        Next
    End Sub

    Public Function Icon_PartizioneDiSequenza() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.JoinPath
    End Function
#End Region

End Class

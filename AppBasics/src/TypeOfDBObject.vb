''' <summary>
''' Models one kind of database object, identified by its type name, that can be shown on tree views
''' and picked by the user. The constructor stores the name, maps it to a category through
''' KnownCategoryFromTypeName and sets the initial selection flag from that category. Tree-node work
''' is handed to TreeProcedures together with this instance, which keeps its own list of nodes. The
''' node list and tree view are not serialized, so after deserialization Restore reattaches the node
''' list from a RuntimeLinks_DBObjectTypeCategory, the type that RestoreLinksType reports.
''' </summary>
<Serializable()> Public Class TypeOfDBObject
    Implements IoggettoWithBackupRestore, IObjectWithAssociatedTreeNodes

    Public Name_TypeOfDBObject As String
    Public DBObjectTypeCategory As PublicEnumerations.DBObjectTypeCategory
    ''' <summary>
    ''' Set only by the constructor here: True for the main categories and for unrecognised names,
    ''' False for system, function, procedure and synonym types.
    ''' </summary>
    Public SelezionatoDaUtente As Boolean

    ''' <summary>
    ''' Window controls belong to the running session and are left out of serialization.
    ''' </summary>
    <NonSerialized()>
    Public TreeViewAssociato As TreeView

#Region "Interface Implementation"

#Region "IObjectWithAssociatedTreeNodes"
    ''' <summary>
    ''' Excluded from serialization, so it is Nothing after deserialization until Restore assigns
    ''' the list held by the runtime links object.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated() _
        As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) _
        Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
        Get
            Return _TreeNodesAssociated
        End Get
    End Property
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) _
        Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        ' The type name passed here is the same string that ToString returns.
        TreeProcedures.RefreshAllTreeNodes(Me, Name_TypeOfDBObject, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) _
        Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) _
        As System.Windows.Forms.TreeNode _
        Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato

        ' Searches only the nodes this object has recorded in TreeNodesAssociated for the one that
        ' belongs to the given tree view.
        Return (TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView))
    End Function
    Public Sub SetOnTreeNode _
        (ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, _
        ByVal TreeView As System.Windows.Forms.TreeView) _
        Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        ' Every node for this object gets the icon from Icon_TypeOfDBObject, which is always
        ' DBObjectType.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_TypeOfDBObject(), TreeView)
    End Sub
    ''' <summary>
    ''' The body is empty, so a type node gets no child member nodes from this class.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode _
        (ByVal TreeNode_TypeOfDBObject As System.Windows.Forms.TreeNode, _
        ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode

    End Sub
    Public Function Icon_TypeOfDBObject() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon

        Return PublicEnumerations.Icone.DBObjectType

    End Function
#End Region

#End Region

    ''' <summary>
    ''' Each test compares the whole string using invariant culture and ignoring case, with no
    ''' trimming. For example, "system table" gives SystemTable, but " TABLE" or "SYSTEM  TABLE"
    ''' gives NewFoundType. A name of Nothing matches none of the tests and also gives NewFoundType.
    ''' </summary>
    Public Function KnownCategoryFromTypeName() As PublicEnumerations.DBObjectTypeCategory
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "TABLE") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.Table
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "VIEW") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.View
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "SYNONYM") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.Synonym
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "ACCESS TABLE") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.AccessTable
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "SYSTEM TABLE") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.SystemTable
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "SYSTEM VIEW") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.SystemView
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "PASS-THROUGH") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.PassThrough
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "LINK") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.Link
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "TABLE FUNCTION") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.TableFunction
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "OTHER FUNCTION") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.OtherFunction
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "STORED PROCEDURE") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.StoredProcedure
        End If
        ' This test and the next each check the whole string for equality, so "UserQueryAndETL"
        ' does not match "UserQuery" and the order of the two tests does not matter.
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "UserQuery") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.UserQuery
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "UserQueryAndETL") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.UserQueryAndETL
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "DBObject with Column Data") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.DBTableAbsentInGuid
        End If
        If StringComparer.InvariantCultureIgnoreCase.Compare(Name_TypeOfDBObject, "View with Column Data") = 0 Then
            Return PublicEnumerations.DBObjectTypeCategory.DBViewAbsentInGuid
        End If
        ' Any name not listed above falls through to this line.
        Return PublicEnumerations.DBObjectTypeCategory.NewFoundType
    End Function

    ''' <summary>
    ''' The name must be assigned before KnownCategoryFromTypeName is called, because that function
    ''' reads the field rather than taking a parameter.
    ''' </summary>
    Public Sub New(ByVal Name_TypeOfDBObject As String)
        Me.Name_TypeOfDBObject = Name_TypeOfDBObject
        Select Case KnownCategoryFromTypeName()
            Case PublicEnumerations.DBObjectTypeCategory.AccessTable,
                PublicEnumerations.DBObjectTypeCategory.SystemTable,
                PublicEnumerations.DBObjectTypeCategory.SystemView,
                PublicEnumerations.DBObjectTypeCategory.TableFunction,
                PublicEnumerations.DBObjectTypeCategory.OtherFunction,
                PublicEnumerations.DBObjectTypeCategory.StoredProcedure,
                PublicEnumerations.DBObjectTypeCategory.Synonym
                SelezionatoDaUtente = False 'inizialmente escludo i non essenziali

            Case PublicEnumerations.DBObjectTypeCategory.UserQuery,
                PublicEnumerations.DBObjectTypeCategory.UserQueryAndETL,
                PublicEnumerations.DBObjectTypeCategory.Table,
                PublicEnumerations.DBObjectTypeCategory.View,
                PublicEnumerations.DBObjectTypeCategory.Link,
                PublicEnumerations.DBObjectTypeCategory.PassThrough,
                PublicEnumerations.DBObjectTypeCategory.DBTableAbsentInGuid,
                PublicEnumerations.DBObjectTypeCategory.DBViewAbsentInGuid,
                PublicEnumerations.DBObjectTypeCategory.NewFoundType
                ' Unrecognised names land here through NewFoundType, so newly found types start
                ' out selected.
                SelezionatoDaUtente = True

            ' The two cases above list every value that KnownCategoryFromTypeName can currently
            ' return. This branch therefore runs only if a new return value is added there without
            ' a matching case here, and the flag then keeps its default of False.
            Case Else
                MsgBox("Unexpected event")
        End Select
    End Sub

#Region "Funzioni per salvataggio e restore"

#Region "IoggettoWithBackupRestore"
    Sub Backup() Implements IoggettoWithBackupRestore.Backup

    End Sub
    Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) _
        Implements IoggettoWithBackupRestore.Restore
        ' CType throws if RuntimeLinks is not a RuntimeLinks_DBObjectTypeCategory, so callers must
        ' build that type, as reported by RestoreLinksType.
        With CType(RuntimeLinks, RuntimeLinks_DBObjectTypeCategory)
            TreeNodesAssociated = .TreeNodesAssociated_TypeOfDBObject
        End With
    End Sub
    ''' <summary>
    ''' Tells the restoring code which links class to construct and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_DBObjectTypeCategory)
        End Get
    End Property

#End Region

#End Region

#Region "Me.ToString"
    Public Overrides Function ToString() As String

        ' Controls that display this object through ToString show the raw type name, or Nothing if
        ' the name was never set.
        Return (Name_TypeOfDBObject)

    End Function
#End Region

End Class
''' <summary>
''' Carries the non-serialized node list across a save and restore. The constructor and Restore both
''' assign the list reference as it is, without copying it.
''' </summary>
Public Class RuntimeLinks_DBObjectTypeCategory
    Public TreeNodesAssociated_TypeOfDBObject As List(Of TreeNode)
    Public Sub New(ByVal TreeNodesAssociated_TypeOfDBObject As List(Of TreeNode))
        Me.TreeNodesAssociated_TypeOfDBObject = TreeNodesAssociated_TypeOfDBObject
    End Sub
End Class

' Holds a join between one primary-key field and one foreign-key field and builds the SQL
' condition text for it, with the form depending on the PK object's connection type. The two
' DBField references are not serialized. Backup stores their owning object keys and field names in
' the serialized RuntimeRetrievalInfo_DBRelationship, and Restore later uses a
' RuntimeLinks_DBRelationship holding the DBObjects dictionary to find the fields again. Restore
' therefore only works after Backup has run on the same instance. Tree-view methods hand off to
' TreeProcedures and use the "PK --< FK" text as the node label.
Option Explicit On 
Option Strict On

Imports System.Drawing.Drawing2D
Imports AppBasics

<Serializable()> _
Public Class DBRelationship
	Implements IoggettoWithBackupRestore
	Implements IObjectWithAssociatedTreeNodes

    '---------------------------------------------------------------------------
    ' CAMPI DATABASE
    '---------------------------------------------------------------------------
    <NonSerialized()> Public DBFieldPK As DBField
    ''' <summary>
    ''' Both field references are left out of serialization, so after deserialization they stay
    ''' Nothing until RelinkDBFIELDS finds them through RuntimeRetrievalInfo_DBRelationship.
    ''' </summary>
    <NonSerialized()> Public DBFieldFK As DBField
    ''' <summary>
    ''' Written by Backup and read by RelinkDBFIELDS; this is the serialized route back to the two
    ''' fields.
    ''' </summary>
    Public RuntimeRetrievalInfo_DBRelationship As RuntimeRetrievalInfo_DBRelationship

    Public OrdinalePK As Integer
    ''' <summary>
    ''' Placed between the two field names in every branch of DefaultExpression that returns text,
    ''' so the output reads "PK-name = FK-name" by default.
    ''' </summary>
    Public OperatoreUsato As String = "="
    ''' <summary>
    ''' When True, FinalExpression returns UserExpression instead of the generated condition.
    ''' </summary>
    Public UtilizzaUserExpression As Boolean
    Public UserExpression As String
    ''' <summary>
    ''' These two flags change the SQL text only in the OracleOledbLegacy branch, and
    ''' RiallineamentoAltreRelationshipsParallele copies them to matching relationships.
    ''' </summary>
    Public IncludeAllPKInJoin As Boolean
    Public IncludeAllFKInJoin As Boolean
    Public ReadUpdateRule As String
    Public ReadDeleteRule As String

    '---------------------------------------------------------------------------
    ' CAMPI RAM RUNTIME
    '---------------------------------------------------------------------------
    <NonSerialized()> Public StatusChanged As Boolean ' indica che questa relazione ha subito una variazione manuale da parte dell'utenete -> nella gemmazione indica che che inibita la gemmazione automatica
    <NonSerialized()> Public RelazioneGrafica As RelazioneGrafica ' ATTENZIONE! Questo campo va reinizializzato nella duplicazione/backup/restore
    <NonSerialized()> Private _TreeNodesAssociated As List(Of System.Windows.Forms.TreeNode)

    '---------------------------------------------------------------------------
    ' BACKUP/RESTORE SYSTEM
    '---------------------------------------------------------------------------
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        ' A new instance is created on each call, so no keys or names from an earlier backup carry
        ' over.
        RuntimeRetrievalInfo_DBRelationship = New RuntimeRetrievalInfo_DBRelationship

        With CType(RuntimeRetrievalInfo_DBRelationship, RuntimeRetrievalInfo_DBRelationship)
            ' DBFieldPK, DBFieldFK and their DBObject must all be set, or these lines throw
            ' NullReferenceException.
            .KeyDBObjectPK = DBFieldPK.DBObject.KeyDBObject
            .KeyDBObjectFK = DBFieldFK.DBObject.KeyDBObject
            .NameInObjectFieldList_DBFieldPK = DBFieldPK.NameInObjectFieldList_DBField
            .NameInObjectFieldList_DBFieldFK = DBFieldFK.NameInObjectFieldList_DBField
        End With
    End Sub
    ''' <summary>
    ''' The cast throws InvalidCastException unless RuntimeLinks is a RuntimeLinks_DBRelationship,
    ''' which is the type RestoreLinksType reports.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

        With CType(RuntimeLinks, RuntimeLinks_DBRelationship)

            ' reimposta referenze grafiche agli oggetti backupati
            Me.TreeNodesAssociated = .TreeNodesAssociated_DBRelationship


            ' Must come after Backup has filled RuntimeRetrievalInfo_DBRelationship, because
            ' RelinkDBFIELDS reads it directly.
            Call RelinkDBFIELDS(MessagingSystem, .DBObjects)

        End With
    End Sub
    ''' <summary>
    ''' Looks up each owning object by its stored key and then each field by its stored name. A
    ''' stored key or name that is Nothing skips that side and leaves the field unchanged. A key or
    ''' name that is set but not found throws, so a partly rebuilt dictionary either leaves a field
    ''' unset or stops the restore.
    ''' </summary>
    Private Sub RelinkDBFIELDS(ByVal MessagingSystem As MessagingSystem, ByRef DBObjects As AppBasics.DictionaryX(Of String, DBObject))
        '20111209

        With RuntimeRetrievalInfo_DBRelationship

            Dim DBObjectPK As DBObject = Nothing
            Dim DBObjectFK As DBObject = Nothing

            If Not .KeyDBObjectPK Is Nothing Then
                If DBObjects.ContainsKey(.KeyDBObjectPK) Then
                    DBObjectPK = DBObjects(.KeyDBObjectPK)
                Else
                    Throw New Exception("Relink DBFIELDS: DBObjectPK not found")
                End If
            End If

            If Not .KeyDBObjectFK Is Nothing Then
                If DBObjects.ContainsKey(.KeyDBObjectFK) Then
                    DBObjectFK = DBObjects(.KeyDBObjectFK)
                Else
                    Throw New Exception("Relink DBFIELDS: DBObjectFK not found")
                End If
            End If

            If Not DBObjectPK Is Nothing Then               ' possono esserci relazioni puntate su temporaryview che non sono state ancora costruite nella fase di restore
                ' A field name is only searched for once its object was found, so a missing object
                ' never raises the "field not found" error.
                If Not .NameInObjectFieldList_DBFieldPK Is Nothing Then
                    If DBObjectPK.DBFields.ListaKey_Oggetti.ContainsKey(.NameInObjectFieldList_DBFieldPK) Then
                        DBFieldPK = DBObjectPK.DBFields.ListaKey_Oggetti(.NameInObjectFieldList_DBFieldPK)
                    Else
                        Throw New Exception("Relink DBFIELDS: DBFieldPK not found")
                    End If
                End If
            End If

            If Not DBObjectFK Is Nothing Then               ' possono esserci relazioni puntate su temporaryview che non sono state ancora costruite nella fase di restore
                If Not .NameInObjectFieldList_DBFieldFK Is Nothing Then
                    If DBObjectFK.DBFields.ListaKey_Oggetti.ContainsKey(.NameInObjectFieldList_DBFieldFK) Then
                        DBFieldFK = DBObjectFK.DBFields.ListaKey_Oggetti(.NameInObjectFieldList_DBFieldFK)
                    Else
                        Throw New Exception("Relink DBFIELDS: DBFieldFK not found")
                    End If
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' The key is built from the KeyName_DBField of both fields by
    ''' Procedures_String.ChiaveSimmetrica, so both fields must be linked first.
    ''' </summary>
    Public Function KeyDBRelationship() As String
        Return Procedures_String.ChiaveSimmetrica(DBFieldPK.KeyName_DBField, DBFieldFK.KeyName_DBField)
    End Function
    ''' <summary>
    ''' Label used for tree nodes and for the list in the synchronisation message.
    ''' </summary>
    Public Function RappresentazioneDBRelationship() As String
        Return DBFieldPK.NameFieldWithObject & " --< " & DBFieldFK.NameFieldWithObject
    End Function
    ''' <summary>
    ''' If user expressions are on and UserExpression is blank, the generated condition is written
    ''' back into UserExpression. For example, "   " becomes the DefaultExpression text and stays
    ''' that way on later calls, even if the fields change.
    ''' </summary>
    Public Function FinalExpression() As String
        If UtilizzaUserExpression Then
            If Me.UserExpression.Trim = String.Empty Then Me.UserExpression = DefaultExpression()

            Return Me.UserExpression
        Else
            Return DefaultExpression()
        End If
    End Function
    ''' <summary>
    ''' The SQL dialect is chosen only from the connection of the PK field's object; the FK object's
    ''' connection is not checked.
    ''' </summary>
    Public Function DefaultExpression() As String

        Dim DBConnection As DBConnection = DBFieldPK.DBObject.DBConnection

        Select Case DBConnection.TypeOfConnection_Inferred

            ' This branch and the next one produce the same text: quoted PK name, operator, quoted
            ' FK name.
            Case PublicEnumerations.TypeOfConnection.AccessOdbc, _
                PublicEnumerations.TypeOfConnection.SQLServerDotNet, _
                PublicEnumerations.TypeOfConnection.SQLServerOleDB, _
                PublicEnumerations.TypeOfConnection.SQLServerOleDBWithUser, _
                PublicEnumerations.TypeOfConnection.SqlServerOdbc, _
                PublicEnumerations.TypeOfConnection.MySQLOledb, _
                PublicEnumerations.TypeOfConnection.PostgreSQLNpgsqlDotNET

                Return DBFieldPK.NameFieldWithObject(True, PublicEnumerations.NameUsageInSQL.Queries) & " " & OperatoreUsato & " " & DBFieldFK.NameFieldWithObject(True, PublicEnumerations.NameUsageInSQL.Queries)

            Case PublicEnumerations.TypeOfConnection.PostgreSQLOledb, _
                PublicEnumerations.TypeOfConnection.OracleOledb, _
                PublicEnumerations.TypeOfConnection.OracleSQLClientDotNet, _
                PublicEnumerations.TypeOfConnection.OracleODBC

                Return DBFieldPK.NameFieldWithObject(True, PublicEnumerations.NameUsageInSQL.Queries) & " " & OperatoreUsato & " " & DBFieldFK.NameFieldWithObject(True, PublicEnumerations.NameUsageInSQL.Queries)

            ' Appends Oracle's "(+)" outer-join marker after the PK name when IncludeAllPKInJoin
            ' is set and after the FK name when IncludeAllFKInJoin is set. For example, PK flag
            ' True and FK flag False give "PK(+) = FK".
            Case PublicEnumerations.TypeOfConnection.OracleOledbLegacy

                Dim JointPK As String = String.Empty
                If Me.IncludeAllPKInJoin Then JointPK = "(+)"

                Dim JointFK As String = String.Empty
                If Me.IncludeAllFKInJoin Then JointFK = "(+)"

                Return DBFieldPK.NameFieldWithObject(True, PublicEnumerations.NameUsageInSQL.Queries) & JointPK & " " & OperatoreUsato & " " & DBFieldFK.NameFieldWithObject(True, PublicEnumerations.NameUsageInSQL.Queries) & JointFK

            ' Connection types not listed give Nothing, which FinalExpression passes on to its
            ' caller.
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Copies this relationship's two join flags to every other relationship in the dictionary
    ''' whose PK and FK objects are the same instances, in the same PK-to-FK direction. Reversed
    ''' pairs are not matched. Every entry needs both fields set, or the comparison throws.
    ''' </summary>
    Public Sub RiallineamentoAltreRelationshipsParallele(ByVal MessagingSystem As MessagingSystem, ByRef Relationships As AppBasics.DictionaryX(Of String, DBRelationship))
        '20110403
        Dim NotificaRiallinemento As Boolean
        Dim RelationshipRiallineatiString As New System.Text.StringBuilder

        For Each CurrDBRelationship As DBRelationship In Relationships.Values
            With CurrDBRelationship
                ' Compares by reference so that this instance is not counted as a parallel
                ' relationship.
                If Not CurrDBRelationship Is Me Then
                    If CurrDBRelationship.DBFieldPK.DBObject Is Me.DBFieldPK.DBObject AndAlso _
                        CurrDBRelationship.DBFieldFK.DBObject Is Me.DBFieldFK.DBObject Then

                        CurrDBRelationship.IncludeAllPKInJoin = Me.IncludeAllPKInJoin
                        CurrDBRelationship.IncludeAllFKInJoin = Me.IncludeAllFKInJoin
                        NotificaRiallinemento = True
                        ' Each synchronised relationship adds one "PK --< FK" line to the message.
                        RelationshipRiallineatiString.Append(ControlChars.NewLine & CurrDBRelationship.RappresentazioneDBRelationship)
                    End If
                End If
            End With
        Next

        ' The message is sent only if at least one other relationship was changed.
        If NotificaRiallinemento Then
            MessagingSystem.StoreMultiLineInfoText("Other relationships also syncronized:" & ControlChars.NewLine & ControlChars.NewLine & RelationshipRiallineatiString.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Restore replaces this list with the one carried in RuntimeLinks_DBRelationship.
    ''' </summary>
    Public Property TreeNodesAssociated() As List(Of System.Windows.Forms.TreeNode) Implements AppBasics.IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements AppBasics.IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, RappresentazioneDBRelationship, RappresentaMembri)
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
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_DBRelationship, TreeView)
    End Sub
    ''' <summary>
    ''' Adds no child nodes under a relationship node.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_DBRelationship As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements AppBasics.IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode_DBRelationship

        End With
    End Sub
    Public Function Icon_DBRelationship() As AppBasics.PublicEnumerations.Icone Implements AppBasics.IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.DBRelationship
    End Function


    ''' <summary>
    ''' Tells callers which links object to build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements AppBasics.IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_DBRelationship)
        End Get
    End Property
End Class

''' <summary>
''' Carries what Restore needs: the DBObjects dictionary, keyed by KeyDBObject as stored by Backup,
''' and the tree nodes to attach again.
''' </summary>
Public Class RuntimeLinks_DBRelationship
    Public DBObjects As AppBasics.DictionaryX(Of String, DBObject)
    Public TreeNodesAssociated_DBRelationship As List(Of System.Windows.Forms.TreeNode)


    ''' <summary>
    ''' Both arguments are kept as references, so later changes to the dictionary are visible to
    ''' Restore.
    ''' </summary>
    Public Sub New(ByRef DBObjects As AppBasics.DictionaryX(Of String, DBObject), _
                   ByVal TreeNodesAssociated_DBRelationship As List(Of System.Windows.Forms.TreeNode))
        Me.DBObjects = DBObjects
        Me.TreeNodesAssociated_DBRelationship = TreeNodesAssociated_DBRelationship
    End Sub
End Class

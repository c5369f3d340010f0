' Models one catalogue object of a connection with its fields, and builds the names that SQL text
' uses for it. KeyDBObject identifies the object inside a universe. NomeTabellaSu resolves the
' real table, going through the original when the object is a clone, and NameSchemaObjectOrAlias
' adds the alias the clause needs. Fields are replaced from a reader's schema table, either one
' handed in or one produced by a schema-only SELECT on the extraction connection, and a clone gets
' its own copies of them. DBConnection and the tree nodes are not serialized, so after
' deserialization they stay Nothing until Restore receives a RuntimeLinks_DBObject; Restore then
' passes links on to every field.
Imports AppBasics

''' <summary>
''' A database object (table, view, function ...) with its fields, as read from the catalogue of
''' its connection. Clones stand for a second use of the same table under another name. The live
''' links (connection, miniature, tree nodes) are not serialized; Restore puts them back.
''' </summary>
<Serializable()>
Public Class DBObject
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes

    ''' <summary>
    ''' Place, size and colour of the object's miniature on the relationships panel.
    ''' </summary>
    <Serializable()>
    Public Class InfoMiniatura
        ''' <summary>
        ''' Starts as Color.Empty, which differs from every real colour, until a colour is assigned.
        ''' </summary>
        Public ColoreMiniatura As Color = Color.Empty
        Public LocationMiniatura As Point
        Public SizeMiniatura As Size
    End Class

    ''' <summary>
    ''' Is Nothing after deserialization until Restore assigns it; while it is Nothing,
    ''' NomeTabellaSu returns bare, undelimited names. It is the target connection and, unless
    ''' DBConnectionEstrazione is overridden, also the extraction connection.
    ''' </summary>
    <NonSerialized()> Public DBConnection As DBConnection
    <NonSerialized()> Public TableMiniatureControlAssociata As MiniatureDBObjectControl
    <NonSerialized()> Public StatusChanged As Boolean
    ''' <summary>
    ''' Backing store for TreeNodesAssociated; it is not serialized and Restore sets it again from
    ''' the runtime links.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of TreeNode)

    Public NomeSchema As String
    Public Name_DBObject As String
    Public AliasName As String
    Public TypeOfDBObject As TypeOfDBObject
    ''' <summary>
    ''' Keys are NameInObjectFieldList_DBField, compared case-sensitively under the invariant
    ''' culture, so "ID" and "id" are separate keys. AddOrd also receives each field's ordinal, and
    ''' the loops below walk OrderedSequence to keep column order.
    ''' </summary>
    Public DBFields As New DictionaryXSorted(Of String, DBField)(StringComparer.InvariantCulture)
    ''' <summary>
    ''' Input parameters of a table function, in order.
    ''' </summary>
    Public ProcedureParameters As List(Of ProcedureParameter)
    ''' <summary>
    ''' Nothing for an ordinary object. A clone made by CreaDBObjectClone always points at a
    ''' non-clone, so the chain is never more than one level deep.
    ''' </summary>
    Public DBObjectClonata As DBObject
    ''' <summary>
    ''' Starts as None; clones are created as OnPanel.
    ''' </summary>
    Public DBObjectRoleInDesigner As PublicEnumerations.DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
    Public ImpostazioneReplicazione_User As PublicEnumerations.ImpostazioneReplicazione = PublicEnumerations.ImpostazioneReplicazione.AllowDuplication
    ''' <summary>
    ''' Created together with the object, so CreaDBObjectClone can set its members on a new clone
    ''' without checking for Nothing.
    ''' </summary>
    Public MiniatureInfo As New InfoMiniatura
    Public MiniaturaInvisibile As Boolean
    Public HasExternaRelationshipInCompleteUniverse As Boolean
    Public HasExternaRelationshipInUsedUniverse As Boolean
    ''' <summary>
    ''' Fields of this object on the PK side and on the FK side of the universe's relationships.
    ''' </summary>
    Public SoloNomiDBFieldsPK As DictionaryX(Of String, DBField)
    Public SoloNomiDBFieldsFK As DictionaryX(Of String, DBField)

#Region "Names"
    ''' <summary>
    ''' Unique in a universe: schema and name.
    ''' </summary>
    Public ReadOnly Property KeyDBObject As String
        Get
            ' A schema that is Nothing or empty gives the name alone: "Orders" with no schema keys
            ' as Orders, and with schema "dbo" as dbo.Orders. Unlike NomeTabellaSu, this key is
            ' never delimited and does not treat "(Null Schema)" specially.
            If NomeSchema Is Nothing OrElse NomeSchema = String.Empty Then Return Name_DBObject
            Return NomeSchema & "." & Name_DBObject
        End Get
    End Property

    Public ReadOnly Property IsClone As Boolean
        Get
            ' Being a clone depends only on DBObjectClonata being set; it does not depend on the
            ' name or the type.
            Return DBObjectClonata IsNot Nothing
        End Get
    End Property

    Public Sub SetNameOfDBObjectType(NameOfDBObjectType As String)
        ' Each call replaces the type with a new TypeOfDBObject built from the name, instead of
        ' changing the existing one.
        TypeOfDBObject = New TypeOfDBObject(NameOfDBObjectType)
    End Sub

    ''' <summary>
    ''' The object's own table on a connection, schema included, delimited where needed; a clone
    ''' names the table it clones.
    ''' </summary>
    Private Function NomeTabellaSu(DBConnection As DBConnection) As String
        ' A clone has no table of its own, so the schema and name always come from the original;
        ' the clone's own name is used only as an alias.
        Dim Originale As DBObject = Me
        If IsClone Then Originale = DBObjectClonata
        Dim Schema As String = Originale.NomeSchema
        ' The literal "(Null Schema)" is handled exactly like a missing schema, so it never
        ' reaches the SQL text.
        If Schema = "(Null Schema)" Then Schema = Nothing
        ' With no connection there is no delimiting rule, so the parts are joined bare: schema
        ' "sales" and table "Lines" give sales.Lines.
        If DBConnection Is Nothing Then
            If Schema Is Nothing OrElse Schema = String.Empty Then Return Originale.Name_DBObject
            Return Schema & "." & Originale.Name_DBObject
        End If
        ' The schema and the name are each delimited by the connection and only then joined with a
        ' dot; the joined string is never delimited as a single name.
        If Schema Is Nothing OrElse Schema = String.Empty Then Return DBConnection.DelimitaNome(Originale.Name_DBObject, False)
        Return DBConnection.DelimitaNome(Schema, False) & "." & DBConnection.DelimitaNome(Originale.Name_DBObject, False)
    End Function

    Public Function NameSchemaObject() As String
        ' Always uses the object's own connection, while NameSchemaObjectOrAlias can pick the
        ' extraction connection instead.
        Return NomeTabellaSu(DBConnection)
    End Function

    ''' <summary>
    ''' The name used in SQL text: in FROM the table followed by its alias, elsewhere the alias
    ''' (the table when there is none, or with ForceNoAlias). A clone's alias is its own name.
    ''' </summary>
    Public Function NameSchemaObjectOrAlias(UseTargetConnection As Boolean, NameUsageInSQL As PublicEnumerations.NameUsageInSQL, Optional ForceNoAlias As Boolean = False) As String
        ' The chosen connection delimits both the table name and the alias, so both follow the
        ' same quoting rule.
        Dim Connessione As DBConnection = DBConnectionByUse(UseTargetConnection)
        Dim Nome As String = NomeTabellaSu(Connessione)
        ' A clone always uses its own Name_DBObject as alias and ignores AliasName, which keeps
        ' two uses of one table apart in the same query.
        Dim NomeAlias As String = If(IsClone, Name_DBObject, AliasName)
        ' When ForceNoAlias is set or there is no alias, the bare table name is returned whatever
        ' NameUsageInSQL asks for.
        If ForceNoAlias OrElse NomeAlias Is Nothing Then Return Nome
        If Connessione IsNot Nothing Then NomeAlias = Connessione.DelimitaNome(NomeAlias, False)
        ' Take D(x) as the connection's delimiting of x. A clone Cust2 of dbo.Customers gives
        ' D(dbo).D(Customers) D(Cust2) for FromObject, D(dbo).D(Customers) for InFromOnly, and
        ' D(Cust2) in any other position.
        Select Case NameUsageInSQL
            Case PublicEnumerations.NameUsageInSQL.FromObject
                Return Nome & " " & NomeAlias
            Case PublicEnumerations.NameUsageInSQL.InFromOnly
                Return Nome
            Case Else
                Return NomeAlias
        End Select
    End Function

    ''' <summary>
    ''' The name of a function as its catalogue gives it, without the ";n" version suffix.
    ''' </summary>
    Public ReadOnly Property ProcedureNameInName As String
        Get
            ' Only the first ";" counts: "GetRows;1" gives GetRows, and a name with no ";" comes
            ' back unchanged.
            Dim Posizione As Integer = Name_DBObject.IndexOf(";"c)
            If Posizione < 0 Then Return Name_DBObject
            Return Name_DBObject.Substring(0, Posizione)
        End Get
    End Property

    ''' <summary>
    ''' The query reading a table function with the default values of its input parameters.
    ''' </summary>
    Public Function QueryDefinitoriaTableFunction() As String
        ' Only parameters for which IsInput is true add an argument. Each argument is the
        ' parameter's DefaultValue text, inserted as it stands and in list order. With no input
        ' parameters, the call is written with empty parentheses.
        Dim Argomenti As New List(Of String)
        If ProcedureParameters IsNot Nothing Then
            For Each ProcedureParameter As ProcedureParameter In ProcedureParameters
                If ProcedureParameter.IsInput Then Argomenti.Add(ProcedureParameter.DefaultValue)
            Next
        End If
        ' The extraction connection, where the query will run, delimits the names. For example,
        ' schema "dbo", function "fnSales;1" and input defaults 5 and 'X' give SELECT * FROM
        ' D(dbo).D(fnSales)(5, 'X').
        Dim Schema As String = If(NomeSchema Is Nothing OrElse NomeSchema = String.Empty, String.Empty, DBConnectionEstrazione.DelimitaNome(NomeSchema, False) & ".")
        Return "SELECT * FROM " & Schema & DBConnectionEstrazione.DelimitaNome(ProcedureNameInName, False) & "(" & String.Join(", ", Argomenti) & ")"
    End Function

    ''' <summary>
    ''' Builds a one-line summary, for example D(dbo).D(Orders) (TABLE), 12 fields, clone of
    ''' D(dbo).D(Customers). The field count comes from ListaKey_Oggetti, and each part is added
    ''' only when its source is present.
    ''' </summary>
    Public Function RappresentazioneSintetica() As String
        Dim Testo As String = NameSchemaObject()
        If TypeOfDBObject IsNot Nothing Then Testo &= " (" & TypeOfDBObject.Name_TypeOfDBObject & ")"
        If DBFields IsNot Nothing Then Testo &= ", " & DBFields.ListaKey_Oggetti.Count & " fields"
        If IsClone Then Testo &= ", clone of " & DBObjectClonata.NameSchemaObject
        Return Testo
    End Function
#End Region

#Region "Connections"
    ''' <summary>
    ''' The connection the object's data is read from.
    ''' </summary>
    Public Overridable ReadOnly Property DBConnectionEstrazione As DBConnection
        Get
            ' In this class it is the object's own connection, so the target and extraction
            ' connections are the same object unless a derived class overrides this.
            Return DBConnection
        End Get
    End Property

    ''' <summary>
    ''' The connection the object is used on: the target (its own) connection or the one its data
    ''' is read from.
    ''' </summary>
    Public Function DBConnectionByUse(UseTargetConnection As Boolean) As DBConnection
        ' True gives the target connection. False gives DBConnectionEstrazione, which may differ
        ' only through an override.
        If UseTargetConnection Then Return DBConnection
        Return DBConnectionEstrazione
    End Function
#End Region

#Region "Fields"
    ''' <summary>
    ''' Replaces the fields with the columns of a schema table (GetSchemaTable of a reader), in
    ''' column order, with their .NET type and, from the connection's catalogue, their type. Ordinale
    ''' is the column's position in the records read.
    ''' </summary>
    Public Sub CaricaDBFieldsDaSchemaTable(SchemaTable As DataTable, CatalogoTipi As DBConnection)
        ' The existing dictionary is emptied, or a new one is created, so the call replaces the
        ' fields rather than merging with them.
        DictionaryXSorted(Of String, DBField).NewIfNothingOrElseClear(DBFields, StringComparer.InvariantCulture)
        For Each Riga As DataRow In SchemaTable.Rows
            Dim DBField As New DBField
            With DBField
                .DBObject = Me
                .NameInObjectFieldList_DBField = CStr(Riga("ColumnName"))
                ' The column's position in the reader becomes Ordinale, which AddOrd uses to keep
                ' the fields in column order.
                .Ordinale = Convert.ToInt32(Riga("ColumnOrdinal"))
                ' When DataType is null, .DataType keeps its current value, and TipoSintetico is
                ' derived from whatever that value is.
                If Not Riga.IsNull("DataType") Then .DataType = CType(Riga("DataType"), Type)
                .TipoSintetico = Procedures_DataTypes.TipoSinteticoDaType(.DataType)
                ' A provider type is mapped only when the catalogue and its type table exist, the
                ' schema table has a ProviderType column and this row's value is not null. A code
                ' missing from the table leaves OLEDBDataType unset; no error is raised.
                If CatalogoTipi IsNot Nothing AndAlso CatalogoTipi.OLEDBDataTypes IsNot Nothing AndAlso SchemaTable.Columns.Contains("ProviderType") AndAlso Not Riga.IsNull("ProviderType") Then
                    Dim Codice As Integer = Convert.ToInt32(Riga("ProviderType"))
                    If CatalogoTipi.OLEDBDataTypes.ContainsKey(Codice) Then .OLEDBDataType = CatalogoTipi.OLEDBDataTypes(Codice)
                End If
                ' A name repeated in the columns (a join of two "id") gets a number: id, id1.
                If DBFields.ListaKey_Oggetti.ContainsKey(.NameInObjectFieldList_DBField) Then
                    .NameInObjectFieldList_DBField = Procedures_Application.GeneraNuovoNome(.NameInObjectFieldList_DBField, DBFields.DictionaryOfKeys, True)
                End If
                DBFields.AddOrd(.NameInObjectFieldList_DBField, DBField, .Ordinale)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Reads the fields from the schema of a SELECT on the object (no rows are fetched).
    ''' </summary>
    Public Sub TryToGetFieldsThroughSELECT(MessagingSystem As MessagingSystem)
        ' Reading uses the extraction connection, which is reopened first if needed. The same
        ' connection then serves as the type catalogue for the fields.
        Dim Connessione As DBConnection = DBConnectionEstrazione
        Connessione.ReOPENConnectionSeNecessario(MessagingSystem)
        ' Uses the bare table name with no alias. For a clone this is the original table, so a
        ' clone gets the original's columns.
        Using OleDbCommand As New OleDb.OleDbCommand("SELECT * FROM " & NameSchemaObjectOrAlias(False, PublicEnumerations.NameUsageInSQL.InFromOnly, True), Connessione.OleDbConnection)
            ' SchemaOnly asks only for column metadata. GetSchemaTable then goes to
            ' CaricaDBFieldsDaSchemaTable, which replaces all current fields.
            Using Reader As OleDb.OleDbDataReader = OleDbCommand.ExecuteReader(CommandBehavior.SchemaOnly)
                CaricaDBFieldsDaSchemaTable(Reader.GetSchemaTable, Connessione)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A clone of this object under a new name the user confirms, with its own copy of the
    ''' fields; Nothing if the user cancels or the name is taken. The caller adds it to the
    ''' universe.
    ''' </summary>
    Public Function CreaDBObjectClone(UniverseOfDBItems As UniverseOfDBItems, OwnerForm As Form) As DBObject
        ' Cloning a clone clones its original, so the new object points directly at a non-clone.
        Dim Originale As DBObject = If(IsClone, DBObjectClonata, Me)
        ' Taken names are compared ignoring case and without the schema: "orders" conflicts with
        ' "Orders", and a name used in any schema counts as taken. Only the keys of this
        ' dictionary matter.
        Dim NomiUsati As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each DBObject As DBObject In UniverseOfDBItems.DBObjects.Values
            NomiUsati(DBObject.Name_DBObject) = False
        Next
        ' The suggestion comes from GeneraNuovoNome applied to the original's name plus "_". The
        ' answer is trimmed, so a blank answer, or the empty string InputBox returns on Cancel,
        ' makes the method return Nothing.
        Dim NomeClone As String = InputBox("Name of the clone of " & Originale.NameSchemaObject, "Clone", Procedures_Application.GeneraNuovoNome(Originale.Name_DBObject & "_", NomiUsati, True)).Trim
        If NomeClone = String.Empty Then Return Nothing
        ' A taken name ends the attempt with a message and returns Nothing; the user is not asked
        ' again.
        If NomiUsati.ContainsKey(NomeClone) Then
            MsgBox("An object named " & NomeClone & " already exists", MsgBoxStyle.Information)
            Return Nothing
        End If
        ' AliasName is not copied, because NameSchemaObjectOrAlias always uses a clone's own name
        ' as its alias.
        Dim Clone As New DBObject
        With Clone
            .DBConnection = Originale.DBConnection
            .NomeSchema = Originale.NomeSchema
            .Name_DBObject = NomeClone
            .DBObjectClonata = Originale
            .TypeOfDBObject = Originale.TypeOfDBObject
            .ImpostazioneReplicazione_User = Originale.ImpostazioneReplicazione_User
            .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel
            ' The miniature is shifted 20 pixels on each axis: an original at (100, 40) gives a
            ' clone at (120, 60), so the clone does not cover the original.
            .MiniatureInfo.LocationMiniatura = Originale.MiniatureInfo.LocationMiniatura + New Size(20, 20)
            .MiniatureInfo.SizeMiniatura = Originale.MiniatureInfo.SizeMiniatura
            ' Each field goes through CloneObjectInMemory and is pointed at the clone. The
            ' original's Ordinale is passed to AddOrd, so the clone keeps the same column order.
            For Each DBFieldOriginale As DBField In Originale.DBFields.OrderedSequence
                Dim DBField As DBField = DirectCast(CloneObjectInMemory(DBFieldOriginale), DBField)
                DBField.DBObject = Clone
                .DBFields.AddOrd(DBField.NameInObjectFieldList_DBField, DBField, DBFieldOriginale.Ordinale)
            Next
        End With
        Return Clone
    End Function

    Public Sub DistruggiMiniatura()
        ' The control is disposed only if it is not already disposed, and the reference is dropped
        ' in either case, so a second call does nothing.
        If TableMiniatureControlAssociata IsNot Nothing Then
            If Not TableMiniatureControlAssociata.IsDisposed Then TableMiniatureControlAssociata.Dispose()
            TableMiniatureControlAssociata = Nothing
        End If
    End Sub
#End Region

#Region "Backup/Restore"
    Public Overridable Sub Backup() Implements IoggettoWithBackupRestore.Backup
        ' Backup is handed to the fields dictionary; no other member is prepared here.
        If DBFields IsNot Nothing Then DBFields.Backup_DictionaryXSorted()
    End Sub

    ''' <summary>
    ''' The links a child restore needs: the connection given and the current tree nodes.
    ''' </summary>
    Public Overridable Function CreateRuntimeLinksChilds_DBObject(ChildRuntimeLinksCreationMode As PublicEnumerations.ChildRuntimeLinksCreationMode, DBConnection As DBConnection) As Object
        ' The links carry the connection passed in and this object's current tree node list, for a
        ' child's Restore to use.
        Return New RuntimeLinks_DBObject(DBConnection, TreeNodesAssociated)
    End Function

    Public Overridable Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        ' RuntimeLinks must be a RuntimeLinks_DBObject or a derived type such as
        ' RuntimeLinks_DBObject_QueryResult; any other object makes DirectCast throw
        ' InvalidCastException.
        With DirectCast(RuntimeLinks, RuntimeLinks_DBObject)
            DBConnection = .DBConnection
            TreeNodesAssociated = .TreeNodesAssociated_DBObject
        End With
        ' The fields are restored only after this object's own links are set. Each field receives
        ' links that point back at this object as its owner.
        If DBFields IsNot Nothing Then DBFields.Restore_DictionaryXSorted(MessagingSystem, New RuntimeLinks_DBField(Me, Nothing, Nothing), Nothing)
    End Sub

    Public Overridable ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            ' Tells callers which link type to build before they call Restore.
            Return GetType(RuntimeLinks_DBObject)
        End Get
    End Property
#End Region

#Region "TreeView"
    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        ' The node label is NameSchemaObject, so labels show the connection's delimiters, or bare
        ' names when there is no connection.
        TreeProcedures.RefreshAllTreeNodes(Me, NameSchemaObject, RappresentaMembri)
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
        ' The node's icon comes from Icon_DBObject, that is, from the object's type category.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_DBObject, TreeView)
    End Sub

    ''' <summary>
    ''' One child node for each field, in field order.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(TreeNode_DBObject As TreeNode, TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        ' With no dictionary the node gets no children and no error is raised.
        If DBFields Is Nothing Then Return
        For Each DBField As DBField In DBFields.OrderedSequence
            ' The label is the field's key, so a renamed duplicate column shows its numbered name.
            Dim NodoDBField As New TreeNode(DBField.NameInObjectFieldList_DBField)
            DBField.SetOnTreeNode(NodoDBField, TreeView)
            TreeNode_DBObject.Nodes.Add(NodoDBField)
        Next
    End Sub

    Public Function Icon_DBObject() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        ' When the object has no type, the generic icon is used.
        If TypeOfDBObject Is Nothing Then Return PublicEnumerations.Icone.DBObjectGeneric
        ' Each "AbsentInGuid" category shares the icon of the plain table or view, and any
        ' category not listed falls back to the generic icon.
        Select Case TypeOfDBObject.KnownCategoryFromTypeName
            Case PublicEnumerations.DBObjectTypeCategory.Table, PublicEnumerations.DBObjectTypeCategory.DBTableAbsentInGuid
                Return PublicEnumerations.Icone.DBObjectTABLE
            Case PublicEnumerations.DBObjectTypeCategory.View, PublicEnumerations.DBObjectTypeCategory.DBViewAbsentInGuid
                Return PublicEnumerations.Icone.DBObjectVIEW
            Case PublicEnumerations.DBObjectTypeCategory.Link
                Return PublicEnumerations.Icone.DBObjectLINK
            Case PublicEnumerations.DBObjectTypeCategory.PassThrough
                Return PublicEnumerations.Icone.DBObjectPASSTHROUGH
            Case PublicEnumerations.DBObjectTypeCategory.Synonym
                Return PublicEnumerations.Icone.DBObjectSYNONYM
            Case PublicEnumerations.DBObjectTypeCategory.AccessTable
                Return PublicEnumerations.Icone.DBObjectACCESSTABLE
            Case PublicEnumerations.DBObjectTypeCategory.SystemTable
                Return PublicEnumerations.Icone.DBObjectSYSTEMTABLE
            Case PublicEnumerations.DBObjectTypeCategory.SystemView
                Return PublicEnumerations.Icone.DBObjectSYSTEMVIEW
            Case PublicEnumerations.DBObjectTypeCategory.UserQuery
                Return PublicEnumerations.Icone.DBObjectVirtualeUserQuery
            Case PublicEnumerations.DBObjectTypeCategory.UserQueryAndETL
                Return PublicEnumerations.Icone.DBObjectVirtualeUserQuery_AndETL
            Case PublicEnumerations.DBObjectTypeCategory.TableFunction
                Return PublicEnumerations.Icone.DBObject_TableFunction
            Case PublicEnumerations.DBObjectTypeCategory.OtherFunction
                Return PublicEnumerations.Icone.DBObject_OtherFunction
            Case PublicEnumerations.DBObjectTypeCategory.StoredProcedure
                Return PublicEnumerations.Icone.DBObject_StoredProcedure
            Case Else
                Return PublicEnumerations.Icone.DBObjectGeneric
        End Select
    End Function
#End Region

End Class

''' <summary>
''' Holds the live links that DBObject.Restore copies back onto a deserialized object; the values
''' are stored exactly as passed.
''' </summary>
Public Class RuntimeLinks_DBObject

    Public DBConnection As DBConnection

    Public TreeNodesAssociated_DBObject As List(Of TreeNode)

    Public Sub New(ByVal DBConnection As DBConnection, ByVal TreeNodesAssociated_DBObject As List(Of TreeNode))

        Me.DBConnection = DBConnection

        Me.TreeNodesAssociated_DBObject = TreeNodesAssociated_DBObject

    End Sub

End Class

<Serializable()>
Public Class Comparatore_NomeDBObject
    Implements IComparer(Of DBObject)

    Public Function Compare(x As DBObject, y As DBObject) As Integer Implements IComparer(Of ReportingEngine.DBObject).Compare

        ' Compares only Name_DBObject, case-sensitively under the invariant culture, so objects
        ' with the same name in different schemas compare as equal.
        Return StringComparer.InvariantCulture.Compare(x.Name_DBObject, y.Name_DBObject)

    End Function

End Class

''' <summary>
''' Adds nothing to its base class. Because it is derived from RuntimeLinks_DBObject, it passes the
''' cast in DBObject.Restore.
''' </summary>
Public Class RuntimeLinks_DBObject_QueryResult
    Inherits RuntimeLinks_DBObject

    Public Sub New(ByVal DBConnection As DBConnection, ByVal TreeNodesAssociated_DBObject As List(Of TreeNode))
        MyBase.New(DBConnection, TreeNodesAssociated_DBObject)
    End Sub

End Class

<Serializable()>
Public Class DBSchema
    Implements AppBasics.IoggettoWithBackupRestore
    Implements AppBasics.IObjectWithAssociatedTreeNodes


    <NonSerialized()>
    Private _TreeNodesAssociated As List(Of TreeNode)

    Public Name_DBSchema As String

    <NonSerialized()>
    Public DBObjectsForType As Dictionary(Of String, DictionaryX(Of String, DBObject))

    Public Property TreeNodesAssociated As List(Of System.Windows.Forms.TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes

        TreeProcedures.RefreshAllTreeNodes(Me, Name_DBSchema, RappresentaMembri)

    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes

        TreeProcedures.RemoveAllTreeNodes(Me)

    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode

        TreeProcedures.RemoveTreeNode(Me, TreeView)

    End Sub

    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato

        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)

    End Function

    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode

        ' Every schema node uses the Database_Schema icon from Icon_DBSchema.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Me.Icon_DBSchema, TreeView)

    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_DBSchema As TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode

        With TreeNode_DBSchema

        End With

    End Sub

    Public Function Icon_DBSchema() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon

        Return PublicEnumerations.Icone.Database_Schema

    End Function

    Public Sub New(ByVal Name_DBSchema As String)

        Me.Name_DBSchema = Name_DBSchema

    End Sub

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup



    End Sub

    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

        ' RuntimeLinks must be a RuntimeLinks_DBSchema. Only the tree node list is put back.
        With DirectCast(RuntimeLinks, RuntimeLinks_DBSchema)

            TreeNodesAssociated = .TreeNodesAssociated_DBSchema

        End With

    End Sub

    Public ReadOnly Property RestoreLinksType As System.Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_DBSchema)
        End Get
    End Property

End Class

Public Class RuntimeLinks_DBSchema

    Public TreeNodesAssociated_DBSchema As List(Of TreeNode)

    Public Sub New(ByVal TreeNodesAssociated_DBSchema As List(Of TreeNode))

        Me.TreeNodesAssociated_DBSchema = TreeNodesAssociated_DBSchema

    End Sub

End Class

<Serializable()>
Public Class ProcedureParameter

    ''' <summary>
    ''' The object that owns this parameter.
    ''' </summary>
    Public Procedure As DBObject

    Public Name As String
    Public OrdinalPosition As Integer
    Public TypeCode As Integer
    Public HasDefault As Boolean
    ''' <summary>
    ''' QueryDefinitoriaTableFunction inserts this text into the SQL unquoted, so it has to be a
    ''' literal the database accepts as written.
    ''' </summary>
    Public DefaultValue As String

    Public IsNullable As String
    Public TypeName As String

    Public Description As String

    Public Function IsInput() As Boolean

        ' Only a TypeCode of 0 counts as input, and only those parameters become arguments in
        ' QueryDefinitoriaTableFunction.
        Return TypeCode = 0

    End Function

End Class


<Serializable()>
Public Class VirtualDBObjectProperties

    Public TargetName As String

    Public CreateTableCommand As String
    Public CreateTableIsManualCommand As Boolean

    Public LastProvider As String = String.Empty


    Public CreateTableOnTarget As Boolean = True
    Public InsertDataIntoTable As Boolean = True
    Public ActionIfTableExists As PublicEnumerations.ActionIfTableExists = PublicEnumerations.ActionIfTableExists.AccodaSovrapponendo
    Public TakeOnlyColumnsUsedandkeys As Boolean = True
    Public DropTableAtEndOfTask As Boolean = False
    Public DoNotDropTableIfJoinFails As Boolean = True

    Public ReadRandom As Boolean
    Public SamplingRate As Integer = 25
    Public ReadIsBounded As Boolean
    Public ReadBound As Integer = 10000

    Public TextExportMode As PublicEnumerations.TextExportMode = PublicEnumerations.TextExportMode.CSV_Speciale

    Public CSVSeparator As String = ";"
    Public TextLineBreaker As String = vbCrLf
    Public MediumCharWidthExcel As Integer = 5

    Public WriteFieldNamesOnTextExport As Boolean = True
    Public WriteFieldNamesOnExcelExport As Boolean = True

    Public TextExportOnTruncationContinue As Boolean
    Public ShowTextFileAfterExport As Boolean = True
    Public ShowExcelFileAfterExport As Boolean = True

    Public TextualExportNullFilling As String = String.Empty
    Public TextualExportBinaryFilling As String = String.Empty

    Public DBDataSourceRemota As DBDataSource

    Public Sub Backup_VirtualDBObjectProperties()

        ' Both Backup and Restore go to the remote data source's connection, so DBDataSourceRemota
        ' and its DBConnection must be set before either is called. Restore passes in a new, empty
        ' RuntimeLinks_DBConnection.
        Me.DBDataSourceRemota.DBConnection.Backup()

    End Sub

    Public Sub Restore_VirtualDBObjectProperties(ByVal MessagingSystem As MessagingSystem)

        Me.DBDataSourceRemota.DBConnection.Restore(MessagingSystem, New RuntimeLinks_DBConnection)

    End Sub

End Class

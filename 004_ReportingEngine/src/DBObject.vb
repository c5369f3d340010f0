Imports AppBasics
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

        ' Null names sort before any non-null name, but a null x or y throws. The invariant
        ' culture keeps the order the same on every machine.
        Return StringComparer.InvariantCulture.Compare(x.Name_DBObject, y.Name_DBObject)

    End Function

End Class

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


    ''' <summary>
    ''' Not serialized, so it is Nothing after deserialization until Restore sets it again.
    ''' </summary>
    <NonSerialized()>
    Private _TreeNodesAssociated As List(Of TreeNode)

    Public Name_DBSchema As String

    ''' <summary>
    ''' Also not serialized, and Restore does not rebuild it, so it stays Nothing after
    ''' deserialization unless something else fills it.
    ''' </summary>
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

    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean)

        TreeProcedures.RefreshAllTreeNodes(Me, Name_DBSchema, RappresentaMembri)

    End Sub

    Public Sub RemoveAllTreeNodes()

        TreeProcedures.RemoveAllTreeNodes(Me)

    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView)

        TreeProcedures.RemoveTreeNode(Me, TreeView)

    End Sub

    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode

        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)

    End Function

    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView)

        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Me.Icon_DBSchema, TreeView)

    End Sub

    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_DBSchema As TreeNode, ByVal TreeView As System.Windows.Forms.TreeView)

        With TreeNode_DBSchema

        End With

    End Sub

    Public Function Icon_DBSchema() As PublicEnumerations.Icone

        Return PublicEnumerations.Icone.Database_Schema

    End Function

    Public Sub New(ByVal Name_DBSchema As String)

        Me.Name_DBSchema = Name_DBSchema

    End Sub

    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup



    End Sub

    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore

        ' DirectCast throws InvalidCastException for any other links type. Callers should
        ' build the type that RestoreLinksType reports.
        With DirectCast(RuntimeLinks, RuntimeLinks_DBSchema)

            TreeNodesAssociated = .TreeNodesAssociated_DBSchema

        End With

    End Sub

    ''' <summary>
    ''' Tells the restoring code which links object to build and pass to Restore.
    ''' </summary>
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

    Public Procedure As DBObject

    Public Name As String
    Public OrdinalPosition As Integer
    Public TypeCode As Integer
    Public HasDefault As Boolean
    Public DefaultValue As String

    Public IsNullable As String
    Public TypeName As String

    Public Description As String

    Public Function IsInput() As Boolean

        ' Only code 0 counts as input. Every other code is treated as not input.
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
    ''' <summary>
    ''' By default these settings create the target table, insert the data and keep the table
    ''' after the task.
    ''' </summary>
    Public ActionIfTableExists As PublicEnumerations.ActionIfTableExists = PublicEnumerations.ActionIfTableExists.AccodaSovrapponendo
    Public TakeOnlyColumnsUsedandkeys As Boolean = True
    Public DropTableAtEndOfTask As Boolean = False
    Public DoNotDropTableIfJoinFails As Boolean = True

    Public ReadRandom As Boolean
    ''' <summary>
    ''' The default rate is 25. ReadBound defaults to 10000 rows, and both start switched off.
    ''' </summary>
    Public SamplingRate As Integer = 25
    Public ReadIsBounded As Boolean
    Public ReadBound As Integer = 10000

    Public TextExportMode As PublicEnumerations.TextExportMode = PublicEnumerations.TextExportMode.CSV_Speciale

    ''' <summary>
    ''' Text export defaults to semicolon-separated fields with Windows CRLF line breaks.
    ''' </summary>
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

        ' DBDataSourceRemota and its DBConnection must be set before calling, or this throws
        ' NullReferenceException.
        Me.DBDataSourceRemota.DBConnection.Backup_DBConnection()

    End Sub

    Public Sub Restore_VirtualDBObjectProperties(ByVal MessagingSystem As MessagingSystem)

        ' A new, empty links object is passed every time, so no runtime links from the caller
        ' reach the connection.
        Me.DBDataSourceRemota.DBConnection.Restore_DBConnection(MessagingSystem, New RuntimeLinks_DBConnection)

    End Sub

End Class

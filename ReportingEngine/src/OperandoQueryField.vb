' Keeps a database field chosen as a query operand, with its operand id string, and passes the
' interactive backup and restore calls on to that field. Restore turns the caller's links object
' into field links built from the data source's complete universe of database objects.
Imports AppBasics

<Serializable()> _
Public Class OperandoQueryField
    Implements IoggettoInteractive
    ''' <summary>
    ''' Not serialized, so after deserialization this reads False whatever it held before.
    ''' </summary>
    <NonSerialized()> Dim _StatusChanged As Boolean
    Dim _ItsFirstTimeEdit As Boolean = True

    Public DBField As DBField
    Public StringaIdOperando As String

    Public Sub Backup() Implements IoggettoInteractive.Backup
        If DBField IsNot Nothing Then DBField.Backup()
    End Sub
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoInteractive.Restore
        ' The caller must pass an instance of the type that RestoreLinksType returns, or this
        ' conversion fails at run time.
        Dim RuntimeLinks_OperandoQueryField As RuntimeLinks_OperandoQueryField = RuntimeLinks
        With RuntimeLinks_OperandoQueryField
            ' Only the DBObjects collection is handed on; the other two links are Nothing. A
            ' missing DBField is skipped here, as in Backup.
            If DBField IsNot Nothing Then DBField.Restore(MessagingSystem, New RuntimeLinks_DBField(Nothing, _
                                                                                                   .DBDataSource.QueryBuildingInfo.UniverseOfDBItemsComplete.DBObjects, Nothing))
        End With
    End Sub
    ReadOnly Property RestoreLinksType() As Type Implements IoggettoInteractive.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_OperandoQueryField)
        End Get
    End Property

    Property StatusChanged() As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property
    Property ItsFirstTimeEdit() As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
End Class
''' <summary>
''' Carries the data source that Restore reads the object universe from.
''' </summary>
Public Class RuntimeLinks_OperandoQueryField
    Public DBDataSource As DBDataSource
    Sub New(ByVal DBDataSource As DBDataSource)

        Me.DBDataSource = DBDataSource
    End Sub
End Class

''' <summary>
''' Holds a serializable SQL query text with an optional list of QueryParameter items and produces
''' the text to execute, substituting the parameters unless substitution is disabled. Backup and
''' Restore pass through to the parameter list's own ListX backup and restore, and only when a list
''' exists; Restore gives each parameter a fresh RuntimeLinks_QueryParameter. RestoreLinksType tells
''' callers to pass a RuntimeLinks_DBQuery to Restore. StatusChanged is kept in a NonSerialized
''' field, so it comes back False after deserialization, while ItsFirstTimeEdit starts True and is
''' persisted.
''' </summary>
<Serializable()> _
Public Class DBQuery
    Implements AppBasics.IoggettoInteractive

    <NonSerialized()> _
    Private _StatusChanged As Boolean
    Public Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Private _ItsFirstTimeEdit As Boolean = True
    Public Property ItsFirstTimeEdit As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property

    Public DateCreated As Date = Now
    Public DateLastModified As Date = Now
    Public QueryText As String = String.Empty
    Public QueryParameters As ListX(Of QueryParameter)
    Public DisableQueryParametersSubstitution As Boolean
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If QueryParameters IsNot Nothing Then QueryParameters.Backup_ListX()
    End Sub
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        ' CType throws InvalidCastException when RuntimeLinks is an object of another type, and it
        ' passes Nothing through as Nothing.
        Dim SpecificObjectRuntimeLinks As RuntimeLinks_DBQuery = CType(RuntimeLinks, RuntimeLinks_DBQuery)
        With SpecificObjectRuntimeLinks ' nothing
        End With
        If QueryParameters IsNot Nothing Then QueryParameters.Restore_ListX(MessagingSystem, New RuntimeLinks_QueryParameter, Nothing)
    End Sub
    Public Function SubstituteQueryParametersInQueryTextIfNotDisabled() As String
        Return SubstituteQueryParametersInQueryTextIfNotDisabled(Nothing)
    End Function
    ''' <summary>
    ''' The disable flag wins over everything else. Next comes the override, which is used whenever
    ''' it is non-Nothing, even if it is empty, and then the object's own list. With the flag False,
    ''' no override and QueryParameters Nothing, QueryText is returned unchanged.
    ''' </summary>
    Public Function SubstituteQueryParametersInQueryTextIfNotDisabled(ByVal QueryParametersOverride As ListX(Of QueryParameter)) As String
        If DisableQueryParametersSubstitution Then
            Return QueryText
        Else
            If QueryParametersOverride Is Nothing Then
                If QueryParameters Is Nothing Then
                    Return QueryText
                Else
                    Return Procedures_DataBase.SubstituteQueryParametersInQueryText(QueryText, QueryParameters)
                End If
            Else
                Return Procedures_DataBase.SubstituteQueryParametersInQueryText(QueryText, QueryParametersOverride)
            End If
        End If
    End Function
    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_DBQuery)
        End Get
    End Property
End Class
Public Class RuntimeLinks_DBQuery
End Class

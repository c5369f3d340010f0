Imports AppBasics

''' <summary>
''' The result of a data source's query, seen as a database object: its fields are the query's
''' columns. Its data is read through the data source it stands for
''' (VirtualDBObjectProperties.DBDataSourceRemota), and in a load task it becomes a table on the
''' task's own connection.
''' </summary>
<Serializable()> Public Class DBObject_QueryResult
    Inherits DBObject

    Public VirtualDBObjectProperties As New VirtualDBObjectProperties
    ''' <summary>
    ''' False while the fields may no longer match the query (the wizard clears it when the user
    ''' steps back).
    ''' </summary>
    Public DBObjectVirtualIsUpdated As Boolean

    ''' <summary>
    ''' The data is read through the connection of the data source the object stands for.
    ''' </summary>
    Public Overrides ReadOnly Property DBConnectionEstrazione As DBConnection
        Get
            If VirtualDBObjectProperties IsNot Nothing AndAlso VirtualDBObjectProperties.DBDataSourceRemota IsNot Nothing Then Return VirtualDBObjectProperties.DBDataSourceRemota.DBConnection
            Return DBConnection
        End Get
    End Property

    ''' <summary>
    ''' Builds the fields from the schema of the data source's query unless they are up to date.
    ''' A failing query is reported and gives False.
    ''' </summary>
    Public Overridable Function CreaCampiPerDBObjectIfNecessary(MessagingSystem As MessagingSystem) As Boolean
        If DBObjectVirtualIsUpdated AndAlso DBFields IsNot Nothing AndAlso DBFields.ListaKey_Oggetti.Count > 0 Then Return True
        Dim DBDataSource As DBDataSource = VirtualDBObjectProperties.DBDataSourceRemota
        Try
            DBDataSource.GetSchemaTable(MessagingSystem)
            CaricaDBFieldsDaSchemaTable(DBDataSource.SchemaTable, DBConnectionEstrazione)
        Catch ex As Exception
            MessagingSystem.StoreMultilineErrorText("The query of " & Name_DBObject & " could not be run to read its fields:" & vbCrLf & vbCrLf &
                                                    DBDataSource.DBQuery.QueryText & vbCrLf & vbCrLf & ExpandException(ex))
            Return False
        End Try
        DBObjectVirtualIsUpdated = True
        Return True
    End Function

    ''' <summary>
    ''' The fields to copy in a load task or an export, in column order: all of them, or with
    ''' TakeOnlyColumnsUsedandkeys those in DBFieldsInUso (by KeyName_DBField; all when it is
    ''' Nothing) and, when the
    ''' object is joined with others (TabellaUnica False), its relationship keys. Each gets its
    ''' type, its position in the read record (PosizioneInListaTEMP) and the separator before it in
    ''' CREATE and INSERT commands.
    ''' </summary>
    Public Function GeneraListaDBFieldsUploadConTipoSintetico(MessagingSystem As MessagingSystem, DBFieldsInUso As DictionaryX(Of String, DBField), TabellaUnica As Boolean) As List(Of DBField)
        Dim Lista As New List(Of DBField)
        For Each DBField As DBField In DBFields.OrderedSequence
            Dim DaCaricare As Boolean = Not VirtualDBObjectProperties.TakeOnlyColumnsUsedandkeys
            ' With no record of the fields in use, none is known to be unused.
            If Not DaCaricare Then DaCaricare = DBFieldsInUso Is Nothing OrElse DBFieldsInUso.ContainsKey(DBField.KeyName_DBField)
            If Not DaCaricare AndAlso Not TabellaUnica Then
                DaCaricare = (SoloNomiDBFieldsPK IsNot Nothing AndAlso SoloNomiDBFieldsPK.ContainsKey(DBField.NameInObjectFieldList_DBField)) OrElse
                             (SoloNomiDBFieldsFK IsNot Nothing AndAlso SoloNomiDBFieldsFK.ContainsKey(DBField.NameInObjectFieldList_DBField))
            End If
            If DaCaricare Then
                DBField.PosizioneInListaTEMP = DBField.Ordinale
                DBField.PreviousSeparatorForCreateOrInsertCommand = If(Lista.Count = 0, String.Empty, ", ")
                Lista.Add(DBField)
            End If
        Next
        ImpostaDataTypeETipoSinteticoSeNecessarioPerGruppoDBField(MessagingSystem, Lista)
        Return Lista
    End Function

    Public Overrides Sub Backup()
        MyBase.Backup()
        If VirtualDBObjectProperties IsNot Nothing AndAlso VirtualDBObjectProperties.DBDataSourceRemota IsNot Nothing AndAlso VirtualDBObjectProperties.DBDataSourceRemota.DBConnection IsNot Nothing Then
            VirtualDBObjectProperties.Backup_VirtualDBObjectProperties()
        End If
    End Sub

    Public Overrides Function CreateRuntimeLinksChilds_DBObject(ChildRuntimeLinksCreationMode As PublicEnumerations.ChildRuntimeLinksCreationMode, DBConnection As DBConnection) As Object
        Return New RuntimeLinks_DBObject_QueryResult(DBConnection, TreeNodesAssociated)
    End Function

    Public Overrides Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object)
        MyBase.Restore(MessagingSystem, RuntimeLinks)
        If VirtualDBObjectProperties IsNot Nothing AndAlso VirtualDBObjectProperties.DBDataSourceRemota IsNot Nothing AndAlso VirtualDBObjectProperties.DBDataSourceRemota.DBConnection IsNot Nothing Then
            VirtualDBObjectProperties.Restore_VirtualDBObjectProperties(MessagingSystem)
        End If
    End Sub

    Public Overrides ReadOnly Property RestoreLinksType As Type
        Get
            Return GetType(RuntimeLinks_DBObject_QueryResult)
        End Get
    End Property

End Class

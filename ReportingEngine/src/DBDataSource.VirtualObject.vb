Imports AppBasics

Partial Public Class DBDataSource

    ''' <summary>
    ''' The query result after the user's VB transformation; used while ETLTransformEnabled is set.
    ''' </summary>
    Public DBObject_QueryResultWithETL As DBObject_QueryResultWithETL

    ''' <summary>
    ''' Makes DBObjectVirtual, the query's result as a database object, with the query's columns as
    ''' fields, unless it is up to date. Its read settings (VirtualDBObjectProperties) are kept
    ''' when it is rebuilt. A failing query is reported and gives False.
    ''' </summary>
    Public Function CreateDBObjectVirtualIfNecessary(MessagingSystem As MessagingSystem) As Boolean
        If DBObjectVirtual Is Nothing OrElse Not DBObjectVirtual.DBObjectVirtualIsUpdated Then
            Dim VirtualDBObjectPropertiesPrecedenti As VirtualDBObjectProperties = Nothing
            If DBObjectVirtual IsNot Nothing Then VirtualDBObjectPropertiesPrecedenti = DBObjectVirtual.VirtualDBObjectProperties
            DBObjectVirtual = New DBObject_QueryResult
            With DBObjectVirtual
                .DBConnection = DBConnection
                .NomeSchema = "(Null Schema)"
                If InformationAboutFile IsNot Nothing AndAlso InformationAboutFile.NameOfAssociatedFile_InformationAboutFile IsNot Nothing Then
                    .Name_DBObject = IO.Path.GetFileNameWithoutExtension(InformationAboutFile.NameOfAssociatedFile_InformationAboutFile)
                Else
                    .Name_DBObject = "UserQuery"
                End If
                .SetNameOfDBObjectType("UserQuery")
                If VirtualDBObjectPropertiesPrecedenti IsNot Nothing Then .VirtualDBObjectProperties = VirtualDBObjectPropertiesPrecedenti
                .VirtualDBObjectProperties.DBDataSourceRemota = Me
            End With
        End If
        Return DBObjectVirtual.CreaCampiPerDBObjectIfNecessary(MessagingSystem)
    End Function

End Class

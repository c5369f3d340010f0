Imports AppBasics
Imports System.Reflection

''' <summary>
''' The result of a data source's query after the user's VB transformation: each record read is
''' passed to the compiled function G_NomeFunzioneTrasformazioneRecord, and the fields are the
''' names the function G_NomeFunzioneNomiNuoviFields returns.
''' </summary>
<Serializable()> Public Class DBObject_QueryResultWithETL
    Inherits DBObject_QueryResult

    ''' <summary>
    ''' The members of the transformation class, as the user edits them.
    ''' </summary>
    Public CodiceInternoClasse As String
    Public CompileOptions As New CompileOptions
    Public DBObject_QueryResultWithETLIsUpdated As Boolean
    <NonSerialized()> Public CompileReferencesForm As CompileReferencesForm
    ''' <summary>
    ''' The compiled class, Nothing until compiled and after every change of code or references.
    ''' </summary>
    <NonSerialized()> Public IstanzaClasse_ETL As Object
    <NonSerialized()> Public MethodInfo_ComputeTransformedRecord As MethodInfo

    ''' <summary>
    ''' Forgets the compiled class, so that the next use compiles the code again.
    ''' </summary>
    Public Sub ResetFunction()
        IstanzaClasse_ETL = Nothing
        MethodInfo_ComputeTransformedRecord = Nothing
    End Sub

    Private Function NomeClasse() As String
        Return "ETL_" & If(Name_DBObject, "UserQueryAndETL").Replace(" ", "_").Replace("#", "_")
    End Function

    ''' <summary>
    ''' Compiles the class unless it is compiled; compile errors are reported on MessagingSystem
    ''' and leave IstanzaClasse_ETL Nothing.
    ''' </summary>
    Public Sub CompileETLFunctionIfNecessary(MessagingSystem As MessagingSystem)
        If IstanzaClasse_ETL IsNot Nothing AndAlso MethodInfo_ComputeTransformedRecord IsNot Nothing Then Return
        ResetFunction()
        Dim ValutatoreFunzione As New ValutatoreFunzione
        With ValutatoreFunzione
            .CompileOptions = CompileOptions
            .InternalCode = CodiceInternoClasse
            IstanzaClasse_ETL = .CompilaClasseCreaIstanza(MessagingSystem, NomeClasse)
        End With
        If IstanzaClasse_ETL Is Nothing Then Return
        MethodInfo_ComputeTransformedRecord = IstanzaClasse_ETL.GetType.GetMethod(G_NomeFunzioneTrasformazioneRecord)
        If MethodInfo_ComputeTransformedRecord Is Nothing Then
            MessagingSystem.StoreMultilineErrorText("Expected function """ & G_NomeFunzioneTrasformazioneRecord & """ was not found (do not rename this function)")
            IstanzaClasse_ETL = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The fields are the names the compiled G_NomeFunzioneNomiNuoviFields returns, in order; their
    ''' values are whatever the transformation puts in the record, so their type is Object.
    ''' </summary>
    Public Overrides Function CreaCampiPerDBObjectIfNecessary(MessagingSystem As MessagingSystem) As Boolean
        If DBObject_QueryResultWithETLIsUpdated AndAlso IstanzaClasse_ETL IsNot Nothing AndAlso DBFields IsNot Nothing AndAlso DBFields.ListaKey_Oggetti.Count > 0 Then Return True
        CompileETLFunctionIfNecessary(MessagingSystem)
        If IstanzaClasse_ETL Is Nothing Then Return False
        Dim MethodInfo_NomiNuoviFields As MethodInfo = IstanzaClasse_ETL.GetType.GetMethod(G_NomeFunzioneNomiNuoviFields)
        If MethodInfo_NomiNuoviFields Is Nothing Then
            MessagingSystem.StoreMultilineErrorText("Expected function """ & G_NomeFunzioneNomiNuoviFields & """ was not found (do not rename this function)")
            Return False
        End If
        Dim NomiNuoviFields As List(Of String) = TryCast(MethodInfo_NomiNuoviFields.Invoke(IstanzaClasse_ETL, New Object() {MessagingSystem}), List(Of String))
        If NomiNuoviFields Is Nothing Then
            MessagingSystem.StoreMultilineErrorText("New field names must be returned in a List(Of String)")
            Return False
        End If
        DictionaryXSorted(Of String, DBField).NewIfNothingOrElseClear(DBFields, StringComparer.InvariantCulture)
        For Ordinale As Integer = 0 To NomiNuoviFields.Count - 1
            Dim DBField As New DBField
            With DBField
                .DBObject = Me
                .NameInObjectFieldList_DBField = NomiNuoviFields(Ordinale)
                .Ordinale = Ordinale
                .DataType = GetType(Object)
                .TipoSintetico = PublicEnumerations.TipoSintetico.Generico
            End With
            If Not DBFields.ListaKey_Oggetti.ContainsKey(DBField.NameInObjectFieldList_DBField) Then DBFields.AddOrd(DBField.NameInObjectFieldList_DBField, DBField, Ordinale)
        Next
        DBObject_QueryResultWithETLIsUpdated = True
        DBObjectVirtualIsUpdated = True
        Return True
    End Function

End Class

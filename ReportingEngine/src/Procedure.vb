' Shared helpers for the reporting engine, with no state of their own except the globals module at
' the end. The two type-filling routines work in two passes: they group fields that still lack a
' DataType by connection key, then run one query per field on that connection and read the type of
' column 0. The parameter parser turns a flat string array into QueryParameter lists keyed by
' object name, and can check those names against a report. The preview, tree-view and help-file
' routines only drive WinForms and the shell; the help files are looked up through a map built
' once from enum names.
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Public Module Procedure
    ''' <summary>
    ''' Makes a deep copy by serializing the whole object graph into memory and reading it back, so
    ''' every object reachable from MyObject must be serializable or Serialize throws.
    ''' </summary>
    Public Function CloneObjectInMemory(ByVal MyObject As Object) As Object
        Using ms As New MemoryStream()
            Dim bf As New BinaryFormatter()

            bf.Serialize(ms, MyObject)
            ' The stream must be rewound after writing; otherwise Deserialize starts at the end of
            ' the data and fails.
            ms.Position = 0

            Dim objectFromStream As Object = bf.Deserialize(ms)
            Return objectFromStream
        End Using
    End Function

    ''' <summary>
    ''' Fills DataType and TipoSintetico only for fields whose DataType is Nothing, so fields that
    ''' already have a type cost no query. A failure in the grouping pass logs the error and leaves
    ''' that field untyped. A failure in the query pass sets the field to Object/Generico, so every
    ''' field that reaches a query ends with a type.
    ''' </summary>
    Public Sub ImpostaDataTypeETipoSinteticoSeNecessarioPerGruppoDBField(ByVal MessagingSystem As MessagingSystem,
                                                                         ByVal DBFields As List(Of DBField))
        ' Keys compare without regard to case, so "Conn1" and "CONN1" share one group and one
        ' connection.
        Dim DizDBFieldsPerConnection As New Dictionary(Of String, List(Of DBField))(StringComparer.InvariantCultureIgnoreCase)
        Dim DizDBConnections As New Dictionary(Of String, DBConnection)(StringComparer.InvariantCultureIgnoreCase)


        For Each ogg As DBField In DBFields
            With ogg
                Try
                    If .DataType Is Nothing Then
                        ' A field whose DBObject or connection is Nothing throws here; the Catch
                        ' below logs it and the field is left out of both dictionaries.
                        Dim DBConnection As DBConnection = .DBObject.DBConnectionEstrazione
                        Dim Lst As List(Of DBField)
                        If Not DizDBFieldsPerConnection.ContainsKey(DBConnection.KeyDBConnection) Then
                            Lst = New List(Of DBField)
                            DizDBFieldsPerConnection.Add(DBConnection.KeyDBConnection, Lst)
                        Else
                            Lst = DizDBFieldsPerConnection.Item(DBConnection.KeyDBConnection)
                        End If
                        Lst.Add(ogg)
                        ' The first field seen for a key supplies the connection object used for
                        ' the whole group.
                        If Not DizDBConnections.ContainsKey(DBConnection.KeyDBConnection) Then
                            DizDBConnections.Add(DBConnection.KeyDBConnection, ogg.DBObject.DBConnectionEstrazione)
                        End If
                    End If
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                End Try
            End With
        Next

        For Each DBConnection As DBConnection In DizDBConnections.Values
            With DBConnection
                ' Both dictionaries are filled in the same step, so every connection key here also
                ' has a field list.
                Dim lstDBFields As List(Of DBField) = DizDBFieldsPerConnection(.KeyDBConnection)
                ' The connection is reopened once per group before its queries run.
                .ReOPENConnectionSeNecessario(MessagingSystem)
                For Each ogg As DBField In lstDBFields
                    With ogg
                        Try
                            Using MyCommand As New OleDb.OleDbCommand(.StringaEstrazioneValoriCampoDaDatabase(DBConnection), DBConnection.OleDbConnection)
                                Using MyDataReader As OleDb.OleDbDataReader = MyCommand.ExecuteReader()
                                    ' Only the schema of the first column is read; no row needs to
                                    ' be fetched for the type.
                                    .DataType = MyDataReader.GetFieldType(0)
                                    .TipoSintetico = Procedures_DataTypes.TipoSinteticoDaType(.DataType)
                                End Using
                            End Using
                        Catch ex As Exception
                            ' Fallback so the field is never left with a Nothing DataType after a
                            ' failed query.
                            .DataType = GetType(Object)
                            .TipoSintetico = TipoSintetico.Generico
                            MessagingSystem.StoreMultilineErrorText("Error executing query to determine field type " &
                                                                    ogg.StringaEstrazioneValoriCampoDaDatabase(DBConnection) &
                                vbCrLf & vbCrLf & "Query error or DBObject " & ogg.DBObject.NameSchemaObject() & " may not be accessible by User: " & vbCrLf & vbCrLf & ExpandException(ex) & vbCrLf)
                        End Try
                    End With
                Next
            End With
        Next
    End Sub


    ''' <summary>
    ''' After copying, a clone may point to a separate DBObject with the same key. This replaces
    ''' that reference with the instance held in DBObjects, so clone and original share one object.
    ''' Clones whose original key is absent keep their reference.
    ''' </summary>
    Public Sub RelinkExistingClonedDBObjectsForCloneDBObjects(ByVal DBObjects As DictionaryX(Of String, DBObject))
        For Each ogg As DBObject In DBObjects.Values
            With ogg
                If .IsClone Then
                    If DBObjects.ContainsKey(.DBObjectClonata.KeyDBObject) Then
                        .DBObjectClonata = DBObjects(.DBObjectClonata.KeyDBObject)
                    End If
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the ByRef list with the keys of every relationship between DBObjectJoinanda and any
    ''' object in SubsetDBObjects. Keys are ordered first by the subset's sequence, then by each
    ''' pair's key order. The target is cleared first, so the result never carries keys from an
    ''' earlier call.
    ''' </summary>
    Public Sub FillDBRelationshipsTraDBObjectSetDBObjects(ByRef DBRelationshipsSubsetDBObjectsConDBObject As SequentialSubsetOfDictionaryX(Of String, DBRelationship),
                                                          ByVal DBRelationshipsTraCoppieDBObjects As DictionaryX(Of String, SubsetOfDictionaryX(Of String, DBRelationship)),
                                                          ByVal DBObjectJoinanda As DBObject,
                                                          ByVal SubsetDBObjects As SequentialSubsetOfDictionaryX(Of String, DBObject))
        DBRelationshipsSubsetDBObjectsConDBObject.Clear()
        Dim ChiaveSimmetrica As String
        Dim DBRelationshipsSubsetCoppiaDBObjects As SubsetOfDictionaryX(Of String, DBRelationship)
        For Each objDBO1 As DBObject In SubsetDBObjects.OrderedSequence
            ' The same pair key function must be used wherever DBRelationshipsTraCoppieDBObjects
            ' is filled, or no lookup matches.
            ChiaveSimmetrica = Procedures_String.ChiaveSimmetrica(DBObjectJoinanda.KeyDBObject, objDBO1.KeyDBObject)
            If DBRelationshipsTraCoppieDBObjects.ContainsKey(ChiaveSimmetrica) Then
                DBRelationshipsSubsetCoppiaDBObjects = DBRelationshipsTraCoppieDBObjects(ChiaveSimmetrica)
                For Each KeyDBRel As String In DBRelationshipsSubsetCoppiaDBObjects.Keys
                    ' A relationship key already added through an earlier object of the subset is
                    ' not added twice.
                    If Not DBRelationshipsSubsetDBObjectsConDBObject.ContainsKey(KeyDBRel) Then
                        DBRelationshipsSubsetDBObjectsConDBObject.AddSeq(KeyDBRel)
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same two passes as the DBField version, but the connection comes from DBConnectionComune and
    ''' nothing is caught. A query error stops the remaining fields of that connection and every
    ''' later connection, and it reaches the caller. Fields processed before the error keep their
    ''' new types.
    ''' </summary>
    Public Sub ImpostaDataTypeETipoSinteticoSeNecessarioPerGruppoQueryFields(ByVal MessagingSystem As MessagingSystem,
                                                                             ByRef QueryFields As List(Of QueryField), ByVal MultipleSchema As Boolean)
        Dim DizQueryFieldsPerConnection As New Dictionary(Of String, List(Of QueryField))(StringComparer.InvariantCultureIgnoreCase)
        Dim DizDBConnections As New Dictionary(Of String, DBConnection)(StringComparer.InvariantCultureIgnoreCase)
        For Each ogg As QueryField In QueryFields
            With ogg
                If .DataType Is Nothing Then
                    Dim Lst As List(Of QueryField)
                    If Not DizQueryFieldsPerConnection.ContainsKey(.DBConnectionComune.KeyDBConnection) Then
                        Lst = New List(Of QueryField)
                        DizQueryFieldsPerConnection.Add(.DBConnectionComune.KeyDBConnection, Lst)
                    Else
                        Lst = DizQueryFieldsPerConnection.Item(.DBConnectionComune.KeyDBConnection)
                    End If
                    Lst.Add(ogg)
                    If Not DizDBConnections.ContainsKey(.DBConnectionComune.KeyDBConnection) Then
                        DizDBConnections.Add(.DBConnectionComune.KeyDBConnection, .DBConnectionComune)
                    End If
                End If
            End With
        Next

        For Each DBConnection As DBConnection In DizDBConnections.Values
            With DBConnection
                Dim lstQueryFields As List(Of QueryField) = DizQueryFieldsPerConnection(.KeyDBConnection)
                .ReOPENConnectionSeNecessario(MessagingSystem)
                ' Finally closes the connection even when a query throws; the exception still
                ' propagates.
                Try
                    For Each ogg As QueryField In lstQueryFields
                        With ogg
                            Using MyCommand As New OleDb.OleDbCommand(.StringaSELECTEstrazione(False), DBConnection.OleDbConnection)
                                Using MyDataReader As OleDb.OleDbDataReader = MyCommand.ExecuteReader()
                                    .DataType = MyDataReader.GetFieldType(0)
                                    .TipoSintetico = Procedures_DataTypes.TipoSinteticoDaType(.DataType)
                                End Using
                            End Using
                        End With
                    Next
                Finally
                    DBConnection.OleDbConnection.Close()
                End Try
            End With
        Next
    End Sub

    ''' <summary>
    ''' Convenience overload: uses a fresh MessagingSystem and skips the check of object names
    ''' against a report.
    ''' </summary>
    Function CreaQueryParametersForEachObject(ByVal OverrideParameters() As String) As SortedListX(Of String, ListX(Of QueryParameter))
        Dim MessagingSystem As New MessagingSystem
        Dim ReportDocumentForNamesVerification As ReportDocument = Nothing
        Dim Result As SortedListX(Of String, ListX(Of QueryParameter)) = CreaQueryParametersForEachObject(MessagingSystem, OverrideParameters, ReportDocumentForNamesVerification)
        Return Result
    End Function


    ''' <summary>
    ''' Keeps the caller's MessagingSystem but skips the name check.
    ''' </summary>
    Function CreaQueryParametersForEachObject(ByVal MessagingSystem As MessagingSystem, ByVal OverrideParameters() As String) As SortedListX(Of String, ListX(Of QueryParameter))
        Dim ReportDocumentForNamesVerification As ReportDocument = Nothing
        Dim Result As SortedListX(Of String, ListX(Of QueryParameter)) = CreaQueryParametersForEachObject(MessagingSystem, OverrideParameters, ReportDocumentForNamesVerification)
        Return Result
    End Function

    ''' <summary>
    ''' OverrideParameters is a flat array in which "|" separates groups, and each group is an
    ''' object name followed by name/value pairs. Example:
    ''' {"Obj1","P1","10","|","Obj2","P2","x","P3","y"} gives Obj1 with [P1=10] and Obj2 with [P2=x,
    ''' P3=y]. Any group with an even count throws.
    ''' </summary>
    Function CreaQueryParametersForEachObject(ByVal MessagingSystem As MessagingSystem, ByVal OverrideParameters() As String,
                                              ByVal ReportDocumentForNamesVerification As ReportDocument) As SortedListX(Of String, ListX(Of QueryParameter))
        Dim CurParameter As List(Of String) = New List(Of String)
        Dim allParameters As List(Of List(Of String)) = New List(Of List(Of String))
        Dim stringaQueryParameter As String
        For Each stringaQueryParameter In OverrideParameters
            If stringaQueryParameter = "|" Then
                ' Empty groups, from a leading "|" or from "||", are skipped rather than rejected.
                If CurParameter.Count > 0 Then
                    If CurParameter.Count Mod 2 = 0 Then 'deve essere dispari (uno spiazzamento e poi due elementi per parametro)
                        Throw New Exception("Unbalanced parameters")
                    End If
                    allParameters.Add(CurParameter)
                End If
                CurParameter = New List(Of String)
            Else
                CurParameter.Add(stringaQueryParameter)
            End If
        Next
        ' The last group has no closing "|", so it is checked and added here.
        If CurParameter.Count > 0 Then
            If CurParameter.Count Mod 2 = 0 Then 'deve essere dispari (uno spiazzamento e poi due elementi per parametro)
                Throw New Exception("Unbalanced query parameters")
            End If
            allParameters.Add(CurParameter)
        End If
        ' An empty array, or one made only of "|", yields no group and throws.
        If allParameters.Count = 0 Then
            Throw New Exception("No query parameters found")
        End If

        Dim ParametersForEachObject As New SortedListX(Of String, ListX(Of QueryParameter))(StringComparer.InvariantCultureIgnoreCase)
        For Each CurParameter In allParameters
            ' A group holding only an object name has count 1, which passes the odd check above
            ' but fails this one, so a name with no pairs throws.
            If CurParameter.Count > 2 AndAlso CurParameter.Count Mod 2 = 1 Then
                Dim CurQueryParameterList As New ListX(Of QueryParameter)
                ' n runs 1, 3, 5, …, reading each name at n and its value at n + 1; element 0 is
                ' the object name.
                For n As Integer = 1 To CurParameter.Count - 1 Step 2

                    Dim NewQueryParam As New QueryParameter
                    With NewQueryParam
                        .Name_QueryParameter = CurParameter(n)
                        .Value_Default = CurParameter(n + 1)
                    End With
                    CurQueryParameterList.Add(NewQueryParam)
                Next
                ' The keys use a case-insensitive comparer, so "obj1" and "OBJ1" name the same
                ' object.
                ParametersForEachObject.Add(CurParameter(0), CurQueryParameterList)
            Else
                Throw New Exception("Unbalanced query parameters")
            End If

        Next

        ' When a report is given, every object name must be in its list of names; the first
        ' missing name throws and nothing is returned.
        If Not ReportDocumentForNamesVerification Is Nothing Then
            Dim ListaNomiOggettiNelReport As Dictionary(Of String, Boolean) = ReportDocumentForNamesVerification.ListOfObjectNames(MessagingSystem)
            For Each stringaQueryParameter In ParametersForEachObject.Keys
                If Not ListaNomiOggettiNelReport.ContainsKey(stringaQueryParameter) Then
                    Throw New Exception("Object name not found in report: " & stringaQueryParameter)
                End If
            Next
        End If

        Return ParametersForEachObject
    End Function

    ''' <summary>
    ''' Wraps a bare connection and query in a new DBDataSource so they can use the same preview
    ''' path.
    ''' </summary>
    Sub QueryAndShowPreviewTmp(ByVal MessagingSystem As MessagingSystem, ByVal ProjectSettings As ProjectSettings, ByVal DBConnectionEstrazione As DBConnection,
                               ByVal DBQuery As AppBasics.DBQuery, ByVal PreviewerText As String)
        Dim NewDBDataSource As New DBDataSource(MessagingSystem, DBConnectionEstrazione)
        With NewDBDataSource
            .DBQuery = DBQuery
        End With
        QueryAndShowPreview(MessagingSystem, ProjectSettings, NewDBDataSource, PreviewerText)
    End Sub
    ''' <summary>
    ''' The MessagingSystem must be a MessagingSystemForWinforms, or DirectCast throws
    ''' InvalidCastException. The steps run in order: initialize the form, ask for query parameters,
    ''' run the quick preview. The form is shown only when a table with at least one column comes
    ''' back; otherwise it is disposed.
    ''' </summary>
    Sub QueryAndShowPreview(ByVal MessagingSystem As MessagingSystem, ByVal ProjectSettings As ProjectSettings, ByVal DBDataSource As DBDataSource, ByVal PreviewerText As String)
        Dim DataPreviewerForm1 As New DataPreviewerForm
        With DataPreviewerForm1
            .Text = PreviewerText
            .DBDataSource = DBDataSource
            .ProjectSettings = ProjectSettings
            Dim MessagingSystemWinforms As MessagingSystemForWinforms = DirectCast(MessagingSystem, MessagingSystemForWinforms)
            .Owner = MessagingSystemWinforms.OwnerForm
            .Initialize_DataPreviewerForm(MessagingSystemWinforms)
            .DBDataSource.AskQueryParameters()
            .Query_DataTableQuickPreview()
            ' No table at all (Nothing) disposes the form without any message.
            If Not .DBDataSource.DataTableRecords Is Nothing Then
                If .DBDataSource.DataTableRecords.Columns.Count > 0 Then
                    .Show()
                Else
                    ' A table with zero columns means the query ran but returned nothing to show.
                    MsgBox("Executed Ok. No fields and records returned", MsgBoxStyle.Information)
                    .Dispose()
                End If
            Else
                .Dispose()
            End If
        End With
        ' Lets pending window messages, such as painting the new form, run before returning.
        System.Windows.Forms.Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Builds one node per field, using UserName as its text, lets the field set up its own node,
    ''' and adds child nodes only when CreaRappresentazioneMembri is True. All nodes are then handed
    ''' to CaricaListaNodiSuTreeView in one call. A Nothing list returns with the tree untouched.
    ''' </summary>
    Public Sub CaricaOggettiReportSuTreeView(ByVal OggettiFieldReport As List(Of ReportField), ByVal TreeView As System.Windows.Forms.TreeView, ByVal Checked As Boolean, ByVal CreaRappresentazioneMembri As Boolean)

        If OggettiFieldReport Is Nothing Then
            Return
        End If

        Dim NodesPerTreeview As New List(Of System.Windows.Forms.TreeNode)
        Dim ogg As ReportField
        Dim NewNode As System.Windows.Forms.TreeNode
        For Each ogg In OggettiFieldReport
            With ogg
                NewNode = New System.Windows.Forms.TreeNode(.UserName)
                .SetOnTreeNode(NewNode, TreeView)
                If CreaRappresentazioneMembri Then
                    'carica gli oggetti figli sottonodo
                    .CreaRappresentazioneMembriSuTreeNode(NewNode, TreeView)
                End If
                NodesPerTreeview.Add(NewNode)
            End With
        Next

        Procedures_ArrayList.CaricaListaNodiSuTreeView(NodesPerTreeview, TreeView, False, False)
    End Sub

    ''' <summary>
    ''' Same body for dimension fields: each element is read through a ReportField variable, so the
    ''' same node setup runs as in the first overload.
    ''' </summary>
    Public Sub CaricaOggettiReportSuTreeView(ByVal OggettiFieldReport As List(Of ReportFieldDimension), ByVal TreeView As System.Windows.Forms.TreeView, ByVal Checked As Boolean, ByVal CreaRappresentazioneMembri As Boolean)

        If OggettiFieldReport Is Nothing Then
            Return
        End If

        Dim NodesPerTreeview As New List(Of System.Windows.Forms.TreeNode)
        Dim ogg As ReportField
        Dim NewNode As System.Windows.Forms.TreeNode
        For Each ogg In OggettiFieldReport
            With ogg
                NewNode = New System.Windows.Forms.TreeNode(.UserName)
                .SetOnTreeNode(NewNode, TreeView)
                If CreaRappresentazioneMembri Then
                    'carica gli oggetti figli sottonodo
                    .CreaRappresentazioneMembriSuTreeNode(NewNode, TreeView)
                End If
                NodesPerTreeview.Add(NewNode)
            End With
        Next

        Procedures_ArrayList.CaricaListaNodiSuTreeView(NodesPerTreeview, TreeView, False, False)
    End Sub

    ''' <summary>
    ''' Same body for measure fields, each element read through a ReportField variable.
    ''' </summary>
    Public Sub CaricaOggettiReportSuTreeView(ByVal OggettiFieldReport As List(Of ReportFieldMeasure), ByVal TreeView As System.Windows.Forms.TreeView, ByVal Checked As Boolean, ByVal CreaRappresentazioneMembri As Boolean)

        If OggettiFieldReport Is Nothing Then
            Return
        End If

        Dim NodesPerTreeview As New List(Of System.Windows.Forms.TreeNode)
        Dim ogg As ReportField
        Dim NewNode As System.Windows.Forms.TreeNode
        For Each ogg In OggettiFieldReport
            With ogg
                NewNode = New System.Windows.Forms.TreeNode(.UserName)
                .SetOnTreeNode(NewNode, TreeView)
                If CreaRappresentazioneMembri Then
                    'carica gli oggetti figli sottonodo
                    .CreaRappresentazioneMembriSuTreeNode(NewNode, TreeView)
                End If
                NodesPerTreeview.Add(NewNode)
            End With
        Next

        Procedures_ArrayList.CaricaListaNodiSuTreeView(NodesPerTreeview, TreeView, False, False)
    End Sub

    ''' <summary>
    ''' Same body for grid function fields, each element read through a ReportField variable.
    ''' </summary>
    Public Sub CaricaOggettiReportSuTreeView(ByVal OggettiFieldReport As List(Of ReportFieldGridFunction), ByVal TreeView As System.Windows.Forms.TreeView, ByVal Checked As Boolean, ByVal CreaRappresentazioneMembri As Boolean)

        If OggettiFieldReport Is Nothing Then
            Return
        End If

        Dim NodesPerTreeview As New List(Of System.Windows.Forms.TreeNode)
        Dim ogg As ReportField
        Dim NewNode As System.Windows.Forms.TreeNode
        For Each ogg In OggettiFieldReport
            With ogg
                NewNode = New System.Windows.Forms.TreeNode(.UserName)
                .SetOnTreeNode(NewNode, TreeView)
                If CreaRappresentazioneMembri Then
                    'carica gli oggetti figli sottonodo
                    .CreaRappresentazioneMembriSuTreeNode(NewNode, TreeView)
                End If
                NodesPerTreeview.Add(NewNode)
            End With
        Next

        Procedures_ArrayList.CaricaListaNodiSuTreeView(NodesPerTreeview, TreeView, False, False)
    End Sub

    ''' <summary>
    ''' Same body for FieldStack lists; each element is converted to ReportField by the typed loop
    ''' variable, so a FieldStack that is not a ReportField would throw at run time.
    ''' </summary>
    Public Sub CaricaOggettiReportSuTreeView(ByVal OggettiFieldReport As List(Of FieldStack), ByVal TreeView As System.Windows.Forms.TreeView, ByVal Checked As Boolean, ByVal CreaRappresentazioneMembri As Boolean)

        If OggettiFieldReport Is Nothing Then
            Return
        End If

        Dim NodesPerTreeview As New List(Of System.Windows.Forms.TreeNode)
        Dim ogg As ReportField
        Dim NewNode As System.Windows.Forms.TreeNode
        For Each ogg In OggettiFieldReport
            With ogg
                NewNode = New System.Windows.Forms.TreeNode(.UserName)
                .SetOnTreeNode(NewNode, TreeView)
                If CreaRappresentazioneMembri Then
                    'carica gli oggetti figli sottonodo
                    .CreaRappresentazioneMembriSuTreeNode(NewNode, TreeView)
                End If
                NodesPerTreeview.Add(NewNode)
            End With
        Next

        Procedures_ArrayList.CaricaListaNodiSuTreeView(NodesPerTreeview, TreeView, False, False)
    End Sub

End Module

''' <summary>
''' Holds process-wide values: the assembly path, shared comparer instances, ETL and preview
''' constants, the help-file map and the routines that open HTML pages.
''' </summary>
Public Module ReportingEngine_Globals
    ''' <summary>
    ''' Full path of the file of the assembly holding this code, read once when the module is first
    ''' used.
    ''' </summary>
    Public G_REPORTINGENGINE_Location As String = System.Reflection.Assembly.GetExecutingAssembly.Location


    ''' <summary>
    ''' Single shared comparer instances, so callers need not create their own.
    ''' </summary>
    Public CBlockIdentifier As New Comparer_BlockIdentifier
    Public IEC_RowColCoordinate As New IEqualityComparer_RowColCoordinate()
    Public G_Comparer_RowColCoordinate_ByRow_ByCol As New Comparer_RowColCoordinate_ByRow_ByCol()

    ''' <summary>
    ''' Names of the two functions of the user's ETL class (DBDataSource.CreateCustomSampleFunction
    ''' writes them, DBObject_QueryResultWithETL calls them); each differs from the local variable
    ''' its sample body returns (TransformedRecord, NewFieldNames).
    ''' </summary>
    Public Const G_NomeFunzioneTrasformazioneRecord As String = "ComputeTransformedRecord"
    Public Const G_NomeFunzioneNomiNuoviFields As String = "ListNewFieldNames"

    ''' <summary>
    ''' Most records a quick preview of a data source reads.
    ''' </summary>
    Public Const G_QuickPreviewBound As Integer = 1000

    ''' <summary>
    ''' The help pages, in the documentation folder: each I_HelpFiles name ending in _htm is the
    ''' page of that name ending in .htm (CreateAConnection_htm: CreateAConnection.htm).
    ''' </summary>
    Public ReadOnly G_HelpFiles As Dictionary(Of I_HelpFiles, String) = CreaHelpFiles()

    ''' <summary>
    ''' Scans the names of I_HelpFiles and keeps only those ending in "_htm". It drops those four
    ''' characters and appends ".htm". Names without that ending get no entry.
    ''' </summary>
    Private Function CreaHelpFiles() As Dictionary(Of I_HelpFiles, String)
        Dim HelpFiles As New Dictionary(Of I_HelpFiles, String)
        For Each Nome As String In [Enum].GetNames(GetType(I_HelpFiles))
            If Nome.EndsWith("_htm") Then
                Dim Chiave As I_HelpFiles = DirectCast([Enum].Parse(GetType(I_HelpFiles), Nome), I_HelpFiles)
                ' Two enum names with the same underlying value parse to the same key; the first
                ' name found keeps it instead of Add throwing.
                If Not HelpFiles.ContainsKey(Chiave) Then HelpFiles.Add(Chiave, Nome.Substring(0, Nome.Length - 4) & ".htm")
            End If
        Next
        Return HelpFiles
    End Function

    ''' <summary>
    ''' The documentation folder, beside the program.
    ''' </summary>
    Public ReadOnly Property G_DirectoryDocumentazione As String
        Get
            Return Path.Combine(G_DirectoryApplicazione, "Documentation")
        End Get
    End Property

    ''' <summary>
    ''' Returns False with an info message when the file does not exist. Otherwise it opens the page
    ''' in the browser chosen in G_ProgramInformation, or through Process.Start when that setting is
    ''' absent. A failed external launch is retried once with the quoted path before giving up.
    ''' </summary>
    Public Function ApriFileHTML(ByVal MessagingSystem As MessagingSystem,
                                 ByVal FileName As String, ByVal OwnerForm As System.Windows.Forms.Form) As Boolean
        If Not File.Exists(FileName) Then
            MessagingSystem.StoreMultiLineInfoText("File " & FileName & " not found or not accessible")
            Return False
        End If

        Dim CurFolder As String = "file:///" & FileName.Replace(" ", "%20")
        ' Quoted plain path, used whenever no program is named and Process.Start gets the path
        ' alone.
        Dim CurFolder2 As String = Chr(34) & FileName & Chr(34)
        If G_ProgramInformation Is Nothing Then
            'quando viene aperto il file senza aver fatto Inizialize ProgramInformation non esiste
            Try 'standard
                Process.Start(CurFolder)
                Return True
            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                Return False
            End Try
        Else
            Dim StringApplicationToRun As String = Nothing
            ' Each choice either names a program to run with the URL, opens the internal browser
            ' and returns, or leaves StringApplicationToRun as Nothing for the default handler;
            ' any other value returns False.
            Select Case G_ProgramInformation.BrowserSetup.PreferredBrowserChoice
                Case PreferredBrowserChoice.InternetExplorer
                    StringApplicationToRun = "IExplore.exe"
                Case PreferredBrowserChoice.FireFox
                    StringApplicationToRun = "Firefox.exe"
                Case PreferredBrowserChoice.InternalBrowser
                    Dim NewInternalBrowser As New InternalBrowser
                    With NewInternalBrowser
                        .Owner = OwnerForm
                        .OpenURL(CurFolder)
                        .Show()
                    End With
                    Return True
                Case PreferredBrowserChoice.Default
                    StringApplicationToRun = Nothing
                Case PreferredBrowserChoice.External
                    StringApplicationToRun = G_ProgramInformation.BrowserSetup.ExternalBrowser
                Case Else
                    Return False
            End Select
            Try
                If StringApplicationToRun Is Nothing Then
                    ' With no program named, only the quoted path is passed to Process.Start.
                    Process.Start(CurFolder2)
                    Return True
                Else
                    Process.Start(StringApplicationToRun, CurFolder)
                    Return True
                End If
            Catch ex0 As Exception
                ' The error is logged with a hint to change the setting, then the quoted path is
                ' tried once more before returning False.
                MessagingSystem.StoreMultilineErrorText("Change the preferred browser" & vbCrLf & ExpandException(ex0))
                Try 'standard
                    Process.Start(CurFolder2)
                    Return True
                Catch ex As Exception
                    MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                    Return False
                End Try
            End Try
        End If

    End Function


    ''' <summary>
    ''' Looks up the page for the given help entry and opens it from the documentation folder, owned
    ''' by the messaging system's form. An entry with no page in G_HelpFiles does nothing and shows
    ''' no message.
    ''' </summary>
    Public Sub ApriFileDocumentazione(ByVal MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms,
                                      ByVal I_HelpFiles As PublicEnumerations.I_HelpFiles)
        If G_HelpFiles.ContainsKey(I_HelpFiles) Then
            Dim CurLine As String = G_HelpFiles(I_HelpFiles)
            Dim FileName As String = Path.Combine(G_DirectoryDocumentazione, CurLine)
            ApriFileHTML(MessagingSystemForWinforms, FileName, MessagingSystemForWinforms.OwnerForm)
        End If
    End Sub

    ''' <summary>
    ''' Signature of a parameterless function returning a DBField.
    ''' </summary>
    Public Delegate Function DBFieldFunction() As DBField
End Module

' Represents one column of a database object inside a serializable project and builds the SQL that
' reads that column's values. Because the container DBObject and the tree nodes are NonSerialized,
' Backup saves the container's key before serialization. Restore then re-links the container,
' either from a direct link in RuntimeLinks_DBField or by looking that key up. For ordering,
' filtering and grouping, a custom extraction query starts as the standard single-column SELECT.
' It is edited in a non-modal QueryEditorForm, whose callbacks write the edited text back.
' ScanDistinctSuRichTextBox runs the chosen query and writes the distinct non-null values of its
' first column, sorted, into a RichTextBox.
Imports AppBasics
Imports GDIRoutines
Imports System.Data.OleDb
Imports System.Text

<Serializable()> Public Class DBField
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes


#Region "RuntimeObjects for retrieve"
    ''' <summary>
    ''' NonSerialized, so after deserialization this is Nothing until Restore runs. Most members
    ''' below dereference it without a check and need it to be set.
    ''' </summary>
    <NonSerialized()> Public DBObject As DBObject 'può essere nothing per SCHEMA, SEQUENCE

    'Run time properties set after retrieve
    Public RuntimeRetrievalInfo_DBField As RuntimeRetrievalInfo_DBField
#End Region

    ''' <summary>
    ''' Serves as the column name for delimiting, as the suffix of KeyName_DBField, as the tree node
    ''' text, and as the value matched against a report field's DBFieldKeyName.
    ''' </summary>
    Public NameInObjectFieldList_DBField As String 'unique identifier if Db object is restored
    Public Ordinale As Integer
    Public OLEDBDataType As OLEDBDataType
    Public DataType As System.Type
    Public TargetFieldOnDestination As TargetField
    Public CheckedForInclusionInQuery As Boolean
    Public ExcelType As String
    Public CharExportSize As Integer = 15
    Public TextExportSpacing As Integer = 3 'indepedently from datatype or mapping of destination field, 2 means two blanks in export
    ''' <summary>
    ''' Nothing means the custom query for that use has not been set up. ScanDistinctSuRichTextBox
    ''' will not extract in that mode until it is set, and SetupCustomQueryForDistinctExtraction
    ''' seeds it with the standard SELECT.
    ''' </summary>
    Public CustomQuery_Ordering As String
    Public CustomQuery_Filtering As String
    Public CustomQuery_Grouping As String
    <NonSerialized()> Public PreviousSeparatorForCreateOrInsertCommand As String
    <NonSerialized()> Public PreviousSeparatorForDelimitedExport As String
    <NonSerialized()> Public SpacerFromPreviousForColumnExport As String
    <NonSerialized()> Public PosizioneInListaTEMP As Integer 'usato con duplica
    <NonSerialized()> Public ListViewItemAssociato As System.Windows.Forms.ListViewItem
    <NonSerialized()> Public IsInIdentityQueryField As Boolean
    <NonSerialized()> Public IsInFunctionQueryField As Boolean
    <NonSerialized()> Public StatusChanged As Boolean

    ''' <summary>
    ''' Controls whether distinct extraction runs at all (LongObject stops it), how extracted values
    ''' are delimited, and which tree icon is shown.
    ''' </summary>
    Public TipoSintetico As PublicEnumerations.TipoSintetico = PublicEnumerations.TipoSintetico.Unknown

    ''' <summary>
    ''' Quotes only the column name, using whichever connection DBObject chooses for source or
    ''' target use.
    ''' </summary>
    Public Overloads Function NameDelimited(UseTargetConnection As Boolean) As String
        Dim DBConnection As DBConnection
        DBConnection = DBObject.DBConnectionByUse(UseTargetConnection)
        Return DBConnection.DelimitaNome(NameInObjectFieldList_DBField, True)
    End Function

    ''' <summary>
    ''' Plain dotted name with no quoting or alias; ShortDescription uses it.
    ''' </summary>
    Public Function NameFieldWithObject() As String
        Return DBObject.NameSchemaObject & "." & NameInObjectFieldList_DBField
    End Function

    Public Function NameFieldWithObject(UseTargetConnection As Boolean, NameUsageInSQL As PublicEnumerations.NameUsageInSQL) As String
        Return NameFieldWithObject(UseTargetConnection, NameUsageInSQL, False)
    End Function

    ''' <summary>
    ''' The object part comes from NameSchemaObjectOrAlias for the given SQL usage, and the column
    ''' part is quoted by the same connection. ForceNoAlias is passed on so that the object's own
    ''' name can be required instead of its alias.
    ''' </summary>
    Public Function NameFieldWithObject(UseTargetConnection As Boolean,
                                        NameUsageInSQL As PublicEnumerations.NameUsageInSQL,
                                        ForceNoAlias As Boolean) As String
        Dim DBConnection As DBConnection
        DBConnection = DBObject.DBConnectionByUse(UseTargetConnection)
        Return DBObject.NameSchemaObjectOrAlias(UseTargetConnection, NameUsageInSQL, ForceNoAlias) & "." & DBConnection.DelimitaNome(NameInObjectFieldList_DBField, True)
    End Function

    ''' <summary>
    ''' Composite key of the container key plus the column name. For example, container key "K1" and
    ''' field "Amount" give "K1.Amount".
    ''' </summary>
    Public Function KeyName_DBField() As String
        Return DBObject.KeyDBObject & "." & NameInObjectFieldList_DBField
    End Function

    ''' <summary>
    ''' Only the container key is kept, because the object itself is not serialized. When DBObject
    ''' is Nothing, KeyDBObject stays Nothing.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        RuntimeRetrievalInfo_DBField = New RuntimeRetrievalInfo_DBField
        With RuntimeRetrievalInfo_DBField
            If DBObject IsNot Nothing Then
                .KeyDBObject = DBObject.KeyDBObject
            End If
            'DBObjectList non va salvato, è un link
        End With
    End Sub

    ''' <summary>
    ''' Tells the caller which links type to build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_DBField)
        End Get
    End Property

    ''' <summary>
    ''' A direct DBObject link takes precedence. Otherwise the key saved by Backup is looked up in
    ''' DBObjectList, which needs RuntimeRetrievalInfo_DBField to exist. A lookup that yields
    ''' Nothing raises an exception naming the field.
    ''' </summary>
    Public Sub Restore(MessagingSystem As MessagingSystem, RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_DBField)
            TreeNodesAssociated = .TreeNodesAssociated_DBField
            If .DBObject IsNot Nothing Then
                DBObject = .DBObject
            Else
                DBObject = .DBObjectList.Item(RuntimeRetrievalInfo_DBField.KeyDBObject)
                If DBObject Is Nothing Then
                    Throw New Exception("Container object for field " & NameInObjectFieldList_DBField & " was not found")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a SELECT for this column alone, naming objects as on the source connection with
    ''' aliases suppressed. A query-result object has no table to select from, so its stored query
    ''' text becomes a derived table aliased tmp.
    ''' </summary>
    Public Function StringaEstrazioneValoriCampoDaDatabase(DBConnectionEstrazione As DBConnection) As String
        Dim StringaEstrazione As String
        If Not TypeOf DBObject Is DBObject_QueryResult Then
            StringaEstrazione = "SELECT " & NameFieldWithObject(False, PublicEnumerations.NameUsageInSQL.InSELECTHeterogeneous, True) & " FROM " & DBObject.NameSchemaObjectOrAlias(False, PublicEnumerations.NameUsageInSQL.InFROM, True)
        Else
            Dim DBObject_QueryResult As DBObject_QueryResult = DBObject
            ' Parameters are substituted into the text first, so the derived table runs with
            ' concrete values.
            Dim QueryText As String = DBObject_QueryResult.VirtualDBObjectProperties.DBDataSourceRemota.DBQuery.SubstituteQueryParametersInQueryTextIfNotDisabled
            ' A trailing semicolon inside the parentheses would end the statement early. For
            ' example, "select a from t; " becomes "SELECT tmp.a FROM (" + two line breaks +
            ' "select a from t) tmp", quoted as the connections require.
            QueryText = QueryText.TrimEnd(";"c, " "c)
            StringaEstrazione = "SELECT " & DBConnectionEstrazione.DelimitaNome("tmp", True) & "." & NameDelimited(False) & " FROM (" & vbCrLf & vbCrLf &
                                                        QueryText & ") " & DBConnectionEstrazione.DelimitaNome("tmp", True)
        End If
        ' Trimming before appending means exactly one semicolon ends the statement, whether or not
        ' the text already had one.
        If DBConnectionEstrazione.UseSemicolonInSQLCommands Then
            StringaEstrazione = StringaEstrazione.TrimEnd(";"c, " "c)
            StringaEstrazione &= ";"
        End If
        Return StringaEstrazione
    End Function

    ''' <summary>
    ''' On first use per mode, the custom query is seeded with the standard extraction. The editor
    ''' opens with Show rather than modally, so this method returns while editing continues. Edited
    ''' text comes back only through the callback that matches the mode. UseStandardQuery is not
    ''' handled here and reaches Case Else.
    ''' </summary>
    Public Sub SetupCustomQueryForDistinctExtraction(OwnerForm As Form,
                                                     ProjectSettings As ProjectSettings,
                                                     UseOfCustomQuery As PublicEnumerations.UseOfCustomQuery,
                                                     DBConnectionPerEstrazione As DBConnection)
        ' The three branches differ only in which custom query field they seed and which callback
        ' they register.
        Select Case UseOfCustomQuery
            Case PublicEnumerations.UseOfCustomQuery.ExtractValuesForOrdering
                If CustomQuery_Ordering Is Nothing Then
                    CustomQuery_Ordering = StringaEstrazioneValoriCampoDaDatabase(DBConnectionPerEstrazione)
                End If
                With New QueryEditorForm
                    .StringaEDrawStyle = New StringaEDrawStyle
                    .DBConnection = DBConnectionPerEstrazione
                    .ProjectSettings = ProjectSettings
                    .DBQuery = New DBQuery
                    .DBQuery.QueryText = CustomQuery_Ordering
                    .DBQuery_RemoteNotificationStatusChanged = New Delegates_AppBasics.HandlerRealTimeInteraction(AddressOf DBQuery_RemoteNotificationStatusChanged_Ordering)
                    .Owner = OwnerForm
                    .Show()
                    Application.DoEvents()
                End With
            Case PublicEnumerations.UseOfCustomQuery.ExtractValuesForFiltering
                If CustomQuery_Filtering Is Nothing Then
                    CustomQuery_Filtering = StringaEstrazioneValoriCampoDaDatabase(DBConnectionPerEstrazione)
                End If
                With New QueryEditorForm
                    .StringaEDrawStyle = New StringaEDrawStyle
                    .DBConnection = DBConnectionPerEstrazione
                    .ProjectSettings = ProjectSettings
                    .DBQuery = New DBQuery
                    .DBQuery.QueryText = CustomQuery_Filtering
                    .DBQuery_RemoteNotificationStatusChanged = New Delegates_AppBasics.HandlerRealTimeInteraction(AddressOf DBQuery_RemoteNotificationStatusChanged_Filtering)
                    .Owner = OwnerForm
                    .Show()
                    Application.DoEvents()
                End With
            Case PublicEnumerations.UseOfCustomQuery.ExtractValuesForGrouping
                If CustomQuery_Grouping Is Nothing Then
                    CustomQuery_Grouping = StringaEstrazioneValoriCampoDaDatabase(DBConnectionPerEstrazione)
                End If
                With New QueryEditorForm
                    .StringaEDrawStyle = New StringaEDrawStyle
                    .DBConnection = DBConnectionPerEstrazione
                    .ProjectSettings = ProjectSettings
                    .DBQuery = New DBQuery
                    .DBQuery.QueryText = CustomQuery_Grouping
                    .DBQuery_RemoteNotificationStatusChanged = New Delegates_AppBasics.HandlerRealTimeInteraction(AddressOf DBQuery_RemoteNotificationStatusChanged_Grouping)
                    .Owner = OwnerForm
                    .Show()
                    Application.DoEvents()
                End With
            Case Else
                MsgBox("Unexpected event")
        End Select
    End Sub

    ''' <summary>
    ''' Overwrites the stored ordering query with the editor's current text each time the editor
    ''' reports a change; RemoteRealTimeEffectType is not consulted.
    ''' </summary>
    Public Sub DBQuery_RemoteNotificationStatusChanged_Ordering(ObjectChanged As Object, RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        Dim DBQuery As DBQuery = CType(ObjectChanged, DBQuery)
        CustomQuery_Ordering = DBQuery.QueryText
    End Sub
    ''' <summary>
    ''' Same write-back as the ordering callback, but for the filtering query.
    ''' </summary>
    Public Sub DBQuery_RemoteNotificationStatusChanged_Filtering(ObjectChanged As Object, RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        Dim DBQuery As DBQuery = CType(ObjectChanged, DBQuery)
        CustomQuery_Filtering = DBQuery.QueryText
    End Sub
    ''' <summary>
    ''' Same write-back as the ordering callback, but for the grouping query.
    ''' </summary>
    Public Sub DBQuery_RemoteNotificationStatusChanged_Grouping(ObjectChanged As Object, RemoteRealTimeEffectType As PublicEnumerations.RemoteRealTimeEffectType)
        Dim DBQuery As DBQuery = CType(ObjectChanged, DBQuery)
        CustomQuery_Grouping = DBQuery.QueryText
    End Sub

    ''' <summary>
    ''' Parameters name two connections: DBConnectionPerEstrazione runs the query, and
    ''' ConnessionePerDelimitazione supplies the formatting rules when AdattaDelimitaValoriEstratti
    ''' is True. CaseInsensitive decides which values count as duplicates.
    ''' </summary>
    Public Sub ScanDistinctSuRichTextBox(MessagingSystem As MessagingSystem,
                                         OwnerForm As Form,
                                         ProjectSettings As ProjectSettings,
                                         UseOfCustomQuery As PublicEnumerations.UseOfCustomQuery,
                                         DBConnectionPerEstrazione As DBConnection,
                                         ConnessionePerDelimitazione As DBConnection,
                                         RichTextBox As RichTextBox,
                                         CaseInsensitive As Boolean,
                                         AdattaDelimitaValoriEstratti As Boolean)

        ' Reopens the extraction connection if needed before any query is built or run.
        DBConnectionPerEstrazione.ReOPENConnectionSeNecessario(MessagingSystem)
        Dim StringExtractionQuery As String
        Select Case UseOfCustomQuery
            Case PublicEnumerations.UseOfCustomQuery.UseStandardQuery
                StringExtractionQuery = StringaEstrazioneValoriCampoDaDatabase(DBConnectionPerEstrazione)
            Case PublicEnumerations.UseOfCustomQuery.ExtractValuesForOrdering
                ' When the custom query is missing, the editor is opened and the method exits
                ' without extracting. The user has to start the scan again after editing.
                If CustomQuery_Ordering Is Nothing Then
                    MsgBox("Custom Query not set up yet. Set up custom query first")
                    SetupCustomQueryForDistinctExtraction(OwnerForm, ProjectSettings, UseOfCustomQuery, DBConnectionPerEstrazione)
                    Exit Sub
                End If
                StringExtractionQuery = CustomQuery_Ordering
            Case PublicEnumerations.UseOfCustomQuery.ExtractValuesForFiltering
                If CustomQuery_Filtering Is Nothing Then
                    MsgBox("Custom Query not set up yet. Set up custom query first")
                    SetupCustomQueryForDistinctExtraction(OwnerForm, ProjectSettings, UseOfCustomQuery, DBConnectionPerEstrazione)
                    Exit Sub
                End If
                StringExtractionQuery = CustomQuery_Filtering
            Case PublicEnumerations.UseOfCustomQuery.ExtractValuesForGrouping
                If CustomQuery_Grouping Is Nothing Then
                    MsgBox("Custom Query not set up yet. Set up custom query first")
                    SetupCustomQueryForDistinctExtraction(OwnerForm, ProjectSettings, UseOfCustomQuery, DBConnectionPerEstrazione)
                    Exit Sub
                End If
                StringExtractionQuery = CustomQuery_Grouping
            Case Else
                MsgBox("Unexpected event")
                Exit Sub
        End Select

        ' LongObject values are not extracted, and the method only reports the type. Unknown
        ' reports the type but still runs the query. Values not listed here fall through and also
        ' proceed.
        Select Case TipoSintetico
            Case PublicEnumerations.TipoSintetico.Numeric, PublicEnumerations.TipoSintetico.Character, PublicEnumerations.TipoSintetico.GeoLatLong, PublicEnumerations.TipoSintetico.Datetime
                'Procedo con estrazione valori
            Case PublicEnumerations.TipoSintetico.LongObject
                MessagingSystem.StatusLineSend(AppBasics.Procedures_DataBase.TipoSinteticoToString(TipoSintetico))
                Exit Sub
            Case PublicEnumerations.TipoSintetico.Unknown
                MessagingSystem.StatusLineSend(AppBasics.Procedures_DataBase.TipoSinteticoToString(TipoSintetico))
                'Proceed With DBQuery
        End Select
        'qui DBObject non è nothing

        'To avoid Duplicates
        Dim ValuesSortedList As SortedList(Of Object, Boolean)
        ' The comparer defines equality for deduplication. With the case-insensitive comparer,
        ' "abc" and "ABC" collapse to whichever was read first.
        If CaseInsensitive Then
            ValuesSortedList = New SortedList(Of Object, Boolean)(CType(ComparatoriOrdinamenti.cInsensAZ, IComparer(Of Object)))
        Else
            ValuesSortedList = New SortedList(Of Object, Boolean)(CType(ComparatoriOrdinamenti.cSensAZ, IComparer(Of Object)))
        End If
        Dim sb As New StringBuilder
        MessagingSystem.StatusLineSend("Running extraction select...")
        Try
            ' Only column 0 of each row is read, so a custom query with several columns
            ' contributes only its first one.
            Using OleDbCommand As New OleDbCommand(StringExtractionQuery, DBConnectionPerEstrazione.OleDbConnection)
                Using DataReader As OleDbDataReader = OleDbCommand.ExecuteReader()
                    'moveNext=true solo se ha letto una riga
                    While DataReader.Read
                        Dim value As Object = DataReader.GetValue(0)
                        ' Null values are dropped, so an all-null column produces empty text and a
                        ' count of 0.
                        If value IsNot DBNull.Value Then
                            ' The ContainsKey check is needed because SortedList.Add throws on a
                            ' key it already holds.
                            If Not ValuesSortedList.ContainsKey(value) Then
                                ValuesSortedList.Add(value, False)
                            End If
                        End If
                    End While
                End Using
            End Using
            ' The keys are already in comparer order, but List.Sort re-sorts them with the default
            ' comparer. The final order therefore follows that comparer, not the case-insensitive
            ' one.
            Dim ValuesOrdinatedList As New List(Of Object)(ValuesSortedList.Keys)
            ValuesOrdinatedList.Sort()
            MessagingSystem.ProgressIndicatorInitialize(0, ValuesOrdinatedList.Count)
            MessagingSystem.StatusLineSend("Loading " & ValuesOrdinatedList.Count & " values...")
            For Each ValueInSortedList As Object In ValuesOrdinatedList
                If ValueInSortedList IsNot Nothing Then
                    ' When formatting is on, values for which AdattaDelimitaDatoSecondoTipoColonna
                    ' returns Nothing are left out of the text. They still advance the progress
                    ' indicator and remain in the reported count.
                    If AdattaDelimitaValoriEstratti Then
                        Dim ValoreDelimitatoSecondoTipo As String = Procedures_DataTypes.AdattaDelimitaDatoSecondoTipoColonna(ValueInSortedList,
                                                                                                                               TipoSintetico,
                                                                                                                               ConnessionePerDelimitazione.TypeOfConnection_Inferred,
                                                                                                                               ConnessionePerDelimitazione.TargetDateFormat,
                                                                                                                               ConnessionePerDelimitazione.InsertTimeAlso,
                                                                                                                               ConnessionePerDelimitazione.DelimiterUtente_Date,
                                                                                                                               ConnessionePerDelimitazione.SeparatorUtente_Date)
                        If ValoreDelimitatoSecondoTipo IsNot Nothing Then
                            sb.Append(ValoreDelimitatoSecondoTipo & vbCrLf)
                        End If
                    Else
                        sb.Append(ValueInSortedList.ToString & vbCrLf)
                    End If
                    MessagingSystem.ProgressIndicatorAdvance()
                End If
            Next
            ' The text is built in full first and then assigned in one step, replacing any
            ' previous content of the box.
            RichTextBox.Text = sb.ToString
            MessagingSystem.StatusLineSend("Extracted " & ValuesOrdinatedList.Count & " values")
        Finally
            ' Runs even when the query throws, so the progress indicator is closed. The exception
            ' itself still propagates to the caller.
            MessagingSystem.ProgressIndicatorClose()
        End Try
    End Sub

    ''' <summary>
    ''' Example: container "Sales.Orders" and field "Amount" of type Decimal give
    ''' "Sales.Orders.Amount (System.Decimal)".
    ''' </summary>
    Public Function ShortDescription() As String
        Dim Stringa As String
        Stringa = NameFieldWithObject()
        If DataType IsNot Nothing Then
            Stringa &= " (" & DataType.ToString & ")"
        Else
            Stringa &= " (type not determined)"
        End If
        Return Stringa
    End Function

    ''' <summary>
    ''' Matches on the container's key, not on the column name. It is True if any listed object is
    ''' this field's container, and an empty list gives False.
    ''' </summary>
    Public Function ListaTabelleContieneCampo(ListaTabelle As SequentialSubsetOfDictionaryX(Of String, DBObject)) As Boolean
        For Each Chiave As String In ListaTabelle.Keys
            Dim DBObject As DBObject = ListaTabelle.ValueFromKey(Chiave)
            If DBObject.KeyDBObject = Me.DBObject.KeyDBObject Then
                Return True
            End If
        Next
        Return False
    End Function

#Region "TreeView"
    ''' <summary>
    ''' Not serialized; Restore reattaches the nodes from RuntimeLinks_DBField.
    ''' </summary>
    <NonSerialized()> Private _TreeNodesAssociated As List(Of System.Windows.Forms.TreeNode)
    Public Property TreeNodesAssociated As List(Of System.Windows.Forms.TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    ''' <summary>
    ''' The field's name is passed as the node text.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, NameInObjectFieldList_DBField, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(TreeView As System.Windows.Forms.TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function

    Public Sub SetOnTreeNode(TreeNodeTarget As TreeNode, TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        ' The icon is chosen by Icon_DBField from TipoSintetico.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_DBField, TreeView)
    End Sub

    ''' <summary>
    ''' Left empty, so field nodes are given no child member nodes.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(TreeNodeOggettoField As TreeNode, TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode

    End Sub

    ''' <summary>
    ''' Maps each TipoSintetico to an icon; any value not listed gets the generic objects icon.
    ''' </summary>
    Public Function Icon_DBField() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Select Case TipoSintetico
            Case PublicEnumerations.TipoSintetico.Datetime
                Return PublicEnumerations.Icone.GeneralCalendar
            Case PublicEnumerations.TipoSintetico.Character
                Return PublicEnumerations.Icone.GeneralText
            Case PublicEnumerations.TipoSintetico.Numeric
                Return PublicEnumerations.Icone.GeneralNumber
            Case PublicEnumerations.TipoSintetico.GeoLatLong
                Return PublicEnumerations.Icone.GeoLatLong
            Case PublicEnumerations.TipoSintetico.LongObject
                Return PublicEnumerations.Icone.LongoObject
            Case PublicEnumerations.TipoSintetico.Unknown
                Return PublicEnumerations.Icone.NonInterpretato
            Case Else
                Return PublicEnumerations.Icone.GeneriObjects
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Only dimensions and measures are checked, and only by column name, with no container key. A
    ''' report field bound to a column with the same name in another object also returns True.
    ''' </summary>
    Public Function UsedByAReportFieldMeasureOrDimension(OggettiFieldReport As Dictionary(Of String, ReportField)) As Boolean
        For Each ReportField As ReportField In OggettiFieldReport.Values
            Select Case ReportField.TipoReportField
                Case PublicEnumerations.TipoReportField.Dimension
                    With CType(ReportField, ReportFieldDimension)
                        If .DBFieldKeyName = NameInObjectFieldList_DBField Then Return True
                    End With
                Case PublicEnumerations.TipoReportField.Measure
                    With CType(ReportField, ReportFieldMeasure)
                        If .DBFieldKeyName = NameInObjectFieldList_DBField Then Return True
                    End With
            End Select
        Next
        Return False
    End Function
End Class

''' <summary>
''' Runtime-only bundle handed to Restore. It is not marked Serializable. DBObjectList is taken
''' ByRef, but only its reference is stored.
''' </summary>
Public Class RuntimeLinks_DBField
    Public DBObject As DBObject
    Public DBObjectList As DictionaryX(Of String, DBObject)
    Public TreeNodesAssociated_DBField As List(Of System.Windows.Forms.TreeNode)
    Public Sub New(DBObject As DBObject,
                   ByRef DBObjectList As DictionaryX(Of String, DBObject),
                   TreeNodesAssociated_DBField As List(Of System.Windows.Forms.TreeNode))
        Me.DBObject = DBObject
        Me.DBObjectList = DBObjectList
        Me.TreeNodesAssociated_DBField = TreeNodesAssociated_DBField
    End Sub
End Class

''' <summary>
''' Serializable companion filled by Backup, so the container key survives alongside the field.
''' </summary>
<Serializable()> Public Class RuntimeRetrievalInfo_DBField
    Public KeyDBObject As String
End Class
''' <summary>
''' Relationship counterpart: it keeps the primary-key and foreign-key containers' keys and column
''' names. Nothing in DBField reads it.
''' </summary>
<Serializable()> Public Class RuntimeRetrievalInfo_DBRelationship
    Public KeyDBObjectPK As String
    Public KeyDBObjectFK As String
    Public NameInObjectFieldList_DBFieldPK As String
    Public NameInObjectFieldList_DBFieldFK As String
End Class

' Defines a report field that acts as a measure: it names a database field, selects a predefined
' or a user-defined aggregation function by key, and computes cell values from pools of records
' with that function. The UseUserFunction flag decides which key is read and which preferences
' collection resolves it. The same flag routes the key-name property, the function lookup and the
' calculation entry point. The field also owns an ordered set of totals and an alarm hierarchy;
' Backup and Restore carry them across serialization, and the tree view built for the field shows
' them. Its two editor forms are held per field and reused until they are disposed.
Imports System.Drawing
Imports System.Windows.Forms
Imports AppBasics
Imports AppBasics.Procedures_Application
Imports AppBasics.PublicEnumerations

<Serializable()> _
Public Class ReportFieldMeasure
    Inherits ReportField
    Implements IObjectWithFunctionForAggregationKeyName, AppBasics.IObjectWithDBFieldKeyName

#Region "Helper Variables/Collections"

    ''' <summary>
    ''' Set to String.Empty through its backing field in the constructor, so a new measure never
    ''' starts with a Nothing label.
    ''' </summary>
    Public Property TotalReportLabel_Measure As String

    ''' <summary>
    ''' Switch read by FunctionForAggregationKeyName,
    ''' FunctionForAggregation_PredefiniedOrUserDefined and
    ''' CalcolaMeasureAggrPredefinitaOCustomVALUES; both key fields keep their values whichever way
    ''' it is set.
    ''' </summary>
    Public Property UseUserFunction As Boolean

    ''' <summary>
    ''' Key into ReportGridPreferences.FunctionForAggregationCollection; Nothing or a key absent
    ''' from the collection resolves to no function.
    ''' </summary>
    Public KeyName_FunctionForAggregation_Predefinied As String

    ''' <summary>
    ''' Key into ReportGridPreferences.FunctionForAggregationCollection_UserDefined, resolved the
    ''' same way as the predefined key.
    ''' </summary>
    Public KeyName_FunctionForAggregation_UserDefined As String

    ''' <summary>
    ''' Backing store for DBFieldKeyName, used as a key into the DBFields of the query or ETL result
    ''' object.
    ''' </summary>
    Private _DBFieldName As String

    ''' <summary>
    ''' Not created in this class: NumberOfTotalEntities, HaSegnalatoriSuAlmenoUnTotale and the tree
    ''' building dereference it without a check, so it must be assigned before they run; Backup and
    ''' Restore skip it when Nothing.
    ''' </summary>
    Public TotalForMeasures As DictionaryXSequential(Of String, TotalForMeasure)

    Public FieldOrdinal As Integer

    ''' <summary>
    ''' Window objects are excluded from serialization, so after a restore these fields are Nothing
    ''' and the Edit methods create fresh forms.
    ''' </summary>
    <NonSerialized()> _
    Public MeasureEditorForm As MeasureEditorForm

    <NonSerialized()> _
    Public TotalEditorForm As MeasureTotalsEditorForm

#End Region


#Region "Functions For Aggregation"

    Public ReadOnly Property FunctionForAggregation_UserDefined As FunctionForAggregation
        Get
            ' The key is checked for Nothing and for presence before indexing, so an unknown key
            ' yields Nothing instead of a lookup exception.
            Return _
                If(KeyName_FunctionForAggregation_UserDefined IsNot Nothing _
                AndAlso ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection_UserDefined.
                                ContainsKey(KeyName_FunctionForAggregation_UserDefined),
                ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection_UserDefined(
                    KeyName_FunctionForAggregation_UserDefined), Nothing)
        End Get
    End Property

    Public Property FunctionForAggregationUserName As String Implements IObjectWithFunctionForAggregationKeyName.FunctionForAggregationUserName
        Get
            ' The resolver is called once to test and again to read, and each call runs the key
            ' lookup again.
            If FunctionForAggregation_PredefiniedOrUserDefined() IsNot Nothing Then
                Return FunctionForAggregation_PredefiniedOrUserDefined().UserName_FunctionForAggregation
            End If
            Return Nothing
        End Get
        Set(value As String)
            ' The name is set on the resolved function object, not on this field; when no function
            ' resolves, the assigned value is dropped.
            Dim CurrentFunction As FunctionForAggregation = FunctionForAggregation_PredefiniedOrUserDefined()
            If CurrentFunction IsNot Nothing Then
                CurrentFunction.UserName_FunctionForAggregation = value
            End If
        End Set
    End Property

    Public Function FunctionForAggregation_Predefinied() As FunctionForAggregation
        ' Same guarded lookup as the user-defined property, against the predefined collection.
        Return _
            If(KeyName_FunctionForAggregation_Predefinied IsNot Nothing _
            AndAlso ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection.
                            ContainsKey(KeyName_FunctionForAggregation_Predefinied),
            ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection(
                KeyName_FunctionForAggregation_Predefinied), Nothing)
    End Function

    Public Property FunctionForAggregationKeyName As String Implements IObjectWithFunctionForAggregationKeyName.FunctionForAggregationKeyName
        Get
            ' Reads and writes go to whichever key the flag selects. For example, with
            ' UseUserFunction True, setting "X" changes only the user-defined key. Turning the
            ' flag off then makes the earlier predefined key current again.
            If UseUserFunction Then
                Return KeyName_FunctionForAggregation_UserDefined
            End If
            Return KeyName_FunctionForAggregation_Predefinied
        End Get
        Set(value As String)
            If UseUserFunction Then
                KeyName_FunctionForAggregation_UserDefined = value
            Else
                KeyName_FunctionForAggregation_Predefinied = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Single point that chooses between the two collections; callers that test it for Nothing
    ''' cover both a missing key and an unknown key.
    ''' </summary>
    Public Function FunctionForAggregation_PredefiniedOrUserDefined() As FunctionForAggregation Implements IObjectWithFunctionForAggregationKeyName.FunctionForAggregation_PredefiniedOrUserDefined
        If UseUserFunction Then
            Return FunctionForAggregation_UserDefined
        End If
        Return FunctionForAggregation_Predefinied()
    End Function

    Public Property DBFieldKeyName As String Implements AppBasics.IObjectWithDBFieldKeyName.DBFieldKeyName
        Get
            Return _DBFieldName
        End Get
        Set(value As String)
            _DBFieldName = value
        End Set
    End Property

#End Region


#Region "New()"

    Sub New(ReportGridVisual As ReportGridVisual)
        MyBase.New(ReportGridVisual)

        _TotalReportLabel_Measure = String.Empty

        TipoReportField = TipoReportField.Measure
    End Sub

#End Region


    Public Overrides Sub AggancioComparatore()
        AggancioComparatoreMeasure(Me)
        ' Built after AggancioComparatoreMeasure(Me) returns, so the comparers wrap whatever
        ' Comparer_Base and Comparer_Attivo hold at that point.
        MyIEqualityComparer_Base = New IEqualityComparer_ReportField(Me, Comparer_Base)
        MyIEqualityComparer_Attivo = New IEqualityComparer_ReportField(Me, Comparer_Attivo)
    End Sub

    Public Overrides Function HaSegnalatoriSuValoriOppureSuTotali() As Boolean

        ' True when alarms exist either on the measure values or on at least one total.
        If Not HaSegnalatoriSuValori() AndAlso Not HaSegnalatoriSuAlmenoUnTotale() Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' A measure has no levels to roll up, so the result is False whatever the argument.
    ''' </summary>
    Public Overrides Function RollUpAllValuesIfApplicable(CheckIfRollUpPossible As Boolean) As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Likewise nothing to drill into; always False.
    ''' </summary>
    Public Overrides Function DrillDownAllValuesIfApplicable(CheckIfDrillDownPossible As Boolean) As Boolean
        Return False
    End Function

    Public Overrides Function NumberOfEntities() As Integer
        ' A measure counts as exactly one entity, unlike fields that expose several members.
        Return 1
    End Function

    Public Overrides Function NumberOfTotalEntities() As Integer
        ' One total entity per entry in TotalForMeasures.
        Return TotalForMeasures.ListaKey_Oggetti.Count
    End Function

    Public Overrides Sub CreaRappresentazioneMembriSuTreeNode(TreeNode As TreeNode, TreeView As TreeView)
        ' This call clears the node first, so the Conditional Formats child is appended after the
        ' field, function and totals children.
        CreaRappresentazioneMembriSuTreeNode_Measure(TreeNode, TreeView)

        ' Conditional Formats
        If HaSegnalatoriSuValori() Then
            ' Sets a TreeNode
            Dim TotalNode As New TreeNode : With TotalNode
                .Text = "Conditional Formats"

                ImpostaIconaNodo(TotalNode, 65)
                Segnalatori.CreaRappresentazioneInsiemeSegnalatoriSuTreeNode(GerarchiaSegnalatori.OrderedSequence, TotalNode, TreeView)

                TreeNode.Nodes.Add(TotalNode)
            End With
        End If
    End Sub

#Region "TreeNodesAssociated"
    Function DBFieldQueryFromName() As DBField
        ' Guarded lookup in the DBFields of the query or ETL result; a missing key or Nothing
        ' gives Nothing, which the tree shows as "Field: Nothing".
        Return _
            If(DBFieldKeyName IsNot Nothing _
            AndAlso ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.
                            ListaKey_Oggetti.ContainsKey(DBFieldKeyName),
            ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.ListaKey_Oggetti(
                DBFieldKeyName), Nothing)
    End Function

#End Region

#Region "Backup/Restore"
    Public Overrides Sub Backup()
        ' The base part is saved first; each owned part is then backed up only when present.
        MyBase.Backup()

        If SettingsForLabelChart IsNot Nothing Then SettingsForLabelChart.Backup_SettingsForLabelChart()
        If TotalForMeasures IsNot Nothing Then TotalForMeasures.Backup_DictionaryXSequential()
        If GerarchiaSegnalatori IsNot Nothing Then GerarchiaSegnalatori.Backup_SequentialSubsetOfDictionaryX()

    End Sub


    Public Overrides Sub Restore(ByVal MessagingSystem As AppBasics.MessagingSystem, RuntimeLinks As Object)
        ' RuntimeLinks must be a RuntimeLinks_ReportFieldMeasure or DirectCast throws; the base
        ' class receives a plain RuntimeLinks_ReportField built from its grid and field tree
        ' nodes.
        With DirectCast(RuntimeLinks, RuntimeLinks_ReportFieldMeasure)
            MyBase.Restore(MessagingSystem, New RuntimeLinks_ReportField(.ReportGridVisual, .TreeNodesAssociated_ReportField))
        End With

        ' Each total is restored with links that point back to this measure.
        If TotalForMeasures IsNot Nothing _
            Then TotalForMeasures.Restore_DictionaryXSequential(MessagingSystem,
                                                                           New RuntimeLinks_TotalForMeasure(Me, Nothing))

        If SettingsForLabelChart IsNot Nothing _
          Then SettingsForLabelChart.Restore_SettingsForLabelChart(MessagingSystem)


        ' The alarm hierarchy is restored against the preferences' AlarmCollection, or created
        ' empty over it when absent, so GerarchiaSegnalatori is never Nothing after Restore.
        If GerarchiaSegnalatori IsNot Nothing _
             Then GerarchiaSegnalatori.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, ReportGridVisual.ReportGridPreferences.AlarmCollection, Nothing) _
             Else GerarchiaSegnalatori = New SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)(ReportGridVisual.ReportGridPreferences.AlarmCollection)

    End Sub

#End Region

#Region "Treeview"
    Sub CreaRappresentazioneMembriSuTreeNode_Measure(Treenode As TreeNode, TreeView As TreeView)
        With Treenode

            ' Clearing first makes the method a full rebuild; children are then added in the order
            ' field, aggregate function, totals.
            .Nodes.Clear()

            ' Field
            Dim DBFieldQuery As DBField = DBFieldQueryFromName()
            ' The lookup runs again here, but the node is built from DBFieldQuery taken on the
            ' line above.
            If DBFieldQueryFromName() IsNot Nothing Then
                ' Sets a TreeNode
                Dim TotalNode As New TreeNode(DBFieldQuery.NameInObjectFieldList_DBField) : With TotalNode
                    DBFieldQuery.SetOnTreeNode(TotalNode, TreeView)
                    DBFieldQuery.CreaRappresentazioneMembriSuTreeNode(TotalNode, TreeView)

                    Treenode.Nodes.Add(TotalNode)
                End With
            Else
                ' Placeholder node so that a measure without a resolvable field still shows that
                ' state.
                Dim FieldNode As New TreeNode("Field: Nothing")

                ImpostaIconaNodo(FieldNode, 40)
                Treenode.Nodes.Add(FieldNode)
            End If

            ' Aggregate Function
            If FunctionForAggregation_PredefiniedOrUserDefined() IsNot Nothing Then
                ' Sets a TreeNode
                Dim TotalNode As New TreeNode(FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation) : With TotalNode

                    FunctionForAggregation_PredefiniedOrUserDefined.SetOnTreeNode(TotalNode, TreeView)
                    FunctionForAggregation_PredefiniedOrUserDefined.CreaRappresentazioneMembriSuTreeNode(TotalNode, TreeView)

                    Treenode.Nodes.Add(TotalNode)
                End With
            Else
                ' Placeholder shown when the flag-selected key does not resolve in its collection.
                Dim AggregateFunctionNode As New TreeNode("Aggregate function: Nothing")

                ImpostaIconaNodo(AggregateFunctionNode, 20)
                Treenode.Nodes.Add(AggregateFunctionNode)
            End If

            ' Totals
            If TotalForMeasures.OrderedSequence IsNot Nothing _
                AndAlso TotalForMeasures.OrderedSequence.Count > 0 Then
                ' Sets a TreeNode
                Dim TotalNode As New TreeNode("Totals") : With TotalNode
                    ImpostaIconaNodo(TotalNode, 69)

                    CreaRappresentazioneInsiemeProprietaTotalForMeasureSuTreeNode(TotalForMeasures.OrderedSequence, TotalNode, TreeView)

                    Treenode.Nodes.Add(TotalNode)
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears the root, then builds one node per total in list order, each with its members, and
    ''' loads them all in one call (as Segnalatori does for alarms).
    ''' </summary>
    Private Sub CreaRappresentazioneInsiemeProprietaTotalForMeasureSuTreeNode(ByVal ListTotals As List(Of TotalForMeasure), ByVal TreenodeRootTotals As TreeNode, ByVal TreeView As TreeView)
        TreenodeRootTotals.Nodes.Clear()
        Dim ListaNodiTotali As New List(Of TreeNode)
        ' Nodes are collected first and attached in a single call after the loop.
        For Each Total As TotalForMeasure In ListTotals
            Dim TreeNodeTotale As New TreeNode(Total.UserName_TotalForMeasure)
            Total.SetOnTreeNode(TreeNodeTotale, TreeView)
            Total.CreaRappresentazioneMembriSuTreeNode(TreeNodeTotale, TreeView)
            ListaNodiTotali.Add(TreeNodeTotale)
        Next
        Procedures_ArrayList.CaricaListaNodiSuNodo(ListaNodiTotali, TreenodeRootTotals, False, False)
    End Sub
#End Region

    Function HaSegnalatoriSuAlmenoUnTotale() As Boolean

        ' Stops at the first total with alarms; an empty sequence gives False.
        For Each Total As TotalForMeasure In TotalForMeasures.OrderedSequence
            With Total
                If .HaSegnalatoriSuTotale Then Return True
            End With
        Next

        Return False
    End Function

#Region "Edit"

    Public Overrides Sub EditReportField(OwnerForm As Form, ProjectSettings As ProjectSettings, ReportField_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction)
        ' One editor per field: a disposed or never-created form is replaced, and a live one is
        ' re-pointed at this field and brought forward. A reused form keeps the notification
        ' handler it was given when it was created.
        If MeasureEditorForm Is Nothing OrElse MeasureEditorForm.IsDisposed _
         Then
            MeasureEditorForm = New MeasureEditorForm : With MeasureEditorForm
                .ReportField = Me
                .ReportField_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            With MeasureEditorForm
                .ReportField = Me
                .Activate()
            End With
        End If
        ' Lets pending window messages, such as the new form's first paint, run before returning
        ' to the caller.
        Application.DoEvents()
    End Sub


    Public Sub EditTotals(OwnerForm As Form, ReportField_RemoteNotificationStatusChanged As AppBasics.Delegates_AppBasics.HandlerRealTimeInteraction)
        ' Same single-instance pattern as EditReportField, for the totals editor.
        If TotalEditorForm Is Nothing OrElse TotalEditorForm.IsDisposed _
            Then
            TotalEditorForm = New MeasureTotalsEditorForm : With TotalEditorForm
                .ReportField = Me
                .ReportField_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                .Show()
            End With
        Else
            With TotalEditorForm
                .ReportField = Me
                .Activate()
            End With
        End If
        Application.DoEvents()
    End Sub
#End Region

#Region "Default and Custom Measures"


    Public Sub CalcolaMeasureAggrPredefinitaOCustomVALUES(ByVal MessagingSystem As AppBasics.MessagingSystem,
                                                          ByVal Cell As Cell,
                                                          ByVal PoolRecords As List(Of Object()))
        ' Dispatch on the flag, so the cell is always computed with the same function that the key
        ' properties and the tree view report.
        If Not UseUserFunction _
            Then Call CalcolaMeasureAggrPredefinitaVALUES(MessagingSystem, Cell, PoolRecords) _
            Else CalcolaMeasureAggrCustomVALUES(MessagingSystem, Cell, PoolRecords)
    End Sub


    Public Sub CalcolaMeasureAggrPredefinitaVALUES(ByVal MessagingSystem As AppBasics.MessagingSystem,
                                                   ByVal Cell As Cell,
                                                   ByVal PoolRecords As List(Of Object()))
        With Cell

            ' The Try covers the lookup as well, so a predefined key that resolves to Nothing
            ' fails inside it and ends as FormatError with the message stored.
            Try
                .Value = FunctionForAggregation_Predefinied().RoutineCalcoloFunctionForAggregation(MessagingSystem,
                                                                                               PoolRecords,
                                                                                               Me)


                ' Classification: Nothing gives OK; a numeric infinity or NaN gives ErrorInCalc;
                ' any other value gives NoneOfTheAbove. For example, a result of 1.0/0 is
                ' PositiveInfinity and becomes ErrorInCalc, 42 becomes NoneOfTheAbove, and "abc"
                ' is not numeric and also becomes NoneOfTheAbove.
                If .Value Is Nothing Then
                    .CellValueType = CellValueType.OK
                Else ' member measure

                    If IsNumeric(Cell.Value) Then
                        If Double.IsInfinity(Cell.Value) OrElse
                           Double.IsNaN(Cell.Value) Then
                            Cell.CellValueType = CellValueType.ErrorInCalc
                        Else
                            Cell.CellValueType = CellValueType.NoneOfTheAbove
                        End If
                    Else
                        Cell.CellValueType = CellValueType.NoneOfTheAbove
                    End If
                End If
            Catch ex As Exception : .CellValueType = CellValueType.FormatError : MessagingSystem.
                                                                                  StoreMultilineErrorText(ex.Message)
            End Try
        End With
    End Sub


    Public Sub CalcolaMeasureAggrCustomVALUES(ByVal MessagingSystem As AppBasics.MessagingSystem,
                                              ByVal Cell As Cell,
                                              ByVal PoolRecords As List(Of Object()))
        ' These checks run before the Try: a missing function or MethodInfo sets FormatError and
        ' stores no message. Cell.Value is left as it was.
        Dim FieldCustom As FunctionForAggregation = FunctionForAggregation_UserDefined()
        If FieldCustom Is Nothing Then Cell.CellValueType = CellValueType.FormatError : Exit Sub

        With FieldCustom
            If .MethodInfo Is Nothing Then Cell.CellValueType = CellValueType.FormatError : Exit Sub

            Try
                ' Reflection call on the function's class instance, with arguments in the order
                ' messaging system, record pool, this measure; the target method must accept that
                ' signature.
                Cell.Value = .MethodInfo.Invoke(.IstanzaClasse_FunctionForAggregation,
                                                              New Object() {MessagingSystem,
                                                                            PoolRecords,
                                                                            Me})


                ' Same result classification as the predefined path.
                If Cell.Value Is Nothing Then
                    Cell.CellValueType = CellValueType.OK
                Else ' member measure

                    If IsNumeric(Cell.Value) Then
                        If Double.IsInfinity(Cell.Value) OrElse
                           Double.IsNaN(Cell.Value) Then
                            Cell.CellValueType = CellValueType.ErrorInCalc
                        Else
                            Cell.CellValueType = CellValueType.NoneOfTheAbove
                        End If
                    Else
                        Cell.CellValueType = CellValueType.NoneOfTheAbove
                    End If
                End If
            Catch ex As Exception
                Cell.CellValueType = CellValueType.FormatError
                ' After a failure the function is reset, and the stored text names it by its user
                ' name after the expanded exception.
                FieldCustom.ResetFunction()
                MessagingSystem.
                    StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex) &
                                            vbNewLine & "Error applying user Grid Function: """ &
                                            .UserName_FunctionForAggregation & """")
            End Try
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Tells callers that Restore expects a RuntimeLinks_ReportFieldMeasure, matching the
    ''' DirectCast in Restore.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType As Type
        Get
            Return GetType(RuntimeLinks_ReportFieldMeasure)
        End Get
    End Property
End Class

''' <summary>
''' Carries the runtime links for a measure: those of the base field plus tree nodes for its totals.
''' </summary>
Public Class RuntimeLinks_ReportFieldMeasure
    Inherits RuntimeLinks_ReportField

    Public TreeNodesAssociated_TotalForMeasure As List(Of TreeNode)

    ''' <summary>
    ''' The grid and the field's tree nodes go to the base class; the totals' tree nodes are kept in
    ''' this class's own field.
    ''' </summary>
    Sub New(ByVal ReportGridVisual As ReportGridVisual,
          TreeNodesAssociated_ReportField As List(Of TreeNode),
            TreeNodesAssociated_TotalForMeasure As List(Of TreeNode))
        MyBase.New(ReportGridVisual, TreeNodesAssociated_ReportField)

        Me.TreeNodesAssociated_TotalForMeasure = TreeNodesAssociated_TotalForMeasure
    End Sub
End Class

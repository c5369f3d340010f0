' Holds the total row settings for one report measure: which aggregation function computes the
' total, and the alerts tied to that total. The function is looked up by key in the grid
' preferences of the owning ReportFieldMeasure, using either the predefined key or the
' user-defined key depending on UseUserFunction. Computing a total writes a value and a
' CellValueType into a Cell. Fields marked NonSerialized are lost on serialization, and Restore
' relinks them from a RuntimeLinks_TotalForMeasure. Until Restore runs, members that reach
' ReportFieldMeasure fail. Tree methods hand the work to AppBasics.TreeProcedures, passing this
' object.
Imports AppBasics
Imports AppBasics.TreeProcedures
Imports AppBasics.Procedures_Application
Imports AppBasics.PublicEnumerations

<Serializable()> _
Public Class TotalForMeasure
    Implements IObjectWithAssociatedTreeNodes, IoggettoInteractive
    Implements IObjectWithFunctionForAggregationKeyName

    ''' <summary>
    ''' NonSerialized covers only the field right after it, so _ItsFirstTimeEdit is still serialized
    ''' and keeps its value across a round trip.
    ''' </summary>
    <NonSerialized()> _
    Private _StatusChanged As Boolean
    Private _ItsFirstTimeEdit As Boolean = True
    <NonSerialized()> _
    Private _TreeNodesAssociated As List(Of TreeNode)

    ''' <summary>
    ''' Both keys are stored side by side, and UseUserFunction picks which one is active, so
    ''' switching modes keeps the other key for later use.
    ''' </summary>
    Public KeyName_FunctionForAggregation_Predefinied As String
    Public KeyName_FunctionForAggregation_UserDefined As String

    Private _TotalReportLabel_Measure As String = String.Empty
    Private _UseUserFunction As Boolean
    ''' <summary>
    ''' This link back to the owner is not serialized; the function lookups, the alert collection
    ''' and Restore all reach preferences through it.
    ''' </summary>
    <NonSerialized()> _
    Public ReportFieldMeasure As ReportFieldMeasure

    ''' <summary>
    ''' Ordered subset of the preferences AlarmCollection; its OrderedSequence decides whether an
    ''' Alerts node is shown and the order of its children.
    ''' </summary>
    Public GerarchiaSegnalatori As SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)

    Public KeyName_TotalForMeasure As String
    Public UserName_TotalForMeasure As String = "TotalLabel"
    ''' <summary>
    ''' Not serialized, and Restore does not rebuild it, so after deserialization it stays Nothing
    ''' until other code assigns it.
    ''' </summary>
    <NonSerialized()> _
    Public CelleTotali As SubsetOfDictionaryX(Of RowColCoordinate, Cell)

#Region " IObjectWithAssociatedTreeNodes "
    Public Property StatusChanged() As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(ByVal value As Boolean)
            _StatusChanged = value
        End Set
    End Property
    Public Property ItsFirstTimeEdit() As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return _ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            _ItsFirstTimeEdit = value
        End Set
    End Property
    Public Property TreeNodesAssociated() As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(ByVal value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
    ''' <summary>
    ''' Passes the user name of the currently selected function, so the active mode decides which
    ''' function's name is used.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        AppBasics.TreeProcedures.RefreshAllTreeNodes(Me, FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        AppBasics.TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        AppBasics.TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return AppBasics.TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        AppBasics.TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_TotalForMeasure, TreeView)
    End Sub
#End Region
    ''' <summary>
    ''' Rebuilds the children from scratch: one node for the active aggregation function and, only
    ''' when alerts exist, an Alerts node. The active function must resolve, because its user name
    ''' is read directly.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_TotalForMeasure As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode_TotalForMeasure
            .Nodes.Clear()
            Dim ChildTreeNode_Function As New TreeNode(FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation)
            FunctionForAggregation_PredefiniedOrUserDefined.SetOnTreeNode(ChildTreeNode_Function, TreeView)
            FunctionForAggregation_PredefiniedOrUserDefined.CreaRappresentazioneMembriSuTreeNode(ChildTreeNode_Function, TreeView)
            .Nodes.Add(ChildTreeNode_Function)
            If Me.HaSegnalatoriSuTotale = True Then
                Dim ChildTreeNode_Segnalatori As New TreeNode("Alerts")
                With ChildTreeNode_Segnalatori
                    ImpostaIconaNodo(ChildTreeNode_Segnalatori, Icone.Segnalatore)
                    Segnalatori.CreaRappresentazioneInsiemeSegnalatoriSuTreeNode(GerarchiaSegnalatori.OrderedSequence, ChildTreeNode_Segnalatori, TreeView)
                End With
                TreeNode_TotalForMeasure.Nodes.Add(ChildTreeNode_Segnalatori)
            End If
        End With
    End Sub

    Public Function Icon_TotalForMeasure() As Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return Icone.TotalMeasure
    End Function

    Public ReadOnly Property FunctionForAggregation_UserDefined() As FunctionForAggregation
        Get
            ' Returns Nothing when the key is Nothing or no longer present in the user-defined
            ' collection, for example after that function was deleted from preferences.
            If KeyName_FunctionForAggregation_UserDefined Is Nothing = False AndAlso ReportFieldMeasure.ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection_UserDefined.ContainsKey(KeyName_FunctionForAggregation_UserDefined) = True Then
                Return ReportFieldMeasure.ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection_UserDefined(Me.KeyName_FunctionForAggregation_UserDefined)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property TotalReportLabel_Measure() As String
        Get
            Return _TotalReportLabel_Measure
        End Get
        Set(ByVal value As String)
            _TotalReportLabel_Measure = value
        End Set
    End Property

    Public Property UseUserFunction() As Boolean
        Get
            Return _UseUserFunction
        End Get
        Set(ByVal value As Boolean)
            _UseUserFunction = value
        End Set
    End Property

    Public Function FunctionForAggregation_Predefinied() As FunctionForAggregation
        ' Same lookup as the user-defined property but against the predefined collection; a
        ' missing or Nothing key yields Nothing.
        If KeyName_FunctionForAggregation_Predefinied Is Nothing = False AndAlso ReportFieldMeasure.ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection.ContainsKey(KeyName_FunctionForAggregation_Predefinied) = True Then
            Return ReportFieldMeasure.ReportGridVisual.ReportGridPreferences.FunctionForAggregationCollection(KeyName_FunctionForAggregation_Predefinied)
        Else
            Return Nothing
        End If
    End Function


#Region " IObjectWithFunctionForAggregationKeyName "
    ''' <summary>
    ''' Reads and writes whichever key the current mode selects. For example, with UseUserFunction
    ''' True, setting "X" replaces only the user-defined key, and the predefined key stays as it was
    ''' until the mode is switched back.
    ''' </summary>
    Public Property FunctionForAggregationKeyName() As String Implements IObjectWithFunctionForAggregationKeyName.FunctionForAggregationKeyName
        Get
            If UseUserFunction = True Then
                Return KeyName_FunctionForAggregation_UserDefined
            Else
                Return KeyName_FunctionForAggregation_Predefinied
            End If
        End Get
        Set(ByVal value As String)
            If UseUserFunction = True Then
                KeyName_FunctionForAggregation_UserDefined = value
            Else
                KeyName_FunctionForAggregation_Predefinied = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter renames the function object held in preferences, not a copy kept here, so every
    ''' other user of that function sees the new name.
    ''' </summary>
    Public Property FunctionForAggregationUserName() As String Implements IObjectWithFunctionForAggregationKeyName.FunctionForAggregationUserName
        Get
            Return FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation
        End Get
        Set(ByVal value As String)
            FunctionForAggregation_PredefiniedOrUserDefined.UserName_FunctionForAggregation = value
        End Set
    End Property

    Public Function FunctionForAggregation_PredefiniedOrUserDefined() As FunctionForAggregation Implements IObjectWithFunctionForAggregationKeyName.FunctionForAggregation_PredefiniedOrUserDefined
        If UseUserFunction = True Then
            Return FunctionForAggregation_UserDefined
        Else
            Return FunctionForAggregation_Predefinied()
        End If
    End Function
#End Region

    ''' <summary>
    ''' Needs a ReportFieldMeasure whose ReportGridVisual and preferences already exist, because the
    ''' alert subset is built over their AlarmCollection.
    ''' </summary>
    Public Sub New(ByVal ReportFieldMeasure As ReportFieldMeasure)
        Me.ReportFieldMeasure = ReportFieldMeasure
        GerarchiaSegnalatori = New SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)(ReportFieldMeasure.ReportGridVisual.ReportGridPreferences.AlarmCollection)
    End Sub

    ''' <summary>
    ''' Only the alert hierarchy has backup state; with no hierarchy nothing happens.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If GerarchiaSegnalatori Is Nothing = False Then
            GerarchiaSegnalatori.Backup_SequentialSubsetOfDictionaryX()
        End If
    End Sub
    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_TotalForMeasure or the cast throws. ReportFieldMeasure
    ''' is assigned before the hierarchy is touched because both branches read AlarmCollection
    ''' through it. A Nothing hierarchy is replaced with an empty one.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_TotalForMeasure)
            Me.ReportFieldMeasure = .ReportFieldMeasure
            Me.TreeNodesAssociated = .TreeNodesAssociated_TotalForMeasure
            If GerarchiaSegnalatori Is Nothing = False Then
                GerarchiaSegnalatori.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, ReportFieldMeasure.ReportGridVisual.ReportGridPreferences.AlarmCollection, Nothing)
            Else
                GerarchiaSegnalatori = New SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)(ReportFieldMeasure.ReportGridVisual.ReportGridPreferences.AlarmCollection)
            End If
        End With
    End Sub


    ''' <summary>
    ''' False both when the hierarchy is Nothing and when it has no entries.
    ''' </summary>
    Public Function HaSegnalatoriSuTotale() As Boolean
        If GerarchiaSegnalatori Is Nothing = False AndAlso GerarchiaSegnalatori.OrderedSequence.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Entry point for computing a total cell; UseUserFunction selects the predefined or the
    ''' user-defined path, which differ in how they handle errors.
    ''' </summary>
    Public Sub CalcoloMeasurePredefinitaOUserAggregateTOTAL(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell, ByVal PoolRecords As List(Of Object()))
        If UseUserFunction = False Then
            CalcoloMeasurePredefinitaTOTAL(MessagingSystem, Cell, PoolRecords)
        Else
            CalcoloMeasureUserAggregateTOTAL(MessagingSystem, Cell, PoolRecords)
        End If
    End Sub
    Public Sub CalcoloMeasurePredefinitaTOTAL(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell, ByVal PoolRecords As List(Of Object()))
        Try
            ' If the predefined function does not resolve, this call throws. The catch below marks
            ' the cell Errore and rethrows, so the caller must handle it.
            Cell.Value = FunctionForAggregation_Predefinied.RoutineCalcoloFunctionForAggregation.Invoke(MessagingSystem, PoolRecords, ReportFieldMeasure)
            If Cell.Value Is Nothing = False Then
                ' A numeric value is converted to Double for the checks: Infinity or NaN gives
                ' Infinito, anything else Numerico. Any non-null value that IsNumeric rejects is
                ' also tagged Numerico.
                If IsNumeric(Cell.Value) = True Then
                    If Double.IsInfinity(Cell.Value) = True OrElse Double.IsNaN(Cell.Value) = True Then
                        Cell.CellValueType = CellValueType.Infinito
                    Else
                        Cell.CellValueType = CellValueType.Numerico
                    End If
                Else
                    Cell.CellValueType = CellValueType.Numerico
                End If
            Else
                ' A Nothing result from the function becomes a Null cell, not an error.
                Cell.CellValueType = CellValueType.Null
            End If
        Catch ex As Exception
            Cell.CellValueType = CellValueType.Errore
            Throw
        End Try
    End Sub

    Public Sub CalcoloMeasureUserAggregateTOTAL(ByVal MessagingSystem As MessagingSystem, ByVal Cell As Cell, ByVal PoolRecords As List(Of Object()))
        Dim CustomFunctionForAggregation As FunctionForAggregation = Me.FunctionForAggregation_UserDefined
        ' With no function or no MethodInfo the cell is marked Errore without a message, and
        ' Cell.Value keeps whatever it held before.
        If CustomFunctionForAggregation Is Nothing OrElse CustomFunctionForAggregation.MethodInfo Is Nothing Then
            Cell.CellValueType = CellValueType.Errore
        Else
            Try
                ' Calls the user method by reflection on its stored class instance, with arguments
                ' in the order (MessagingSystem, records, measure). The method's signature must
                ' match this array.
                Cell.Value = CustomFunctionForAggregation.MethodInfo.Invoke(CustomFunctionForAggregation.IstanzaClasse_FunctionForAggregation, New Object() {MessagingSystem, PoolRecords, Me.ReportFieldMeasure})
                If Cell.Value Is Nothing = False Then
                    If IsNumeric(Cell.Value) = True Then
                        If Double.IsInfinity(Cell.Value) = True OrElse Double.IsNaN(Cell.Value) = True Then
                            Cell.CellValueType = CellValueType.Infinito
                        Else
                            Cell.CellValueType = CellValueType.Numerico
                        End If
                    Else
                        Cell.CellValueType = CellValueType.Numerico
                    End If
                Else
                    Cell.CellValueType = CellValueType.Null
                End If
            Catch ex As Exception
                ' Unlike the predefined path, a failure is not rethrown. The cell becomes Errore,
                ' the function is reset, and the expanded exception plus the function's quoted
                ' user name go to the messaging system.
                Cell.CellValueType = CellValueType.Errore
                CustomFunctionForAggregation.ResetFunction()
                MessagingSystem.StoreMultilineErrorText(ExpandException(ex) & vbCrLf & "Error applying user Aggregate Function for Total of measure: " & Chr(34) & CustomFunctionForAggregation.UserName_FunctionForAggregation & Chr(34))
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Tells the backup and restore machinery which links object to build and pass to Restore.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As System.Type Implements AppBasics.IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_TotalForMeasure)
        End Get
    End Property
End Class

''' <summary>
''' Carries the non-serialized references Restore needs: the owning measure and the tree nodes
''' showing this total.
''' </summary>
Public Class RuntimeLinks_TotalForMeasure
    Public ReportFieldMeasure As ReportFieldMeasure
    Public TreeNodesAssociated_TotalForMeasure As List(Of TreeNode)
    Sub New(ByVal ReportFieldMeasure As ReportFieldMeasure, ByVal TreeNodesAssociated_TotalForMeasure As List(Of TreeNode))
        Me.ReportFieldMeasure = ReportFieldMeasure
        Me.TreeNodesAssociated_TotalForMeasure = TreeNodesAssociated_TotalForMeasure
    End Sub
End Class

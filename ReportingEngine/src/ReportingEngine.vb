Imports System.Data.OleDb
Imports AppBasics
Imports GDIRoutines
Imports System.Windows.Forms
Imports System.Math
''' <summary>
''' Total Label For Grid
''' </summary>
<Serializable()> _
Public Class TotalForGridFunction
    Implements IoggettoInteractive,
                IObjectWithAssociatedTreeNodes,
                IObjectWithFunForAggrGridValuesKeyName,
                IObjectWithFunctionForGridKeyName

    ''' <summary>
    ''' Not serialized, so it is Nothing after deserialization until Restore sets it again from the
    ''' runtime links. Almost every lookup below goes through its
    ''' ReportGridVisual.ReportGridPreferences, so those members need it set.
    ''' </summary>
    <NonSerialized()> _
    Public ReportFieldGridFunction As ReportFieldGridFunction
    ''' <summary>
    ''' An ordered subset of alarms, with keys drawn from the preferences' AlarmCollection.
    ''' HaSegnalatoriSuTotale reads its OrderedSequence to decide whether an "Alerts" tree node is
    ''' built.
    ''' </summary>
    Public GerarchiaSegnalatori As SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)
    ''' <summary>
    ''' Only one of this key and the user-defined key below is active at a time. UseUserFunction
    ''' picks which one FunctionForAggregationKeyName reads and writes.
    ''' </summary>
    Public KeyName_FunctionForAggregationOfGridValues_Predefinied As String
    Public KeyName_FunctionForAggregationOfGridValues_UserDefined As String
    ''' <summary>
    ''' When True, the totals are computed by this object's own FunctionForGrid instead of by
    ''' aggregating the cells that feed each total.
    ''' </summary>
    Public UseGridFunction As Boolean
    Public TotalReportLabel_GridFunction As String
    Public KeyName_TotalForGridFunction As String
    ''' <summary>
    ''' Label passed to TreeProcedures when the associated tree nodes are refreshed.
    ''' </summary>
    Public UserName_TotalForGridFunction As String = "TotalLabel"
    <NonSerialized()> _
    Public CelleTotali As SubsetOfDictionaryX(Of RowColCoordinate, Cell)

    Private _UseCustomAggregateFunction As Boolean
    <NonSerialized()> _
    Private _StatusChanged As Boolean
    <NonSerialized()> _
    Private _TreeNodesAssociated As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode)

    Sub New(ByVal ReportFieldGridFunction As ReportFieldGridFunction)
        Me.ReportFieldGridFunction = ReportFieldGridFunction
        ' The alarm subset is bound to the grid preferences' AlarmCollection, so the field passed
        ' in must already have its ReportGridVisual and preferences in place.
        GerarchiaSegnalatori = New SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)(Me.ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.AlarmCollection)
    End Sub

    ''' <summary>
    '''  Function for Aggregation  
    ''' </summary>
    ReadOnly Property FunctionForAggregation_UserDefined As FunctionForAggregationOfGridValues
        Get
            ' A missing key and a key that is not in the collection both give Nothing instead of
            ' an exception. CalcoloDiFunzioneAggregataGridSuCellaTotale then turns that Nothing
            ' into ErrorInFunction on the cell.
            If Not KeyName_FunctionForAggregationOfGridValues_UserDefined Is Nothing AndAlso ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.FunctionForAggregationOnGridCollection_UserDefined.ContainsKey(KeyName_FunctionForAggregationOfGridValues_UserDefined) Then
                Return ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.FunctionForAggregationOnGridCollection_UserDefined(KeyName_FunctionForAggregationOfGridValues_UserDefined)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Nome della funzione se aggregata 
    ''' </summary>
    Property FunctionForAggregationUserName As String
        Get
            ' The function is resolved twice, once for the test and once for the read. Each call
            ' does a dictionary lookup through whichever key UseUserFunction selects.
            If Not FunctionForAggregationOfGridValues_PredefiniedOrUserDefined() Is Nothing Then
                Return FunctionForAggregationOfGridValues_PredefiniedOrUserDefined.UserName_FunctionForAggregation
            End If
            Return Nothing
        End Get
        Set(ByVal value As String)
            Dim AggregateFunction As FunctionForAggregationOfGridValues
            AggregateFunction = FunctionForAggregationOfGridValues_PredefiniedOrUserDefined()
            ' When no function resolves, the new name is dropped without notice.
            If Not AggregateFunction Is Nothing Then
                AggregateFunction.UserName_FunctionForAggregation = value
            End If
        End Set
    End Property

    Public Property TotalReportLabel_Measure As String = String.Empty

    Public Property UseUserFunction As Boolean Implements IObjectWithFunForAggrGridValuesKeyName.UseUserFunction
        Get
            Return _UseCustomAggregateFunction
        End Get
        Set(value As Boolean)
            _UseCustomAggregateFunction = value
        End Set
    End Property



    ''' <summary>
    ''' Function For Aggregation predefinita
    ''' </summary>
    Function FunctionForAggregationOfGridValues_Predefinied() As FunctionForAggregationOfGridValues
        If Not KeyName_FunctionForAggregationOfGridValues_Predefinied Is Nothing AndAlso ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.FunctionForAggregationOnGridCollection.ContainsKey(KeyName_FunctionForAggregationOfGridValues_Predefinied) Then
            Return ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.FunctionForAggregationOnGridCollection(KeyName_FunctionForAggregationOfGridValues_Predefinied)
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Routes through UseUserFunction. For example, with UseUserFunction False, setting "Avg"
    ''' stores it in the predefined key. If UseUserFunction is then switched to True, the getter
    ''' returns the user-defined key, and "Avg" stays in the predefined slot untouched.
    ''' </summary>
    Property FunctionForAggregationKeyName As String Implements IObjectWithFunForAggrGridValuesKeyName.FunctionForAggregationKeyName
        Get
            If UseUserFunction Then
                Return KeyName_FunctionForAggregationOfGridValues_UserDefined
            Else
                Return KeyName_FunctionForAggregationOfGridValues_Predefinied
            End If
        End Get
        Set(value As String)
            If UseUserFunction Then
                KeyName_FunctionForAggregationOfGridValues_UserDefined = value
            Else
                KeyName_FunctionForAggregationOfGridValues_Predefinied = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Central switch used by FunctionForAggregationUserName. The calculation methods instead
    ''' branch on UseUserFunction themselves.
    ''' </summary>
    Public Function FunctionForAggregationOfGridValues_PredefiniedOrUserDefined() As FunctionForAggregationOfGridValues
        If UseUserFunction Then
            Return FunctionForAggregation_UserDefined
        Else
            Return FunctionForAggregationOfGridValues_Predefinied()
        End If
    End Function


    ''' <summary>
    ''' The backing field is not serialized, so the flag reads False again after deserialization.
    ''' </summary>
    Property StatusChanged As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return _StatusChanged
        End Get
        Set(value As Boolean)
            _StatusChanged = value
        End Set
    End Property

    Property ItsFirstTimeEdit As Boolean = True Implements IoggettoInteractive.ItsFirstTimeEdit

    Public Property TreeNodesAssociated As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property

    ''' <summary>
    ''' Tree handling is delegated to TreeProcedures. This object supplies itself and its label, and
    ''' the flag says whether member child nodes are rebuilt.
    ''' </summary>
    Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        ' aggiorno la rappresentazione di tutti i treeview associati



        TreeProcedures.RefreshAllTreeNodes(Me, UserName_TotalForGridFunction, RappresentaMembri)

    End Sub

    Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes

        TreeProcedures.RemoveAllTreeNodes(Me)

    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode

        TreeProcedures.RemoveTreeNode(Me, TreeView)

    End Sub

    Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato

        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)

    End Function

    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        

        ' Passes the icon from Icon_TotalForGridFunction so that every tree shows this object the
        ' same way.
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icon_TotalForGridFunction, TreeView)
         

    End Sub

    ''' <summary>
    ''' Rebuilds the node's children from scratch. The grid function node, with its own children,
    ''' comes first if FunctionForGridKeyName resolves. The "Alerts" node comes second, only when
    ''' the alarm subset is not empty.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode_TotalForGridFunction As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode

        With TreeNode_TotalForGridFunction
            Dim TNode_FunctionForGrid As TreeNode
            Dim TNode_Segnalatori As TreeNode

            ' Clearing first keeps repeated refreshes from piling up duplicate children.
            .Nodes.Clear()

            If Not FunctionForGrid() Is Nothing Then
                With FunctionForGrid()

                    TNode_FunctionForGrid = New TreeNode(.UserName_FunctionForGrid)
                    .SetOnTreeNode(TNode_FunctionForGrid, TreeView)
                    .CreaRappresentazioneMembriSuTreeNode(TNode_FunctionForGrid, TreeView)
                    TreeNode_TotalForGridFunction.Nodes.Add(TNode_FunctionForGrid)

                End With
            End If

            If HaSegnalatoriSuTotale() Then

                TNode_Segnalatori = New TreeNode("Alerts")
                With TNode_Segnalatori

                    Procedures_Application.ImpostaIconaNodo(TNode_Segnalatori, PublicEnumerations.Icone.AllarmeDelTOTALE)
                    ' Children are created in the order of the alarm subset's OrderedSequence.
                    Segnalatori.CreaRappresentazioneInsiemeSegnalatoriSuTreeNode(GerarchiaSegnalatori.OrderedSequence, TNode_Segnalatori, TreeView)
                End With
                TreeNode_TotalForGridFunction.Nodes.Add(TNode_Segnalatori)

            End If
        End With

    End Sub

    Function Icon_TotalForGridFunction() As PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return PublicEnumerations.Icone.TotaleComeFunctionForGrid
    End Function

    Public Property FunctionForGridKeyName As String Implements IObjectWithFunctionForGridKeyName.FunctionForGridKeyName

    ''' <summary>
    ''' Same guarded lookup as the aggregation functions. A missing or unknown key gives Nothing,
    ''' which CalcoloDiGridFunctionSuCelleTotale treats as "set all totals to not set" when
    ''' UseGridFunction is True.
    ''' </summary>
    Public Function FunctionForGrid() As FunctionForGrid
        If Not FunctionForGridKeyName Is Nothing AndAlso ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.ContainsKey(FunctionForGridKeyName) Then
            Return ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.FunctionForGridCollection(FunctionForGridKeyName)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Only the alarm subset is snapshotted. The links and tree nodes, which are not serialized,
    ''' are supplied back to Restore through RuntimeLinks_TotalForGridFunction.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        If Not GerarchiaSegnalatori Is Nothing Then
            GerarchiaSegnalatori.Backup_SequentialSubsetOfDictionaryX()
        End If
    End Sub

    ''' <summary>
    ''' The links must be applied first, because every later step goes through
    ''' ReportFieldGridFunction. The CType fails with an InvalidCastException if the object passed
    ''' in is not of RestoreLinksType.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        Dim Links As RuntimeLinks_TotalForGridFunction = CType(RuntimeLinks, RuntimeLinks_TotalForGridFunction)
        With Links
            ReportFieldGridFunction = .ReportFieldGridFunction
            TreeNodesAssociated = .TreeNodesAssociated_TotalForGridFunction
        End With
        If Not GerarchiaSegnalatori Is Nothing Then
            GerarchiaSegnalatori.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.AlarmCollection, Nothing)
        Else
            GerarchiaSegnalatori = New SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)(ReportFieldGridFunction.ReportGridVisual.ReportGridPreferences.AlarmCollection)
        End If
        ' A predefined key that is missing after restore falls back to "Sum", so the default
        ' aggregation path has a function to look up.
        If KeyName_FunctionForAggregationOfGridValues_Predefinied = Nothing Then
            KeyName_FunctionForAggregationOfGridValues_Predefinied = "Sum"
        End If
    End Sub

    Public Function HaSegnalatoriSuTotale() As Boolean
        ' True only when the subset exists and holds at least one alarm.
        If GerarchiaSegnalatori Is Nothing OrElse GerarchiaSegnalatori.OrderedSequence.Count <= 0 Then
            Return False
        End If
        Return True
    End Function

    Public Sub CalcoloDiGridFunctionSuCelleTotale(ByVal MessagingSystem As MessagingSystem)
        ' The total's own grid function key must resolve when UseGridFunction is True.
        ' Otherwise every total cell is set to not set.
        If UseGridFunction AndAlso FunctionForGrid() Is Nothing Then
            ReportFieldGridFunction.ReportGridVisual.ReportGridEngine.SetCellToNotSet(CelleTotali)
            Exit Sub
        End If
        ' Three paths follow. With UseGridFunction, the own grid function computes all totals at
        ' once. If the owning field has no grid function, the totals are skipped with an info
        ' message. Otherwise each total is aggregated from its contributing cells.
        If UseGridFunction Then
            Try
                ' Exceptions are logged rather than rethrown. The state of the cells after a
                ' failure is whatever CalcolaFunctionForGridTOTAL left behind.
                FunctionForGrid().CalcolaFunctionForGridTOTAL(MessagingSystem, CelleTotali)
            Catch ex As Exception
                MessagingSystem.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
            End Try
        ElseIf ReportFieldGridFunction.FunctionForGrid() Is Nothing Then
            ' With no total cells nothing is logged or changed, and the method simply ends.
            If CelleTotali.Count > 0 Then
                With MessagingSystem
                    .StoreMultiLineInfoText("No grid function defined on " & ReportFieldGridFunction.UserName & ". " & CStr(CelleTotali.Count) & " cells of totals have been skipped")
                End With
                ReportFieldGridFunction.ReportGridVisual.ReportGridEngine.SetCellToNotSet(CelleTotali)
                Exit Sub
            End If
        Else
            ' This path has no Try. An exception rethrown by the predefined aggregation escapes
            ' this method to its caller.
            CalcoloAggregateGridFunctionPerTotali(MessagingSystem)
        End If
    End Sub

    Public Sub CalcoloAggregateGridFunctionPerTotali(ByVal MessagingSystem As MessagingSystem)
        Dim Cella As Cell
        ' Each cell is checked against the field's break or section dimension. Only real totals
        ' are aggregated; the others are marked NotApplicable.
        For Each Coordinate As RowColCoordinate In CelleTotali.Keys
            Cella = CelleTotali.ValueFromKey(Coordinate)
            If Cella.CellaIsTotaleRispettoADimensioneDiInterruzioneOSezione(MessagingSystem, ReportFieldGridFunction) Then
                CalcoloDiFunzioneAggregateGridSuCellaTotale(MessagingSystem, Cella)
            Else
                Cella.CellValueType = PublicEnumerations.CellValueType.NotApplicable
                Continue For
            End If
        Next
    End Sub

    Public Sub CalcoloDiFunzioneAggregateGridSuCellaTotale(ByVal MessagingSystem As MessagingSystem, ByVal CellTotal As Cell)
        Dim ListaCelle As List(Of Cell)
        With CellTotal
            ' The cells that feed the total are gathered once and handed to whichever aggregation
            ' UseUserFunction selects.
            ListaCelle = .ListaCelleCheInsistonoSuCellaTotale(MessagingSystem, ReportFieldGridFunction)
            If UseUserFunction Then
                CalcoloDiFunzioneAggregataGridSuCellaTotale(MessagingSystem, CellTotal, ListaCelle)
            Else
                CalcoloDiFunzioneAggregataGridPredefinitaSuCellaTotale(MessagingSystem, CellTotal, ListaCelle)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the user-defined aggregation through reflection. The method is invoked on
    ''' IstanzaClasse_FunctionForAggregation with the arguments (MessagingSystem, List(Of Cell)), so
    ''' the user method must accept exactly those two parameters in that order.
    ''' </summary>
    Public Sub CalcoloDiFunzioneAggregataGridSuCellaTotale(ByVal MessagingSystem As MessagingSystem, ByVal CellTotal As Cell, ByVal ListaCelle As List(Of Cell))
        ' An unresolved function marks only this cell as ErrorInFunction, and the loop in
        ' CalcoloAggregateGridFunctionPerTotali moves on to the next total.
        If FunctionForAggregation_UserDefined Is Nothing Then
            CellTotal.CellValueType = PublicEnumerations.CellValueType.ErrorInFunction
            Exit Sub
        End If
        With FunctionForAggregation_UserDefined
            If .MethodInfo Is Nothing Then
                CellTotal.CellValueType = PublicEnumerations.CellValueType.ErrorInFunction
            Else
                Try
                    ' The result is classified as follows. Nothing becomes NullValue. A numeric
                    ' value that is infinite or NaN becomes NotANumber; for example, a sum divided
                    ' by a zero count gives Infinity. Any other numeric or non-numeric result,
                    ' such as the text "n/a", becomes Value.
                    CellTotal.Value = .MethodInfo.Invoke(.IstanzaClasse_FunctionForAggregation, New Object() {MessagingSystem, ListaCelle})
                    If Not CellTotal.Value Is Nothing Then
                        If IsNumeric(CellTotal.Value) Then
                            If Double.IsInfinity(CDbl(CellTotal.Value)) OrElse Double.IsNaN(CDbl(CellTotal.Value)) Then
                                CellTotal.CellValueType = PublicEnumerations.CellValueType.NotANumber
                            Else
                                CellTotal.CellValueType = PublicEnumerations.CellValueType.Value
                            End If
                        Else
                            CellTotal.CellValueType = PublicEnumerations.CellValueType.Value
                        End If
                    Else
                        CellTotal.CellValueType = PublicEnumerations.CellValueType.NullValue
                    End If
                Catch ex As Exception
                    CellTotal.CellValueType = PublicEnumerations.CellValueType.ErrorInFunction
                    .ResetFunction()
                    MessagingSystem.StoreMultilineErrorText(Procedures_Application.ExpandException(ex) & vbCrLf & "Error applying user Aggregate Function: """ & .UserName_FunctionForAggregation & """")
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' Predefined aggregation through the delegate RoutineCalcoloFunctionForAggregation, with the
    ''' same result classification as the user-defined path.
    ''' </summary>
    Public Sub CalcoloDiFunzioneAggregataGridPredefinitaSuCellaTotale(ByVal MessagingSystem As MessagingSystem, ByVal CellTotal As Cell, ByVal ListaCelle As List(Of Cell))
        With CellTotal
            Try
                ' If the predefined key does not resolve, the member access on Nothing throws.
                ' That lands in the Catch like any other failure.
                .Value = FunctionForAggregationOfGridValues_Predefinied().RoutineCalcoloFunctionForAggregation.Invoke(MessagingSystem, ListaCelle)
                If Not .Value Is Nothing Then
                    If IsNumeric(.Value) Then
                        If Double.IsInfinity(CDbl(.Value)) OrElse Double.IsNaN(CDbl(.Value)) Then
                            .CellValueType = PublicEnumerations.CellValueType.NotANumber
                        Else
                            .CellValueType = PublicEnumerations.CellValueType.Value
                        End If
                    Else
                        .CellValueType = PublicEnumerations.CellValueType.Value
                    End If
                Else
                    .CellValueType = PublicEnumerations.CellValueType.NullValue
                End If
            Catch ex As Exception
                .CellValueType = PublicEnumerations.CellValueType.ErrorInFunction
                ' Unlike the user-defined path, the exception is rethrown after the cell is
                ' marked. It therefore ends the whole pass over the remaining totals.
                Throw
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Tells callers which links object to build and pass to Restore.
    ''' </summary>
    ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_TotalForGridFunction)
        End Get
    End Property
End Class

''' <summary>
''' Carries the references that TotalForGridFunction does not serialize back into it during Restore.
''' </summary>
Public Class RuntimeLinks_TotalForGridFunction
    Public ReportFieldGridFunction As ReportFieldGridFunction
    Public TreeNodesAssociated_TotalForGridFunction As List(Of TreeNode)


    Sub New(ByVal ReportFieldGridFunction As ReportFieldGridFunction, ByVal TreeNodesAssociated_TotalForGridFunction As List(Of TreeNode))
        Me.ReportFieldGridFunction = ReportFieldGridFunction
        Me.TreeNodesAssociated_TotalForGridFunction = TreeNodesAssociated_TotalForGridFunction
    End Sub
End Class


''' <summary>
''' serve a mettere un valore custom di confronto nella funzione swap
''' </summary>
<Serializable()> _
Public Class IEqualityComparer_ReportField
Implements IEqualityComparer(Of Object)
    ''' <summary>
    ''' The report field whose type GetHashCode inspects.
    ''' </summary>
    Public ReportField As ReportField
    ''' <summary>
    ''' Supplies the ordering. Equality is defined as Compare returning 0.
    ''' </summary>
    Public Comparer As IComparer(Of Object)

    Sub New(ByVal ReportField As ReportField, ByVal Comparer As IComparer(Of Object))
        Me.ReportField = ReportField
        Me.Comparer = Comparer
    End Sub

    ''' <summary>
    ''' A VB function that reaches End Function without a Return gives False. So any Compare result
    ''' other than 0 means the two values are not equal.
    ''' </summary>
    Overloads Function Equals(ByVal x As Object, ByVal y As Object) As Boolean Implements System.Collections.Generic.IEqualityComparer(Of Object).Equals


        ' DBNull is mapped to Nothing on both sides, so the comparer sees one null form. A DBNull
        ' and a Nothing then compare through the same case.
        If x Is DBNull.Value Then
            x = Nothing
        End If
        If y Is DBNull.Value Then
            y = Nothing
        End If

        If Comparer.Compare(x, y) = 0 Then
            Return True
        End If

    End Function
    Overloads Function GetHashCode(ByVal obj As Object) As Integer Implements System.Collections.Generic.IEqualityComparer(Of Object).GetHashCode

        Select Case ReportField.TipoReportField
            Case PublicEnumerations.TipoReportField.Dimension, PublicEnumerations.TipoReportField.SubTotalDimension
                Return ReportField.StringComparerUtente.GetHashCode
            Case PublicEnumerations.TipoReportField.IntervalBand, PublicEnumerations.TipoReportField.DerivedIntervalBand
        End Select
    End Function
End Class

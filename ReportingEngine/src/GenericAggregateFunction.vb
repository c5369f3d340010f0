' Base for report aggregate functions: it holds a function's key and display name, its user code
' and compile options, and the AggregateFunctionVersion that selects a built-in statistic.
' Tree-view work is delegated to TreeProcedures, while the object owns its own list of associated
' nodes. Nodes, editor form, compiled instance and MethodInfo are excluded from serialization, so
' they are Nothing after loading. Restore reconnects the nodes from a
' RuntimeLinks_GenericAggregateFunction, and subclasses rebuild the compiled pair on demand, with
' ResetFunction clearing both together. Overridable members let subclasses supply their own links
' type and test routine.
Option Strict Off
Option Explicit On

Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.Procedures_Generic
Imports AppBasics.TreeProcedures
Imports AppBasics.Procedures_Application
Imports AppBasics.VariabiliGlobali

<Serializable>
Public Class GenericAggregateFunction
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes

    ''' <summary>
    ''' Names of the methods a compiled user function must expose: the FunAggr_Template and
    ''' FunAggr_Grid_Template resources declare them with these names.
    ''' </summary>
    Public Const G_NameFunction_Aggregate As String = "Aggregate"
    Public Const G_NameFunction_AggregateOverGrid As String = "AggregateOverGrid"

    ''' <summary>
    ''' Not serialized, so after loading it stays Nothing until Restore copies the list back from
    ''' the runtime links.
    ''' </summary>
    <NonSerialized>
    Private _TreeNodesAssociated As List(Of TreeNode)
    ''' <summary>
    ''' Returns the stored list itself, so the TreeProcedures helpers and callers all work on the
    ''' same list.
    ''' </summary>
    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
    ''' <summary>
    ''' Uses UserName_FunctionForAggregation as the node text and passes the RappresentaMembri flag
    ''' through unchanged.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        TreeProcedures.RefreshAllTreeNodes(Me, UserName_FunctionForAggregation, RappresentaMembri)
    End Sub
    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        ' rimuove tutti i treenode associati
        TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub
    Public Sub RemoveTreeNode(ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub
    ''' <summary>
    ''' Searches only this object's own node list for the node that belongs to the given TreeView.
    ''' </summary>
    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function
    ''' <summary>
    ''' Binds the object to the target node with the FunctionForAggregation icon, the same icon
    ''' Icon_GenericAggregateFunction reports.
    ''' </summary>
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icone.FunctionForAggregation, TreeView)
    End Sub
    Public Function Icon_GenericAggregateFunction() As Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return Icone.FunctionForAggregation
    End Function
    ''' <summary>
    ''' Only user functions get a member view: their existing child nodes are cleared and replaced
    ''' by one child that previews the code. For built-in functions the node's children are left as
    ''' they are.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode
            If IsAUserFunction Then
                .Nodes.Clear()
                Dim TNMembro As New TreeNode
                With TNMembro
                    If Not CodiceInternoFunzione Is Nothing Then
                        ' Line breaks are removed before the first 50 characters are taken, and
                        ' "..." is appended even to shorter code; e.g. "Public Class A" & vbCrLf &
                        ' "End Class" shows as "Public Class AEnd Class...".
                        .Text = Left(CodiceInternoFunzione.Replace(vbCrLf, String.Empty), 50) & "..."
                        ImpostaIconaNodo(TNMembro, 70)
                    Else
                        ' Null code shows the literal word instead of a preview, and the icon call
                        ' above is skipped.
                        .Text = "Nothing"
                    End If
                End With
                .Nodes.Add(TNMembro)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Guarantees that a newly built object has a CompileOptions instance, which compiling copies
    ''' into the evaluator.
    ''' </summary>
    Public Sub New()
        CompileOptions = New CompileOptions
    End Sub

    Public KeyName_FunctionForAggregation As String
    ''' <summary>
    ''' Used as node text in the tree and, with spaces and '#' replaced, as the name of the compiled
    ''' class.
    ''' </summary>
    Public UserName_FunctionForAggregation As String
    ''' <summary>
    ''' Decides whether CreaRappresentazioneMembriSuTreeNode adds a code preview under the node.
    ''' </summary>
    Public IsAUserFunction As Boolean

    Public CompileOptions As CompileOptions
    Public RuntimeRetrievalInfo_FunctionForGrid As RuntimeRetrievalInfo_FunctionForGrid
    ''' <summary>
    ''' Source text passed to the compiler as InternalCode; it may be Nothing, which the tree
    ''' preview shows as "Nothing".
    ''' </summary>
    Public CodiceInternoFunzione As String
    Public UtilizzabilitaFunzione As UtilizzabilitaFunzione
    ''' <summary>
    ''' Selects both the statistic CalcoliStatOnGridCells returns and the label
    ''' NomeFunctionForAggregationDaVersione gives.
    ''' </summary>
    Public AggregateFunctionVersion As AggregateFunctionVersion
    ''' <summary>
    ''' This and the following runtime-only fields are skipped by serialization and come back with
    ''' default values after loading.
    ''' </summary>
    <NonSerialized>
    Public StatusChanged As Boolean
    <NonSerialized>
    Public FunctionForAggregationEditorForm As FunctionForAggregationEditorForm
    ''' <summary>
    ''' The cached compiled object; its presence alone stops recompilation, so it must be cleared
    ''' whenever MethodInfo is cleared, as ResetFunction does.
    ''' </summary>
    <NonSerialized>
    Public IstanzaClasse_FunctionForAggregation As Object
    <NonSerialized>
    Public MethodInfo As System.Reflection.MethodInfo

    ''' <summary>
    ''' Clearing both fields makes the next CompileFunctionForAggregationIfNecessary call rebuild
    ''' from CodiceInternoFunzione; the grid code calls this after compile or invocation failures.
    ''' </summary>
    Public Sub ResetFunction()
        IstanzaClasse_FunctionForAggregation = Nothing
        MethodInfo = Nothing
    End Sub
    ''' <summary>
    ''' Saves nothing; the state that Restore reconnects is carried by the runtime links object
    ''' instead.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub
    ''' <summary>
    ''' The cast accepts RuntimeLinks_GenericAggregateFunction and its subclasses, such as the grid
    ''' links type, and fails for any other object. Only the node list is copied back, and
    ''' MessagingSystem is not used here.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_GenericAggregateFunction)
            TreeNodesAssociated = .TreeNodesAssociated_FunctionForAggregation
        End With
    End Sub
    ''' <summary>
    ''' Display name for each version. The "* 100" names are ratios shown as percentages. The
    ''' registered lists of ReportGridPreferences key their entries by this name, so each version
    ''' they register has its own; a "_Number" version takes the plain name ("Sum" for
    ''' StatX_Sum_Number, the key new measures and totals use). Versions not listed give an empty
    ''' string.
    ''' </summary>
    Public Function NomeFunctionForAggregationDaVersione() As String
        ' Some versions share a label: Sum and StatX_Sum_Number both give "Sum", and likewise
        ' "Min", "Max", "Median" and "Count Distinct" for their legacy and newer versions. Others
        ' differ: Avg gives "Avg" while StatX_Mean_Number gives "Mean", Var gives "Var" while
        ' StatX_Variance gives "Variance", and Std gives "Std" while StatX_Standard_Deviation
        ' gives "Standard Deviation".
        Select Case AggregateFunctionVersion
            Case AggregateFunctionVersion.CountAll : Return "Count All"
            Case AggregateFunctionVersion.CountNull : Return "Count Null"
            Case AggregateFunctionVersion.CountNonNull : Return "Count NonNull"
            Case AggregateFunctionVersion.CountNullOverCountNonNull : Return "Count Null / NonNull * 100"
            Case AggregateFunctionVersion.CountNullOverCountAll : Return "Count Null / Count All * 100"
            Case AggregateFunctionVersion.CountNonNullOverCountAll : Return "Count NonNull / Count All * 100"
            Case AggregateFunctionVersion.CountDistinct : Return "Count Distinct"
            Case AggregateFunctionVersion.CountDistinctOverCountAll : Return "CountDistinct / Count All * 100"
            Case AggregateFunctionVersion.CountDistinctOverCountNonNull : Return "CountDistinct / Count NonNull * 100"
            Case AggregateFunctionVersion.CountDistinctOverCountNull : Return "Count Distinct / Count Null * 100"
            Case AggregateFunctionVersion.Sum : Return "Sum"
            Case AggregateFunctionVersion.Avg : Return "Avg"
            Case AggregateFunctionVersion.Min : Return "Min"
            Case AggregateFunctionVersion.Max : Return "Max"
            Case AggregateFunctionVersion.Range : Return "Range"
            Case AggregateFunctionVersion.CenterPoint : Return "Center Point"
            Case AggregateFunctionVersion.SumOfSquares : Return "Sum of Squares"
            Case AggregateFunctionVersion.SquareMomentum : Return "Square Momentum"
            Case AggregateFunctionVersion.Dev : Return "Dev"
            Case AggregateFunctionVersion.Var : Return "Var"
            Case AggregateFunctionVersion.Std : Return "Std"
            Case AggregateFunctionVersion.StdOverAvg : Return "Std / Avg * 100"
            Case AggregateFunctionVersion.Quartile1 : Return "I Quartile"
            Case AggregateFunctionVersion.Median : Return "Median"
            Case AggregateFunctionVersion.Quartile3 : Return "III Quartile"
            ' The date range versions differ only by the unit named in parentheses.
            Case AggregateFunctionVersion.RangeDays : Return "Range (Days)"
            Case AggregateFunctionVersion.RangeHours : Return "Range (Hours)"
            Case AggregateFunctionVersion.RangeMinutes : Return "Range (Minutes)"
            Case AggregateFunctionVersion.RangeSeconds : Return "Range (Seconds)"
            Case AggregateFunctionVersion.RangeMilliseconds : Return "Range (Milliseconds)"
            Case AggregateFunctionVersion.MinDate : Return "Min Date"
            Case AggregateFunctionVersion.MaxDate : Return "Max Date"
            Case AggregateFunctionVersion.CenterDate : Return "Center Date"
            Case AggregateFunctionVersion.AveragePositiveValues : Return "Average of positive values"
            Case AggregateFunctionVersion.ConcatenateDistinct : Return "Concatenate distinct"
            Case AggregateFunctionVersion.ConcatenateDistinctTrimmed : Return "Concatenate distinct trimmed"
            ' In the CountX_, StatX_, QuantileX_ and DateX_ families, the input format is added in
            ' parentheses, while the plain number variant takes the bare label.
            Case AggregateFunctionVersion.CountX_Count_Number : Return "Count"
            Case AggregateFunctionVersion.CountX_Count_Text : Return "Count (text)"
            Case AggregateFunctionVersion.CountX_Count_Number_And_Slash : Return "Count (number and slash)"
            Case AggregateFunctionVersion.CountX_Count_Parenthesis_Decimal : Return "Count (parentheses, decimal)"
            Case AggregateFunctionVersion.CountX_Count_Parenthesis_Integer_DecimalsToThousands : Return "Count (parentheses, integer, decimals to thousands)"
            Case AggregateFunctionVersion.CountDistinctX_Count_Distinct_Number : Return "Count Distinct"
            Case AggregateFunctionVersion.CountDistinctX_Count_Distinct_Number_And_Slash : Return "Count Distinct (number and slash)"
            Case AggregateFunctionVersion.CountDistinctX_Count_Distinct_OnGrouping : Return "Count Distinct (on grouping)"
            Case AggregateFunctionVersion.StatX_Max_Number : Return "Max"
            Case AggregateFunctionVersion.StatX_Max_Text : Return "Max (text)"
            Case AggregateFunctionVersion.StatX_Max_Number_And_Slash : Return "Max (number and slash)"
            Case AggregateFunctionVersion.StatX_Max_Parentheses_Decimal : Return "Max (parentheses, decimal)"
            Case AggregateFunctionVersion.StatX_Max_Parentheses_Integer_DecimalsToThousands : Return "Max (parentheses, integer, decimals to thousands)"
            Case AggregateFunctionVersion.StatX_Min_Number : Return "Min"
            Case AggregateFunctionVersion.StatX_Min_Text : Return "Min (text)"
            Case AggregateFunctionVersion.StatX_Min_Number_And_Slash : Return "Min (number and slash)"
            Case AggregateFunctionVersion.StatX_Min_Parentheses_Decimal : Return "Min (parentheses, decimal)"
            Case AggregateFunctionVersion.StatX_Min_Parentheses_Integer_DecimalsToThousands : Return "Min (parentheses, integer, decimals to thousands)"
            Case AggregateFunctionVersion.StatX_Sum_Number : Return "Sum"
            Case AggregateFunctionVersion.StatX_Sum_Text : Return "Sum (text)"
            Case AggregateFunctionVersion.StatX_Sum_Number_And_Slash : Return "Sum (number and slash)"
            Case AggregateFunctionVersion.StatX_Sum_Parentheses_Decimal : Return "Sum (parentheses, decimal)"
            Case AggregateFunctionVersion.StatX_Sum_Parentheses_Integer_DecimalsToThousands : Return "Sum (parentheses, integer, decimals to thousands)"
            Case AggregateFunctionVersion.StatX_Prod_Number : Return "Product"
            Case AggregateFunctionVersion.StatX_Prod_Text : Return "Product (text)"
            Case AggregateFunctionVersion.StatX_Mean_Number : Return "Mean"
            Case AggregateFunctionVersion.StatX_Mean_Text : Return "Mean (text)"
            Case AggregateFunctionVersion.StatX_Mean_Number_And_Slash : Return "Mean (number and slash)"
            Case AggregateFunctionVersion.StatX_Mean_Parentheses_Decimal : Return "Mean (parentheses, decimal)"
            Case AggregateFunctionVersion.StatX_Mean_Parentheses_Integer_DecimalsToThousands : Return "Mean (parentheses, integer, decimals to thousands)"
            Case AggregateFunctionVersion.StatX_Mode_Number : Return "Mode"
            Case AggregateFunctionVersion.StatX_Mode_Text : Return "Mode (text)"
            Case AggregateFunctionVersion.StatX_Mode_Parentheses_Decimal : Return "Mode (parentheses, decimal)"
            Case AggregateFunctionVersion.StatX_Mode_Parentheses_Integer_DecimalsToThousands : Return "Mode (parentheses, integer, decimals to thousands)"
            Case AggregateFunctionVersion.StatX_Median_Number : Return "Median"
            Case AggregateFunctionVersion.StatX_Standard_Deviation : Return "Standard Deviation"
            Case AggregateFunctionVersion.StatX_Variance : Return "Variance"
            Case AggregateFunctionVersion.QuantileX_Number : Return "Quantile"
            Case AggregateFunctionVersion.QuantileX_Text : Return "Quantile (text)"
            Case AggregateFunctionVersion.QuantileX_Number_And_Slash : Return "Quantile (number and slash)"
            Case AggregateFunctionVersion.QuantileX_Parentheses_Decimal : Return "Quantile (parentheses, decimal)"
            Case AggregateFunctionVersion.QuantileX_Parentheses_Integer_DecimalsToThousands : Return "Quantile (parentheses, integer, decimals to thousands)"
            Case AggregateFunctionVersion.DateX_Date_Min : Return "Date Min"
            Case AggregateFunctionVersion.DateX_Date_Max : Return "Date Max"
            Case AggregateFunctionVersion.DateX_Date_Min_And_Max : Return "Date Min and Max"
            Case AggregateFunctionVersion.DateX_Interval_Min_Number : Return "Interval Min"
            Case AggregateFunctionVersion.DateX_Interval_Max_Number : Return "Interval Max"
            Case AggregateFunctionVersion.DateX_Interval_Min_And_Max_Number : Return "Interval Min and Max"
            Case AggregateFunctionVersion.DateX_Interval_Mean_Number : Return "Interval Mean"
            ' Any version without a case above lands here.
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' The base version has no effect; the grid subclass overrides it to compile its user code and
    ''' run it against a test field.
    ''' </summary>
    Public Overridable Sub TestCondizione_FunctionForAggregation(ByVal MessagingSystem As MessagingSystem, ByVal ReportField As ReportField)
    End Sub
    ''' <summary>
    ''' Subclasses override this to name their own links type; the base reports the generic one.
    ''' </summary>
    Public Overridable ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_GenericAggregateFunction)
        End Get
    End Property
End Class
''' <summary>
''' Carries the tree node list across serialization, because the aggregate function's own node field
''' is not serialized; Restore reads it back from here.
''' </summary>
Public Class RuntimeLinks_GenericAggregateFunction
    Public TreeNodesAssociated_FunctionForAggregation As List(Of TreeNode)
    ''' <summary>
    ''' Stores the list reference as given, so Restore hands that same list back to the function.
    ''' </summary>
    Public Sub New(ByVal TreeNodesAssociated_FunctionForAggregation As List(Of TreeNode))
        Me.TreeNodesAssociated_FunctionForAggregation = TreeNodesAssociated_FunctionForAggregation
    End Sub
End Class

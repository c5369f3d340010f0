Option Strict Off
Option Explicit On

Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.Procedures_Generic
Imports AppBasics.TreeProcedures
Imports AppBasics.Procedures_Application
Imports AppBasics.VariabiliGlobali

''' <summary>
''' Base for aggregate functions. Only the definition fields are serialized. Tree nodes, the editor
''' form, the compiled instance, MethodInfo and StatusChanged are NonSerialized. Tree nodes come
''' back through Restore, and the compiled instance and MethodInfo are rebuilt when the function is
''' compiled again.
''' </summary>
<Serializable>
Public Class GenericAggregateFunction
    Implements IoggettoWithBackupRestore
    Implements IObjectWithAssociatedTreeNodes

    ''' <summary>
    ''' Tree nodes belong to the live UI. After loading they are set again from RuntimeLinks in
    ''' Restore.
    ''' </summary>
    <NonSerialized>
    Private _TreeNodesAssociated As List(Of TreeNode)
    Public Property TreeNodesAssociated As List(Of TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return _TreeNodesAssociated
        End Get
        Set(value As List(Of TreeNode))
            _TreeNodesAssociated = value
        End Set
    End Property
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
    Public Function TreeNodeAssociato(ByVal TreeView As TreeView) As TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(TreeNodesAssociated, TreeView)
    End Function
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As TreeNode, ByVal TreeView As TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, Icone.FunctionForAggregation, TreeView)
    End Sub
    ''' <summary>
    ''' Only user functions get a child node. Any existing children are cleared first, so repeated
    ''' calls do not add duplicates. Built-in functions are left unchanged.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As TreeNode, ByVal TreeView As TreeView)
        With TreeNode
            If IsAUserFunction Then
                .Nodes.Clear()
                Dim TNMembro As New TreeNode
                With TNMembro
                    If Not CodiceInternoFunzione Is Nothing Then
                        ' Line breaks are removed and the code is cut to 50 characters. The "..."
                        ' is appended even when the code is shorter than that.
                        .Text = Left(CodiceInternoFunzione.Replace(vbCrLf, String.Empty), 50) & "..."
                        ImpostaIconaNodo(TNMembro, 70)
                    Else
                        .Text = "Nothing"
                    End If
                End With
                .Nodes.Add(TNMembro)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Every new instance gets CompileOptions, so compiling never receives Nothing options.
    ''' </summary>
    Public Sub New()
        CompileOptions = New CompileOptions
    End Sub

    Public KeyName_FunctionForAggregation As String
    Public UserName_FunctionForAggregation As String
    Public IsAUserFunction As Boolean

    Public CompileOptions As CompileOptions
    Public RuntimeRetrievalInfo_FunctionForGrid As RuntimeRetrievalInfo_FunctionForGrid
    Public CodiceInternoFunzione As String
    Public UtilizzabilitaFunzione As UtilizzabilitaFunzione
    Public AggregateFunctionVersion As AggregateFunctionVersion
    <NonSerialized>
    Public StatusChanged As Boolean
    <NonSerialized>
    Public FunctionForAggregationEditorForm As FunctionForAggregationEditorForm
    <NonSerialized>
    Public IstanzaClasse_FunctionForAggregation As Object
    <NonSerialized>
    Public MethodInfo As System.Reflection.MethodInfo

    ''' <summary>
    ''' Clears the instance and the method together. Compilation checks only the instance, so
    ''' clearing it forces a recompile on next use.
    ''' </summary>
    Public Sub ResetFunction()
        IstanzaClasse_FunctionForAggregation = Nothing
        MethodInfo = Nothing
    End Sub
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
    End Sub
    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_GenericAggregateFunction or a derived type. CType throws
    ''' on any other type.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_GenericAggregateFunction)
            TreeNodesAssociated = .TreeNodesAssociated_FunctionForAggregation
        End With
    End Sub
    ''' <summary>
    ''' Display name for each version. The "* 100" names are ratios shown as percentages. Versions
    ''' not listed give an empty string.
    ''' </summary>
    Public Function NomeFunctionForAggregationDaVersione() As String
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
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Does nothing in the base class. Subclasses that can be tested override it.
    ''' </summary>
    Public Overridable Sub TestCondizione_FunctionForAggregation(ByVal MessagingSystem As MessagingSystem, ByVal ReportField As ReportField)
    End Sub
    Public Overridable ReadOnly Property RestoreLinksType As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_GenericAggregateFunction)
        End Get
    End Property
End Class
''' <summary>
''' Carries the non-serialized tree nodes that Restore hands back to the function after loading.
''' </summary>
Public Class RuntimeLinks_GenericAggregateFunction
    Public TreeNodesAssociated_FunctionForAggregation As List(Of TreeNode)
    Public Sub New(ByVal TreeNodesAssociated_FunctionForAggregation As List(Of TreeNode))
        Me.TreeNodesAssociated_FunctionForAggregation = TreeNodesAssociated_FunctionForAggregation
    End Sub
End Class

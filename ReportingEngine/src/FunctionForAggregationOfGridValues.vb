' Computes summary statistics over a report grid's cells and runs user-written grid aggregation
' code. CalcoliStatOnGridCells makes a single pass over the cells, gathering count, sum, sum of
' squares, extremes and positive totals, then returns the statistic chosen by the inherited
' AggregateFunctionVersion. CompileFunctionForAggregationIfNecessary compiles user code lazily and
' caches the instance and its AggregateOverGrid MethodInfo in inherited fields.
' TestCondizione_FunctionForAggregation calls that compile step first, then invokes the cached
' method on a field's cells; on any failure it clears the cache through ResetFunction, so the next
' run recompiles.
Option Strict Off
Option Explicit On

Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.Procedures_Generic
Imports AppBasics.TreeProcedures
Imports AppBasics.Procedures_Application
Imports AppBasics.VariabiliGlobali


<Serializable>
Public Class FunctionForAggregationOfGridValues
    Inherits GenericAggregateFunction

    ''' <summary>
    ''' Excluded from serialization, so it is Nothing on a deserialized object until it is set
    ''' again.
    ''' </summary>
    <NonSerialized>
    Public RoutineCalcoloFunctionForAggregation As Delegates_ReportingEngine.AggregateValuesOverGridForGridTotal

    ''' <summary>
    ''' Names the subclass links type, whose constructor forwards the tree node list. The base
    ''' Restore still accepts it because its cast to RuntimeLinks_GenericAggregateFunction covers
    ''' subclasses.
    ''' </summary>
    Public Overrides ReadOnly Property RestoreLinksType As Type
        Get
            Return GetType(RuntimeLinks_FunctionForAggregationOfGridValues)
        End Get
    End Property

    ''' <summary>
    ''' A cell counts only if IsNumeric accepts its value and it converts to a finite Double; text,
    ''' infinities and NaN are skipped. Example with 2, 4, 6: sum 12, sum of squares 56, n 3, so Avg
    ''' 4, Range 4, Dev 56 - 144/3 = 8, Var (168 - 144)/9 ≈ 2.667 (population form), Std ≈ 1.633,
    ''' StdOverAvg ≈ 40.8.
    ''' </summary>
    Public Function CalcoliStatOnGridCells(ByVal MessagingSystem As MessagingSystem, ByVal Cells As List(Of Cell)) As Object
        Dim dblSum As Double = 0
        ' These start values make the first counted cell become both min and max; with no counted
        ' cell, Min and Max return them unchanged.
        Dim DblMin As Double = Double.MaxValue
        Dim DblMax As Double = Double.MinValue
        Dim dblSumSQ As Double = 0
        Dim n As Integer = 0
        Dim nPos As Integer = 0
        Dim dblSumPos As Double = 0
        For Each Cell As Cell In Cells
            If IsNumeric(Cell.Value) Then
                Dim Val As Double = CDbl(Cell.Value)
                If Not Double.IsInfinity(Val) AndAlso Not Double.IsNaN(Val) Then
                    dblSum += Val
                    dblSumSQ += Val * Val
                    If DblMin > Val Then DblMin = Val
                    If DblMax < Val Then DblMax = Val
                    n += 1
                    ' Zero is not positive, so it feeds only the general totals and not
                    ' AveragePositiveValues.
                    If Val > 0 Then
                        dblSumPos += Val
                        nPos += 1
                    End If
                End If
            End If
        Next
        ' Each legacy version and its StatX_ counterpart share a branch; versions without a
        ' branch, such as the count and date ones, return Nothing.
        Select Case AggregateFunctionVersion
            Case AggregateFunctionVersion.Sum, AggregateFunctionVersion.StatX_Sum_Number : Return dblSum
            Case AggregateFunctionVersion.Avg, AggregateFunctionVersion.StatX_Mean_Number : Return dblSum / n
            Case AggregateFunctionVersion.Min, AggregateFunctionVersion.StatX_Min_Number : Return DblMin
            Case AggregateFunctionVersion.Max, AggregateFunctionVersion.StatX_Max_Number : Return DblMax
            Case AggregateFunctionVersion.Range : Return DblMax - DblMin
            Case AggregateFunctionVersion.CenterPoint : Return DblMin + (DblMax - DblMin) / 2
            Case AggregateFunctionVersion.SumOfSquares : Return dblSumSQ
            Case AggregateFunctionVersion.SquareMomentum : Return dblSumSQ / n
            Case AggregateFunctionVersion.Dev : Return dblSumSQ - dblSum * dblSum / n
            Case AggregateFunctionVersion.Var, AggregateFunctionVersion.StatX_Variance : Return (dblSumSQ * n - dblSum * dblSum) / (n * n)
            Case AggregateFunctionVersion.Std, AggregateFunctionVersion.StatX_Standard_Deviation : Return Math.Sqrt((dblSumSQ * n - dblSum * dblSum) / (n * n))
            Case AggregateFunctionVersion.StdOverAvg : Return 100 * Math.Sqrt((dblSumSQ * n - dblSum * dblSum) / (n * n)) / (dblSum / n)
            Case AggregateFunctionVersion.AveragePositiveValues : Return dblSumPos / nPos
            Case Else : Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Does nothing while a compiled instance is cached. A compile exception clears the cache and
    ''' is logged. A compiled class that lacks AggregateOverGrid is discarded too, so MethodInfo
    ''' stays Nothing and the next call tries again.
    ''' </summary>
    Public Sub CompileFunctionForAggregationIfNecessary(ByVal MessagingSystem As MessagingSystem)
        If Not IstanzaClasse_FunctionForAggregation Is Nothing Then Exit Sub
        Dim ValFunzione As New ValutatoreFunzione
        With ValFunzione
            .InternalCode = CodiceInternoFunzione
            .CompileOptions = CompileOptions
            ' Cleared before compiling so that no method from an earlier instance remains set if
            ' this compile fails.
            MethodInfo = Nothing
            Try
                IstanzaClasse_FunctionForAggregation = .CompilaClasseCreaIstanza(MessagingSystem, Me.NomeClasseEFunzioneInCompilazione)
            Catch ex As Exception
                ResetFunction()
                MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
            End Try
            If Not IstanzaClasse_FunctionForAggregation Is Nothing Then
                MethodInfo = IstanzaClasse_FunctionForAggregation.GetType.GetMethod(G_NameFunction_AggregateOverGrid)
                If MethodInfo Is Nothing Then
                    MessagingSystem.StoreMultilineErrorText("Expected method """ & G_NameFunction_AggregateOverGrid & """ was not found (do not rename this function)")
                    IstanzaClasse_FunctionForAggregation = Nothing
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Spaces and '#' become underscores, e.g. "Grid Total #1" gives "Grid_Total__1".
    ''' </summary>
    Public Function NomeClasseEFunzioneInCompilazione() As String
        Return UserName_FunctionForAggregation.Replace(" ", "_").Replace("#", "_")
    End Function
    ''' <summary>
    ''' Compiles if needed and returns without output when no AggregateOverGrid method is available;
    ''' any compile error has already been logged by then.
    ''' </summary>
    Public Overrides Sub TestCondizione_FunctionForAggregation(ByVal MessagingSystem As MessagingSystem,
           ByVal ReportFieldTest As ReportField)
        CompileFunctionForAggregationIfNecessary(MessagingSystem)
        If MethodInfo Is Nothing Then Exit Sub
        ' Copies the field's cells out of CelleValue into a list, which is the form the compiled
        ' method receives.
        Dim Cells As New List(Of Cell)
        For Each Key As RowColCoordinate In ReportFieldTest.CelleValue.Keys
            Dim Cell As Cell = ReportFieldTest.CelleValue.ValueFromKey(Key)
            Cells.Add(Cell)
        Next
        ' G_sb is a shared builder, so it is emptied before this run writes its output.
        G_sb.Length = 0
        Try
            MessagingSystem.ProgressIndicatorInitialize(0, Cells.Count)
            ' Each iteration invokes the method with the whole cell list, so the output gets one
            ' line per cell.
            For Each Cell As Cell In Cells
                Dim risultato As Object
                Try
                    ' The argument array must match the AggregateOverGrid signature: the messaging
                    ' system first, then the cell list.
                    risultato = MethodInfo.Invoke(IstanzaClasse_FunctionForAggregation,
                                                         {MessagingSystem, Cells})
                    If Not risultato Is Nothing Then
                        G_sb.Append(vbCrLf & risultato.ToString)
                    Else
                        G_sb.Append(vbCrLf & ReportFieldTest.NothingSymbol)
                    End If
                Catch ex As Exception
                    ' On failure the output is marked, the compiled function is dropped so the
                    ' next test recompiles, and no further invocations run.
                    G_sb.Append(vbCrLf & "Error")
                    ResetFunction()
                    MessagingSystem.StoreMultilineErrorText(ExpandException(ex) & vbCrLf & "Error applying User Grid function """ & Me.UserName_FunctionForAggregation & """")
                    Exit For
                End Try
            Next
            MessagingSystem.StoreMultiLineInfoText(vbCrLf & "Values computed on cells of " & ReportFieldTest.UserName & vbCrLf & vbCrLf & G_sb.ToString)
        Finally
            ' In the Finally block, so the progress indicator is closed even when an invocation or
            ' the logging throws.
            MessagingSystem.ProgressIndicatorClose()
        End Try
    End Sub
End Class
''' <summary>
''' Runtime links for the grid function; it adds nothing to the base links except its own type.
''' </summary>
Public Class RuntimeLinks_FunctionForAggregationOfGridValues
    Inherits RuntimeLinks_GenericAggregateFunction
    Public Sub New(ByVal TreeNodesAssociated_FunctionForAggregation As List(Of TreeNode))
        MyBase.New(TreeNodesAssociated_FunctionForAggregation)
    End Sub
End Class

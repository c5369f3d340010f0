' Wraps a user-written grid function. Its source text is compiled on demand into a class instance,
' and a named method on that instance is invoked by reflection once per report cell; the result is
' written into the cell and the cell's type is set from it. The instance and MethodInfo fields
' form a compile cache, and an evaluation error clears both, so the next
' CompileFunctionForGridIfNecessary call rebuilds them. Percentage mode runs the same evaluation,
' then groups cells into strata, sums each stratum and rescales every cell against its stratum's
' sum. Links to the grid, tree nodes and percentage field are not serialized: Backup saves the
' field's key name and Restore reconnects everything the calculation methods reach through
' ReportGridVisual.
Imports System.Text
Imports System.Reflection
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports AppBasics.VariabiliGlobali



''' <summary>
''' Fields marked NonSerialized come back as Nothing or False after deserialization and are either
''' reconnected by Restore or rebuilt by compilation.
''' </summary>
<Serializable()> _
Public Class FunctionForGrid
    Implements IoggettoInteractive
    Implements IObjectWithAssociatedTreeNodes


    ''' <summary>
    ''' Not serialized, so a deserialized object starts with this flag False.
    ''' </summary>
    <NonSerialized()> _
    Private _StatusChanged As Boolean
    ''' <summary>
    ''' Serialized and True for a newly built object.
    ''' </summary>
    Private _ItsFirstTimeEdit As Boolean = True
    ''' <summary>
    ''' Tree nodes showing this function; they are taken from the runtime links in Restore rather
    ''' than serialized.
    ''' </summary>
    <NonSerialized()> _
    Private _TreeNodesAssociated As List(Of System.Windows.Forms.TreeNode)

    ' Vincoli di referenziazione forte
    <NonSerialized()> _
    Public ReportGridVisual As ReportGridVisual

    ' Vincoli di referenziazione debole
    <NonSerialized()> _
    Public ReportFieldDimensionPercentuali As ReportField


    ' Vincoli di referenziazione per nome
    Public UserName_FunctionForGrid As String
    Public KeyName_FunctionForGrid As String ' Non usata, usiamo un semplice intero progressivo

    ' Oggetti da serializzare
    Public CompileOptions As New CompileOptions
    ''' <summary>
    ''' Filled by Backup with the percentage field's key name, so that Restore can find the field
    ''' link again, since the link itself is not serialized.
    ''' </summary>
    Public RuntimeRetrievalInfo_FunctionForGrid As RuntimeRetrievalInfo_FunctionForGrid ' Struttura temporanea

    ''' <summary>
    ''' Source of the user function, handed to the compiler as InternalCode and also shown,
    ''' truncated, as a child tree node.
    ''' </summary>
    Public CodiceInternoFunzione As String
    ''' <summary>
    ''' When True, TestCondizione rejects any result that is not a Boolean, including Nothing.
    ''' </summary>
    Public IsAConditionFunction As Boolean
    ''' <summary>
    ''' Chooses between plain evaluation and the stratum percentage path in the VALUES and TOTAL
    ''' entry points.
    ''' </summary>
    Public IsPercentage As Boolean
    ''' <summary>
    ''' Scaling used by the percentage path: ColumnPercentage multiplies the ratio by 100, while
    ''' ColumnPercentage_Decimal and RowPercentage leave it as a fraction.
    ''' </summary>
    Public TipoPercentuale As TipoPercentuale = TipoPercentuale.ColumnPercentage

    <NonSerialized()> _
    Public FunctionForGridEditorForm As FunctionForGridEditorForm

    ' Oggetti non serializzabili
    <NonSerialized()> _
    Public IstanzaClasse_FunctionForGrid As Object

    ''' <summary>
    ''' Method found by name on the compiled instance. Nothing means the function is not ready, and
    ''' the calculation methods then mark cells not set or as evaluation errors instead of invoking
    ''' it.
    ''' </summary>
    <NonSerialized()> _
    Public MethodInfo As MethodInfo

    <NonSerialized()> _
    Dim sb As New StringBuilder


    Public Property StatusChanged() As Boolean Implements IoggettoInteractive.StatusChanged
        Get
            Return Me._StatusChanged
        End Get
        Set(ByVal value As Boolean)
            Me._StatusChanged = value
        End Set
    End Property

    Public Property ItsFirstTimeEdit() As Boolean Implements IoggettoInteractive.ItsFirstTimeEdit
        Get
            Return Me._ItsFirstTimeEdit
        End Get
        Set(ByVal value As Boolean)
            Me._ItsFirstTimeEdit = value
        End Set
    End Property

    Public Property TreeNodesAssociated() As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode) Implements IObjectWithAssociatedTreeNodes.TreeNodesAssociated
        Get
            Return Me._TreeNodesAssociated
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of System.Windows.Forms.TreeNode))
            Me._TreeNodesAssociated = value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to the shared tree procedures, passing UserName_FunctionForGrid as the node text.
    ''' </summary>
    Public Sub RefreshAllTreeNodes(ByVal RappresentaMembri As Boolean) Implements IObjectWithAssociatedTreeNodes.RefreshAllTreeNodes
        AppBasics.TreeProcedures.RefreshAllTreeNodes(Me, UserName_FunctionForGrid, RappresentaMembri)
    End Sub

    Public Sub RemoveAllTreeNodes() Implements IObjectWithAssociatedTreeNodes.RemoveAllTreeNodes
        AppBasics.TreeProcedures.RemoveAllTreeNodes(Me)
    End Sub

    Public Sub RemoveTreeNode(ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.RemoveTreeNode
        AppBasics.TreeProcedures.RemoveTreeNode(Me, TreeView)
    End Sub

    Public Function TreeNodeAssociato(ByVal TreeView As System.Windows.Forms.TreeView) As System.Windows.Forms.TreeNode Implements IObjectWithAssociatedTreeNodes.TreeNodeAssociato
        Return TreeProcedures.TreeNodeAssociato(Me.TreeNodesAssociated, TreeView)
    End Function

    ''' <summary>
    ''' Nodes of this object get the Formula4 icon, the same one Icon_FunctionForGrid reports.
    ''' </summary>
    Public Sub SetOnTreeNode(ByVal TreeNodeTarget As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.SetOnTreeNode
        AppBasics.TreeProcedures.SetOnTreeNode(Me, TreeNodeTarget, AppBasics.PublicEnumerations.Icone.Formula4, TreeView)
    End Sub

    Public Function Icon_FunctionForGrid() As AppBasics.PublicEnumerations.Icone Implements IObjectWithAssociatedTreeNodes.Icon
        Return AppBasics.PublicEnumerations.Icone.Formula4
    End Function

    ''' <summary>
    ''' Replaces any existing children with a single child node that previews the function code.
    ''' </summary>
    Public Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As System.Windows.Forms.TreeNode, ByVal TreeView As System.Windows.Forms.TreeView) Implements IObjectWithAssociatedTreeNodes.CreaRappresentazioneMembriSuTreeNode
        With TreeNode
            .Nodes.Clear()

            Dim TreeNodeChild As New System.Windows.Forms.TreeNode
            With TreeNodeChild
                If Me.CodiceInternoFunzione IsNot Nothing Then
                    ' Line breaks are removed before the first 50 characters are taken, and "..."
                    ' is always appended; e.g. "Return 1" + CRLF + "End" becomes "Return 1End...".
                    .Text = Left(Me.CodiceInternoFunzione.Replace(vbCrLf, String.Empty), 50) & "..."
                    Procedures_Application.ImpostaIconaNodo(TreeNodeChild, Icone.Formula2)
                Else
                    .Text = "Code: Nothing"
                    Procedures_Application.ImpostaIconaNodo(TreeNodeChild, Icone.ReportOpened)
                End If
            End With
            .Nodes.Add(TreeNodeChild)
        End With
    End Sub

    ''' <summary>
    ''' Clears the compile cache; the next CompileFunctionForGridIfNecessary call then recompiles,
    ''' because its early exit tests only the instance.
    ''' </summary>
    Public Sub ResetFunction()
        Me.IstanzaClasse_FunctionForGrid = Nothing
        Me.MethodInfo = Nothing
    End Sub

    ''' <summary>
    ''' Retrieval info is rebuilt on each call, and only the percentage field's key name is recorded
    ''' in it.
    ''' </summary>
    Public Sub Backup() Implements IoggettoWithBackupRestore.Backup
        Me.RuntimeRetrievalInfo_FunctionForGrid = New RuntimeRetrievalInfo_FunctionForGrid
        With Me.RuntimeRetrievalInfo_FunctionForGrid

            If Me.ReportFieldDimensionPercentuali IsNot Nothing Then .ReportFieldDimensionPercentuali_KeyName = Me.ReportFieldDimensionPercentuali.KeyName

        End With

    End Sub

    ''' <summary>
    ''' RuntimeLinks must be a RuntimeLinks_FunctionForGrid, the type RestoreLinksType reports;
    ''' CType throws on any unrelated type.
    ''' </summary>
    Public Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object) Implements IoggettoWithBackupRestore.Restore
        With CType(RuntimeLinks, RuntimeLinks_FunctionForGrid)
            ' Set first because the key lookup below goes through ReportGridVisual's engine.
            Me.ReportGridVisual = .ReportGridVisual
            Me.TreeNodesAssociated = .TreeNodesAssociated_FunctionForGrid
        End With

        If Me.RuntimeRetrievalInfo_FunctionForGrid IsNot Nothing Then
            With Me.RuntimeRetrievalInfo_FunctionForGrid
                ' A missing key name means no percentage field was linked at Backup. A name not
                ' found in the engine's field dictionary is reported, and the field reference is
                ' not assigned.
                If .ReportFieldDimensionPercentuali_KeyName IsNot Nothing Then
                    If Me.ReportGridVisual.ReportGridEngine.OggettiFieldReport.ContainsKey(.ReportFieldDimensionPercentuali_KeyName) Then
                        Me.ReportFieldDimensionPercentuali = Me.ReportGridVisual.ReportGridEngine.OggettiFieldReport.Item(.ReportFieldDimensionPercentuali_KeyName)
                    Else
                        MessagingSystem.StoreMultilineErrorText("Restore_FunctionForGrid: ReportFieldDimensionPercentuali not found")
                    End If
                End If
            End With
        End If

    End Sub

    ' Usata nella compilazione (Class e Function name)
    Public Function NomeClasseEFunzioneInCompilazione() As String
        ' Spaces and '#' both become underscores, space first and then '#'; e.g. "Sales #1"
        ' becomes "Sales_#1" and then "Sales__1". Other characters pass through unchanged.
        Return Me.UserName_FunctionForGrid.Replace(" ", "_").Replace("#", "_")
    End Function

    ''' <summary>
    ''' Compiles only when no instance is cached. On success both the instance and MethodInfo are
    ''' set; otherwise both end as Nothing, so callers test MethodInfo to know whether evaluation
    ''' can run.
    ''' </summary>
    Public Sub CompileFunctionForGridIfNecessary(ByVal MessagingSystem As MessagingSystem)
        If Me.IstanzaClasse_FunctionForGrid IsNot Nothing Then Exit Sub

        Dim ValutatoreFunzione As New ValutatoreFunzione
        With ValutatoreFunzione
            .InternalCode = CodiceInternoFunzione
            .CompileOptions = Me.CompileOptions

            ' Cleared before compiling so that a failed compile cannot leave behind a MethodInfo
            ' from an earlier instance.
            Me.MethodInfo = Nothing

            Try
                Me.IstanzaClasse_FunctionForGrid = .CompilaClasseCreaIstanza(MessagingSystem, Me.NomeClasseEFunzioneInCompilazione)
            Catch ex As Exception
                ' Swallow this exception
                Me.ResetFunction()
                MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
            End Try


            If Me.IstanzaClasse_FunctionForGrid IsNot Nothing Then
                ' The compiled class must expose a public method named by
                ' G_NameFunction_GridFunction; it is later invoked with the arguments
                ' (MessagingSystem, Cell).
                Me.MethodInfo = Me.IstanzaClasse_FunctionForGrid.GetType.GetMethod(AppBasics.VariabiliGlobali.G_NameFunction_GridFunction)
                If Me.MethodInfo Is Nothing Then
                    MessagingSystem.StoreMultilineErrorText("Expected method """ & AppBasics.VariabiliGlobali.G_NameFunction_GridFunction & """ was not found in class named " & Me.IstanzaClasse_FunctionForGrid.GetType.ToString)
                    ' MethodInfo is already Nothing at this point, so clearing the instance leaves
                    ' the cache fully empty and the next call recompiles.
                    Me.IstanzaClasse_FunctionForGrid = Nothing 'Forza la creazione di una nuova istanza alla prossima valutazione della formula
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the function on each cell of a dimension or measure field and logs each result as info
    ''' text; this code never writes the result into the cell. It stops at the first failure, which
    ''' also clears the compile cache.
    ''' </summary>
    Public Sub TestCondizione(ByVal MessagingSystem As MessagingSystem, ByVal ReportField As ReportField)
        Try
            Dim Celle As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell)

            Select Case ReportField.TipoReportField
                Case TipoReportField.Dimension
                    ' Both field kinds use the same cell source; a field with no cells gets a
                    ' message box and no evaluation.
                    If ReportField.CelleValue Is Nothing OrElse ReportField.CelleValue.Count = 0 Then
                        MsgBox(ReportField.UserName & ": No cell available for testing", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                    Celle = ReportField.CelleValue

                Case TipoReportField.Measure
                    If ReportField.CelleValue Is Nothing OrElse ReportField.CelleValue.Count = 0 Then
                        MsgBox(ReportField.UserName & ": No cell available for testing", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                    Celle = ReportField.CelleValue

                ' Any other field type is refused before anything is compiled.
                Case Else
                    MsgBox("Object not valid for testing: chosse a dimension or a measure", MsgBoxStyle.Information)
                    Exit Sub
            End Select


            ' Compilazione
            Me.CompileFunctionForGridIfNecessary(MessagingSystem)
            ' Compile failures were already logged by the call above, so this exits silently.
            If Me.MethodInfo Is Nothing Then
                Exit Sub
            End If


            ' The Finally below closes the indicator on every exit, including the message-box
            ' exits above that return before it is opened.
            MessagingSystem.ProgressIndicatorInitialize(0, Celle.Count)
            For Each ccKey As RowColCoordinate In Celle.Keys
                Dim Cella As Cell = Celle.ValueFromKey(ccKey)
                With Cella

                    Dim Risultato As Object

                    Try
                        Risultato = Me.MethodInfo.Invoke(Me.IstanzaClasse_FunctionForGrid, New Object() {MessagingSystem, Cella})

                        ' Nothing also fails this test, because TypeOf Nothing Is Boolean is
                        ' False.
                        If Me.IsAConditionFunction AndAlso Not TypeOf Risultato Is Boolean Then
                            Me.ResetFunction() 'Forza la creazione di una nuova istanza alla prossima valutazione della formula
                            MessagingSystem.StoreMultilineErrorText("Condition functions must return a boolean (True or False)")
                            Exit Sub
                        End If

                        If Risultato IsNot Nothing Then
                            MessagingSystem.StoreMultiLineInfoText("Field " & ReportField.UserName & ", cell " & .RowColCoordinate.ToString & ", Result: " & Risultato.ToString)
                        Else
                            ' Nothing results are printed using the field's NothingSymbol.
                            MessagingSystem.StoreMultiLineInfoText("Field " & ReportField.UserName & ", cell " & .RowColCoordinate.ToString & ", Result: " & ReportField.NothingSymbol)
                        End If
                    Catch ex As Exception
                        ' Swallow this Exception
                        Me.ResetFunction() 'Forza la creazione di una nuova istanza alla prossima valutazione della formula
                        ' The failing cell is logged as Error, and the remaining cells are not
                        ' evaluated.
                        MessagingSystem.StoreMultiLineInfoText("Field " & ReportField.UserName & ", cell " & .RowColCoordinate.ToString & ", Result: Error")
                        MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex) & vbCrLf & "Error applying User Grid function """ & Me.UserName_FunctionForGrid & """")
                        Exit Sub
                    End Try
                End With

                MessagingSystem.ProgressIndicatorAdvance()

            Next

        Finally
            MessagingSystem.ProgressIndicatorClose()
        End Try
    End Sub


    ''' <summary>
    ''' Entry point for ordinary cells: IsPercentage selects either plain evaluation with results
    ''' typed Value or the stratum percentage calculation.
    ''' </summary>
    Public Sub CalcolaFunctionForGridVALUES(ByVal MessagingSystem As MessagingSystem, ByRef Celle As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell))
        If Not Me.IsPercentage Then
            Me.CalcolaFunctionForGridNONPercentuale(MessagingSystem, Celle, CellValueType.Value)
        Else
            Me.CalcoloPercentualiVALUES(MessagingSystem, Celle)
        End If
    End Sub

    ''' <summary>
    ''' Same choice as CalcolaFunctionForGridVALUES, but results are typed Total and percentages use
    ''' the shared totals comparer.
    ''' </summary>
    Public Sub CalcolaFunctionForGridTOTAL(ByVal MessagingSystem As MessagingSystem, ByRef Celle As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell))
        If Not Me.IsPercentage Then
            Me.CalcolaFunctionForGridNONPercentuale(MessagingSystem, Celle, CellValueType.Total)
        Else
            Me.CalcoloPercentualiTOTALS(MessagingSystem, Celle)
        End If
    End Sub

    ''' <summary>
    ''' Does not compile; callers must have run CompileFunctionForGridIfNecessary first. Each cell's
    ''' Value receives the function result, and its CellValueType is then chosen from that result.
    ''' </summary>
    Public Sub CalcolaFunctionForGridNONPercentuale(ByVal MessagingSystem As MessagingSystem, ByRef Celle As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell), ByVal CellValueTypeValueOrTotal As CellValueType)


        If Me.MethodInfo Is Nothing Then
            ' The engine marks the whole subset as not set; no per-cell evaluation or progress
            ' indication takes place.
            Me.ReportGridVisual.ReportGridEngine.SetCellToNotSet(Celle)

        Else
            Try
                MessagingSystem.ProgressIndicatorInitialize(0, Celle.Count)

                For Each ccKey As RowColCoordinate In Celle.Keys

                    Try
                        ' Qui accedo alla cella a cui posso scrivere
                        Dim Cella As Cell = Celle.ValueFromKey(ccKey) 'Grid Cell to search, not a copy
                        With Cella
                            ' Operazione di valutazione della funzione
                            If Me.MethodInfo Is Nothing Then
                                ' MethodInfo is tested again for each cell because a failure on an
                                ' earlier cell calls ResetFunction; every later cell in the same
                                ' run then gets EvaluationError without being evaluated.
                                .CellValueType = CellValueType.EvaluationError
                            Else
                                Try
                                    .Value = Me.MethodInfo.Invoke(Me.IstanzaClasse_FunctionForGrid, New Object() {MessagingSystem, Cella})

                                    ' Nothing gives NothingValue. A numeric value that converts to
                                    ' infinity or NaN (e.g. a Double computed as 1/0) gives
                                    ' InfinitoNonDefinito. Any other value, numeric or not, takes
                                    ' the type passed in.
                                    If .Value Is Nothing Then
                                        .CellValueType = CellValueType.NothingValue
                                    Else
                                        If Microsoft.VisualBasic.IsNumeric(.Value) Then
                                            If Double.IsInfinity(CDbl(.Value)) OrElse Double.IsNaN(CDbl(.Value)) Then
                                                .CellValueType = CellValueType.InfinitoNonDefinito
                                            Else
                                                .CellValueType = CellValueTypeValueOrTotal
                                            End If
                                        Else
                                            .CellValueType = CellValueTypeValueOrTotal
                                        End If
                                    End If

                                Catch ex As Exception
                                    ' Swallow Exception
                                    Me.ResetFunction()
                                    .CellValueType = CellValueType.EvaluationError

                                    MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex) & vbCrLf & "Error applying user Grid Function: """ & Me.UserName_FunctionForGrid & """")

                                End Try
                            End If
                        End With

                        ' Advanced even for cells that ended in EvaluationError; only an exception
                        ' outside the inner Try skips this step.
                        MessagingSystem.ProgressIndicatorAdvance()

                    Catch ex As Exception
                        ' Swallow exception
                        MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                    End Try
                Next
            Finally
                MessagingSystem.ProgressIndicatorClose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Evaluates each cell as the plain path does, groups cells into strata, then replaces each
    ''' value with its share of its stratum's sum. Cells share a stratum when the comparer built on
    ''' ReportFieldDimensionPercentuali treats them as equal, and the first cell seen in a stratum
    ''' becomes its key.
    ''' </summary>
    Public Sub CalcoloPercentualiVALUES(ByVal MessagingSystem As MessagingSystem, ByRef Celle As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell))

        If Me.MethodInfo Is Nothing Then
            Me.ReportGridVisual.ReportGridEngine.SetCellToNotSet(Celle)

        Else


            Try
                MessagingSystem.ProgressIndicatorInitialize(0, Celle.Count)
                ' Keyed by Cell through the comparer, so lookups by any cell of a stratum find the
                ' same Strato.
                Dim ListaStrati As New AppBasics.SortedListX(Of Cell, Strato)(New Comparer_CellOnBlockIdentifierTroncato(MessagingSystem, Me.ReportFieldDimensionPercentuali))

                For Each ccKey As RowColCoordinate In Celle.Keys


                    Try
                        Dim Cella As Cell = Celle.ValueFromKey(ccKey)
                        With Cella


                            ' Operazione di valutazione della funzione
                            If Me.MethodInfo Is Nothing Then
                                .CellValueType = CellValueType.EvaluationError
                            Else
                                Try
                                    .Value = Me.MethodInfo.Invoke(Me.IstanzaClasse_FunctionForGrid, New Object() {MessagingSystem, Cella})

                                    If .Value Is Nothing Then
                                        .CellValueType = CellValueType.NothingValue
                                    Else
                                        If Microsoft.VisualBasic.IsNumeric(.Value) Then
                                            If Double.IsInfinity(CDbl(.Value)) OrElse Double.IsNaN(CDbl(.Value)) Then
                                                .CellValueType = CellValueType.InfinitoNonDefinito
                                            Else
                                                ' The percentage path types every good result as
                                                ' Value; the caller does not choose the type here.
                                                .CellValueType = CellValueType.Value
                                            End If
                                        Else
                                            .CellValueType = CellValueType.Value
                                        End If
                                    End If

                                Catch ex As Exception
                                    ' Swallow Exception
                                    .CellValueType = CellValueType.EvaluationError
                                    Me.ResetFunction()

                                    MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex) & vbCrLf & "Error applying " & Me.UserName_FunctionForGrid & "(percentage version). Revise Grid function")

                                End Try
                            End If
                        End With

                        ' Each cell joins its stratum's list whatever its type, so Nothing and
                        ' failed cells are rescaled in the second pass as well.
                        Dim Strato As Strato
                        If Not ListaStrati.ContainsKey(Cella) Then
                            Strato = New Strato
                            With Strato
                                .Somma = 0
                                .ListaCelle = New List(Of Cell)
                            End With

                            ListaStrati.Add(Cella, Strato)
                        Else
                            Strato = ListaStrati.Item(Cella)
                        End If
                        Strato.ListaCelle.Add(CType(Cella, Cell))
                        ' Only InfinitoNonDefinito cells stay out of the sum, and a Nothing value
                        ' adds 0 through CDbl. If the conversion throws, the cell is already in
                        ' its stratum's list but adds nothing to the sum.
                        If Cella.CellValueType <> CellValueType.InfinitoNonDefinito Then Strato.Somma += CDbl(Cella.Value)

                        MessagingSystem.ProgressIndicatorAdvance()

                    Catch ex As Exception
                        ' Swallow exception
                        MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                    End Try
                Next

                ' Per ciascun strato
                For Each Strato As Strato In ListaStrati.Values
                    ' Per ciascuna cella
                    For Each Cella As Cell In Strato.ListaCelle
                        Try
                            With Cella
                                ' Double.Epsilon is the smallest positive Double, so any positive
                                ' sum passes, while a zero or negative sum sets every cell of the
                                ' stratum to 0. Example: values 20 and 30 sum to 50;
                                ' ColumnPercentage gives 40 and 60, and ColumnPercentage_Decimal
                                ' or RowPercentage gives 0.4 and 0.6.
                                If Strato.Somma > Double.Epsilon Then
                                    Select Case TipoPercentuale
                                        Case TipoPercentuale.ColumnPercentage
                                            .Value = 100 * CDbl(Cella.Value) / Strato.Somma
                                        Case TipoPercentuale.ColumnPercentage_Decimal
                                            .Value = CDbl(Cella.Value) / Strato.Somma
                                        Case TipoPercentuale.RowPercentage
                                            .Value = CDbl(Cella.Value) / Strato.Somma
                                        ' Any other percentage kind leaves the evaluated value
                                        ' unchanged in this path.
                                        Case Else
                                    End Select
                                Else
                                    .Value = 0
                                End If
                            End With

                        Catch ex As Exception
                            ' Swallow exception
                            MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                        End Try
                    Next

                    ' Advanced once per stratum, after the per-cell advances of the first pass.
                    MessagingSystem.ProgressIndicatorAdvance()
                Next
            Finally
                MessagingSystem.ProgressIndicatorClose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Uses the same two passes as CalcoloPercentualiVALUES, with two differences: strata come from
    ''' the shared totals comparer rather than from the percentage field, and only cells typed Total
    ''' add to a stratum's sum.
    ''' </summary>
    Public Sub CalcoloPercentualiTOTALS(ByVal MessagingSystem As MessagingSystem, ByRef Celle As AppBasics.SubsetOfDictionaryX(Of RowColCoordinate, Cell))


        If Me.MethodInfo Is Nothing Then
            Me.ReportGridVisual.ReportGridEngine.SetCellToNotSet(Celle)

        Else


            Try
                MessagingSystem.ProgressIndicatorInitialize(0, Celle.Count)
                ' Shared comparer held by ProgramObjectsManagement; it is built without
                ' ReportFieldDimensionPercentuali.
                Dim ListaStrati As New AppBasics.SortedListX(Of Cell, Strato)(ProgramObjectsManagement.CCellOnBlockIdentifierPerTotali)

                For Each ccKey As RowColCoordinate In Celle.Keys


                    Try

                        Dim Cella As Cell = Celle.ValueFromKey(ccKey)
                        With Cella

                            ' Operazione di valutazione della funzione
                            If Me.MethodInfo Is Nothing Then
                                .CellValueType = CellValueType.EvaluationError
                            Else
                                Try
                                    .Value = Me.MethodInfo.Invoke(Me.IstanzaClasse_FunctionForGrid, New Object() {MessagingSystem, Cella})

                                    If .Value Is Nothing Then
                                        .CellValueType = CellValueType.NothingValue
                                    Else
                                        If Microsoft.VisualBasic.IsNumeric(.Value) Then
                                            If Double.IsInfinity(CDbl(.Value)) OrElse Double.IsNaN(CDbl(.Value)) Then
                                                .CellValueType = CellValueType.InfinitoNonDefinito
                                            Else
                                                ' Good results are typed Total in this path.
                                                .CellValueType = CellValueType.Total
                                            End If
                                        Else
                                            .CellValueType = CellValueType.Total
                                        End If
                                    End If

                                Catch ex As Exception
                                    ' Swallow Exception
                                    .CellValueType = CellValueType.EvaluationError
                                    Me.ResetFunction()

                                    MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex) & vbCrLf & "Error applying " & Me.UserName_FunctionForGrid & "(percentage on total). Revise Grid function")

                                End Try
                            End If
                        End With


                        Dim Strato As Strato
                        If Not ListaStrati.ContainsKey(Cella) Then
                            Strato = New Strato
                            With Strato
                                .Somma = 0
                                .ListaCelle = New List(Of Cell)
                            End With

                            ListaStrati.Add(Cella, Strato)
                        Else
                            Strato = ListaStrati.Item(Cella)
                        End If
                        Strato.ListaCelle.Add(CType(Cella, Cell))
                        ' NothingValue, InfinitoNonDefinito and EvaluationError cells stay out of
                        ' the sum but are still rescaled. Example: totals 10 and 30 plus one
                        ' Nothing cell sum to 40; ColumnPercentage gives 25 and 75, and the
                        ' Nothing cell gets 0 because CDbl(Nothing) is 0.
                        If Cella.CellValueType = CellValueType.Total Then Strato.Somma += CDbl(Cella.Value)

                        MessagingSystem.ProgressIndicatorAdvance()

                    Catch ex As Exception
                        ' Swallow exception
                        MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                    End Try
                Next


                ' Per ciascun strato
                For Each Strato As Strato In ListaStrati.Values
                    ' Wraps a whole stratum, so an error outside the per-cell blocks skips only
                    ' that stratum's progress step.
                    Try
                        ' Per ciascuna cella
                        For Each Cella As Cell In Strato.ListaCelle
                            Try

                                With Cella
                                    If Strato.Somma > Double.Epsilon Then
                                        Select Case TipoPercentuale
                                            Case TipoPercentuale.ColumnPercentage
                                                .Value = 100 * CDbl(Cella.Value) / Strato.Somma
                                            Case TipoPercentuale.ColumnPercentage_Decimal
                                                .Value = CDbl(Cella.Value) / Strato.Somma
                                            Case TipoPercentuale.RowPercentage
                                                .Value = CDbl(Cella.Value) / Strato.Somma
                                            Case Else
                                                ' Unlike the values path, an unknown percentage kind
                                                ' raises here; the exception is logged for that
                                                ' cell, which keeps its evaluated value.
                                                Throw New Exception("Unexpected event: unexpected percentage type")
                                        End Select
                                    Else
                                        .Value = 0
                                    End If
                                End With

                            Catch ex As Exception
                                ' Swallow exception
                                MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                            End Try
                        Next

                        MessagingSystem.ProgressIndicatorAdvance()

                    Catch ex As Exception
                        ' Swallow exception
                        MessagingSystem.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
                    End Try
                Next
            Finally
                MessagingSystem.ProgressIndicatorClose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Tells whoever calls Restore which runtime-links type to build and pass in.
    ''' </summary>
    Public ReadOnly Property RestoreLinksType() As Type Implements IoggettoWithBackupRestore.RestoreLinksType
        Get
            Return GetType(RuntimeLinks_FunctionForGrid)
        End Get
    End Property

End Class

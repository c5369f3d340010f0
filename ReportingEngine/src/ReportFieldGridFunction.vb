' A report field whose cell values come from a grid function, found by key in the grid
' preferences, with an ordered set of totals that each compute their own total cells. The field's
' function key is shared with its totals: changing it moves the totals that pointed at the old
' key. Calculation runs in a fixed order. First the value function is compiled and run, or the
' value cells are marked not set when no function resolves. Then each total's grid or user-defined
' aggregation is compiled, and each total is computed. Backup and Restore walk the totals,
' chart-label settings and alarm hierarchy, while the tree and editor methods present the field in
' the UI.
Imports System.Windows.Forms
Imports AppBasics

''' <summary>
''' The two editor-form fields below are NonSerialized, so they are left out of the persisted state
''' and are Nothing after deserialization; EditReportField and EditTotals then create fresh forms.
''' </summary>
<Serializable()> _
Public Class ReportFieldGridFunction
    Inherits ReportField
    Implements IObjectWithFunctionForGridKeyName

    '-----------------
    Public TotalForGridFunctions As DictionaryXSequential(Of String, TotalForGridFunction)
    '------------------
    <NonSerialized()> Public GridFunctionFieldEditorForm As GridFunctionFieldEditorForm
    <NonSerialized()> Private GridFunctionFieldTotalsEditorForm As GridFunctionFieldTotalsEditorForm
    '-------------------------------------------------
    Private _FunctionForGridKeyName As String
    ''' <summary>
    ''' The totals that have no function, or had the field's, follow the field to its new one.
    ''' </summary>
    Public Property FunctionForGridKeyName() As String Implements IObjectWithFunctionForGridKeyName.FunctionForGridKeyName
        Get
            Return _FunctionForGridKeyName
        End Get
        Set(value As String)
            ' Totals are retargeted before the new key is stored, because the comparison needs the
            ' old key still held in _FunctionForGridKeyName; storing first would compare against
            ' the new value and move nothing.
            If TotalForGridFunctions IsNot Nothing Then
                For Each Totale As TotalForGridFunction In TotalForGridFunctions.OrderedSequence
                    ' VB string equality treats Nothing and "" as equal, so a field key of Nothing
                    ' also matches totals with an empty key. Example: when the field changes from
                    ' "A" to "B", totals on "A" become "B" and a total on "C" keeps "C".
                    If Totale.FunctionForGridKeyName = _FunctionForGridKeyName Then Totale.FunctionForGridKeyName = value
                Next
            End If
            _FunctionForGridKeyName = value
        End Set
    End Property
    ''' <summary>
    ''' The key is resolved against the grid preferences on every call, so the result follows later
    ''' changes to the collection; Nothing means the key is unset or not registered, and callers
    ''' must check for it.
    ''' </summary>
    Public Function FunctionForGrid() As FunctionForGrid
        '--------------------------
        If (FunctionForGridKeyName IsNot Nothing) AndAlso ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.ContainsKey(FunctionForGridKeyName) Then
            Return ReportGridVisual.ReportGridPreferences.FunctionForGridCollection(FunctionForGridKeyName)
        Else
            Return Nothing
        End If
    End Function
    '-------------------------------------------------------------------------------------
    Public Sub New(ByVal ReportGridVisual As ReportGridVisual)
        ' TotalForGridFunctions stays Nothing here and is created by the first AggiungiTotale;
        ' Backup, Restore, the key setter and the tree builder skip it while it is Nothing.
        MyBase.New(ReportGridVisual)
        '.........................
        TipoReportField = PublicEnumerations.TipoReportField.Function_
        '...................................
        '...................................
    End Sub
    '-----------------------------------------------------------------------------
    Public Overrides Sub Backup()
        ' The base state is saved first, then each owned collection snapshots itself; the Nothing
        ' checks let a field without totals, chart settings or alarms be backed up.
        MyBase.Backup()
        '..............
        If SettingsForLabelChart IsNot Nothing Then
            SettingsForLabelChart.Backup_SettingsForLabelChart()
        End If
        '........................
        If TotalForGridFunctions IsNot Nothing Then
            TotalForGridFunctions.Backup_DictionaryXSequential()
        End If
        '...................................
        If GerarchiaSegnalatori IsNot Nothing Then
            GerarchiaSegnalatori.Backup_SequentialSubsetOfDictionaryX()
        End If
        '...............................................
    End Sub
    '---------------------------------------------------------------------------
    Public Overrides Sub Restore(ByVal MessagingSystem As MessagingSystem, ByVal RuntimeLinks As Object)
        ' RuntimeLinks must be the type named by RestoreLinksType; any other type makes CType
        ' throw InvalidCastException before anything is restored.
        Dim ReportFieldRetrievalInfo_JoinedWithRuntimeLinks As RuntimeLinks_ReportFieldGridFunction = CType(RuntimeLinks, RuntimeLinks_ReportFieldGridFunction)
        '--------------------------
        With ReportFieldRetrievalInfo_JoinedWithRuntimeLinks
            ' The base restore gets a plain RuntimeLinks_ReportField built from the same grid
            ' visual and tree nodes.
            MyBase.Restore(MessagingSystem, New RuntimeLinks_ReportField(.ReportGridVisual, .TreeNodesAssociated_ReportField))
        End With
        '...............................
        If TotalForGridFunctions IsNot Nothing Then
            ' Each total is restored with links pointing back to this field and no tree nodes.
            Call TotalForGridFunctions.Restore_DictionaryXSequential(MessagingSystem, New RuntimeLinks_TotalForGridFunction(Me, Nothing))
        End If
        '...................................
        If Me.SettingsForLabelChart IsNot Nothing Then
            Me.SettingsForLabelChart.Restore_SettingsForLabelChart(MessagingSystem)
        End If
        '........................
        If GerarchiaSegnalatori IsNot Nothing Then
            ' An existing alarm hierarchy is rebound to the grid's alarm collection; when none was
            ' persisted, an empty one over that collection is created, so GerarchiaSegnalatori is
            ' always set after Restore.
            Call Me.GerarchiaSegnalatori.Restore_SequentialSubsetOfDictionaryX(MessagingSystem, Me.ReportGridVisual.ReportGridPreferences.AlarmCollection, Nothing)
        Else
            GerarchiaSegnalatori = New SequentialSubsetOfDictionaryX(Of String, AlarmInReportGrid)(Me.ReportGridVisual.ReportGridPreferences.AlarmCollection)
        End If
        '................................................
    End Sub
    '-------------------------------------------------------------------------------------------
    Public Sub CreaRappresentazioneMembriSuTreeNode_GridFunction(ByVal Treenode As TreeNode, ByVal TreeView As TreeView)
        Dim NodoFunctionForGrid As TreeNode
        Dim NodoPlaceHolderFunctionForGrid As TreeNode
        Dim NodoTotals As TreeNode
        '--------------------------------
        With Treenode
            ' Existing children are cleared first, so repeated calls rebuild the node instead of
            ' appending duplicates.
            .Nodes.Clear()
            '........................
            If FunctionForGrid() IsNot Nothing Then
                NodoFunctionForGrid = New TreeNode(FunctionForGrid.UserName_FunctionForGrid)
                With NodoFunctionForGrid
                    Call FunctionForGrid.SetOnTreeNode(NodoFunctionForGrid, TreeView)
                    Call FunctionForGrid.CreaRappresentazioneMembriSuTreeNode(NodoFunctionForGrid, TreeView)
                End With
                '.....................
                .Nodes.Add(NodoFunctionForGrid)
                '.........................
            Else
                'NEL CASO NON CI SIA LA FUNZIONE METTO UN PLACEHOLDER
                NodoPlaceHolderFunctionForGrid = New TreeNode("Function: Nothing")
                ' The placeholder is shown when the key is unset or does not resolve, so the field
                ' still shows a function slot.
                Call ImpostaIconaNodo(NodoPlaceHolderFunctionForGrid, PublicEnumerations.IconID.NewFunctionTriangle)
                '...................................................
                .Nodes.Add(NodoPlaceHolderFunctionForGrid)
            End If
            '................................
            If TotalForGridFunctions IsNot Nothing Then
                ' The Totals node is added only when at least one total exists; an empty list adds
                ' nothing.
                If TotalForGridFunctions.OrderedSequence.Count > 0 Then
                    NodoTotals = New TreeNode("Totals")
                    With NodoTotals
                        Call ImpostaIconaNodo(NodoTotals, PublicEnumerations.IconID.Totals)
                        Call CreaRappresentazioneInsiemeProprietaTotalForGridFunctionSuTreeNode(TotalForGridFunctions.OrderedSequence, NodoTotals, TreeView)
                    End With
                    '.....................
                    .Nodes.Add(NodoTotals)
                    '.........................
                End If
                '...............................
            End If
            '...................................
        End With
        '.........................
    End Sub
    '--------------------------------------------
    ''' <summary>
    ''' Clears the root, then builds one node per total in list order, each with its members, and
    ''' loads them all in one call (as Segnalatori does for alarms).
    ''' </summary>
    Private Sub CreaRappresentazioneInsiemeProprietaTotalForGridFunctionSuTreeNode(ByVal ListTotals As List(Of TotalForGridFunction), ByVal TreenodeRootTotals As TreeNode, ByVal TreeView As TreeView)
        TreenodeRootTotals.Nodes.Clear()
        Dim ListaNodiTotali As New List(Of TreeNode)
        For Each Total As TotalForGridFunction In ListTotals
            Dim TreeNodeTotale As New TreeNode(Total.UserName_TotalForGridFunction)
            Total.SetOnTreeNode(TreeNodeTotale, TreeView)
            Total.CreaRappresentazioneMembriSuTreeNode(TreeNodeTotale, TreeView)
            ListaNodiTotali.Add(TreeNodeTotale)
        Next
        ' All total nodes are loaded into the cleared root in one call, in the order of the
        ' ordered sequence.
        Procedures_ArrayList.CaricaListaNodiSuNodo(ListaNodiTotali, TreenodeRootTotals, False, False)
    End Sub
    '--------------------------------------------
    Public Function HaSegnalatoriSuAlmenoUnTotale() As Boolean
        ' TotalForGridFunctions must already exist here. The scan stops at the first total that
        ' has alarms.
        For Each Total As TotalForGridFunction In TotalForGridFunctions.OrderedSequence
            With Total
                If .HaSegnalatoriSuTotale Then
                    Return True
                End If
                '...................
            End With
        Next
        '-----------------------------
        Return False
        '-----------------------------
    End Function
    '------------------------------------------
    Public Overrides Sub AggancioComparatore()
        '-------------------------------------------------
    End Sub
    '------------------------------------------------------------------
    Public Overrides Function HaSegnalatoriSuValoriOppureSuTotali() As Boolean
        ' AndAlso short-circuits: the totals are scanned only when the values themselves have no
        ' alarms.
        If (Not HaSegnalatoriSuValori()) AndAlso (Not HaSegnalatoriSuAlmenoUnTotale()) Then
            Return False
        Else
            Return True
        End If
    End Function
    '-----------------------------------------------------------------------------------------
    Public Overrides Function RollUpAllValuesIfApplicable(ByVal CheckIfRollUpPossible As Boolean) As Boolean
        ' Grid-function fields never roll up or drill down; both methods return False whatever the
        ' check flag says.
        Return False
    End Function
    '------------------------------------------------
    Public Overrides Function DrillDownAllValuesIfApplicable(ByVal CheckIfDrillDownPossible As Boolean) As Boolean
        Return False
    End Function
    '-----------------------------------------------------------------------
    Public Overrides Function NumberOfEntities() As Integer
        ' The field always counts as exactly one entity.
        Return 1
    End Function
    '-------------------------------------------------------
    ''' <summary>
    ''' A new total (a measure gets its first one from ReportGridEngine.CreaNuovaMisura): it is
    ''' computed by the field's grid function on the cells it totals; "Sum", the key Restore also
    ''' falls back to, is its predefined aggregate. The list is made with the first one.
    ''' </summary>
    Public Function AggiungiTotale() As TotalForGridFunction
        ' The list is created on the first total, with keys compared case-insensitively.
        If TotalForGridFunctions Is Nothing Then TotalForGridFunctions = New DictionaryXSequential(Of String, TotalForGridFunction)(StringComparer.InvariantCultureIgnoreCase)
        ' This dictionary only serves as a set of taken user names for GeneraNuovoNome. Add throws
        ' ArgumentException if two totals share a name differing only in case.
        Dim UserNamesTotali As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each Totale As TotalForGridFunction In TotalForGridFunctions.OrderedSequence
            UserNamesTotali.Add(Totale.UserName_TotalForGridFunction, False)
        Next
        Dim NewTotal As New TotalForGridFunction(Me)
        With NewTotal
            .KeyName_FunctionForAggregationOfGridValues_Predefinied = "Sum"
            ' The key is derived from "Tot_" plus the field's user name and made unique against
            ' the existing keys; the user name is made unique against the names collected above.
            .KeyName_TotalForGridFunction = Procedures_Application.GeneraNuovoNome("Tot_" & UserName, TotalForGridFunctions.DictionaryOfKeys(), True)
            .UserName_TotalForGridFunction = Procedures_Application.GeneraNuovoNome("Total", UserNamesTotali, True)
            .TotalReportLabel_GridFunction = .UserName_TotalForGridFunction
            .UseGridFunction = True
            ' The new total starts on the field's current function, so a later change of the
            ' field's key moves it along.
            .FunctionForGridKeyName = FunctionForGridKeyName
        End With
        ' AddSeq appends at the end of the ordered sequence, so the new total is shown last in the
        ' Totals node and calculated last.
        TotalForGridFunctions.AddSeq(NewTotal.KeyName_TotalForGridFunction, NewTotal)
        Return NewTotal
    End Function
    '-------------------------------------------------------
    Public Overrides Function NumberOfTotalEntities() As Integer
        ' This counts dictionary entries rather than the ordered sequence, and needs
        ' TotalForGridFunctions to exist.
        Return TotalForGridFunctions.ListaKey_Oggetti.Count
    End Function
    '-----------------------------------------------------------------------------
    Public Overrides Sub CreaRappresentazioneMembriSuTreeNode(ByVal TreeNode As TreeNode, ByVal TreeView As TreeView)
        ' The function and totals nodes are built first, so the Conditional Formats node, added
        ' only when the values have alarms, comes after them.
        Dim NodoSegnalatoriSuValori As TreeNode
        '--------------------------------------
        CreaRappresentazioneMembriSuTreeNode_GridFunction(TreeNode, TreeView)
        '.....................................
        If HaSegnalatoriSuValori() Then
            NodoSegnalatoriSuValori = New TreeNode()
            With NodoSegnalatoriSuValori
                .Text = "Conditional Formats"
                Call ImpostaIconaNodo(NodoSegnalatoriSuValori, PublicEnumerations.IconID.ConditionalFormatOrange)
                '....................
                Call Segnalatori.CreaRappresentazioneInsiemeSegnalatoriSuTreeNode(GerarchiaSegnalatori.OrderedSequence, NodoSegnalatoriSuValori, TreeView)
                '......................
            End With
            '..................
            TreeNode.Nodes.Add(NodoSegnalatoriSuValori)
            '...................
        End If
        '..........................
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Sub EditReportField(ByVal OwnerForm As Form, ByVal ProjectSettings As ProjectSettings, ByVal ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
        ' A form is created only when none exists or the previous one was closed and disposed. A
        ' live form is pointed at this field and activated, keeping its earlier notification
        ' handler and owner.
        If (GridFunctionFieldEditorForm Is Nothing) OrElse (GridFunctionFieldEditorForm.IsDisposed) Then
            GridFunctionFieldEditorForm = New GridFunctionFieldEditorForm()
            With GridFunctionFieldEditorForm
                .ReportField = Me
                .ReportField_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                Call .Show()
            End With
        Else
            With GridFunctionFieldEditorForm
                .ReportField = Me
                Call .Activate()
            End With
        End If
        '.........................................
        Call Application.DoEvents()
        '.......................
    End Sub
    '-------------------------------------------------------
    Public Sub EditTotals(ByVal OwnerForm As Form, ByVal ReportField_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction)
        ' Same reuse rule as EditReportField, applied to the separate totals editor form.
        If (GridFunctionFieldTotalsEditorForm Is Nothing) OrElse (GridFunctionFieldTotalsEditorForm.IsDisposed) Then
            GridFunctionFieldTotalsEditorForm = New GridFunctionFieldTotalsEditorForm()
            With GridFunctionFieldTotalsEditorForm
                .ReportField = Me
                .ReportField_RemoteNotificationStatusChanged = ReportField_RemoteNotificationStatusChanged
                .Owner = OwnerForm
                Call .Show()
            End With
        Else
            With GridFunctionFieldTotalsEditorForm
                .ReportField = Me
                Call .Activate()
            End With
        End If
        '.........................................
        Call Application.DoEvents()
        '.......................
    End Sub
    '---------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property RestoreLinksType() As System.Type
        Get
            ' This tells callers which links object to pass to Restore; it matches the CType
            ' there.
            Return GetType(RuntimeLinks_ReportFieldGridFunction)
        End Get
    End Property
    '--------------------------------------------------------------------------
    Public Sub CompilazioneFunzioneValues(ByVal MessagingSystem As MessagingSystem)
        Dim FunctionForGrid As FunctionForGrid
        '.............................
        FunctionForGrid = Me.FunctionForGrid
        With FunctionForGrid
            Call .CompileFunctionForGridIfNecessary(MessagingSystem)
            '...........................
            If .MethodInfo Is Nothing Then
                Call MessagingSystem.StoreMultilineErrorText("Processing:" + UserName + " the grid function " + .NomeClasseEFunzioneInCompilazione + " was not created")
            End If
            '....................................
        End With
        '.........................
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Public Sub CompilazioneFunzioniTotali(ByVal MessagingSystem As MessagingSystem)
        Dim Total As TotalForGridFunction
        '-----------------------------------------
        For Each Total In TotalForGridFunctions.ListaKey_Oggetti.Values
            With Total
                If .UseGridFunction Then
                    If .FunctionForGrid IsNot Nothing Then
                        With .FunctionForGrid
                            ' Exceptions are caught per total, so one failing total is logged and
                            ' the remaining totals still compile.
                            Try
                                Call .CompileFunctionForGridIfNecessary(MessagingSystem)
                                '......................
                                If .MethodInfo Is Nothing Then
                                    Call MessagingSystem.StoreMultilineErrorText("Processing:" + UserName + " the grid function " + .NomeClasseEFunzioneInCompilazione + " for a total was not created")
                                End If
                                '...........................
                            Catch ex As Exception
                                ' The class instance is cleared so a failed compilation is not run
                                ' later.
                                .IstanzaClasse_FunctionForGrid = Nothing
                                Call MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                            End Try
                            '........................
                        End With
                    End If
                    '................................................
                ElseIf .UseUserFunction Then
                    If .FunctionForAggregation_UserDefined IsNot Nothing Then
                        With .FunctionForAggregation_UserDefined
                            Try
                                Call .CompileFunctionForAggregationIfNecessary(MessagingSystem)
                            Catch ex As Exception
                                .IstanzaClasse_FunctionForAggregation = Nothing
                                Call MessagingSystem.StoreMultilineErrorText(ExpandException(ex))
                            End Try
                        End With
                    End If
                    '...............................
                End If
                '.................
            End With
        Next
        '.....................................
    End Sub
    '--------------------------------------
    Public Sub CalcoloFunzioniSuCelleValueECelleTotali(ByVal MessagingSystem As MessagingSystem)
        ' Value cells are computed before totals. When no function resolves, value cells are
        ' marked not set, but totals are still compiled and computed.
        If FunctionForGrid() IsNot Nothing Then
            Call CompilazioneFunzioneValues(MessagingSystem)
            Call CalcoloFunzioniSuCelleValues(MessagingSystem)
            '.....................
        Else
            Call ReportGridVisual.ReportGridEngine.SetCellToNotSet(CelleValue)
        End If
        '.........................
        Call CompilazioneFunzioniTotali(MessagingSystem)
        Call CalcoloFunzioniSuCelleTotali(MessagingSystem)
        '................................
    End Sub
    '-----------------------------------
    Public Sub CalcoloFunzioniSuCelleValues(ByVal MessagingSystem As MessagingSystem)
        ' A function that failed to compile leaves the value cells marked not set; when CelleValue
        ' is Nothing, nothing is computed.
        If FunctionForGrid.MethodInfo IsNot Nothing Then
            If CelleValue IsNot Nothing Then
                Call FunctionForGrid.CalcolaFunctionForGridVALUES(MessagingSystem, CelleValue)
            End If
        Else
            Call ReportGridVisual.ReportGridEngine.SetCellToNotSet(CelleValue)
        End If
        '...........................
    End Sub
    '------------------------------------------------------------------------------
    Public Sub CalcoloFunzioniSuCelleTotali(ByVal MessagingSystem As MessagingSystem)
        Dim Total As TotalForGridFunction
        '-------------------------------
        For Each Total In TotalForGridFunctions.OrderedSequence
            Call Total.CalcoloDiGridFunctionSuCelleTotale(MessagingSystem)
        Next
    End Sub
    '-----------------------------------------------------------------------------
End Class

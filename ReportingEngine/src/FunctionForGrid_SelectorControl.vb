' A WinForms control that lists the report grid's functions in a tree view, filtered to grid
' functions or condition functions by IsAConditionSelector, and lets the user add, clone, edit and
' remove them. Initialize_FunctionForGrid_SelectorControl must run first: it stores the messaging
' system and report grid, creates the MantieniUnSoloNodoChecked helper and loads the tree. Each
' button click runs its _IC routine through the messaging system's exception wrapper, changes the
' shared FunctionForGridCollection, updates the tree, and then calls the public handler fields so
' the host can react. When the checked node changes, its function key is written back into
' IObjectWithFunctionForGridKeyName.
Imports AppBasics

Public Class FunctionForGrid_SelectorControl

    ''' <summary>
    ''' Supplies the key of the function to check when the tree is reloaded, and receives the key
    ''' when the check changes. RicaricaFunzioni reads it, so it must be assigned before
    ''' initialization.
    ''' </summary>
    Public IObjectWithFunctionForGridKeyName As IObjectWithFunctionForGridKeyName
    ''' <summary>
    ''' These handler fields are plain delegates called with Invoke, not events, so any that is
    ''' still Nothing when its action runs throws a NullReferenceException.
    ''' </summary>
    Public FunctionForGrid_Added As System.EventHandler
    Public FunctionForGrid_Removed As System.EventHandler
    ''' <summary>
    ''' Not called here; it is handed to every editor form this control creates.
    ''' </summary>
    Public FunctionForGrid_RemoteNotificationStatusChanged As Delegates_AppBasics.HandlerRealTimeInteraction
    Public FunctionForGrid_SelezioneChanged As System.EventHandler
    ''' <summary>
    ''' Decides which functions are listed and which kind Add creates. Comparing it with
    ''' IsAConditionFunction keeps the two kinds in separate selectors.
    ''' </summary>
    Public IsAConditionSelector As Boolean
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Set only at the end of initialization. It is passed to the exception wrapper and makes
    ''' CheckAlternato ignore checks made while the tree is first loaded.
    ''' </summary>
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean
    Private ReportGridVisual As ReportGridVisual

    Public Sub Initialize_FunctionForGrid_SelectorControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms, ByVal ReportGridVisual As ReportGridVisual)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.ReportGridVisual = ReportGridVisual
        G_ProviderIconeTreeview.AssociaTreeView(TreeViewFunctionForGrids)
        ' Created before RicaricaFunzioni because that method ends by calling
        ' SetupFirstCheckedNode on it.
        MantieniUnSoloNodoChecked = New MantieniUnSoloNodoChecked(TreeViewFunctionForGrids)
        RicaricaFunzioni()
        Initialized = True
    End Sub

    Public Sub RicaricaFunzioni()
        ' With no collection the method returns early, so the tree and the check helper are left
        ' untouched.
        If ReportGridVisual.ReportGridPreferences.FunctionForGridCollection Is Nothing Then Exit Sub
        Dim NewNodeInList As New List(Of TreeNode)
        Dim SelectedNewNodeInList As TreeNode = Nothing
        Dim TreeNode As TreeNode
        For Each FunctionForGrid As FunctionForGrid In ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Values
            If FunctionForGrid.IsAConditionFunction = IsAConditionSelector Then
                TreeNode = New TreeNode(FunctionForGrid.UserName_FunctionForGrid)
                With TreeNode
                    ' The node whose key matches the host's stored key is remembered so it can be
                    ' selected and checked after loading.
                    If FunctionForGrid.KeyName_FunctionForGrid = IObjectWithFunctionForGridKeyName.FunctionForGridKeyName Then
                        SelectedNewNodeInList = TreeNode
                    End If
                End With
                ' Binds the node to its function. FunctionForGrid_Current and
                ' FunctionForGrid_Checked later read each node's Tag back as a FunctionForGrid.
                FunctionForGrid.SetOnTreeNode(TreeNode, TreeViewFunctionForGrids)
                NewNodeInList.Add(TreeNode)
            End If
        Next
        CaricaListaNodiSuTreeView(NewNodeInList, TreeViewFunctionForGrids, False, False)
        ' If no key matched, nothing is checked here and SetupFirstCheckedNode is left to set up
        ' the checked node.
        If Not SelectedNewNodeInList Is Nothing Then
            SelectedNewNodeInList.EnsureVisible()
            TreeViewFunctionForGrids.SelectedNode = SelectedNewNodeInList
            SelectedNewNodeInList.Checked = True
        End If
        With MantieniUnSoloNodoChecked
            .SetupFirstCheckedNode()
        End With
    End Sub

#Region "Buttons"

    Private Sub ButtonAddNewFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddNewFunction.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddNewFunction_Click_IC, Initialized)
        End If
    End Sub

    ''' <summary>
    ''' Creates a function of the selector's kind with a fresh key and user name, adds it to the
    ''' collection and the tree, selects and checks it, raises Added and then opens it in the
    ''' editor.
    ''' </summary>
    Public Sub ButtonAddNewFunction_Click_IC()
        Dim FunctionForGrid As FunctionForGrid
        ' The dictionary holds names of both kinds of function and ignores case, so the new user
        ' name is unique across the whole collection. Two existing names that differ only in case
        ' make Add throw an ArgumentException.
        Dim CurrentFunctionForGridCollectionUserNames As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each FunctionForGrid In ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Values
            CurrentFunctionForGridCollectionUserNames.Add(FunctionForGrid.UserName_FunctionForGrid, Nothing)
        Next
        FunctionForGrid = New FunctionForGrid
        With FunctionForGrid
            .ReportGridVisual = ReportGridVisual
            .IsAConditionFunction = IsAConditionSelector
            ' The key is generated against the existing keys with the "FUN" prefix. The user name
            ' is generated separately against the user names.
            .KeyName_FunctionForGrid = GeneraNuovoNome("FUN", ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.DictionaryOfKeys(), True)
            .UserName_FunctionForGrid = GeneraNuovoNome("Function", CurrentFunctionForGridCollectionUserNames, True)
            ' The starting code comes from a resource chosen by the function's kind.
            If .IsAConditionFunction Then
                .CodiceInternoFunzione = My.Resources.ConditionFunction
            Else
                .CodiceInternoFunzione = My.Resources.GridFunction
            End If
            If Not ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.ContainsKey(.KeyName_FunctionForGrid) Then
                ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Add(.KeyName_FunctionForGrid, FunctionForGrid)
            End If
            Dim TreeNode As New TreeNode(.UserName_FunctionForGrid)
            .SetOnTreeNode(TreeNode, TreeViewFunctionForGrids)
            TreeViewFunctionForGrids.Nodes.Add(TreeNode)
            TreeViewFunctionForGrids.SelectedNode = TreeNode
            TreeNode.Checked = True
        End With
        ' Added is raised before the editor opens, so the host learns of the function before the
        ' user edits it.
        FunctionForGrid_Added.Invoke(FunctionForGrid, EventArgs.Empty)
        EditaFunctionForGrid(FunctionForGrid, IsAConditionSelector)
    End Sub

    Private Sub ButtonViewEditFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonViewEditFunction.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonViewEditFunction_Click_IC, Initialized)
        End If
    End Sub

    Public Sub ButtonViewEditFunction_Click_IC()
        Dim FunctionForGrid As FunctionForGrid = FunctionForGrid_Current
        If FunctionForGrid Is Nothing Then
            ' With an empty tree, nothing is shown; a message appears only when nodes exist but
            ' none is selected.
            If Not TreeView_DoesNotHaveNodes(TreeViewFunctionForGrids) Then MsgBox("Select a grid function", MsgBoxStyle.Information)
            Exit Sub
        End If
        EditaFunctionForGrid(FunctionForGrid, IsAConditionSelector)
    End Sub

    ''' <summary>
    ''' Each function keeps its own editor form. A live form is reused and only activated, so
    ''' IsAConditionEditor and the notification handler are applied only when a new form is created.
    ''' </summary>
    Private Sub EditaFunctionForGrid(ByVal FunctionForGrid As FunctionForGrid, ByVal IsAConditionEditor As Boolean)
        With FunctionForGrid
            If .FunctionForGridEditorForm Is Nothing OrElse .FunctionForGridEditorForm.IsDisposed Then
                .FunctionForGridEditorForm = New FunctionForGridEditorForm
                With .FunctionForGridEditorForm
                    .FunctionForGrid = FunctionForGrid
                    .FunctionForGrid_RemoteNotificationStatusChanged = FunctionForGrid_RemoteNotificationStatusChanged
                    .IsAConditionEditor = IsAConditionEditor
                    .Owner = ParentForm
                    .Show()
                End With
            Else
                With .FunctionForGridEditorForm
                    .FunctionForGrid = FunctionForGrid
                    .Activate()
                End With
            End If
            ' DoEvents processes pending window messages, so the shown or activated form is
            ' painted before control returns to the caller.
            Application.DoEvents()
        End With
    End Sub

    Private Sub ButtonCloneFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCloneFunction.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCloneFunction_Click_IC, Initialized)
        End If
    End Sub
    Public Sub ButtonCloneFunction_Click_IC()
        Dim ToClone As FunctionForGrid = FunctionForGrid_Current()
        If ToClone Is Nothing Then
            If Not TreeView_DoesNotHaveNodes(TreeViewFunctionForGrids) Then MsgBox("Select a grid function", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim CurrentFunctionForGridCollectionUserNames As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each ExistingFunctionForGrid As FunctionForGrid In ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Values
            CurrentFunctionForGridCollectionUserNames.Add(ExistingFunctionForGrid.UserName_FunctionForGrid, Nothing)
        Next
        ' The original is backed up before the in-memory copy is made. The copy is then restored
        ' with runtime links to the original's ReportGridVisual.
        ToClone.Backup()
        Dim FunctionForGrid As FunctionForGrid = CloneObjectInMemory(ToClone)
        ' If the copy fails, the method stops without changing the collection or the tree.
        If FunctionForGrid Is Nothing Then Exit Sub
        FunctionForGrid.Restore(MessagingSystemForWinforms, New RuntimeLinks_FunctionForGrid(ToClone.ReportGridVisual, Nothing))
        With FunctionForGrid
            ' Unlike Add, the key uses the "GF" prefix and the flag is False. The user name is
            ' seeded from the original's name, for example "Sales" gives "Sales_clone" as the
            ' base.
            .KeyName_FunctionForGrid = GeneraNuovoNome("GF", ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.DictionaryOfKeys(), False)
            .UserName_FunctionForGrid = GeneraNuovoNome(ToClone.UserName_FunctionForGrid & "_clone", CurrentFunctionForGridCollectionUserNames, False)
            If Not ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.ContainsKey(.KeyName_FunctionForGrid) Then
                ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Add(.KeyName_FunctionForGrid, FunctionForGrid)
            End If
            Dim TreeNode As New TreeNode(.UserName_FunctionForGrid)
            .SetOnTreeNode(TreeNode, TreeViewFunctionForGrids)
            TreeViewFunctionForGrids.Nodes.Add(TreeNode)
            TreeViewFunctionForGrids.SelectedNode = TreeNode
            TreeNode.Checked = True
        End With
        ' The clone is announced but not opened in the editor.
        FunctionForGrid_Added.Invoke(FunctionForGrid, EventArgs.Empty)
    End Sub

    Private Sub ButtonRemoveFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemoveFunction.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemoveFunction_Click_IC, Initialized)
        End If
    End Sub

    Public Sub ButtonRemoveFunction_Click_IC()
        Dim FunctionForGrid As FunctionForGrid = FunctionForGrid_Current()
        If FunctionForGrid Is Nothing Then
            If Not TreeView_DoesNotHaveNodes(TreeViewFunctionForGrids) Then MsgBox("Select a grid function", MsgBoxStyle.Information)
            Exit Sub
        End If
        If MsgBox(FunctionForGrid.UserName_FunctionForGrid & " will be removed. Confirm?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub
        Dim TreeNode As TreeNode
        With FunctionForGrid
            ' Removes the function from the collection, removes its tree nodes and disposes its
            ' editor form. The extra parentheses pass the form by value, so a ByRef parameter
            ' cannot reset the property.
            ReportGridVisual.ReportGridPreferences.FunctionForGridCollection.Remove(.KeyName_FunctionForGrid)
            .RemoveAllTreeNodes()
            DistruggiOggettoSeEsiste((.FunctionForGridEditorForm))
        End With
        ' This is checked after removal, so FunctionForGrid_Checked reflects the helper's state
        ' once the nodes are gone. If the removed function was the checked one, the last remaining
        ' root node is checked instead; with three roots left, that is index 2.
        If FunctionForGrid Is FunctionForGrid_Checked() Then
            If Not TreeView_DoesNotHaveNodes(TreeViewFunctionForGrids) Then
                TreeNode = TreeViewFunctionForGrids.Nodes(TreeViewFunctionForGrids.GetNodeCount(False) - 1)
                TreeNode.Checked = True
                TreeViewFunctionForGrids.SelectedNode = TreeNode
            Else
                ' With no nodes left, the host is told the selection changed and is passed
                ' whatever FunctionForGrid_Checked now returns.
                FunctionForGrid_SelezioneChanged.Invoke(FunctionForGrid_Checked, EventArgs.Empty)
            End If
        End If
        FunctionForGrid_Removed.Invoke(FunctionForGrid, EventArgs.Empty)
    End Sub

#End Region

#Region "TreeViewFunctionForGrids"

    Private WithEvents MantieniUnSoloNodoChecked As MantieniUnSoloNodoChecked

    ''' <summary>
    ''' Fires when the helper reports a change of the checked node. Only after initialization is the
    ''' checked function's key stored in the host and SelezioneChanged raised.
    ''' </summary>
    Private Sub MantieniUnSoloNodoCheckedTreeViewFunctionForGrids_CheckAlternato(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MantieniUnSoloNodoChecked.CheckAlternato
        If Not Initialized Then Exit Sub
        If Not FunctionForGrid_Checked() Is Nothing Then
            IObjectWithFunctionForGridKeyName.FunctionForGridKeyName = FunctionForGrid_Checked.KeyName_FunctionForGrid
            FunctionForGrid_SelezioneChanged.Invoke(FunctionForGrid_Checked, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' The checked function, which can differ from the selected one. The Tag of the helper's
    ''' current node is converted implicitly, so a Tag of another type would throw an
    ''' InvalidCastException.
    ''' </summary>
    Public Function FunctionForGrid_Checked() As FunctionForGrid
        If MantieniUnSoloNodoChecked.CheckedCorrente Is Nothing Then Return Nothing
        Return MantieniUnSoloNodoChecked.CheckedCorrente.Tag
    End Function

    ''' <summary>
    ''' The selected node's function, used by edit, clone and remove. It returns Nothing when the
    ''' tree has no selection.
    ''' </summary>
    Public Function FunctionForGrid_Current() As FunctionForGrid
        If TreeView_NonHaSelezione(TreeViewFunctionForGrids) Then Return Nothing
        Return TreeViewFunctionForGrids.SelectedNode.Tag
    End Function

#End Region

End Class

' Lets the user pick, add, clone, edit and remove grid aggregation functions shown as nodes of a
' tree view, where the checked node marks the function in use.
' Initialize_FunctionForAggregation_SelectorControl must run first: it takes the function
' collection from the grid preferences of a TotalForGridFunction target, fills the tree through
' RicaricaFunzioni, and only then enables check handling. Checking a node writes its key back into
' the target object and invokes FunctionForAggregation_SelezioneChanged. Edit, Clone and Remove
' act on the selected node, which can differ from the checked one, and changes to the collection
' are reported through the Added and Removed delegate fields.
Imports AppBasics

Public Class FunForAggrGridValues_Slc

    ''' <summary>
    ''' Target whose FunctionForAggregationKeyName is read to preselect a node and overwritten when
    ''' the checked node changes; set it, and UseUserDefinedFunctions, before initializing.
    ''' </summary>
    Public IObjectWithFunctionForAggregationOfGridValuesKeyName As IObjectWithFunForAggrGridValuesKeyName

    ''' <summary>
    ''' These delegate fields are called with Invoke rather than raised as events, so each must be
    ''' assigned before the action that calls it, since Invoke on Nothing throws a
    ''' NullReferenceException.
    ''' </summary>
    Public FunctionForAggregation_Added As EventHandler
    Public FunctionForAggregation_Removed As EventHandler
    ''' <summary>
    ''' Not invoked here; it is handed to every editor form that EditFunction creates.
    ''' </summary>
    Public FunctionForAggregation_RemoteNotificationStatusChanged As EventHandler
    Public FunctionForAggregation_SelezioneChanged As EventHandler
    ''' <summary>
    ''' Stays False until initialization completes, so the check handler ignores any CheckAlternato
    ''' raised while the tree is first being filled.
    ''' </summary>
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Public UseUserDefinedFunctions As Boolean
    Private ReportGridVisual As ReportGridVisual
    ''' <summary>
    ''' Holds one of the two preference collections, chosen by UseUserDefinedFunctions during
    ''' initialization; it stays Nothing if initialization returns early.
    ''' </summary>
    Private Functions As DictionaryX(Of String, FunctionForAggregationOfGridValues)
    Private ReportFieldTest As ReportField

    ''' <summary>
    ''' Tracks the checked node through CheckedCorrente and raises CheckAlternato, which the handler
    ''' below turns into a new selection.
    ''' </summary>
    Private WithEvents MantieniUnSoloNodoChecked As MantieniUnSoloNodoChecked


    Public Sub Initialize_FunctionForAggregation_SelectorControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)

        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        G_ProviderIconeTreeview.AssociaTreeView(Me.TreeViewFunctionForAggregations)
        ' Only a TotalForGridFunction target is handled; any other type shows a message and
        ' returns with Functions unset and Initialized False, so the tree is not filled and the
        ' check handler stays inactive.
        If TypeOf IObjectWithFunctionForAggregationOfGridValuesKeyName Is TotalForGridFunction Then
            Dim TotalForGridFunction As TotalForGridFunction = CType(IObjectWithFunctionForAggregationOfGridValuesKeyName, TotalForGridFunction)
            Me.ReportFieldTest = TotalForGridFunction.ReportFieldGridFunction
            Me.ReportGridVisual = TotalForGridFunction.ReportFieldGridFunction.ReportGridVisual
            With Me.ReportGridVisual.ReportGridPreferences
                If Me.UseUserDefinedFunctions Then
                    Me.Functions = .FunctionForAggregationOnGridCollection_UserDefined
                Else
                    Me.Functions = .FunctionForAggregationOnGridCollection
                End If
            End With
        Else
            MsgBox("UnexpectedEvent")
            Exit Sub
        End If

        ' Must be created before RicaricaFunzioni, which calls SetupFirstCheckedNode on it.
        MantieniUnSoloNodoChecked = New MantieniUnSoloNodoChecked(Me.TreeViewFunctionForAggregations)
        Me.RicaricaFunzioni()

        Initialized = True

    End Sub
    ''' <summary>
    ''' Builds one node per function, labelled with its user name, loads them into the tree, then
    ''' selects, scrolls to and checks the node whose key equals the target's current key, so the
    ''' saved choice is shown again. Exits quietly when Functions is Nothing.
    ''' </summary>
    Sub RicaricaFunzioni()

        If Functions Is Nothing Then Exit Sub

        Dim NodesList As New List(Of TreeNode)
        Dim NewNode As TreeNode
        Dim CurrentFunction As FunctionForAggregationOfGridValues
        Dim Nodo As TreeNode = Nothing

        With Me
            For Each CurrentFunction In Functions.Values
                With CurrentFunction
                    NewNode = New TreeNode(CurrentFunction.UserName_FunctionForAggregation)
                    ' If no function matches the target's key, Nodo stays Nothing and no node is
                    ' preselected or checked.
                    If CurrentFunction.KeyName_FunctionForAggregation = Me.IObjectWithFunctionForAggregationOfGridValuesKeyName.FunctionForAggregationKeyName Then
                        Nodo = NewNode
                    End If
                    NodesList.Add(NewNode)
                    CurrentFunction.SetOnTreeNode(NewNode, Me.TreeViewFunctionForAggregations)
                End With
            Next
        End With

        Procedures_ArrayList.CaricaListaNodiSuTreeView(NodesList, Me.TreeViewFunctionForAggregations, False, False)
        If Not (Nodo Is Nothing) Then 'ricerca del nodo precedentemente selezionato
            Nodo.EnsureVisible()
            Me.TreeViewFunctionForAggregations.SelectedNode = Nodo
            Nodo.Checked = True
        End If

        ' Runs after the preselected node has been checked, so the tracker can start from that
        ' node.
        With Me.MantieniUnSoloNodoChecked
            .SetupFirstCheckedNode()
        End With

    End Sub
    ''' <summary>
    ''' Recolors the top-level nodes for a query field: functions that cannot be used with it turn
    ''' gray and the rest black. Does nothing while the target has no function key.
    ''' </summary>
    Sub SegnalazioneFunzioniValide(ByVal DBFieldQuery As DBField)
        If Me.IObjectWithFunctionForAggregationOfGridValuesKeyName.FunctionForAggregationKeyName Is Nothing Then Exit Sub

        Dim Nodo As TreeNode
        Dim FunctionForAggregation As FunctionForAggregation
        For Each Nodo In Me.TreeViewFunctionForAggregations.Nodes
            With Nodo
                FunctionForAggregation = CType(.Tag, FunctionForAggregation)
                ' Each node is first reset through SetOnTreeNode, then colored by its usability
                ' with the given field.
                FunctionForAggregation.SetOnTreeNode(Nodo, Me.TreeViewFunctionForAggregations)
                If Not FunctionForAggregation.UtilizzabilileConDBField(DBFieldQuery) Then
                    .ForeColor = Color.Gray
                    ' A checked node that is unusable also gets icon 2 through ImpostaIconaNodo,
                    ' so the current choice stands out as not applicable.
                    If .Checked Then
                        ImpostaIconaNodo(Nodo, 2)
                    End If
                Else
                    .ForeColor = Color.Black
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Reacts to a change of the checked node by copying its key into the target and invoking
    ''' SelezioneChanged with the function as sender. Errors are collected as multiline text in the
    ''' messaging system instead of propagating.
    ''' </summary>
    Private Sub MantieniUnSoloNodoCheckedTreeViewFunctionForGrids_CheckAlternato(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles MantieniUnSoloNodoChecked.CheckAlternato

        If Not Initialized Then Exit Sub

        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()

            ' When no node is checked, nothing happens and the target keeps its previous key.
            If Me.FunctionForAggregation_Checked() IsNot Nothing Then
                Me.IObjectWithFunctionForAggregationOfGridValuesKeyName.FunctionForAggregationKeyName = Me.FunctionForAggregation_Checked.KeyName_FunctionForAggregation
                FunctionForAggregation_SelezioneChanged.Invoke(Me.FunctionForAggregation_Checked, EventArgs.Empty)
            End If

        Catch ex As Exception
            Dim CurrentException As Exception = ex
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(CurrentException))
        Finally
            ' Runs on both success and failure, so every StartMessagingLoop is matched by a
            ' CloseMessagingLoop.
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub
    ''' <summary>
    ''' Returns the function of the checked node, which is the one in use;
    ''' FunctionForAggregation_Current instead returns the selected node's function, which Edit,
    ''' Clone and Remove act on.
    ''' </summary>
    Private Function FunctionForAggregation_Checked() As FunctionForAggregationOfGridValues
        If Not (Me.MantieniUnSoloNodoChecked.CheckedCorrente Is Nothing) Then
            Return CType(Me.MantieniUnSoloNodoChecked.CheckedCorrente.Tag, FunctionForAggregationOfGridValues)
        End If
        Return Nothing
    End Function
    Private Function FunctionForAggregation_Current() As FunctionForAggregationOfGridValues
        If Not TreeView_NonHaSelezione(Me.TreeViewFunctionForAggregations) Then
            Return CType(Me.TreeViewFunctionForAggregations.SelectedNode.Tag, FunctionForAggregationOfGridValues)
        End If
        Return Nothing
    End Function
    Public Sub AddNewUserFunctionForAggregation()

        Dim FunctionForAggregationOfGridValues As FunctionForAggregationOfGridValues
        ' The user names go into a case-insensitive set, so a new user name is generated against
        ' them regardless of letter case.
        Dim UserNames As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        Dim Function_ As FunctionForAggregationOfGridValues
        Dim NewNode As TreeNode

        For Each Function_ In Me.Functions.Values
            UserNames.Add(Function_.UserName_FunctionForAggregation, False)
        Next

        FunctionForAggregationOfGridValues = New FunctionForAggregationOfGridValues
        With FunctionForAggregationOfGridValues
            .IsAUserFunction = True
            ' The key is generated against the existing dictionary keys and the user name against
            ' the user-name set, so each is produced separately from the "GridAggrFun" prefix.
            .KeyName_FunctionForAggregation = GeneraNuovoNome("GridAggrFun", Functions.DictionaryOfKeys, True)
            .UserName_FunctionForAggregation = GeneraNuovoNome("GridAggrFun", UserNames, True)
            .UtilizzabilitaFunzione = UtilizzabilitaFunzione.Grid
            .CodiceInternoFunzione = My.Resources.FunAggr_Grid_Template
            ' The function is stored only under a key that is not yet present, yet its node is
            ' still added, selected and checked.
            If Not Functions.ContainsKey(.KeyName_FunctionForAggregation) Then
                Functions.Add(.KeyName_FunctionForAggregation, FunctionForAggregationOfGridValues)
            End If
            NewNode = New TreeNode(.UserName_FunctionForAggregation)
            Call .SetOnTreeNode(NewNode, Me.TreeViewFunctionForAggregations)
            Me.TreeViewFunctionForAggregations.Nodes.Add(NewNode)
            Me.TreeViewFunctionForAggregations.SelectedNode = NewNode
            NewNode.Checked = True
        End With

        ' Added is invoked before the editor opens, so listeners see the new function first; the
        ' new function starts from the grid template code taken from the resources.
        FunctionForAggregation_Added.Invoke(FunctionForAggregationOfGridValues, EventArgs.Empty)
        EditFunction(FunctionForAggregationOfGridValues)
    End Sub
    Public Sub ViewEditFunction()

        If FunctionForAggregation_Current() Is Nothing Then
            If Not TreeView_DoesNotHaveNodes(Me.TreeViewFunctionForAggregations) Then MsgBox("Select a grid function", MsgBoxStyle.Information)
        Else
            EditFunction(FunctionForAggregation_Current())
        End If

    End Sub
    ''' <summary>
    ''' Reuses the editor form stored on the function when it is still open and only activates it
    ''' with the function reassigned; otherwise it creates a modeless editor wired to this control's
    ''' grid, test field, notification handler and parent form.
    ''' </summary>
    Private Sub EditFunction(ByVal FunctionForAggregationOfGridValues As FunctionForAggregationOfGridValues)
        With FunctionForAggregationOfGridValues
            If (.FunctionForAggregationEditorForm Is Nothing) OrElse (.FunctionForAggregationEditorForm.IsDisposed) Then
                .FunctionForAggregationEditorForm = New FunctionForAggregationEditorForm
                With .FunctionForAggregationEditorForm
                    .ReportGridVisual = Me.ReportGridVisual
                    .ReportFieldTest = Me.ReportFieldTest
                    .GenericAggregateFunction = FunctionForAggregationOfGridValues
                    .GenericAggregateFunction_RemoteNotificationStatusChanged = FunctionForAggregation_RemoteNotificationStatusChanged
                    .Owner = Me.ParentForm
                    .Show()
                End With
            Else
                With .FunctionForAggregationEditorForm
                    .GenericAggregateFunction = FunctionForAggregationOfGridValues
                    .Activate()
                End With
            End If
            ' Lets pending window messages run so that the shown or activated editor paints
            ' straight away.
            Application.DoEvents()
        End With
    End Sub
    Public Sub Clone_FunctionForAggregation()

        If FunctionForAggregation_Current() Is Nothing Then
            If Not TreeView_DoesNotHaveNodes(Me.TreeViewFunctionForAggregations) Then MsgBox("Select a function", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim UserNames As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        Dim NewFunctionForAggregation As FunctionForAggregationOfGridValues
        Dim NewNode As TreeNode
        Dim Function_ As FunctionForAggregationOfGridValues
        For Each Function_ In Functions.Values
            UserNames.Add(Function_.UserName_FunctionForAggregation, False)
        Next

        ' Backup runs on the source before the in-memory copy is made, and Restore runs on the
        ' copy afterwards with the messaging system and fresh runtime links.
        Call FunctionForAggregation_Current.Backup()
        NewFunctionForAggregation = CType(CloneObjectInMemory(FunctionForAggregation_Current()), FunctionForAggregationOfGridValues)
        ' If no copy is produced, the method returns without adding anything or raising Added.
        If NewFunctionForAggregation Is Nothing Then Exit Sub

        Call NewFunctionForAggregation.Restore(Me.MessagingSystemForWinforms, New RuntimeLinks_FunctionForAggregation(Nothing))
        With NewFunctionForAggregation
            .KeyName_FunctionForAggregation = GeneraNuovoNome("AggFun", Functions.DictionaryOfKeys, True)
            ' FunctionForAggregation_Current still yields the source here, because the selection
            ' moves to the new node only a few lines later; for example, a source named "Sum"
            ' gives a user name generated from "Sum_clone".
            .UserName_FunctionForAggregation = GeneraNuovoNome(Me.FunctionForAggregation_Current.UserName_FunctionForAggregation & "_clone", UserNames, True)
            If Not Functions.ContainsKey(.KeyName_FunctionForAggregation) Then
                Functions.Add(.KeyName_FunctionForAggregation, NewFunctionForAggregation)
            End If
            NewNode = New TreeNode(.UserName_FunctionForAggregation)
            Call .SetOnTreeNode(NewNode, Me.TreeViewFunctionForAggregations)
            Me.TreeViewFunctionForAggregations.Nodes.Add(NewNode)
            Me.TreeViewFunctionForAggregations.SelectedNode = NewNode
            NewNode.Checked = True
        End With

        ' Unlike a new function, the clone is not opened in the editor.
        FunctionForAggregation_Added.Invoke(NewFunctionForAggregation, EventArgs.Empty)

    End Sub
    Public Sub RemoveFunction()

        Dim FunctionForAggregationOfGridValues As FunctionForAggregationOfGridValues

        FunctionForAggregationOfGridValues = FunctionForAggregation_Current()
        If FunctionForAggregationOfGridValues Is Nothing Then
            If Not TreeView_DoesNotHaveNodes(Me.TreeViewFunctionForAggregations) Then MsgBox("Select a function", MsgBoxStyle.Information)
            Exit Sub
        Else
            ' Anything other than OK cancels, leaving the function and its nodes untouched.
            If MsgBox(FunctionForAggregationOfGridValues.UserName_FunctionForAggregation & " will be removed. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        End If

        Dim FunctionForAggregationOfControl As FunctionForAggregationOfGridValues

        ' The selected node is read again, but nothing between the two reads changes the
        ' selection, so this is the same function as above.
        FunctionForAggregationOfControl = FunctionForAggregation_Current()

        With FunctionForAggregationOfControl
            ' Removes the function's nodes from the tree before the preferences are updated and
            ' its editor form is closed.
            .RemoveAllTreeNodes()
        End With

        ' Removal goes through the preferences by key, rather than through Functions, so that
        ' every place in the preferences holding this key is cleared.
        Me.ReportGridVisual.ReportGridPreferences.RemoveUserDefinedFunctionForAggregationAnywhere(FunctionForAggregationOfGridValues.KeyName_FunctionForAggregation)
        Call DistruggiOggettoSeEsiste(CType(FunctionForAggregationOfControl.FunctionForAggregationEditorForm, Form))

        FunctionForAggregation_Removed.Invoke(FunctionForAggregationOfGridValues, EventArgs.Empty)

    End Sub
End Class

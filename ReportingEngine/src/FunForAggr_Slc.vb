' A WinForms control that lists aggregation functions in a tree view and lets the user pick one
' for a measure field or a total, and add, clone, edit or remove user-defined functions.
' Initialization works out which object owns the function key, finds its report grid preferences,
' and chooses either the built-in or the user-defined dictionary before filling the tree. Checking
' a node writes that function's key back onto the owning object and invokes the selection-changed
' handler. Add, clone and remove report to the host through the public EventHandler fields, which
' are invoked directly and so must be assigned first. Editing opens one editor form per function
' and reuses it while it is not disposed.
Imports System.Drawing
Imports System.Windows.Forms
Imports AppBasics

Public Class FunForAggr_Slc

    ''' <summary>
    ''' The object whose FunctionForAggregationKeyName is read and written. It must be set before
    ''' initialization, because its runtime type decides where the grid and the functions come from.
    ''' </summary>
    Public IObjectWithFunctionForAggregationKeyName As IObjectWithFunctionForAggregationKeyName
    ''' <summary>
    ''' Invoked with the new function as sender, after it has been added to the tree.
    ''' </summary>
    Public FunctionForAggregation_Added As System.EventHandler
    Public FunctionForAggregation_Removed As System.EventHandler
    Public FunctionForAggregation_RemoteNotificationStatusChanged As System.EventHandler
    ''' <summary>
    ''' Invoked with the checked function as sender, after its key has been stored on the owning
    ''' object.
    ''' </summary>
    Public FunctionForAggregation_SelezioneChanged As System.EventHandler

    ''' <summary>
    ''' Stays False until the first load of the tree is finished, so check changes made while
    ''' loading are ignored by the check handler.
    ''' </summary>
    Dim Initialized As Boolean
    Dim InteractiveControls_SR As Boolean
    Dim MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Must be set before initialization. True selects
    ''' FunctionForAggregationCollection_UserDefined, otherwise FunctionForAggregationCollection.
    ''' </summary>
    Public UseUserDefinedFunctions As Boolean
    Dim ReportGridVisual As ReportGridVisual
    ''' <summary>
    ''' Dictionary from the grid preferences, keyed by KeyName_FunctionForAggregation. New and
    ''' cloned functions are added here.
    ''' </summary>
    Dim Functions As DictionaryX(Of String, FunctionForAggregation)
    ''' <summary>
    ''' Measure field handed to each editor form. For a total it is the total's measure field.
    ''' </summary>
    Dim ReportFieldTest As ReportField
    Private WithEvents MantieniUnSoloNodoChecked As MantieniUnSoloNodoChecked

    ''' <summary>
    ''' If the owning object is neither a measure field nor a total, a message is shown and the
    ''' method leaves early. Functions then stays Nothing and Initialized stays False, so reloads
    ''' and check events do nothing.
    ''' </summary>
    Public Sub Initialize_FunctionForAggregation_SelectorControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        G_ProviderIconeTreeview.AssociaTreeView(Me.TreeViewFunctionForAggregations)

        If TypeOf Me.IObjectWithFunctionForAggregationKeyName Is ReportFieldMeasure Then
            Dim RFM As ReportFieldMeasure = DirectCast(Me.IObjectWithFunctionForAggregationKeyName, ReportFieldMeasure)
            Me.ReportFieldTest = RFM
            Me.ReportGridVisual = RFM.ReportGridVisual
            With Me.ReportGridVisual.ReportGridPreferences
                If Me.UseUserDefinedFunctions = True Then
                    Me.Functions = .FunctionForAggregationCollection_UserDefined
                    Me.ReportFieldTest = RFM
                Else
                    Me.Functions = .FunctionForAggregationCollection
                End If
            End With
        ElseIf TypeOf Me.IObjectWithFunctionForAggregationKeyName Is TotalForMeasure Then
            Dim TFM As TotalForMeasure = DirectCast(Me.IObjectWithFunctionForAggregationKeyName, TotalForMeasure)
            ' A total has no grid of its own, so the field and the grid are taken from its
            ' ReportFieldMeasure.
            Me.ReportFieldTest = DirectCast(TFM.ReportFieldMeasure, ReportField)
            Me.ReportGridVisual = TFM.ReportFieldMeasure.ReportGridVisual
            With Me.ReportGridVisual.ReportGridPreferences
                If Me.UseUserDefinedFunctions = True Then
                    Me.Functions = .FunctionForAggregationCollection_UserDefined
                Else
                    Me.Functions = .FunctionForAggregationCollection
                End If
            End With
        Else
            MsgBox("UnexpectedEvent")
            Exit Sub
        End If

        ' The helper is created before the load, because RicaricaFunzioni calls it at the end.
        ' Initialized is set only after the load.
        Me.MantieniUnSoloNodoChecked = New MantieniUnSoloNodoChecked(Me.TreeViewFunctionForAggregations)
        Me.RicaricaFunzioni()
        Me.Initialized = True
    End Sub

    ''' <summary>
    ''' Builds one node per function, labelled with its user name, and remembers the node whose key
    ''' equals the owner's current key. For example, if the owner holds "AggrFun2", that node is
    ''' scrolled into view, selected and checked.
    ''' </summary>
    Public Sub RicaricaFunzioni()
        If Me.Functions Is Nothing Then Exit Sub
        Dim ListaNodi As New List(Of TreeNode)
        Dim NodoDaSelezionare As TreeNode = Nothing
        For Each GenericFunctionObject As FunctionForAggregation In Me.Functions.Values
            With GenericFunctionObject
                Dim NuovoNodo As New TreeNode(.UserName_FunctionForAggregation)
                If .KeyName_FunctionForAggregation = Me.IObjectWithFunctionForAggregationKeyName.FunctionForAggregationKeyName Then NodoDaSelezionare = NuovoNodo
                ListaNodi.Add(NuovoNodo)
                ' Binds the function to its node. The node's Tag is later read back as the
                ' function by the check, selection and validity code.
                .SetOnTreeNode(NuovoNodo, Me.TreeViewFunctionForAggregations)
            End With
        Next
        Procedures_ArrayList.CaricaListaNodiSuTreeView(ListaNodi, Me.TreeViewFunctionForAggregations, False, False)
        If Not (NodoDaSelezionare Is Nothing) Then
            NodoDaSelezionare.EnsureVisible()
            Me.TreeViewFunctionForAggregations.SelectedNode = NodoDaSelezionare
            ' The node is checked only after it is in the tree, then the helper takes the first
            ' checked node as current.
            NodoDaSelezionare.Checked = True
        End If

        With Me.MantieniUnSoloNodoChecked
            .SetupFirstCheckedNode()
        End With
    End Sub

    ''' <summary>
    ''' Shows the functions that cannot be used with the given DB field in gray and the usable ones
    ''' in black. A checked unusable node gets icon index 2. Only top-level nodes are visited, and
    ''' nothing happens while the owner has no key.
    ''' </summary>
    Public Sub SegnalazioneFunzioniValide(ByVal DBFieldQuery As DBField)
        If Me.IObjectWithFunctionForAggregationKeyName.FunctionForAggregationKeyName Is Nothing Then Exit Sub
        For Each Nodo As TreeNode In Me.TreeViewFunctionForAggregations.Nodes
            With Nodo
                Dim Funzione As FunctionForAggregation = .Tag
                ' Reapplies the function's own node setup first, so the colour and icon set below
                ' are applied on top of it.
                Funzione.SetOnTreeNode(Nodo, Me.TreeViewFunctionForAggregations)
                If Funzione.UtilizzabilileConDBField(DBFieldQuery) = False Then
                    .ForeColor = Color.Gray
                    If .Checked = True Then
                        Procedures_Application.ImpostaIconaNodo(Nodo, 2)
                    End If
                Else
                    .ForeColor = Color.Black
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Runs inside a messaging loop. Exceptions are stored as error text instead of being rethrown,
    ''' and the loop is closed in Finally even on error. If no node is currently checked, nothing
    ''' changes.
    ''' </summary>
    Private Sub MantieniUnSoloNodoCheckedTreeViewFunctionForGrids_CheckAlternato(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MantieniUnSoloNodoChecked.CheckAlternato
        If Me.Initialized = False Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            If Me.FunctionForAggregation_Checked Is Nothing = False Then
                ' The key is stored before the handler runs, so listeners already see the new key
                ' on the owning object.
                Me.IObjectWithFunctionForAggregationKeyName.FunctionForAggregationKeyName = Me.FunctionForAggregation_Checked.KeyName_FunctionForAggregation
                Me.FunctionForAggregation_SelezioneChanged.Invoke(Me.FunctionForAggregation_Checked, EventArgs.Empty)
            End If
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the function on the helper's checked node. This can differ from
    ''' FunctionForAggregation_Current, which follows the selected node; edit, clone and remove use
    ''' the selection.
    ''' </summary>
    Private Function FunctionForAggregation_Checked() As FunctionForAggregation
        If Me.MantieniUnSoloNodoChecked.CheckedCorrente Is Nothing = False Then
            Return Me.MantieniUnSoloNodoChecked.CheckedCorrente.Tag
        End If
        Return Nothing
    End Function

    Private Function FunctionForAggregation_Current() As FunctionForAggregation
        If TreeView_NonHaSelezione(Me.TreeViewFunctionForAggregations) = False Then
            Return DirectCast(Me.TreeViewFunctionForAggregations.SelectedNode.Tag, FunctionForAggregation)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Collects the existing user names without regard to case, so the generated name is unique
    ''' ignoring case. The key is generated separately against the dictionary keys, both from the
    ''' prefix "AggrFun".
    ''' </summary>
    Public Sub AddNewUserFunctionForAggregation()
        Dim NewFunctionForAggregation As FunctionForAggregation
        Dim ListaNomi As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each GenericFunctionForAggregation As FunctionForAggregation In Me.Functions.Values
            ListaNomi.Add(GenericFunctionForAggregation.UserName_FunctionForAggregation, False)
        Next

        NewFunctionForAggregation = New FunctionForAggregation
        With NewFunctionForAggregation
            .IsAUserFunction = True
            .KeyName_FunctionForAggregation = Procedures_Application.GeneraNuovoNome("AggrFun", Me.Functions.DictionaryOfKeys, True)
            .UserName_FunctionForAggregation = Procedures_Application.GeneraNuovoNome("AggrFun", ListaNomi, True)
            .UtilizzabilitaFunzione = UtilizzabilitaFunzione.All
            ' A new function starts from the template code in the resources and is marked usable
            ' in all cases.
            .CodiceInternoFunzione = My.Resources.FunAggr_Template
            ' The function is added only when its key is new, but the node is created and checked
            ' in either case.
            If Me.Functions.ContainsKey(.KeyName_FunctionForAggregation) = False Then
                Me.Functions.Add(.KeyName_FunctionForAggregation, NewFunctionForAggregation)
            End If
            Dim NuovoNodo As New TreeNode(.UserName_FunctionForAggregation)
            .SetOnTreeNode(NuovoNodo, Me.TreeViewFunctionForAggregations)
            Me.TreeViewFunctionForAggregations.Nodes.Add(NuovoNodo)
            Me.TreeViewFunctionForAggregations.SelectedNode = NuovoNodo
            NuovoNodo.Checked = True
            ' The host is told about the function before the editor opens on it.
            Me.FunctionForAggregation_Added.Invoke(NewFunctionForAggregation, EventArgs.Empty)
            EditFunction(NewFunctionForAggregation)
        End With
    End Sub

    ''' <summary>
    ''' Acts on the selected node. The prompt appears only when the tree has nodes but none is
    ''' selected; an empty tree exits silently.
    ''' </summary>
    Public Sub ViewEditFunction()
        If FunctionForAggregation_Current() Is Nothing Then
            If TreeView_DoesNotHaveNodes(Me.TreeViewFunctionForAggregations) = False Then MsgBox("Select a grid function", MsgBoxStyle.Information)
            Exit Sub
        End If
        EditFunction(Me.FunctionForAggregation_Current)
    End Sub

    ''' <summary>
    ''' Each function keeps its own editor form. A new form is built when there is none or the old
    ''' one is disposed; otherwise the existing form is rebound and brought to front.
    ''' </summary>
    Private Sub EditFunction(ByVal FunctionForAggregation As FunctionForAggregation)
        With FunctionForAggregation
            If .FunctionForAggregationEditorForm Is Nothing OrElse .FunctionForAggregationEditorForm.IsDisposed = True Then
                .FunctionForAggregationEditorForm = New FunctionForAggregationEditorForm
                With .FunctionForAggregationEditorForm
                    .ReportGridVisual = Me.ReportGridVisual
                    .ReportFieldTest = Me.ReportFieldTest
                    .GenericAggregateFunction = FunctionForAggregation
                    .GenericAggregateFunction_RemoteNotificationStatusChanged = Me.FunctionForAggregation_RemoteNotificationStatusChanged
                    .Owner = Me.ParentForm
                    .Show()
                End With
            Else
                With .FunctionForAggregationEditorForm
                    .GenericAggregateFunction = FunctionForAggregation
                    .Activate()
                End With
            End If
            ' Lets the shown or activated form process pending messages before control returns.
            Application.DoEvents()
        End With
    End Sub

    ''' <summary>
    ''' Clones the selected function. Backup prepares it before the in-memory clone, and Restore
    ''' rebinds the clone to this control's messaging system with fresh runtime links. The clone's
    ''' key uses the prefix "AggFun", and its user name is the original name plus "_clone", made
    ''' unique ignoring case.
    ''' </summary>
    Public Sub Clone_FunctionForAggregation()
        If FunctionForAggregation_Current() Is Nothing Then
            If TreeView_DoesNotHaveNodes(Me.TreeViewFunctionForAggregations) = False Then MsgBox("Select a function", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim ListaNomi As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        For Each GenericFunctionForAggregation As FunctionForAggregation In Me.Functions.Values
            ListaNomi.Add(GenericFunctionForAggregation.UserName_FunctionForAggregation, False)
        Next

        'Prepara dati per il cloning
        Me.FunctionForAggregation_Current.Backup()

        'Esegue il cloning
        Dim gf As FunctionForAggregation = DirectCast(Procedure.CloneObjectInMemory(Me.FunctionForAggregation_Current), FunctionForAggregation)
        ' If cloning yields Nothing, the method stops before anything is added or any event is
        ' raised.
        If gf Is Nothing Then Exit Sub

        'Personalizza il clone
        gf.Restore(Me.MessagingSystemForWinforms, New RuntimeLinks_FunctionForAggregation(Nothing))
        With gf
            .KeyName_FunctionForAggregation = Procedures_Application.GeneraNuovoNome("AggFun", Me.Functions.DictionaryOfKeys, True)
            .UserName_FunctionForAggregation = Procedures_Application.GeneraNuovoNome(Me.FunctionForAggregation_Current.UserName_FunctionForAggregation & "_clone", ListaNomi, True)
            If Me.Functions.ContainsKey(.KeyName_FunctionForAggregation) = False Then
                Me.Functions.Add(.KeyName_FunctionForAggregation, gf)
            End If
            Dim NuovoNodo As New TreeNode(.UserName_FunctionForAggregation)
            .SetOnTreeNode(NuovoNodo, Me.TreeViewFunctionForAggregations)
            Me.TreeViewFunctionForAggregations.Nodes.Add(NuovoNodo)
            Me.TreeViewFunctionForAggregations.SelectedNode = NuovoNodo
            NuovoNodo.Checked = True
        End With
        Me.FunctionForAggregation_Added.Invoke(gf, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Needs a selected node and an OK in the confirmation. The function's nodes are then removed,
    ''' its key is removed from the grid preferences, and its editor form is destroyed before the
    ''' host is notified.
    ''' </summary>
    Public Sub RemoveFunction()
        Dim gf As FunctionForAggregation = FunctionForAggregation_Current()
        If gf Is Nothing Then
            If TreeView_DoesNotHaveNodes(Me.TreeViewFunctionForAggregations) = False Then MsgBox("Select a function", MsgBoxStyle.Information)
            Exit Sub
        End If
        If MsgBox(gf.UserName_FunctionForAggregation & " will be removed. Confirm?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub

        Dim OriginalFunction As FunctionForAggregation = FunctionForAggregation_Current()

        OriginalFunction.RemoveAllTreeNodes()
        Me.ReportGridVisual.ReportGridPreferences.RemoveUserDefinedFunctionForAggregationAnywhere(gf.KeyName_FunctionForAggregation)
        ' Closes any open editor, so no editor stays bound to the removed function.
        DistruggiOggettoSeEsiste(CType(OriginalFunction.FunctionForAggregationEditorForm, Form))

        Me.FunctionForAggregation_Removed.Invoke(gf, EventArgs.Empty)
    End Sub

End Class

' A user control lists the grid's user-defined styles-with-alternate in a tree view and stores the
' checked style's key in one of five key-name slots of the bound object. The slot is chosen by
' that object's TypeStyleInEdit. The host must assign the public object and delegate fields, then
' call Initialize_ManagerSelettoreDrawStyleWithAlternateControl, which fills the tree and marks
' the style already in the slot. Button clicks run their _IC counterparts through
' MessagingSystemForWinforms to add, clone, edit or remove styles in ReportGridStyles, mirror each
' change in the tree and notify the host. Check changes reported by MantieniUnSoloNodoChecked
' write the new key back to the slot.
Imports System.Windows.Forms
Imports AppBasics.UItilities
Imports AppBasics
Imports AppBasics.PublicEnumerations
Imports GDIRoutines
Imports System.Drawing
Imports AppBasics.Delegates_AppBasics

Public Class DrawStyleWithAlternate_SelectorControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Must be set before Initialize is called when any user style exists, because the reload reads
    ''' its TypeStyleInEdit and key names for every style; the check handler later writes the chosen
    ''' key into the same slot.
    ''' </summary>
    Public IObjectWithMultipleDrawStyleWithAlternateKeyName As IObjectWithMultipleDrawStyleWithAlternateKeyName

    'evento che si verifica quando una funzione viene aggiunta
    Public DrawStyleWithAlternate_Added As EventHandler

    'evento che si verifica quando una funzione viene rimossa
    Public DrawStyleWithAlternate_Removed As EventHandler

    'evento utilizzato per spiegare le funzioni di mini help
    Public DrawStyleWithAlternate_RemoteNotificationStatusChanged As HandlerRealTimeInteraction

    ''' <summary>
    ''' Like the other delegate fields above, this is called with Invoke and no Nothing check, so
    ''' the host must assign it before a check change reaches it.
    ''' </summary>
    Public DrawStyleWithAlternate_SelezioneChanged As EventHandler

    ''' <summary>
    ''' When this is Nothing, every button handler does nothing, because each wraps its _IC method
    ''' only if the messaging system exists.
    ''' </summary>
    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    ''' <summary>
    ''' Stays False until the initial reload has finished, so check changes made while the tree is
    ''' being filled are not written back to the bound object; it is also passed to the message
    ''' wrapper on every click.
    ''' </summary>
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean

    'mi serve temporaneamente durante la costruzione iniziale del form
    Private ReportGridVisual As ReportGridVisual

    ''' <summary>
    ''' Declared WithEvents so that its CheckAlternato event reaches the handler below;
    ''' CheckedCorrente on it is the single source for DrawStyleWithAlternate_Checked.
    ''' </summary>
    Private WithEvents MantieniUnSoloNodoChecked As MantieniUnSoloNodoChecked

    ''' <summary>
    ''' The order matters: the references are stored first because the reload reads
    ''' ReportGridVisual, and the helper is created before the reload because the reload calls its
    ''' SetupFirstCheckedNode.
    ''' </summary>
    Public Sub Initialize_ManagerSelettoreDrawStyleWithAlternateControl(MessagingSystemForWinforms As MessagingSystemForWinforms, ReportGridVisual As ReportGridVisual)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        Me.ReportGridVisual = ReportGridVisual

        ' The tree is associated with the shared icon provider before any node exists, so nodes
        ' added later can use its images.
        VariabiliGlobali.G_ProviderIconeTreeview.AssociaTreeView(TreeViewDrawStyleWithAlternates)

        MantieniUnSoloNodoChecked = New MantieniUnSoloNodoChecked(TreeViewDrawStyleWithAlternates)

        RicaricaEffettiSegnalatori()

        ' Set only at the end, so the CheckAlternato handler ignores the checks applied during the
        ' reload.
        Initialized = True
    End Sub

    ''' <summary>
    ''' Builds one node per user style in the collection's enumeration order and remembers the node
    ''' whose key matches the slot selected by TypeStyleInEdit. The tree is then replaced with the
    ''' collected list. For a TypeStyleInEdit outside the five handled values, the method returns
    ''' while handling the first style, so the tree is not refilled and the helper is not set up.
    ''' </summary>
    Private Sub RicaricaEffettiSegnalatori()

        Dim listanodipieno As New List(Of TreeNode)
        Dim NodoDaChekkare As TreeNode = Nothing
        Dim NuovoNodo As TreeNode

        ' With no user styles the loop body never runs, the tree is loaded from an empty list and
        ' no node is checked.
        For Each DrawStyleWithAlternate As DrawStyleWithAlternate In ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Values
            With DrawStyleWithAlternate
                NuovoNodo = New TreeNode(.UserName_DrawStyleWithAlternate)

                ' Only the key name matching the edited cell kind is compared; for example, when
                ' editing totals with DrawStyleWithAlternate_Total_KeyName equal to "EF2" and
                ' styles EF1, EF2 and EF3, the node for EF2 becomes NodoDaChekkare.
                Select Case IObjectWithMultipleDrawStyleWithAlternateKeyName.TypeStyleInEdit
                    Case PublicEnumerations.TypeStyleInEdit.ValueCellAndEffect_StyleWithAlternatesSR
                        If .DrawStyleWithAlternateKeyName = IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Value_KeyName Then
                            NodoDaChekkare = NuovoNodo
                        End If
                    Case PublicEnumerations.TypeStyleInEdit.TotalCellAndEffect_StyleWithAlternatesSR
                        If .DrawStyleWithAlternateKeyName = IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Total_KeyName Then
                            NuovoNodo.Checked = True
                            NodoDaChekkare = NuovoNodo
                        End If
                    Case PublicEnumerations.TypeStyleInEdit.TotalLabelCellAndEffect_StyleWithAlternatesSR
                        If .DrawStyleWithAlternateKeyName = IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_TotalLabel_KeyName Then
                            NodoDaChekkare = NuovoNodo
                        End If
                    Case PublicEnumerations.TypeStyleInEdit.HeaderCellAndEffect_StyleWithAlternatesSR
                        If .DrawStyleWithAlternateKeyName = IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Header_KeyName Then
                            NodoDaChekkare = NuovoNodo
                        End If
                    Case PublicEnumerations.TypeStyleInEdit.SectionCellAndEffect_StyleWithAlternatesSR
                        If .DrawStyleWithAlternateKeyName = IObjectWithMultipleDrawStyleWithAlternateKeyName.DrawStyleWithAlternate_Section_KeyName Then
                            NodoDaChekkare = NuovoNodo
                        End If
                    Case Else
                        Exit Sub
                End Select

                ' Nodes are collected rather than added one by one, so the whole tree is reloaded
                ' in a single call below.
                listanodipieno.Add(NuovoNodo)

                ' DrawStyleWithAlternate_Checked and DrawStyleWithAlternate_Current read the style
                ' back from the node's Tag, so they depend on the node carrying its style after
                ' this call.
                .SetOnTreeNode(NuovoNodo, TreeViewDrawStyleWithAlternates)
            End With

        Next

        'riempio l'albero ricaricatndo tutto
        Procedures_ArrayList.CaricaListaNodiSuTreeView(listanodipieno, TreeViewDrawStyleWithAlternates, False, False)

        'attivo il nodoche era precedentemente attivo
        If NodoDaChekkare IsNot Nothing Then
            ' If several styles matched, the last one found wins, since NodoDaChekkare is
            ' overwritten on each match.
            NodoDaChekkare.EnsureVisible()
            ' Selecting the node also makes it the result of DrawStyleWithAlternate_Current, so
            ' Edit, Clone and Remove act on it without a further click.
            TreeViewDrawStyleWithAlternates.SelectedNode = NodoDaChekkare
            NodoDaChekkare.Checked = True
        End If

        With MantieniUnSoloNodoChecked
            ' Called after the node is checked, so the helper starts from that node as its current
            ' checked one.
            .SetupFirstCheckedNode()
        End With

    End Sub

    ''' <summary>
    ''' Runs the _IC method inside the messaging wrapper; the same pattern is used by every button
    ''' below.
    ''' </summary>
    Private Sub ButtonAddNewStyle_Click(sender As Object, e As EventArgs) Handles ButtonAddNewStyle.Click
        If MessagingSystemForWinforms Is Nothing = False Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New GenericSub(AddressOf ButtonAddNewStyle_Click_IC), Me.Initialized)
    End Sub

    ''' <summary>
    ''' Asks ReportGridStyles for a new user style, appends its node, selects and checks it,
    ''' notifies the host and opens its editor at once.
    ''' </summary>
    Public Sub ButtonAddNewStyle_Click_IC()
        Dim NewDrawStyleWithAlternate As DrawStyleWithAlternate = ReportGridVisual.ReportGridStyles.NuovoStileUtente(MessagingSystemForWinforms)

        Dim NuovoNodo As New TreeNode(NewDrawStyleWithAlternate.UserName_DrawStyleWithAlternate)
        NewDrawStyleWithAlternate.SetOnTreeNode(NuovoNodo, TreeViewDrawStyleWithAlternates)

        ' The node is added before it is checked, so the check applies to a node that is already
        ' in the tree.
        TreeViewDrawStyleWithAlternates.Nodes.Add(NuovoNodo)
        TreeViewDrawStyleWithAlternates.SelectedNode = NuovoNodo
        NuovoNodo.Checked = True

        ' The host is notified before the editor opens, with the new style as sender.
        DrawStyleWithAlternate_Added.Invoke(NewDrawStyleWithAlternate, EventArgs.Empty)

        EditaDrawStyleWithAlternate(NewDrawStyleWithAlternate)

    End Sub

    Private Sub ButtonViewEditCondition_Click(sender As Object, e As EventArgs) Handles ButtonViewEditFunction.Click
        If MessagingSystemForWinforms Is Nothing = False Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New GenericSub(AddressOf ButtonViewEditCondition_Click_IC), Me.Initialized)
    End Sub

    ''' <summary>
    ''' Acts on the selected node, not the checked one. When nothing is selected, it shows a message
    ''' only if the tree has nodes; an empty tree exits silently.
    ''' </summary>
    Public Sub ButtonViewEditCondition_Click_IC()

        'edit della funzione
        If DrawStyleWithAlternate_Current() Is Nothing = True Then
            If TreeProcedures.TreeView_DoesNotHaveNodes(TreeViewDrawStyleWithAlternates) = False Then
                MsgBox("Select a grid function", MsgBoxStyle.Information)
            End If
            Exit Sub
        End If

        EditaDrawStyleWithAlternate(DrawStyleWithAlternate_Current)

    End Sub

    ''' <summary>
    ''' Keeps at most one editor form per style, cached on the style itself. A missing or disposed
    ''' form is rebuilt with the notification delegate and this control's parent form as owner. An
    ''' open form is pointed at the style again and brought forward.
    ''' </summary>
    Private Sub EditaDrawStyleWithAlternate(DrawStyleWithAlternate As DrawStyleWithAlternate)
        With DrawStyleWithAlternate
            If .DrawStyleWithAlternateEditorForm Is Nothing = True OrElse .DrawStyleWithAlternateEditorForm.IsDisposed = True Then
                .DrawStyleWithAlternateEditorForm = New DrawStyleWithAlternateEditorForm()
                With .DrawStyleWithAlternateEditorForm
                    .DrawStyleWithAlternate = DrawStyleWithAlternate
                    .DrawStyleWithAlternate_RemoteNotificationStatusChanged = DrawStyleWithAlternate_RemoteNotificationStatusChanged
                    .Owner = ParentForm
                    .Show()
                End With
            Else
                With .DrawStyleWithAlternateEditorForm
                    .DrawStyleWithAlternate = DrawStyleWithAlternate
                    .Activate()
                End With
            End If
            ' Lets the newly shown or activated editor process its pending messages before control
            ' returns to the caller.
            Application.DoEvents()
        End With
    End Sub

    Private Sub ButtonCloneFunction_Click(sender As Object, e As EventArgs) Handles ButtonCloneFunction.Click
        If MessagingSystemForWinforms Is Nothing = False Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New GenericSub(AddressOf ButtonCloneFunction_Click_IC), Me.Initialized)
    End Sub

    ''' <summary>
    ''' Makes a deep in-memory copy of the selected style under a new unique key and display name,
    ''' appends it to the collection and tree, and checks it, but does not open an editor for it.
    ''' </summary>
    Public Sub ButtonCloneFunction_Click_IC()
        Dim CloneDrawStyleWithAlternate As DrawStyleWithAlternate

        If DrawStyleWithAlternate_Current() Is Nothing = True Then
            If TreeProcedures.TreeView_DoesNotHaveNodes(TreeViewDrawStyleWithAlternates) = False Then
                MsgBox("Select a style", MsgBoxStyle.Information)
            End If
            Exit Sub
        End If

        Dim DrawStyleWithAlternateSrc As DrawStyleWithAlternate = DrawStyleWithAlternate_Current()

        'aggiungo quelli destinati ad essere cancellati così posso aggiungere nome 
        'che potrebbero è vero che esistevano ma sono cancellati
        Dim UserName_DrawStyleWithAlternate As New Dictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
        ' The dictionary ignores case, so two existing styles whose names differ only by case make
        ' Add throw an ArgumentException.
        For Each DrawStyleWithAlternate As DrawStyleWithAlternate In ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Values
            UserName_DrawStyleWithAlternate.Add(DrawStyleWithAlternate.UserName_DrawStyleWithAlternate, False)
        Next

        ' Backup is called on the source before the copy, and Restore on the clone afterwards, so
        ' the copied data is complete and the clone's runtime links are rebuilt from the source's
        ' tree-node lists.
        DrawStyleWithAlternateSrc.Backup()
        CloneDrawStyleWithAlternate = CloneObjectInMemory(DrawStyleWithAlternateSrc)
        ' When the copy fails and returns Nothing, the method ends with nothing added.
        If CloneDrawStyleWithAlternate Is Nothing = True Then Exit Sub

        CloneDrawStyleWithAlternate.Restore(MessagingSystemForWinforms, New RuntimeLinks_DrawStyleWithAlternate(ReportGridVisual, DrawStyleWithAlternateSrc.TreeNodesAssociated, DrawStyleWithAlternateSrc.DrawStyleMain.TreeNodesAssociated_DrawStyle, DrawStyleWithAlternateSrc.DrawStyleAlternate.TreeNodesAssociated_DrawStyle))

        With CloneDrawStyleWithAlternate
            ' The key gets the "EF" prefix and is made unique against the collection's keys; the
            ' display name appends "_clone" and is checked case-insensitively, so an existing
            ' "RED_CLONE" blocks "Red_clone".
            .DrawStyleWithAlternateKeyName = Procedures_Application.GeneraNuovoNome("EF", ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.DictionaryOfKeys, True)
            .UserName_DrawStyleWithAlternate = Procedures_Application.GeneraNuovoNome(DrawStyleWithAlternateSrc.UserName_DrawStyleWithAlternate & "_clone", UserName_DrawStyleWithAlternate, True)
        End With

        ' The guard stops a duplicate key from being added; passing Count as the position appends
        ' the clone at the end of the ordered collection.
        If ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.ContainsKey(CloneDrawStyleWithAlternate.DrawStyleWithAlternateKeyName) = False Then
            ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.AddOrd(CloneDrawStyleWithAlternate.DrawStyleWithAlternateKeyName, CloneDrawStyleWithAlternate, ReportGridVisual.ReportGridStyles.UserDrawStylesWithAlternate.ListaKey_Oggetti.Count)
        End If

        'e l'aggiungo al treeview
        Dim NuovoNodo As New TreeNode(CloneDrawStyleWithAlternate.UserName_DrawStyleWithAlternate)
        CloneDrawStyleWithAlternate.SetOnTreeNode(NuovoNodo, TreeViewDrawStyleWithAlternates)

        TreeViewDrawStyleWithAlternates.Nodes.Add(NuovoNodo)
        TreeViewDrawStyleWithAlternates.SelectedNode = NuovoNodo
        NuovoNodo.Checked = True

        ' The host receives the clone as sender, exactly as for a newly added style.
        DrawStyleWithAlternate_Added.Invoke(CloneDrawStyleWithAlternate, EventArgs.Empty)
    End Sub

    Private Sub ButtonDrawStyleWithAlternate_Click(sender As Object, e As EventArgs) Handles ButtonRemoveFunction.Click
        If MessagingSystemForWinforms Is Nothing = False Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New GenericSub(AddressOf ButtonDrawStyleWithAlternate_Click_IC), Me.Initialized)
    End Sub

    ''' <summary>
    ''' After confirmation, removes the selected style's nodes, deletes the style from
    ''' ReportGridStyles by key, destroys its editor form if one exists and then notifies the host
    ''' with the removed style.
    ''' </summary>
    Public Sub ButtonDrawStyleWithAlternate_Click_IC()


        If DrawStyleWithAlternate_Current() Is Nothing = True Then
            If TreeProcedures.TreeView_DoesNotHaveNodes(TreeViewDrawStyleWithAlternates) = False Then
                MsgBox("Select a style", MsgBoxStyle.Information)
            End If
            Exit Sub
        End If

        Dim DrawStyleWithAlternate As DrawStyleWithAlternate = DrawStyleWithAlternate_Current()

        ' Any answer other than OK, including closing the box, cancels the removal.
        If MsgBox(DrawStyleWithAlternate.UserName_DrawStyleWithAlternate & " will be removed. Confirm?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub

        With DrawStyleWithAlternate
            .RemoveAllTreeNodes()
            ReportGridVisual.ReportGridStyles.RemoveStyleAnywhere(DrawStyleWithAlternate.DrawStyleWithAlternateKeyName)
            FormProcedures.DistruggiOggettoSeEsiste(CType(.DrawStyleWithAlternateEditorForm, Form))
        End With

        DrawStyleWithAlternate_Removed.Invoke(DrawStyleWithAlternate, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Writes the key of the newly checked style into the slot matching TypeStyleInEdit and then
    ''' raises DrawStyleWithAlternate_SelezioneChanged. It does nothing before initialization or
    ''' when no node is checked.
    ''' </summary>
    Private Sub MantieniUnSoloNodoCheckedTreeViewFunctionForGrids_CheckAlternato(sender As Object, e As TreeViewEventArgs) Handles MantieniUnSoloNodoChecked.CheckAlternato
        If Initialized = False Then Exit Sub
        If DrawStyleWithAlternate_Checked() Is Nothing = True Then Exit Sub

        Try
            ' The messaging loop is opened here and closed in Finally, so it is closed even after
            ' an exception or the Case Else exit.
            MessagingSystemForWinforms.StartMessagingLoop()

            With IObjectWithMultipleDrawStyleWithAlternateKeyName
                Select Case IObjectWithMultipleDrawStyleWithAlternateKeyName.TypeStyleInEdit()
                    Case PublicEnumerations.TypeStyleInEdit.ValueCellAndEffect_StyleWithAlternatesSR
                        If DrawStyleWithAlternate_Checked() Is Nothing = False Then
                            .DrawStyleWithAlternate_Value_KeyName = DrawStyleWithAlternate_Checked.DrawStyleWithAlternateKeyName
                        Else
                            .DrawStyleWithAlternate_Value_KeyName = Nothing
                        End If
                    Case PublicEnumerations.TypeStyleInEdit.TotalCellAndEffect_StyleWithAlternatesSR
                        If DrawStyleWithAlternate_Checked() Is Nothing = False Then
                            .DrawStyleWithAlternate_Total_KeyName = DrawStyleWithAlternate_Checked.DrawStyleWithAlternateKeyName
                        Else
                            .DrawStyleWithAlternate_Total_KeyName = Nothing
                        End If
                    Case PublicEnumerations.TypeStyleInEdit.TotalLabelCellAndEffect_StyleWithAlternatesSR
                        If DrawStyleWithAlternate_Checked() Is Nothing = False Then
                            .DrawStyleWithAlternate_TotalLabel_KeyName = DrawStyleWithAlternate_Checked.DrawStyleWithAlternateKeyName
                        Else
                            .DrawStyleWithAlternate_TotalLabel_KeyName = Nothing
                        End If
                    Case PublicEnumerations.TypeStyleInEdit.HeaderCellAndEffect_StyleWithAlternatesSR
                        If DrawStyleWithAlternate_Checked() Is Nothing = False Then
                            .DrawStyleWithAlternate_Header_KeyName = DrawStyleWithAlternate_Checked.DrawStyleWithAlternateKeyName
                        Else
                            .DrawStyleWithAlternate_Header_KeyName = Nothing
                        End If
                    Case TypeStyleInEdit.SectionCellAndEffect_StyleWithAlternatesSR
                        If DrawStyleWithAlternate_Checked() Is Nothing = False Then
                            .DrawStyleWithAlternate_Section_KeyName = DrawStyleWithAlternate_Checked.DrawStyleWithAlternateKeyName
                        Else
                            .DrawStyleWithAlternate_Section_KeyName = Nothing
                        End If
                    Case Else
                        Exit Sub
                End Select
            End With

            DrawStyleWithAlternate_SelezioneChanged.Invoke(DrawStyleWithAlternate_Checked, EventArgs.Empty)

        Catch ex As System.Exception
            ' Exceptions are stored as expanded text in the messaging system instead of
            ' propagating to the tree view.
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the style of the node the helper currently holds as checked, or Nothing; the Tag is
    ''' returned without an explicit cast.
    ''' </summary>
    Public Function DrawStyleWithAlternate_Checked() As DrawStyleWithAlternate
        If MantieniUnSoloNodoChecked.CheckedCorrente Is Nothing = False Then
            Return MantieniUnSoloNodoChecked.CheckedCorrente.Tag
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Unlike DrawStyleWithAlternate_Checked, this follows the tree's selection, which can differ
    ''' from the checked node; it returns Nothing when no node is selected.
    ''' </summary>
    Public Function DrawStyleWithAlternate_Current() As DrawStyleWithAlternate
        If TreeProcedures.TreeView_NonHaSelezione(TreeViewDrawStyleWithAlternates) = False Then
            Return TreeViewDrawStyleWithAlternates.SelectedNode.Tag
        Else
            Return Nothing
        End If
    End Function

End Class

' Lists the alarm effects kept in the report grid preferences as a tree and lets the user add,
' clone, edit and remove them, keeping the host object's AlarmEffectKeyName on the checked effect.
' Initialize_ManagerSelettoreAlarmEffectControl must run before the buttons do anything, since
' each click handler returns early while the messaging system is unset. Each button routes its _IC
' method through the messaging system's exception wrapper. Each change goes to
' AlarmEffectCollection and to the tree node, and the host is told through the public EventHandler
' fields.
Imports AppBasics

Public Class EffectControl_SelectorControl

    ''' <summary>
    ''' Host object: its AlarmEffectKeyName preselects a node on load and is overwritten when the
    ''' checked effect changes.
    ''' </summary>
    Public IObjectWithAlarmEffectKeyName As IObjectWithAlarmEffectKeyName

    ''' <summary>
    ''' Delegate fields the host assigns. This control invokes Added, Removed and SelezioneChanged
    ''' itself, and hands RemoteNotificationStatusChanged on to each editor form it creates.
    ''' </summary>
    Public AlarmEffect_Added As EventHandler
    Public AlarmEffect_Removed As EventHandler
    Public AlarmEffect_RemoteNotificationStatusChanged As EventHandler
    Public AlarmEffect_SelezioneChanged As EventHandler

    ''' <summary>
    ''' Stays False during the first load, so the check placed on the preselected node is ignored by
    ''' the check handler; it is also passed to the messaging wrapper with every button action.
    ''' </summary>
    Private Initialized As Boolean

    Private InteractiveControls_SR As Boolean

    Private MessagingSystemForWinforms As MessagingSystemForWinforms

    Private ReportGridVisual As ReportGridVisual

    Private WithEvents MantieniUnSoloNodoChecked As MantieniUnSoloNodoChecked

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Initialize_ManagerSelettoreAlarmEffectControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms, ByVal ReportGridVisual As ReportGridVisual) '' initialize devono essere lanciati dopo che l'oggetto al quale si riferiscono è stato allocato e inizializzato

        '' setta il riferimento al proprietario
        Me.ReportGridVisual = ReportGridVisual

        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        VariabiliGlobali.G_ProviderIconeTreeview.AssociaTreeView(TreeViewAlarmEffects)

        MantieniUnSoloNodoChecked = New MantieniUnSoloNodoChecked(TreeViewAlarmEffects)

        RicaricaEffettiSegnalatori()

        Initialized = True

    End Sub

    Private Sub RicaricaEffettiSegnalatori()

        Dim ListaNodi_ As New List(Of TreeNode)
        Dim TreeNode_selected As TreeNode = Nothing

        For Each AlarmEffect In ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.Values

            Dim TreeNode = New TreeNode(AlarmEffect.UserName_AlarmEffect)
            With TreeNode
                ' Matching is on the key name, while the node text is the user title; if keys
                ' repeat, the last match wins.
                If AlarmEffect.AlarmEffectKeyName = IObjectWithAlarmEffectKeyName.AlarmEffectKeyName Then
                    TreeNode_selected = TreeNode
                End If
            End With

            AlarmEffect.SetOnTreeNode(TreeNode, TreeViewAlarmEffects)

            ListaNodi_.Add(TreeNode)

        Next

        Procedures_ArrayList.CaricaListaNodiSuTreeView(ListaNodi_, TreeViewAlarmEffects, False, False)

        If TreeNode_selected IsNot Nothing Then
            TreeNode_selected.EnsureVisible()
            TreeViewAlarmEffects.SelectedNode = TreeNode_selected
            TreeNode_selected.Checked = True
        End If

        With MantieniUnSoloNodoChecked
            .SetupFirstCheckedNode()
        End With

    End Sub


    Private Sub ButtonAddNewFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddNewEffect.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonAddNewFunction_Click_IC, Initialized)
        End If
    End Sub


    ''' <summary>
    ''' Adds a new effect with a unique key and title, checks it and opens its editor. As in
    ''' FunctionForGrid_SelectorControl, the host hears of it before the editor opens.
    ''' </summary>
    Public Sub ButtonAddNewFunction_Click_IC()
        ' Titles are compared ignoring case, so "Effect1" and "EFFECT1" count as the same title
        ' when the new title is generated.
        Dim DictionaryOfTitlesBeingUsed As New Dictionary(Of String, Boolean)(System.StringComparer.InvariantCultureIgnoreCase)
        For Each ExistingAlarmEffect As AlarmEffect In ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.Values
            DictionaryOfTitlesBeingUsed.Add(ExistingAlarmEffect.UserName_AlarmEffect, False)
        Next

        Dim NewAlarmEffect As New AlarmEffect
        With NewAlarmEffect
            .ReportGridVisual = ReportGridVisual
            ' The key is made unique against the collection's keys and the title against the
            ' current titles, as two separate name spaces.
            .AlarmEffectKeyName = Procedures_Application.GeneraNuovoNome("EF", ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.DictionaryOfKeys, True)
            .UserName_AlarmEffect = Procedures_Application.GeneraNuovoNome("Effect", DictionaryOfTitlesBeingUsed, True)
            ' The effect is stored only when its generated key is not already present.
            If Not ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.ContainsKey(.AlarmEffectKeyName) Then
                ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.Add(.AlarmEffectKeyName, NewAlarmEffect)
            End If

            ' The node is added straight to the tree instead of reloading the list; setting
            ' Checked raises the tree's AfterCheck event, through which the new effect becomes the
            ' checked one.
            Dim NewTreeNode As New TreeNode(.UserName_AlarmEffect)
            .SetOnTreeNode(NewTreeNode, TreeViewAlarmEffects)
            TreeViewAlarmEffects.Nodes.Add(NewTreeNode)
            TreeViewAlarmEffects.SelectedNode = NewTreeNode
            NewTreeNode.Checked = True
        End With

        AlarmEffect_Added.Invoke(NewAlarmEffect, EventArgs.Empty)
        EditaAlarmEffect(NewAlarmEffect)
    End Sub

    Private Sub ButtonViewEditCondition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonViewEditEffect.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonViewEditCondition_Click_IC, Initialized)
        End If
    End Sub
    Public Sub ButtonViewEditCondition_Click_IC()
        Dim AlarmEffect = AlarmEffect_Current()

        ' With nothing selected, the message appears only when the tree has nodes; on an empty
        ' tree the call returns silently.
        If AlarmEffect Is Nothing Then
            If (Not TreeProcedures.TreeView_DoesNotHaveNodes(TreeViewAlarmEffects)) Then
                MsgBox("Select a grid function", MsgBoxStyle.Information)
                Exit Sub
            End If
            Return
        End If

        EditaAlarmEffect(AlarmEffect)
    End Sub
    ''' <summary>
    ''' Keeps one editor form per effect, cached on the effect itself. A live form is reused and
    ''' brought to front; a missing or disposed one is replaced by a new form owned by ParentForm.
    ''' DoEvents lets the form process its pending messages before control returns.
    ''' </summary>
    Private Sub EditaAlarmEffect(ByVal AlarmEffect As AlarmEffect)

        With AlarmEffect
            If .AlarmEffectEditorForm Is Nothing OrElse .AlarmEffectEditorForm.IsDisposed Then

                .AlarmEffectEditorForm = New EffectEditorForm

                With .AlarmEffectEditorForm
                    .AlarmEffect = AlarmEffect
                    .AlarmEffect_RemoteNotificationStatusChanged = AlarmEffect_RemoteNotificationStatusChanged
                    .Owner = ParentForm
                    .Show()
                End With

            Else

                With .AlarmEffectEditorForm
                    .AlarmEffect = AlarmEffect
                    .Activate()
                End With

            End If

            Application.DoEvents()
        End With
    End Sub


    Private Sub ButtonCloneFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCloneEffect.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonCloneFunction_Click_IC, Initialized)
        End If
    End Sub
    Public Sub ButtonCloneFunction_Click_IC()
        Dim Jolly = AlarmEffect_Current()

        Dim OpBase As AlarmEffect

        If Jolly Is Nothing Then
            ' Reports through the messaging system and then leaves without changing anything.
            MessagingSystemForWinforms.ErrorLineSend_ExitLoopWithException("Select a grid function")
            Exit Sub
        End If

        Dim DictionaryOfTitlesBeingUsed As New Dictionary(Of String, Boolean)(System.StringComparer.InvariantCultureIgnoreCase)
        For Each ReportColumnFunction In ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.Values
            DictionaryOfTitlesBeingUsed.Add(ReportColumnFunction.UserName_AlarmEffect, False)
        Next

        ' Backup runs on the source before the in-memory copy is made. Restore then runs on the
        ' copy with a RuntimeLinks_AlarmEffect built from the source's ReportGridVisual. If the
        ' copy comes back as Nothing, nothing is added.
        Jolly.Backup()
        OpBase = CloneObjectInMemory(Jolly)

        If OpBase Is Nothing Then Exit Sub

        OpBase.Restore(MessagingSystemForWinforms, New RuntimeLinks_AlarmEffect(Jolly.ReportGridVisual, Nothing))

        With OpBase
            .AlarmEffectKeyName = Procedures_Application.GeneraNuovoNome("EF", ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.DictionaryOfKeys, True)
            ' The title starts from the source's title plus "_clone", so "Siren" gives
            ' "Siren_clone" before it is made unique against the titles in use.
            .UserName_AlarmEffect = Procedures_Application.GeneraNuovoNome(Jolly.UserName_AlarmEffect & "_clone", DictionaryOfTitlesBeingUsed, True)
            If Not ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.ContainsKey(.AlarmEffectKeyName) Then
                ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.Add(.AlarmEffectKeyName, OpBase)
            End If

            Dim NewTreeNode = New TreeNode(.UserName_AlarmEffect)
            .SetOnTreeNode(NewTreeNode, TreeViewAlarmEffects)
            TreeViewAlarmEffects.Nodes.Add(NewTreeNode)
            TreeViewAlarmEffects.SelectedNode = NewTreeNode
            NewTreeNode.Checked = True

        End With

        ' Unlike adding a new effect, cloning does not open an editor; the host is only told of
        ' the copy.
        AlarmEffect_Added.Invoke(OpBase, EventArgs.Empty)

    End Sub

    Private Sub ButtonRemoveCondition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRemoveEffect.Click
        If MessagingSystemForWinforms IsNot Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ButtonRemoveCondition_Click_IC, Initialized)
        End If
    End Sub
    Public Sub ButtonRemoveCondition_Click_IC()

        Dim AlarmEffect = AlarmEffect_Current()

        If AlarmEffect Is Nothing Then
            If (Not TreeProcedures.TreeView_DoesNotHaveNodes(TreeViewAlarmEffects)) Then
                MsgBox("Select an effect", MsgBoxStyle.Information)
                Exit Sub
            End If
            Return
        End If

        ' Anything but OK leaves the collection, the tree and the editor untouched.
        If MsgBox(AlarmEffect.UserName_AlarmEffect & " will be removed. Confirm?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then Exit Sub

        With AlarmEffect
            ' In order, the effect is dropped from the collection, its tree nodes are removed and
            ' its editor form is destroyed; the host receives the removed object last.
            ReportGridVisual.ReportGridPreferences.AlarmEffectCollection.Remove(.AlarmEffectKeyName)

            .RemoveAllTreeNodes()

            FormProcedures.DistruggiOggettoSeEsiste(CType(.AlarmEffectEditorForm, Form))
        End With

        AlarmEffect_Removed.Invoke(AlarmEffect, EventArgs.Empty)

    End Sub

    Private Sub MantieniUnSoloNodoCheckedTreeViewFunctionForGrids_CheckAlternato(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MantieniUnSoloNodoChecked.CheckAlternato

        If Not Initialized Then Exit Sub

        Try

            ' The handler runs inside its own messaging loop. Exceptions are stored as expanded
            ' multiline text instead of propagating, and Finally closes the loop on both paths.
            MessagingSystemForWinforms.StartMessagingLoop()

            If MantieniUnSoloNodoChecked.CheckedCorrente IsNot Nothing Then
                Dim AlarmEffect = CType(MantieniUnSoloNodoChecked.CheckedCorrente.Tag, AlarmEffect)
                ' A checked node whose Tag is not set leaves the host key unchanged and raises no
                ' event.
                If AlarmEffect IsNot Nothing Then
                    IObjectWithAlarmEffectKeyName.AlarmEffectKeyName = AlarmEffect.AlarmEffectKeyName
                    AlarmEffect_SelezioneChanged.Invoke(AlarmEffect, EventArgs.Empty)
                End If
            End If

        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the effect on the node tracked by MantieniUnSoloNodoChecked, which is not
    ''' necessarily the highlighted node used by AlarmEffect_Current.
    ''' </summary>
    Public Function AlarmEffect_Checked() As AlarmEffect
        If MantieniUnSoloNodoChecked.CheckedCorrente IsNot Nothing Then
            Return CType(MantieniUnSoloNodoChecked.CheckedCorrente.Tag, AlarmEffect)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Edit, clone and remove act on this highlighted node, not on the checked one.
    ''' </summary>
    Public Function AlarmEffect_Current() As AlarmEffect
        If Not TreeProcedures.TreeView_NonHaSelezione(TreeViewAlarmEffects) Then
            Return CType(TreeViewAlarmEffects.SelectedNode.Tag, AlarmEffect)
        Else
            Return Nothing
        End If
    End Function

End Class

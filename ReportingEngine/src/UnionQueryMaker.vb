''' <summary>
''' Collects the distinct field names of every object in UniverseOfDBItemsUsed into a checkable
''' tree, then turns that tree into one SQL statement: a SELECT per object, joined with UNION or
''' UNION ALL. On Load, CaricaFieldsSuAlbero wires the tree-editing helper and the query editor
''' control and fills the tree, then CreaQueryDaAlbero writes the generated text into DBQuery and
''' reloads the editor. Every later edit reruns CreaQueryDaAlbero, so root-node order and check
''' state alone decide the column list, including checks, drags, reorder buttons and the two check
''' boxes. UniverseOfDBItemsUsed, DbConnectionUnica and ProjectSettings are read during Load, so
''' they must be assigned before the form is shown.
''' </summary>
Public Class UnionQueryMaker

    Public UniverseOfDBItemsUsed As UniverseOfDBItems
    Public DbConnectionUnica As DBConnection
    Public ProjectSettings As ProjectSettings

    Private MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms

    ''' <summary>
    ''' Set only when both loading steps finish without an exception; the drag handler ignores
    ''' events until then.
    ''' </summary>
    Private Initialized As Boolean
    Private DBQuery As New AppBasics.DBQuery
    ''' <summary>
    ''' Declared WithEvents so FunzionalitaTreeViewEditing_NodoDragged can handle its NodoDragged
    ''' event.
    ''' </summary>
    Private WithEvents FunzionalitaTreeViewEditing As New AppBasics.FunzionalitaTreeViewEditing

    ''' <summary>
    ''' Reused buffers: SbSelect holds one object's column list and SbUnion the whole statement;
    ''' CreaQueryDaAlbero clears both before refilling them.
    ''' </summary>
    Private SbSelect As New System.Text.StringBuilder
    Private SbUnion As New System.Text.StringBuilder


    Private Sub UnionQueryMaker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New AppBasics.MessagingSystemForWinforms(Me, Me.ToolStripStatusLabel_Status, Me.ToolStripStatusLabel_Error, Me.ToolStripProgressBar1, Nothing)
        Try
            ' Start and Close bracket the loading work; an exception is stored as error text for
            ' the status strip rather than thrown out of Load.
            MessagingSystemForWinforms.StartMessagingLoop()

            CaricaFieldsSuAlbero()
            CreaQueryDaAlbero()

            Initialized = True

        Catch ex As Exception

            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    ''' <summary>
    ''' Passed to QueryEditorControl1 as a callback in CaricaFieldsSuAlbero; it takes no action
    ''' here.
    ''' </summary>
    Public Sub DBQuery_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)

    End Sub

    Public Sub DBConnection_RemoteNotificationStatusChanged(ByVal ObjectChanged As Object, ByVal RemoteRealTimeEffectType As AppBasics.PublicEnumerations.RemoteRealTimeEffectType)

    End Sub

    Public Sub CaricaFieldsSuAlbero()

        With Me.FunzionalitaTreeViewEditing
            .MessagingSystem = MessagingSystemForWinforms
            .TreeView = Me.TreeViewCommonFields
            .ControlloComandoMoveUp = Me.ButtonMoveUpQueryField
            .ControlloComandoMoveDown = Me.ButtonMoveDownQueryField
            .AbilitaDragDrop = True
            .LavoraSoloSuRoot = True
            .Attiva()
        End With

        Dim StringaEDrawStyle As New AppBasics.StringaEDrawStyle

        With Me.QueryEditorControl1
            .StringaEDrawStyle = StringaEDrawStyle
            .ProjectSettings = ProjectSettings
            .DBQuery = DBQuery
            .DBQuery_RemoteNotificationStatusChanged = AddressOf Me.DBQuery_RemoteNotificationStatusChanged
            .DBConnection = DbConnectionUnica
            .DBConnection_RemoteNotificationStatusChanged = AddressOf Me.DBConnection_RemoteNotificationStatusChanged
            ' The control's properties, including both callbacks, are assigned before
            ' Initialize_QueryEditorControl is called.
            .Initialize_QueryEditorControl(MessagingSystemForWinforms)
        End With

        '-----------------------------------------------------
        'Lista di tutte le tabelle selezionate, per trovare i campi in comune aggiunti

        Dim ElencoFieldEliminabiliUtilizzati As New Dictionary(Of String, Boolean)(StringComparer.InvariantCulture)

        ' The dictionary is used only for its keys, to drop duplicate names across objects. Fields
        ' A(X,Y) and B(Y,Z) give the nodes X, Y and Z, so the tree holds every name used by any
        ' object, not only shared ones. The comparer is case-sensitive, so Id and ID become two
        ' nodes.
        For Each DBObject As DBObject In UniverseOfDBItemsUsed.DBObjects.Values

            With DBObject

                ' An object with no field collection adds no names but still gets a SELECT of NULL
                ' columns later.
                If .DBFields IsNot Nothing Then


                    For Each DBField As DBField In .DBFields.OrderedSequence

                        If Not (ElencoFieldEliminabiliUtilizzati.ContainsKey(DBField.NameInObjectFieldList_DBField)) Then
                            ElencoFieldEliminabiliUtilizzati.Add(DBField.NameInObjectFieldList_DBField, False)
                        End If

                    Next

                End If

            End With

        Next

        Dim ListTData As New List(Of TreeNode)

        For Each NameInObjectFieldList_DBField In ElencoFieldEliminabiliUtilizzati.Keys
            Dim TN As New TreeNode(NameInObjectFieldList_DBField)
            ' Every field starts checked, so the first generated query selects all names.
            TN.Checked = True
            TN.Tag = NameInObjectFieldList_DBField
            ListTData.Add(TN)
        Next

        'Default Check All

        AppBasics.Procedures_ArrayList.CaricaListaNodiSuTreeView(ListTData, Me.TreeViewCommonFields, False, False)


    End Sub

    ''' <summary>
    ''' Builds the query from scratch on each call. For checked X then Y and object A holding only
    ''' X, the result is SELECT X AS X, NULL AS Y FROM A, with names delimited by the connection;
    ''' each further object adds the union keyword and its own SELECT with the same aliases, so the
    ''' branches line up column by column.
    ''' </summary>
    Public Sub CreaQueryDaAlbero()

        Dim IsFirstLoop As Integer

        Dim SQLSelectList As New List(Of String)

        Dim UnionSyntax As String

        If Me.CheckBoxUNIONALL.Checked Then
            UnionSyntax = "UNION ALL"
        Else
            UnionSyntax = "UNION"
        End If

        ' Only root nodes are read, and their order in the tree is the column order in every
        ' branch.
        For Each Nodo As TreeNode In TreeViewCommonFields.Nodes

            If Nodo.Checked Then
                SQLSelectList.Add(CStr(Nodo.Tag))
            End If

        Next

        SbUnion.Length = 0

        For Each DBObject As DBObject In UniverseOfDBItemsUsed.DBObjects.Values

            SbSelect.Length = 0

            Dim Loopc As Integer = 0

            Dim SQLObjectStatement As String

            Dim Asstring As String
            For Each FieldNameInObjectSQL As String In SQLSelectList

                ' Each column gets an alias equal to the field name, so NULL placeholders and
                ' converted expressions keep the same column name in every branch.
                Asstring = " AS " & DbConnectionUnica.DelimitaNome(FieldNameInObjectSQL, False)

                ' With no field collection, each selected name becomes a NULL placeholder.
                If DBObject.DBFields Is Nothing Then

                    ' Loopc is zero only for the first column, which goes right after SELECT;
                    ' later columns start on a new tabbed line.
                    If Loopc > 0 Then
                        SbSelect.Append(vbNewLine & AppBasics.VariabiliGlobali.G_MyTab & "NULL" & Asstring & ",")
                    Else
                        SbSelect.Append("NULL" & Asstring & ",")
                    End If

                Else

                    If Loopc > 0 Then

                        ' The lookup is by field name in the object's own collection; a name the
                        ' object lacks becomes NULL so the column counts still match.
                        If DBObject.DBFields.ListaKey_Oggetti.ContainsKey(FieldNameInObjectSQL) Then

                            If Me.CheckBoxConvertAllToText.Checked Then
                                ' Null becomes an empty string and any other value becomes text,
                                ' in the connection's dialect, so every branch yields text columns.
                                SbSelect.Append(vbNewLine & AppBasics.VariabiliGlobali.G_MyTab & DbConnectionUnica.EspressioneComeTesto(DbConnectionUnica.DelimitaNome(FieldNameInObjectSQL, True)) & Asstring & ",")
                            Else
                                SbSelect.Append(vbNewLine & AppBasics.VariabiliGlobali.G_MyTab & DbConnectionUnica.DelimitaNome(FieldNameInObjectSQL, True) & Asstring & ",")
                            End If

                        Else
                            SbSelect.Append(vbNewLine & AppBasics.VariabiliGlobali.G_MyTab & "NULL" & Asstring & ",")
                        End If

                    Else

                        If DBObject.DBFields.ListaKey_Oggetti.ContainsKey(FieldNameInObjectSQL) Then

                            If Me.CheckBoxConvertAllToText.Checked Then
                                SbSelect.Append(DbConnectionUnica.EspressioneComeTesto(DbConnectionUnica.DelimitaNome(FieldNameInObjectSQL, True)) & Asstring & ",")
                            Else
                                SbSelect.Append(DbConnectionUnica.DelimitaNome(FieldNameInObjectSQL, True) & ",")
                            End If

                        Else
                            SbSelect.Append("NULL" & Asstring & ",")
                        End If


                    End If

                End If

                Loopc += 1
            Next

            ' TrimEnd drops the comma left after the last column. With no checked node the select
            ' list is empty and SELECT is followed directly by FROM.
            SQLObjectStatement = "SELECT " & SbSelect.ToString.TrimEnd(","c) & vbNewLine & _
                    "FROM " & DBObject.NameSchemaObjectOrAlias(False, AppBasics.PublicEnumerations.NameUsageInSQL.InFromOnly)

            ' IsFirstLoop counts objects: the first statement is appended as is, and each later
            ' one is preceded by a blank line, the union keyword and another blank line.
            If IsFirstLoop = 0 Then
                SbUnion.Append(SQLObjectStatement)
            Else
                SbUnion.Append(vbNewLine & vbNewLine & UnionSyntax & vbNewLine & vbNewLine & SQLObjectStatement)
            End If


            IsFirstLoop += 1
        Next

        ' The editor shows the new text only after ReloadText.
        DBQuery.QueryText = SbUnion.ToString

        With QueryEditorControl1
            .ReloadText()
        End With


    End Sub


    ''' <summary>
    ''' Guard flag that stops AfterCheck from rebuilding while it is set, either inside its own
    ''' rebuild or during the bulk check loop.
    ''' </summary>
    Dim TreeViewCommonFields_AfterCheck_SR As Boolean

    Private Sub TreeViewCommonFields_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewCommonFields.AfterCheck

        ' Re-entry is skipped so that a check change raised while rebuilding does not start a
        ' nested rebuild.
        If TreeViewCommonFields_AfterCheck_SR Then Exit Sub

        TreeViewCommonFields_AfterCheck_SR = True

        CreaQueryDaAlbero()

        TreeViewCommonFields_AfterCheck_SR = False

    End Sub

    Private Sub FunzionalitaTreeViewEditing_NodoDragged(ByVal FunzionalitaTreeViewEditing As AppBasics.FunzionalitaTreeViewEditing, ByVal TreeNode As System.Windows.Forms.TreeNode) Handles FunzionalitaTreeViewEditing.NodoDragged
        If Not Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()

            CreaQueryDaAlbero()

        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(AppBasics.Procedures_Application.ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub


    ''' <summary>
    ''' Shared by both buttons, with sender choosing between checking and unchecking every root
    ''' node.
    ''' </summary>
    Private Sub ButtonSelectCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUncheckAll.Click, ButtonSelectCheckAll.Click

        Dim CheckNode As Boolean

        If sender Is ButtonSelectCheckAll Then
            CheckNode = True
        ElseIf sender Is ButtonUncheckAll Then
            CheckNode = False
        End If

        ' The guard stops each node's AfterCheck from rebuilding; one rebuild follows the loop
        ' instead.
        TreeViewCommonFields_AfterCheck_SR = True

        For Each Nodo As TreeNode In TreeViewCommonFields.Nodes
            ' Only nodes whose state differs are set, which avoids raising AfterCheck for nodes
            ' already in the target state.
            If Not Nodo.Checked = CheckNode Then
                Nodo.Checked = CheckNode
            End If
        Next

        TreeViewCommonFields_AfterCheck_SR = False

        CreaQueryDaAlbero()

    End Sub

    ''' <summary>
    ''' Splits root nodes into checked and unchecked, keeping their current order within each group,
    ''' and reloads the checked group first so checked columns lead the query.
    ''' </summary>
    Private Sub ButtonAllCheckedOnTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAllCheckedOnTop.Click
        Dim ListOfCheckedNodes As New List(Of TreeNode)
        Dim ListOfUncheckedNodes As New List(Of TreeNode)

        For Each Nodo As TreeNode In TreeViewCommonFields.Nodes

            If Nodo.Checked Then
                ListOfCheckedNodes.Add(Nodo)
            Else
                ListOfUncheckedNodes.Add(Nodo)
            End If

        Next

        AppBasics.Procedures_ArrayList.CaricaListaNodiSuTreeView(ListOfCheckedNodes, TreeViewCommonFields, True, False)

        AppBasics.Procedures_ArrayList.CaricaListaNodiSuTreeView(ListOfUncheckedNodes, TreeViewCommonFields, True, True)

        CreaQueryDaAlbero()

    End Sub

    '-----------------------------------------------------

    'All Fnonbottom
    Private Sub ButtonAllFnOnBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAllFnOnBottom.Click

        ' ListOfCheckedNodes holds nodes whose text matches the pattern, not checked nodes; the
        ' check state is left as it is.
        Dim ListOfCheckedNodes As New List(Of TreeNode)
        Dim ListOfUncheckedNodes As New List(Of TreeNode)

        For Each Nodo As TreeNode In TreeViewCommonFields.Nodes

            ' Matches text that starts with an uppercase F followed by a digit, such as F1 or
            ' F12a; FX or f1 do not match.
            If System.Text.RegularExpressions.Regex.Match(Nodo.Text, "^F[0123456789]").Success Then
                ListOfCheckedNodes.Add(Nodo)
            Else
                ListOfUncheckedNodes.Add(Nodo)
            End If

        Next

        ' Non-matching nodes are reloaded first and the matches second, so the F-and-digit columns
        ' move to the end of the column list.
        AppBasics.Procedures_ArrayList.CaricaListaNodiSuTreeView(ListOfUncheckedNodes, TreeViewCommonFields, True, False)

        AppBasics.Procedures_ArrayList.CaricaListaNodiSuTreeView(ListOfCheckedNodes, TreeViewCommonFields, True, True)

        CreaQueryDaAlbero()


    End Sub

    ''' <summary>
    ''' Switching between UNION and UNION ALL rebuilds the whole text; only the separator between
    ''' branches changes.
    ''' </summary>
    Private Sub CheckBoxUNIONALL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxUNIONALL.CheckedChanged
        CreaQueryDaAlbero()
    End Sub

    ''' <summary>
    ''' Rebuilding applies or removes EspressioneComeTesto on every present field in all branches.
    ''' </summary>
    Private Sub CheckBoxConvertAllToText_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxConvertAllToText.CheckedChanged
        CreaQueryDaAlbero()
    End Sub
End Class

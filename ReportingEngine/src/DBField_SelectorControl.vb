' Shows the fields of the report data source's query or ETL result as a tree, and ties the checked
' field to a host object's DBFieldKeyName. Initialize_DBField_SelectorControl must run first. It
' stores the ReportGridVisual, hands the tree to MantieniUnSoloNodoChecked and loads the nodes,
' preselecting the field whose name matches the host's key. After that, each change of the checked
' node writes the field's name back to the host and raises DBField_SelezioneChanged.
Imports System.Windows.Forms
Imports AppBasics

Public Class DBField_SelectorControl

    ''' <summary>
    ''' Host object: its DBFieldKeyName picks which node is preselected on load, and it is
    ''' overwritten whenever the checked node changes.
    ''' </summary>
    Public IObjectWithDBFieldName As IObjectWithDBFieldKeyName

    Public DBField_Added As EventHandler
    Public DBField_Removed As EventHandler
    Public DBField_RemoteNotificationStatusChanged As EventHandler
    Public DBField_SelezioneChanged As EventHandler

    ''' <summary>
    ''' Set only after the first load, so the check placed on the preselected node during Initialize
    ''' neither writes back to the host nor raises DBField_SelezioneChanged.
    ''' </summary>
    Private Initialized As Boolean

    Private InteractiveControls_SR As Boolean

    Private ReportGridVisual As ReportGridVisual

    Private WithEvents MantieniUnSoloNodoChecked As MantieniUnSoloNodoChecked

    Public Sub Initialize_DBField_SelectorControl(ByVal ReportGridVisual As ReportGridVisual) '' initialize devono essere lanciati dopo che l'oggetto al quale si riferiscono è stato allocato e inizializzato

        '' setta il riferimento al proprietario
        VariabiliGlobali.G_ProviderIconeTreeview.AssociaTreeView(TreeViewDBFieldsQuery)

        Me.ReportGridVisual = ReportGridVisual

        MantieniUnSoloNodoChecked = New MantieniUnSoloNodoChecked(TreeViewDBFieldsQuery)

        RicaricaDBField()

        Initialized = True

    End Sub

    Public Sub RicaricaDBField()
        Dim ListaNodi_ As New List(Of TreeNode)
        Dim TreeNode_selected As TreeNode = Nothing

        For Each DBField In ReportGridVisual.ReportGridEngine.DBDataSource.DBObjectResultingFromQueryOrETL.DBFields.OrderedSequence

            Dim NuovoTreeNode = New TreeNode(DBField.NameInObjectFieldList_DBField)
            With NuovoTreeNode
                ' Matching is on the field's list name; if several fields share that name, the
                ' last one in order becomes the preselected node.
                If DBField.NameInObjectFieldList_DBField = IObjectWithDBFieldName.DBFieldKeyName Then
                    TreeNode_selected = NuovoTreeNode
                End If
            End With

            ListaNodi_.Add(NuovoTreeNode)

            DBField.SetOnTreeNode(NuovoTreeNode, TreeViewDBFieldsQuery)

        Next

        Procedures_ArrayList.CaricaListaNodiSuTreeView(ListaNodi_, TreeViewDBFieldsQuery, False, False)

        If TreeNode_selected IsNot Nothing Then
            TreeNode_selected.EnsureVisible()
            TreeViewDBFieldsQuery.SelectedNode = TreeNode_selected
            TreeNode_selected.Checked = True
        End If

        With MantieniUnSoloNodoChecked
            .SetupFirstCheckedNode()
        End With
    End Sub

    Private Sub MantieniUnSoloNodoCheckedTreeViewDBFields_CheckAlternato(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MantieniUnSoloNodoChecked.CheckAlternato
        If Not Initialized Then Exit Sub
        If DBField_Checked() IsNot Nothing Then
            IObjectWithDBFieldName.DBFieldKeyName = DBField_Checked.NameInObjectFieldList_DBField
            DBField_SelezioneChanged.Invoke(DBField_Checked, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Reads the node tracked by MantieniUnSoloNodoChecked, which can differ from the highlighted
    ''' node that DBField_Current returns; the cast expects that node's Tag to hold a DBField.
    ''' </summary>
    Public Function DBField_Checked() As DBField
        If MantieniUnSoloNodoChecked.CheckedCorrente IsNot Nothing Then
            Return CType(MantieniUnSoloNodoChecked.CheckedCorrente.Tag, DBField)
        Else
            Return Nothing
        End If
    End Function

    Public Function DBField_Current() As DBField
        If Not TreeProcedures.TreeView_NonHaSelezione(TreeViewDBFieldsQuery) Then
            Return CType(TreeViewDBFieldsQuery.SelectedNode.Tag, DBField)
        Else
            Return Nothing
        End If
    End Function

End Class

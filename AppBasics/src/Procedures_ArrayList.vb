Imports AppBasics.VariabiliGlobali
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Linq

Public Module Procedures_ArrayList


    ''' <summary>
    ''' Unless SkipClearNodi is set, this replaces the tree's root nodes with ListaNodi. It then
    ''' selects the first node, unless skipped, and gives the tree focus.
    ''' </summary>
    Public Sub CaricaListaNodiSuTreeView(ListaNodi As List(Of TreeNode), _
                                         TreeView As TreeView, _
                                         Optional ByVal SkipSelezionePrimoNodo As Boolean = False, _
                                         Optional ByVal SkipClearNodi As Boolean = False)

        If Not SkipClearNodi Then TreeView_PulisciAlbero(TreeView)

        'Riempio i nodi
        With TreeView
            Cursor.Current = Cursors.WaitCursor
            ' Drawing is suspended while the wait cursor shows, so adding many nodes repaints
            ' once.
            .BeginUpdate()
            .Nodes.AddRange(ListaNodi.ToArray)
            .EndUpdate()
            Cursor.Current = Cursors.Default
        End With

        If Not SkipSelezionePrimoNodo Then TreeView_ForceSelectFirstNodeIfExist(TreeView)

        TreeView.Focus()

    End Sub


    ''' <summary>
    ''' Fills the child nodes of Treenode instead of the tree's root.
    ''' </summary>
    Public Sub CaricaListaNodiSuNodo(ListaNodi As List(Of TreeNode), _
                                         Treenode As TreeNode, _
                                         Optional ByVal SkipSelezionePrimoNodo As Boolean = False, _
                                         Optional ByVal SkipClearNodi As Boolean = False)

        ' A node that is not yet in a TreeView has a Nothing TreeView, so the update calls and
        ' selection are skipped.
        If Treenode.TreeView IsNot Nothing Then Treenode.TreeView.BeginUpdate()
        If Not SkipClearNodi Then Treenode.Nodes.Clear()

        'Riempio i nodi
        Treenode.Nodes.AddRange(ListaNodi.ToArray)
        If Treenode.TreeView IsNot Nothing Then
            Treenode.TreeView.EndUpdate()
            ' This selects Treenode itself, not its first new child.
            If Not SkipSelezionePrimoNodo Then Treenode.TreeView.SelectedNode = Treenode
        End If

    End Sub


    Public Function ArrayListContieneStringaInsensitive(ArrayList As List(Of String), ByVal Stringa As String) As Boolean

        For Each Item As String In ArrayList
            ' The comparison is invariant-culture and case-insensitive, so "abc" matches "ABC".
            ' The scan is linear.
            If StringComparer.InvariantCultureIgnoreCase.Compare(Item, Stringa) = 0 Then
                Return True
            End If
        Next

        Return False

    End Function

    Public Sub ArrayList_AddRangeStringheSoloSeNonPresenti(ArrayList As List(Of String), _
                                                           ByVal ArrayListDaAggiungere As List(Of String))

        Dim Stringa As String

        For Each Stringa In ArrayListDaAggiungere
            ' The check runs against the list as it grows, so a string repeated in
            ' ArrayListDaAggiungere, even with different case, is added only once.
            If Not ArrayListContieneStringaInsensitive(ArrayList, Stringa) Then
                ArrayList.Add(Stringa)
            End If
        Next

    End Sub



End Module

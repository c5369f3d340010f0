''' <summary>
''' Performs one drop on TreeViewDestinazione. Set the fields, call DragDropNodoTreeview, then read
''' DragEffettivameteAvvenuto.
''' </summary>
Public Class GestioneDropNodo

    Public InfoDragDrop As InfoDragDrop
    Public NodoDraggato As TreeNode
    Public TreeViewDestinazione As TreeView
    Public e As DragEventArgs
    Public estraiElementiDaAggregazione As Boolean
    Public DragEffettivameteAvvenuto As Boolean
    Public AttaccaSoloSuRoot As Boolean

    Public Sub DragDropNodoTreeview()

        'Controllo che il mouse sia sul treeview
        DragEffettivameteAvvenuto = False
        Dim IndiceNodoDraggato, IndiciDestinazione() As Int32
        Dim NodoTarget, NodoDraggatoCopia, ParentNodoDraggato As TreeNode
        Dim InfoDragDropSingolaOrigine As InfoDragDropSingolaOrigine, NodoLoop As TreeNode
        ' Nothing when dropped on empty space, which appends the node at the end. Dropping a node
        ' on itself changes nothing and leaves DragEffettivameteAvvenuto False.
        NodoTarget = TreeProcedures.NodoTarget(TreeViewDestinazione, e)
        'Mollo su elemento che sta già bullato
        If Not NodoTarget Is Nothing AndAlso NodoDiscendeDa(NodoTarget, NodoDraggato) Then Exit Sub

        'Copio dati nodo draggato, lo tolgo e ne faccio il drop in nuovo posizione
        NodoDraggatoCopia = NodoDraggato
        ParentNodoDraggato = NodoDraggato.Parent
        ' Parent and index are read before Remove detaches the node. The indices below are
        ' computed on the tree without it.
        IndiceNodoDraggato = NodoDraggato.Index
        NodoDraggato.Remove()
        IndiciDestinazione = CalcoloIndiciInserimento(NodoTarget, ParentNodoDraggato, IndiceNodoDraggato)
        DropNodo(TreeViewDestinazione, NodoDraggatoCopia, IndiciDestinazione(0), IndiciDestinazione(1), estraiElementiDaAggregazione)
        DragEffettivameteAvvenuto = True

        'Pulizia
        With Me.InfoDragDrop
            ' Categories recorded before dragging that are now childless are removed.
            For Each InfoDragDropSingolaOrigine In .InfoDragDropSingoleOrigini
                With InfoDragDropSingolaOrigine
                    If Not .CategoriePresentiAnteDragging Is Nothing Then
                        For Each NodoLoop In .CategoriePresentiAnteDragging
                            If Not TreeProcedures.TreeView_NodoHaChild(NodoLoop) Then NodoLoop.Remove()
                        Next
                    End If
                End With
            Next
        End With
        TreeViewDestinazione.Focus()

    End Sub

    Private Function NodoDiscendeDa(ByVal Nodo As TreeNode, ByVal Antenato As TreeNode) As Boolean
        Do While Not Nodo Is Nothing
            If Nodo Is Antenato Then Return True
            Nodo = Nodo.Parent
        Loop
        Return False
    End Function

    ''' <summary>
    ''' Returns {root index, child index}; a child index of -1 means insert at root level.
    ''' </summary>
    Private Function CalcoloIndiciInserimento( _
                            ByVal NodoTarget As TreeNode, _
                            ByVal ParentNodoDraggato As TreeNode, ByVal IndiceNodoDraggato As Int32) As Int32()

        Dim IndiceDestinazione As Int32
        Dim SubIndiceDestinazione As Int32
        If NodoTarget Is Nothing Then
            'Il nodo draggato lo mollo in fondo
            IndiceDestinazione = Me.TreeViewDestinazione.GetNodeCount(False)
            SubIndiceDestinazione = -1
        Else
            'Caso in cui il nodo selezionato è sotto nodi del root
            If TreeProcedures.TreeView_HaParent(NodoTarget) Then
                'Il nodo selzionato ha lo stesso parent, il drag è avventuro semrpe all'interno della sotto lista
                If ParentNodoDraggato Is NodoTarget.Parent And IndiceNodoDraggato <= NodoTarget.Index Then
                    'Il nodo draggato veniva prima del nodo da bullare, dopo la rimozione l'indice del draggato slitta avanti di 1
                    'Se uguale lo apendo sotto
                    IndiceDestinazione = NodoTarget.Parent.Index
                    ' Target indexes are read after removal. With siblings A, B, C, dragging A
                    ' onto C finds C at 1; since 0 <= 1, A is inserted at 2, giving B, C, A.
                    ' Dragging C onto A inserts at 0, giving C, A, B. Moving down lands after the
                    ' target; moving up lands before it.
                    SubIndiceDestinazione = NodoTarget.Index + 1
                Else
                    IndiceDestinazione = NodoTarget.Parent.Index
                    SubIndiceDestinazione = NodoTarget.Index
                End If
            Else
                'Il nodo selezionato è un root
                If ParentNodoDraggato Is NodoTarget.Parent And IndiceNodoDraggato <= NodoTarget.Index Then
                    'Il nodo draggato veniva prima del nodo da bullare, dopo la rimozione l'indice del draggato slitta avanti di 1
                    'Se uguale lo apendo al di sotto del nodo bullato
                    IndiceDestinazione = NodoTarget.Index + 1
                Else
                    ' Roots follow the same rule; a node coming from another level lands before
                    ' the target.
                    IndiceDestinazione = NodoTarget.Index
                End If
                SubIndiceDestinazione = -1
            End If
        End If

        Return New Int32() {IndiceDestinazione, SubIndiceDestinazione}

    End Function

    ''' <summary>
    ''' With AttaccaSoloSuRoot only Posizione is used, so a node dropped on a child goes to root
    ''' level just before that child's parent.
    ''' </summary>
    Private Sub DropNodo( _
                ByVal Treeview As TreeView, ByVal NodoInserito As TreeNode, _
                ByVal Posizione As Int32, ByVal SubPosizione As Int32, _
                ByVal EstraiElementiDaAggregazione As Boolean)

        With Treeview
            'Gestito drag drop portando in alto e in basso gli elementi
            'Posiziono alla fine
            If AttaccaSoloSuRoot Then
                .Nodes.Insert(Posizione, NodoInserito)
                ' The node takes the destination tree's colours, whatever colours it carried.
                .Nodes(Posizione).BackColor = Me.TreeViewDestinazione.BackColor
                .Nodes(Posizione).ForeColor = Me.TreeViewDestinazione.ForeColor
                .SelectedNode = .Nodes(Posizione)
            Else
                ' Empty branch: a node with children and extraction requested goes on to
                ' NodoSupportaChild. Leaves, and groups dropped at root level without extraction,
                ' are inserted whole. A group dropped on a child without extraction also falls to
                ' NodoSupportaChild, so only its children are inserted.
                If TreeProcedures.TreeView_NodoHaChild(NodoInserito) AndAlso EstraiElementiDaAggregazione <> False Then
                ElseIf Not TreeProcedures.TreeView_NodoHaChild(NodoInserito) OrElse SubPosizione = -1 Then
                    GoTo NodoNonSupportaChild
                End If
NodoSupportaChild:
                If SubPosizione = -1 Then
                    InserisciChildsDiNodoSuRootTreeview(NodoInserito, Posizione)
                Else
                    InserisciChildsDiNodoSuNodoRoot(.Nodes(Posizione), NodoInserito, SubPosizione)
                End If
                Exit Sub

NodoNonSupportaChild:
                If SubPosizione = -1 Then
                    'Il nodo selezionato è un root
                    .Nodes.Insert(Posizione, NodoInserito)
                    .Nodes(Posizione).BackColor = Me.TreeViewDestinazione.BackColor
                    .Nodes(Posizione).ForeColor = Me.TreeViewDestinazione.ForeColor
                    .SelectedNode = .Nodes(Posizione)
                Else
                    'Il nodo selezionato è il child di un nodo
                    .Nodes(Posizione).Nodes.Insert(SubPosizione, NodoInserito)
                    .Nodes(Posizione).Nodes(SubPosizione).BackColor = Me.TreeViewDestinazione.BackColor
                    .Nodes(Posizione).Nodes(SubPosizione).ForeColor = Me.TreeViewDestinazione.ForeColor
                    .SelectedNode = .Nodes(Posizione).Nodes(SubPosizione)
                End If
            End If
        End With

    End Sub

    Private Sub InserisciChildsDiNodoSuRootTreeview(ByVal NodoConChilds As TreeNode, ByVal Posizione As Int32)
        Dim n As Int32
        Dim TreeView As TreeView = Me.TreeViewDestinazione
        Try
        Catch ex As Exception
        End Try
        ' Counting down and inserting each child at the same Posizione keeps the children's order:
        ' X, Y, Z inserted at 3 end up at 3, 4, 5, with X selected last.
        For n = NodoConChilds.GetNodeCount(False) - 1 To 0 Step -1
            TreeView.Nodes.Insert(Posizione, NodoConChilds.Nodes(n))
            TreeView.Nodes(Posizione).EnsureVisible()
            TreeView.Nodes(Posizione).BackColor = TreeView.BackColor
            TreeView.Nodes(Posizione).ForeColor = TreeView.ForeColor
            TreeView.SelectedNode = TreeView.Nodes(Posizione)
        Next
    End Sub

    Private Sub InserisciChildsDiNodoSuNodoRoot(ByVal NodoTarget As TreeNode, ByVal NodoConChilds As TreeNode, ByVal SubPosizione As Int32)
        Dim n As Int32
        Try
        Catch ex As Exception
        End Try
        For n = NodoConChilds.GetNodeCount(False) - 1 To 0 Step -1
            NodoTarget.Nodes.Insert(SubPosizione, NodoConChilds.Nodes(n))
            NodoTarget.Nodes(SubPosizione).EnsureVisible()
            NodoTarget.Nodes(SubPosizione).BackColor = Me.TreeViewDestinazione.BackColor
            NodoTarget.Nodes(SubPosizione).ForeColor = Me.TreeViewDestinazione.ForeColor
            Me.TreeViewDestinazione.SelectedNode = NodoTarget.Nodes(SubPosizione)
        Next
    End Sub

End Class

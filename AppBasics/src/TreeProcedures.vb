Imports System.Drawing
Imports System.Windows.Forms

Public Module TreeProcedures

    ''' <summary>
    ''' Selects which levels TreeView_ModificaStatoSelezioni changes: all levels, or only the first,
    ''' second or third.
    ''' </summary>
    Public Enum ModalitaDiCheck
        NonImpostato
        OperaSuTutto
        SoloPrimoLivello
        SoloSecondoLivello
        SoloTerzoLivello
    End Enum


    ''' <summary>
    ''' Only the root level is reordered. Children keep their order.
    ''' </summary>
    Public Sub SortTreeThroughCustomComparer(ByVal TreeView As TreeView, ByVal c As System.Collections.Generic.IComparer(Of TreeNode))
        With TreeView
            ' Sorted is switched off first so the tree view does not apply its own alphabetical
            ' order over the comparer's order.
            .Sorted = False
        End With

        Dim NodoSelezionato As TreeNode = TreeView.SelectedNode
        Dim TempList As New Generic.List(Of TreeNode)

        ' ---------- Salvo i nodi root dell'albero originale
        For Each foundRootNode As TreeNode In TreeView.Nodes
            TempList.Add(foundRootNode)
        Next

        ' ---------- Ordino 
        TempList.Sort(c)

        ' ---------- Ricarico i nodi ordinati sull'albero
        Procedures_ArrayList.CaricaListaNodiSuTreeView(TempList, TreeView, True, False)

        ' ----- Ripristino il nodo eventualmente selezionato
        If NodoSelezionato IsNot Nothing Then
            TreeView.SelectedNode = NodoSelezionato
            NodoSelezionato.EnsureVisible()
        End If
    End Sub

    Public Sub SortTreeAlfabetically(ByVal TreeView As TreeView, ByVal KeepSorted As Boolean)
        ' --------- Questa procedura ordina gli oggetti del TreeView, senza spostare 
        ' --------- fisicamente gli elementi nel TreeView stesso.
        ' --------- (in teoria potrebbe servire, per es. facendo spostamenti
        ' --------- avanti - indietro tra due treeview.....

        With TreeView
            If .Sorted Then Exit Sub
        End With

        Dim NodoSelezionato As TreeNode = TreeView.SelectedNode

        ' ---------- Metto cursore "orologino" (inutile su win7) 
        Cursor.Current = Cursors.WaitCursor

        ' ------- Ordino
        With TreeView
            ' Setting Sorted to True sorts the nodes now. Turning it back off keeps that order but
            ' no longer sorts nodes added later.
            .Sorted = True
            If Not KeepSorted Then
                .Sorted = False
            End If
        End With


        ' --------- Metto cursore "freccetta" (inutile su win7) 
        Cursor.Current = Cursors.Default

        ' ----- Ripristino il nodo eventualmente selezionato
        If NodoSelezionato IsNot Nothing Then
            TreeView.SelectedNode = NodoSelezionato
            NodoSelezionato.EnsureVisible()
        End If

    End Sub


    Public Function CercaOggettoSelectedPiuVicinoDiTipo(ByVal TreeView As TreeView, ByVal Tipo As Type, ByVal SoloSeEsatto As Boolean, ByVal CercaInRisalita As Boolean, _
    ByVal CercaInDiscesa As Boolean) As Object
        ' --------- Questa funzione individua l'oggetto del TreeView più vicino in alto o in basso rispetto
        ' --------- alla posizione del selected node.
        If TreeView.SelectedNode Is Nothing Then Return Nothing

        Return CercaOggettoPiuVicinoDiTipo(TreeView.SelectedNode, Tipo, SoloSeEsatto, CercaInRisalita, CercaInDiscesa)
    End Function

    Public Function CercaOggettoClickedPiuVicinoDiTipo(ByVal TreeView As TreeView, ByVal Tipo As Type, ByVal SoloSeEsatto As Boolean, ByVal CercaInRisalita As Boolean, _
    ByVal CercaInDiscesa As Boolean) As Object
        ' --------- Questa funzione individua l'oggetto del TreeView più vicino in alto o in basso rispetto
        ' --------- alla posizione dove è stato cliccato
        Dim NodoCliccato As TreeNode = TreeView.GetNodeAt(TreeView.PointToClient(Control.MousePosition))

        Return CercaOggettoPiuVicinoDiTipo(NodoCliccato, Tipo, SoloSeEsatto, CercaInRisalita, CercaInDiscesa)
    End Function


    Public Function CercaNodoClickedPiuVicinoDiTipo(ByVal TreeView As TreeView, ByVal Tipo As Type, ByVal SoloSeEsatto As Boolean, ByVal CercaInRisalita As Boolean, _
ByVal CercaInDiscesa As Boolean) As TreeNode
        ' --------- Questa funzione individua il TreeNode del TreeView più vicino in alto o in basso rispetto
        ' --------- alla posizione dove è stato cliccato

        Dim NodoCliccato As TreeNode = TreeView.GetNodeAt(TreeView.PointToClient(Control.MousePosition))

        Return CercaNodoPiuVicinoDiTipo(NodoCliccato, Tipo, SoloSeEsatto, CercaInRisalita, CercaInDiscesa)
    End Function

    Private Function CercaNodoPiuVicinoDiTipo(ByVal TreeNode As TreeNode, ByVal TipoOggetto As Type, ByVal SoloSeEsatto As Boolean, ByVal CercaInRisalita As Boolean, _
    ByVal CercaInDiscesa As Boolean) As TreeNode

        If TreeNode Is Nothing Then Return Nothing

        ' ---------- SOLO IL NODO INDICATO
        If SoloSeEsatto Then
            If TreeNode.Tag IsNot Nothing AndAlso (TreeNode.Tag.GetType Is TipoOggetto OrElse TreeNode.Tag.GetType.IsSubclassOf(TipoOggetto)) Then
                Return TreeNode
            Else
                Return Nothing
            End If
        End If

        ' ---------- PARTE UPWARD
        If CercaInRisalita Then
            ' The starting node is tested first, so a match on the node itself always wins. Only
            ' visible nodes are walked, so matches inside collapsed branches are never found.
            Do
                ' AndAlso binds tighter than OrElse, so each side tests the tag for Nothing on its
                ' own. A match is the exact type or a class derived from it. IsSubclassOf does not
                ' match an interface that the tag implements.
                If TreeNode.Tag IsNot Nothing AndAlso TreeNode.Tag.GetType Is TipoOggetto OrElse _
                    (TreeNode.Tag IsNot Nothing AndAlso TreeNode.Tag.GetType.IsSubclassOf(TipoOggetto)) Then
                    Return TreeNode
                End If
                If TreeNode.PrevVisibleNode Is Nothing Then Exit Do
                TreeNode = TreeNode.PrevVisibleNode
            Loop
        End If

        ' ---------- PARTE DOWNWARD
        If CercaInDiscesa Then
            Do
                If TreeNode.Tag IsNot Nothing AndAlso TreeNode.Tag.GetType Is TipoOggetto OrElse _
                    (TreeNode.Tag IsNot Nothing AndAlso TreeNode.Tag.GetType.IsSubclassOf(TipoOggetto)) Then
                    Return TreeNode
                End If
                If TreeNode.NextVisibleNode Is Nothing Then Exit Do
                TreeNode = TreeNode.NextVisibleNode
            Loop
        End If

        Return Nothing
    End Function

    Private Function CercaOggettoPiuVicinoDiTipo(ByVal TreeNode As TreeNode, ByVal TipoOggetto As Type, ByVal SoloSeEsatto As Boolean, ByVal CercaInRisalita As Boolean, _
      ByVal CercaInDiscesa As Boolean) As Object


        If TreeNode Is Nothing Then Return Nothing

        Dim Risposta As TreeNode = CercaNodoPiuVicinoDiTipo(TreeNode, TipoOggetto, SoloSeEsatto, CercaInRisalita, CercaInDiscesa)

        If Risposta Is Nothing Then Return Nothing
        Return Risposta.Tag
    End Function


    Public Sub RefreshAllTreeNodes(ByVal IObjectWithAssociatedTreeNodes As IObjectWithAssociatedTreeNodes, ByVal UserName As String, ByVal RappresentaMembri As Boolean)

        With IObjectWithAssociatedTreeNodes
            If Not .TreeNodesAssociated Is Nothing Then
                For Each foundTreeNode As TreeNode In IObjectWithAssociatedTreeNodes.TreeNodesAssociated.ToArray
                    ' ---------- Il nodo non esiste più, elimino riferimento al nodo
                    If Not foundTreeNode.TreeView Is Nothing AndAlso foundTreeNode.TreeView.IsDisposed Then
                        .TreeNodesAssociated.Remove(foundTreeNode)
                        foundTreeNode = Nothing
                        Continue For
                    End If

                    ' Every associated node gets the same text, whichever tree view it is in.
                    foundTreeNode.Text = UserName
                    If RappresentaMembri Then
                        ' CreaRappresentazioneMembriSuTreeNode receives the node's own tree view.
                        .CreaRappresentazioneMembriSuTreeNode(foundTreeNode, foundTreeNode.TreeView) ' Attenzione che qui il treeview.root deve essere lo stesso!
                    End If
                Next
            End If
        End With

    End Sub

    Public Sub SetOnTreeNode(ByVal IObjectWithAssociatedTreeNodes As IObjectWithAssociatedTreeNodes, ByVal TreeNodeTarget As TreeNode, ByVal Icon As PublicEnumerations.Icone, ByVal TreeView As TreeView)
        ' When TreeView is Nothing nothing happens at all: the tag, the icons and the association
        ' list are left unchanged.
        If Not TreeView Is Nothing Then
            If TreeView.IsDisposed Then Exit Sub

            With IObjectWithAssociatedTreeNodes
                With TreeNodeTarget
                    .Tag = IObjectWithAssociatedTreeNodes
                    ' The enum value is used directly as the image index, so its numbering must
                    ' follow the order of the tree's image list.
                    .ImageIndex = Icon
                    .SelectedImageIndex = Icon
                End With

                ' ---------- Pulizia TreeView non piu esistenti---------
                If .TreeNodesAssociated Is Nothing Then
                    .TreeNodesAssociated = New Generic.List(Of TreeNode)
                Else
                    ' The loop walks a snapshot for the same reason. Removing from the list being
                    ' enumerated would throw.
                    For Each foundTreeNode As TreeNode In .TreeNodesAssociated.ToArray
                        ' ---------- Il nodo non esiste più, elimino riferimento al nodo
                        If Not foundTreeNode.TreeView Is Nothing AndAlso foundTreeNode.TreeView.IsDisposed Then
                            .TreeNodesAssociated.Remove(foundTreeNode)
                            foundTreeNode = Nothing
                        End If
                    Next
                End If

                ' ------------ NON DEVE MAI ESSERE DUPLICATO !!
                .TreeNodesAssociated.Add(TreeNodeTarget)

            End With
        End If
    End Sub

    Public Sub RemoveAllTreeNodes(ByVal IObjectWithAssociatedTreeNodes As IObjectWithAssociatedTreeNodes)
        With IObjectWithAssociatedTreeNodes
            If Not .TreeNodesAssociated Is Nothing Then
                For Each foundTreeNode As TreeNode In .TreeNodesAssociated
                    ' ---------- Esegue solo se il TreeView del nodo esiste ancora
                    If Not foundTreeNode.TreeView Is Nothing AndAlso Not foundTreeNode.TreeView.IsDisposed Then
                        foundTreeNode.Remove()
                    End If
                    foundTreeNode = Nothing
                Next
                .TreeNodesAssociated = Nothing
            End If
        End With
    End Sub


    Public Sub RemoveTreeNode(ByVal IObjectWithAssociatedTreeNodes As IObjectWithAssociatedTreeNodes, ByVal TreeView As TreeView)
        With IObjectWithAssociatedTreeNodes
            Dim PosFound As Integer = -1

            If Not .TreeNodesAssociated Is Nothing Then
                ' Only the first node belonging to TreeView is removed. The index loop is safe
                ' because it exits before the list is changed.
                For tc As Integer = 0 To .TreeNodesAssociated.Count - 1
                    Dim foundTreeNode As TreeNode = .TreeNodesAssociated.Item(tc)
                    If foundTreeNode.TreeView Is TreeView Then
                        PosFound = tc
                        Exit For
                    End If
                Next
            End If

            If PosFound > -1 Then
                Dim foundTreeNode As TreeNode = .TreeNodesAssociated.Item(PosFound)
                foundTreeNode.Remove()
                foundTreeNode = Nothing
                .TreeNodesAssociated.RemoveAt(PosFound)
                ' The list is reset to Nothing when it empties, matching RemoveAllTreeNodes, so
                ' Nothing means "no associated nodes".
                If .TreeNodesAssociated.Count = 0 Then .TreeNodesAssociated = Nothing
            End If
        End With
    End Sub

    Public Function TreeNodeAssociato(ByVal TreeNodesAssociated As Generic.List(Of TreeNode), ByVal TreeView As TreeView) As TreeNode
        If Not TreeNodesAssociated Is Nothing Then
            For Each foundTreeNode As TreeNode In TreeNodesAssociated
                If foundTreeNode.TreeView Is TreeView Then Return foundTreeNode
            Next
        End If
        Return Nothing
    End Function


    Public Function SpostaNodo(ByVal MessagingSystem As MessagingSystem, ByVal TreeView As TreeView, ByVal Direzione As Integer) As TreeNode
        ' ---------- La variabile direzione può assumere il valore -1 o 1, a seconda che si voglia 
        ' ---------- spostare l'elemento verso l'inizio dell'elenco o verso la fine dell'elenco

        If TreeView_DoesNotHaveNodes(TreeView) Then Return Nothing

        If TreeView_NonHaSelezione(TreeView) Then
            MessagingSystem.StatusLineSend("Select a node, first")
            Return Nothing
        End If

        Dim TreeNodeCorrente As TreeNode = TreeView.SelectedNode

        If TreeView_HaParent(TreeNodeCorrente) Then

            ' --------------- SE IL NODO HA UN PARENT
            Dim ParentCorrente As TreeNode = TreeNodeCorrente.Parent
            Dim IndexCorrente As Integer = TreeNodeCorrente.Index
            ' Direzione must be -1 or 1. Any other value matches neither test and leaves the node
            ' where it is. The node is returned even when it did not move.
            If (Direzione = -1 And IndexCorrente > 0) OrElse _
        (Direzione = 1 And IndexCorrente < ParentCorrente.GetNodeCount(False) - 1) Then
                ' The node is removed before the insert, so the index refers to the list without
                ' it. For example, in [A,B,C,D], moving B (index 1) with +1 gives [A,C,D], then
                ' inserting at 2 gives [A,C,B,D].
                TreeNodeCorrente.Remove()
                ParentCorrente.Nodes.Insert(IndexCorrente + Direzione, TreeNodeCorrente)
                TreeView.SelectedNode = ParentCorrente.Nodes(IndexCorrente + Direzione)
            End If

        Else

            ' ----------  SE IL NODO NON HA PARENT
            Dim IndexCorrente As Integer = TreeNodeCorrente.Index
            If (Direzione = -1 And IndexCorrente > 0) OrElse _
        (Direzione = 1 And IndexCorrente < TreeView.GetNodeCount(False) - 1) Then
                TreeNodeCorrente.Remove()
                TreeView.Nodes.Insert(IndexCorrente + Direzione, TreeNodeCorrente)
                TreeView.SelectedNode = TreeView.Nodes(IndexCorrente + Direzione)
            End If
        End If

        Return TreeNodeCorrente
    End Function

    Public Sub VisitaNodi(ByVal TreeView As TreeView)

        If TreeView.Nodes.Count = 0 Then Exit Sub

        ' --------------- INIZIALIZZA
        Dim NodoCorrente As TreeNode = TreeView.Nodes(0)

        ' ------------ CICLO LOOP CORRENTE
        Do
            ' This walks from the first root through every visible node and changes nothing.
            If NodoCorrente.NextVisibleNode Is Nothing Then Exit Do
            NodoCorrente = NodoCorrente.NextVisibleNode
        Loop

    End Sub

    Public Function TreeView_PrimoNodoChecked(TreeView As TreeView) As TreeNode
        ' ---------- Controlla anzitutto se il nodo selezionato è "checked"
        Dim foundNode As TreeNode = TreeView.SelectedNode
        ' Apart from the selected node, only root nodes are checked. A checked child elsewhere is
        ' not returned.
        If foundNode IsNot Nothing AndAlso foundNode.Checked Then Return foundNode

        ' ---------- Controlla i nodi root
        For Each foundNode In TreeView.Nodes
            If foundNode.Checked Then Return foundNode
        Next
        Return Nothing

    End Function


    Public Function TreeView_NumeroNodiRoot(TreeView As TreeView, SoloChecked As Boolean) As Integer
        If SoloChecked Then
            Dim i As Integer = 0
            For Each NodoRoot As TreeNode In TreeView.Nodes
                If NodoRoot.Checked Then i += 1
            Next
            Return i
        End If
        Return TreeView.GetNodeCount(False)
    End Function

    Public Function TreeView_NonHaSelezione(ByVal TreeView As TreeView) As Boolean
        If TreeView_DoesNotHaveNodes(TreeView) Then Return True
        Return (TreeView.SelectedNode Is Nothing)
    End Function

    Public Function TreeView_DoesNotHaveNodes(ByVal Treeview As TreeView) As Boolean
        Return (Treeview.Nodes.Count = 0)
    End Function


    Public Sub TreeView_EnsureFirstNodeIsSelectedIfExist(ByVal Treeview As TreeView)
        If Treeview.Nodes.Count = 0 Then Exit Sub

        ' -------------- Se il primo nodo è già selezionato NON fa niente
        If Treeview.SelectedNode Is Treeview.Nodes(0) Then Exit Sub

        Treeview.SelectedNode = Treeview.Nodes(0)
    End Sub

    Public Sub TreeView_ForceSelectFirstNodeIfExist(ByVal Treeview As TreeView)
        If Treeview.Nodes.Count = 0 Then Exit Sub

        ' Selecting the node that is already selected raises no selection events. Clearing the
        ' selection first makes the reassignment raise them again.
        If Treeview.SelectedNode Is Treeview.Nodes(0) Then
            Treeview.SelectedNode = Nothing
        End If

        Treeview.SelectedNode = Treeview.Nodes(0)
    End Sub

    Public Function TreeView_NodoHaChild(ByVal Nodo As TreeNode) As Boolean
        If Nodo.LastNode Is Nothing Then Return False
        Return True
    End Function

    Public Function TreeView_HaParent(ByVal Nodo As TreeNode) As Boolean
        If Nodo.Parent Is Nothing Then Return False
        Return True
    End Function

    Public Function NomiColonneDaTagNodi(TreeViewColumns As TreeView, SoloChecked As Boolean) As Generic.List(Of String)
        ' ---------- Ricava i nomi delle colonne prendendoli dai tag
        Dim foundFixedField As DataColumn
        Dim ListaNomiColonne As New Generic.List(Of String)

        For Each NodoColonna As TreeNode In TreeViewColumns.Nodes
            If NodoColonna.Checked Or Not SoloChecked Then
                ' Each root's Tag must hold a DataColumn, as NomiColonneSuTagNodi sets it. Only
                ' root nodes are read.
                foundFixedField = NodoColonna.Tag
                ListaNomiColonne.Add(foundFixedField.ColumnName)
            End If
        Next

        Return ListaNomiColonne
    End Function

    Public Sub NomiColonneSuTagNodi(ByVal DataTable As DataTable, TreeViewColumns As TreeView, ByVal StatoChecked As Boolean)
        TreeView_PulisciAlbero(TreeViewColumns)

        ' Metto nel tag la DataColumn
        For Each foundColumn As DataColumn In DataTable.Columns
            Dim NuovoNodo As New TreeNode
            With NuovoNodo
                .Text = foundColumn.ColumnName
                .Checked = StatoChecked
                .Tag = foundColumn
            End With
            TreeViewColumns.Nodes.Add(NuovoNodo)
        Next
    End Sub


    Public Function TreeView_PrimoNodoVisibile(TreeView As TreeView) As TreeNode
        For Each Nodo As TreeNode In TreeView.Nodes
            If Nodo.IsVisible Then Return Nodo
        Next
        Return Nothing
    End Function


    Public Sub TreeView_EspandiFigliDiPrimoLivello(TreeView As TreeView)
        For Each Nodo As TreeNode In TreeView.Nodes
            Nodo.Expand()
        Next
    End Sub

    Public Sub TreeView_PulisciAlbero(ByVal TreeView As TreeView)
        If TreeView Is Nothing Then Exit Sub
        If TreeView.IsDisposed Then Exit Sub

        ' The selection is cleared before Clear, so the selection change happens while the nodes
        ' still exist. A tree view that is Nothing or disposed is ignored.
        If TreeView.SelectedNode IsNot Nothing Then TreeView.SelectedNode = Nothing
        TreeView.Nodes.Clear()
    End Sub

    Public Function TreeView_ForceSelectionClickedNodeAndFocus(ByVal TreeView As TreeView, ByVal e As System.Windows.Forms.MouseEventArgs) As TreeNode
        Dim foundNode As TreeNode
        With TreeView
            foundNode = .GetNodeAt(New Point(e.X, e.Y))
            If Not foundNode Is Nothing Then
                ' Clearing first makes a click on the node that is already selected still raise
                ' the selection events.
                If TreeView.SelectedNode Is foundNode Then TreeView.SelectedNode = Nothing
                TreeView.SelectedNode = foundNode
            End If
        End With

        Return foundNode
    End Function

    Public Function TreeView_NodoCliccato(ByVal TreeView As TreeView, ByVal e As System.Windows.Forms.MouseEventArgs) As TreeNode
        ' e.X and e.Y are already client coordinates, so they need no conversion.
        Return TreeView.GetNodeAt(New Point(e.X, e.Y))
    End Function


    Public Function TreeView_NodoCliccatoDrop(ByVal TreeView As TreeView, ByVal e As DragEventArgs) As TreeNode
        ' DragEventArgs coordinates are in screen space and must be converted to client space.
        ' MouseEventArgs in TreeView_NodoCliccato are already in client space.
        Return TreeView.GetNodeAt(TreeView.PointToClient(New Point(e.X, e.Y)))
    End Function

    Public Sub Treeview_GestioneDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        ' -------------- Se il nodo è all'interno dei visibili, garantisce introspezione graduale del treeview
        ' -------------- mentre elemento viene trascinato

        Dim TargetPoint As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
        ' The nodes just above and below the pointer are scrolled into view, so dragging near an
        ' edge moves through the tree one row at a time.
        Dim TargetNode As TreeNode = CType(sender, TreeView).GetNodeAt(TargetPoint)
        If Not TargetNode Is Nothing Then

            Dim PrecessivoNodoVisibile As TreeNode = TargetNode.PrevVisibleNode
            If PrecessivoNodoVisibile IsNot Nothing AndAlso Not PrecessivoNodoVisibile.IsVisible Then
                PrecessivoNodoVisibile.EnsureVisible()
            End If

            Dim SuccessivoNodoVisibile As TreeNode = TargetNode.NextVisibleNode
            If SuccessivoNodoVisibile IsNot Nothing AndAlso Not SuccessivoNodoVisibile.IsVisible Then
                SuccessivoNodoVisibile.EnsureVisible()
            End If
        End If
    End Sub

    Public Sub Treeview_GestioneMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal InfoDragDrop As InfoDragDrop)
        ' ---------------------- Procedura che gestisce il trascinamento all'interno del treeview
        ' ---------------------- Lanciare in treeview MouseMove. All' interno di essa, è possibile anche 
        ' ---------------------- provare a lanciare un'altra funzionalità di trascinamento (es: due Treeview gestiti in 
        ' ---------------------- maniera da distinguere trascinamento mittente/destinatario)
        ' ---------- Richiede l'avvio preliminare di una control routine attivata evento comando "mousedown"
        ' ----------- FORMULA DI COME SI RICHIAMA 
        ' ----------- TreeProcedures.Treeview_GestioneMouseMove(sender, e, InfoDragDrop)


        ' ------------ 0) Anti-rientranza. Nel caso la procedura è in corso, non esegue
        Static SR As Boolean
        If SR Then Exit Sub

        ' ------------- 1) VERIFICA INIZIALE: Esci se nessun pulsante sinistro premuto
        If InfoDragDrop.dragBoxFromMouseDown = Rectangle.Empty Then Exit Sub

        ' ------------- 2) Blocco ANTI-RIENTRANZA
        SR = True

        ' ------------- 3) VERIFICA INTERMEDIA: Dove era stato premuto il tasto del mouse inizialmente?
        If InfoDragDrop.dragBoxFromMouseDown.Contains(e.X, e.Y) Then
            ' -------------- Punto non valido, attendi oltre, esci
        Else
            ' -------------- STEP 4: Punto valido, procedi con il trascinamento. ---------------

            ' ------------- A) Neutralizza il dragsensor
            InfoDragDrop.dragBoxFromMouseDown = Rectangle.Empty

            ' ------------- B) Avvio del trascinamento
            InfoDragDrop.TreeViewMouseDown.DoDragDrop(InfoDragDrop.TreeViewMouseDown.SelectedNode.Text, DragDropEffects.All)

            ' ------------- C) FINALIZZAZIONE: Deselezione grafica del punto iniziale dell'elemento traslocato
            InfoDragDrop.DeEvidenziaTutto()
        End If

        ' ------------- 5) Adattamento dinamico
        Application.DoEvents()

        ' ------------- 6) Rilascio blocco ANTI-RIENTRANZA
        SR = False
    End Sub


    Public Function NodoTarget(Treeview As TreeView, e As DragEventArgs) As TreeNode

        Dim TargetPoint As Point = Treeview.PointToClient(New Point(e.X, e.Y))
        Dim TargetNode As TreeNode = Treeview.GetNodeAt(TargetPoint)

        NodoTarget = TargetNode
    End Function

    Public Function NodoContieneLabelGiaContenutaInTreeView(ByVal NodoAlbero As TreeNode, ByVal TreeView As TreeView) As String

        ' ---------- Arraylist con i nomi dei nodi da controllare. La stringa inizializzata in arraylist,
        ' ---------- serve per verificare che essa *non *compaia altrove nell'arraylist del target..... 
        ' ---------- In sostanza, il ragionamento vale anche in caso di spostamento di un nodo su se stesso,
        ' ---------- in questo caso la procedura dice no....

        Dim listaNomeNodi As New Generic.List(Of String)
        ' The source node and its direct children are compared with the target's roots and their
        ' children. The comparison is trimmed and case-insensitive. A node tested against its own
        ' tree always matches itself. The source text is returned as it stands, untrimmed.
        listaNomeNodi.Add(NodoAlbero.Text)
        For Each foundTreeNode As TreeNode In NodoAlbero.Nodes
            listaNomeNodi.Add(foundTreeNode.Text)
        Next

        ' ---------- Arraylist dei nomi dei nodi della treeview di destinazione
        Dim ListaNomiTreeView As New Generic.List(Of String)
        For Each foundTreeNode As TreeNode In TreeView.Nodes
            ListaNomiTreeView.Add(foundTreeNode.Text)
            For Each FiglioTreeNode As TreeNode In foundTreeNode.Nodes
                ListaNomiTreeView.Add(FiglioTreeNode.Text)
            Next
        Next

        ' --------- Se c'è coppia con questo nodo, questa procedura 
        ' --------- tira fuori la stringa dell'elemento che è nome di 
        ' --------- un nodo già esistente nella treeview in oggetto
        For Each foundString As String In listaNomeNodi
            For Each foundString2 As String In ListaNomiTreeView
                If StringComparer.InvariantCultureIgnoreCase.Compare(foundString.Trim, foundString2.Trim) = 0 Then
                    Return foundString
                End If
            Next
        Next
        Return Nothing

    End Function

    Public Sub CaricaAlberiSecondoDataType(ByVal MessagingSystem As MessagingSystem, ByVal DataTable As DataTable, ByVal GruppiDataType() As Object, ByVal Alberi As TreeView(), ByVal DataTypeIgnorati As String(), ByVal StatoChecked As Boolean)
        ' -------------- Procedura che carica l'array di treeview indicato, a seconda del data type di ogni fieldname.
        ' -------------- Se il gruppo di array di tipi è nulla, li carica tutti nel primo albero
        ' -------------- Nel caso nemmeno l'albero principale esista, non fa niente.
        ' -------------- Se indicato il vettore DataTypeIgnorati, tutti i tipi in esso non vengono ricompresi 
        ' -------------- sui Treeview. Se un tipo non è connotato, viene genrato un errore.

        ' ---------- Pulizia alberi
        For Each foundTreeView As TreeView In Alberi
            TreeView_PulisciAlbero(foundTreeView)
        Next

        ' --------------- Caricamento dati
        Dim datatypeIgnorato As Boolean
        Dim datatypeconnotato As Boolean
        For Each foundFixedField As DataColumn In DataTable.Columns

            datatypeIgnorato = False
            datatypeconnotato = False
            If Not DataTypeIgnorati Is Nothing Then
                If Procedures_Array.VettoreContieneStringaInsensitive(DataTypeIgnorati, foundFixedField.DataType.FullName) Then datatypeIgnorato = True
            End If

            If Not datatypeIgnorato Then
                For i As Integer = 0 To Alberi.Length - 1
                    Dim foundTreeView As TreeView = Alberi(i)

                    ' With no groups, every tree in Alberi receives every column that is not
                    ' ignored.
                    If GruppiDataType Is Nothing Then
                        foundTreeView.Nodes.Add(foundFixedField.ColumnName).Checked = StatoChecked
                        datatypeconnotato = True
                    Else
                        ' GruppiDataType(i) belongs to Alberi(i), so it needs at least as many
                        ' entries as there are trees. Types match by full name,
                        ' case-insensitively, for example "System.Int32". A type listed in several
                        ' groups puts the column in each matching tree.
                        If Procedures_Array.VettoreContieneStringaInsensitive(GruppiDataType(i), foundFixedField.DataType.FullName) Then
                            foundTreeView.Nodes.Add(foundFixedField.ColumnName).Checked = StatoChecked
                            datatypeconnotato = True
                        End If
                    End If

                Next
                If Not datatypeconnotato Then
                    MessagingSystem.ErrorLineSend_ExitLoopWithException(foundFixedField.DataType.FullName & ": Data type not expected on field " & Chr(34) & foundFixedField.ColumnName & Chr(34) & ". Inform us")
                    ' If the call returns, the routine stops with the trees partly loaded and no
                    ' first node selected.
                    Exit Sub
                End If
            End If
        Next


        ' -------------- Selezione primo elemento di ogni Treeview
        For Each foundTreeView As TreeView In Alberi
            If Not TreeView_DoesNotHaveNodes(foundTreeView) Then foundTreeView.SelectedNode = foundTreeView.Nodes(0)
        Next

    End Sub

    Public Sub Treeview_CreaAlberoDaDataTable(ByVal Treeview As TreeView, ByVal DataTable As DataTable, ByVal NomiColonneEscluse As Generic.List(Of String), ByVal StatoChecked As Boolean)
        ' -------------- Procedura che crea i Treenode per ogni Fieldname della datatable. Essa non genera
        ' -------------- i Treenode dei fieldname contenuti all'interno di NomiColonneEscluse
        ' -------------- Lo stato checked indica se i treenodes devono essere inizialmente nello stato di checked
        TreeView_PulisciAlbero(Treeview)

        With Treeview
            .Nodes.Clear()
            For i As Integer = 0 To DataTable.Columns.Count - 1
                If NomiColonneEscluse Is Nothing Then
                    .Nodes.Add(DataTable.Columns(i).ColumnName).Checked = StatoChecked
                Else
                    ' Excluded names are matched case-insensitively.
                    If Not Procedures_ArrayList.ArrayListContieneStringaInsensitive(NomiColonneEscluse, DataTable.Columns(i).ColumnName) Then
                        .Nodes.Add(DataTable.Columns(i).ColumnName).Checked = StatoChecked
                    End If
                End If
            Next
        End With

    End Sub




    Public Function CreaVettoreCheckedDeiNodiPrimoLivello(ByVal Treeview As TreeView, ByVal InduttoreNoCheck() As TreeNode) As TreeNode()

        Dim numeroNodiRoot As Integer = Treeview.GetNodeCount(False)
        Dim vettoreRitorno() As TreeNode
        ' With no root nodes, the upper bound is -1 and the array is empty.
        ReDim vettoreRitorno(numeroNodiRoot - 1) '1

        ' ---------- Inizializzazione vettore di ritorno e copia noderoot ---------------
        For ix As Integer = 0 To Treeview.GetNodeCount(False) - 1 '2
            Dim TestoNodoRoot As String = Treeview.Nodes(ix).Text
            ' The returned nodes are new and detached. They copy only the text and default to
            ' checked.
            vettoreRitorno(ix) = New TreeNode(TestoNodoRoot)
            vettoreRitorno(ix).Checked = True

            If Not InduttoreNoCheck Is Nothing Then
                For isexi As Integer = 0 To InduttoreNoCheck.GetUpperBound(0)
                    ' The first entry with exactly the same text sets the state. This comparison
                    ' is case-sensitive, unlike the name lookups elsewhere in this module.
                    If InduttoreNoCheck(isexi).Text = TestoNodoRoot Then
                        vettoreRitorno(ix).Checked = InduttoreNoCheck(isexi).Checked
                        Exit For

                    End If
                Next isexi
            End If

        Next '2

        Return vettoreRitorno
    End Function

    Public Sub TreeView_CopiaNodo(ByVal MessagingSystem As MessagingSystem, ByVal TreeViewOrigine As TreeView, ByVal TreeViewDestinazione As TreeView, ByVal MsgGiaPresente As String)
        If TreeView_NonHaSelezione(TreeViewOrigine) Then Exit Sub

        Dim foundTreeNode As TreeNode = TreeViewOrigine.SelectedNode
        ' Duplicates are looked up by trimmed, case-insensitive text among roots and their direct
        ' children. A duplicate with MsgGiaPresente set to Nothing is skipped silently.
        If NodoDaNome(TreeViewDestinazione, foundTreeNode.Text) Is Nothing Then
            Dim NodoNew As New TreeNode
            With NodoNew
                .Text = foundTreeNode.Text
                ' This is a shallow copy: the Tag is shared with the source node, and child nodes
                ' are not copied.
                .Tag = foundTreeNode.Tag
                .ImageIndex = foundTreeNode.ImageIndex
                .SelectedImageIndex = foundTreeNode.SelectedImageIndex
            End With

            With TreeViewDestinazione
                .Nodes.Add(NodoNew)
                .SelectedNode = NodoNew
            End With
            NodoNew.EnsureVisible()
        Else
            If MsgGiaPresente IsNot Nothing Then
                MessagingSystem.StatusLineSend(foundTreeNode.Text & ": " & MsgGiaPresente)
                Exit Sub
            End If
        End If

    End Sub


    Public Sub TreeView_SpostaNodoSelezionato(ByVal TreeViewOrigine As TreeView, ByVal TreeViewDestinazione As TreeView)
        If TreeView_NonHaSelezione(TreeViewOrigine) Then Exit Sub

        TreeView_SpostaNodo(TreeViewOrigine.SelectedNode, TreeViewDestinazione)
    End Sub

    Public Sub TreeView_SpostaNodo(ByVal TreeNode As TreeNode, ByVal TreeViewDestinazione As TreeView)

        ' A node can belong to only one tree, so it must leave the source before it is added. It
        ' always arrives as a root of the destination.
        TreeNode.Remove()
        TreeViewDestinazione.Nodes.Add(TreeNode)
        TreeViewDestinazione.SelectedNode = TreeNode
        TreeNode.EnsureVisible()
    End Sub

    Public Sub TreeView_SpostaNodoSelezionato(ByVal TreeViewOrigine As TreeView, ByVal TextBoxDestinazione As TextBox)
        If TreeView_NonHaSelezione(TreeViewOrigine) Then Exit Sub


        Dim foundTreeNode As TreeNode = TreeViewOrigine.SelectedNode
        ' The node's text and the text box content are swapped. The old text comes back as a new
        ' root node without a Tag, and blank text produces no node.
        Dim VecchioTestoTreeNode As String = TextBoxDestinazione.Text
        TextBoxDestinazione.Text = foundTreeNode.Text
        foundTreeNode.Remove()

        If VecchioTestoTreeNode.Trim <> "" Then
            ' ----------- Ripuntamento del treeview con il vecchio nodo del textbox che si è perso
            Dim NodoSostitutivo As New TreeNode(VecchioTestoTreeNode)
            TreeViewOrigine.Nodes.Add(NodoSostitutivo)
            TreeViewOrigine.SelectedNode = NodoSostitutivo
            NodoSostitutivo.EnsureVisible()
        End If

    End Sub

    Public Sub TreeView_FaiRiscattareSelezione(ByVal VettoreTreeView As TreeView())
        For Each foundTreeView As TreeView In VettoreTreeView

            If Not TreeView_DoesNotHaveNodes(foundTreeView) Then
                If TreeView_NonHaSelezione(foundTreeView) Then
                    ' ---------- NON c'e selezione, forzala 
                    TreeView_ForceSelectFirstNodeIfExist(foundTreeView)
                Else
                    ' ---------- Espedienti per ridaere il focus ----------
                    Dim foundTreeNode As TreeNode = foundTreeView.SelectedNode
                    ' The same clear-and-reselect makes the selection events fire again for the
                    ' current node.
                    foundTreeView.SelectedNode = Nothing
                    foundTreeView.SelectedNode = foundTreeNode
                End If
                ' Both branches leave a selected node here, because the tree has at least one
                ' node.
                foundTreeView.SelectedNode.EnsureVisible()
                foundTreeView.Focus()
            End If

        Next
    End Sub

    Public Function TreeView_ModificaStatoSelezioni(ByVal TreeView As TreeView, ByVal StatoChecked As Boolean, ByVal ModalitaCheck As ModalitaDiCheck) As Boolean
        ' ----------- Ridà true se ha fatto checkuncheck su sottolivelli, dunque andrebbe fatto collapse nodi
        Dim SottolivelliModificati As Boolean = False

        For Each foundTreeNode As TreeNode In TreeView.Nodes
            ' -----------  Modifica nodi di primo livello
            If ModalitaCheck = ModalitaDiCheck.SoloPrimoLivello OrElse ModalitaCheck = ModalitaDiCheck.OperaSuTutto Then
                ' Nodes already in the wanted state are not assigned, so they raise no check
                ' events.
                If foundTreeNode.Checked <> StatoChecked Then foundTreeNode.Checked = StatoChecked
            End If

            ' -----------  Modifica nodi di secondo, terzo livello
            If ModalitaCheck = ModalitaDiCheck.SoloSecondoLivello OrElse ModalitaCheck = ModalitaDiCheck.SoloTerzoLivello OrElse ModalitaCheck = ModalitaDiCheck.OperaSuTutto Then
                For Each foundTreeNode1 As TreeNode In foundTreeNode.Nodes
                    If ModalitaCheck <> ModalitaDiCheck.SoloTerzoLivello AndAlso foundTreeNode1.Checked <> StatoChecked Then
                        foundTreeNode1.Checked = StatoChecked
                        ' Only changes below the root level count toward the return value.
                        ' Root-level changes never make it True.
                        SottolivelliModificati = True
                    End If
                    ' ------------  Modifica nodi di terzo livello
                    If ModalitaCheck = ModalitaDiCheck.SoloTerzoLivello OrElse ModalitaCheck = ModalitaDiCheck.OperaSuTutto Then
                        For Each foundTreeNode2 As TreeNode In foundTreeNode1.Nodes
                            If foundTreeNode2.Checked <> StatoChecked Then
                                foundTreeNode2.Checked = StatoChecked
                                SottolivelliModificati = True
                            End If
                        Next
                    End If
                Next
            End If
        Next
        Return SottolivelliModificati
    End Function


    Public Function NodoDaNome(ByVal TreeView As TreeView, ByVal TestoNodo As String) As TreeNode
        For Each foundTreeNode As TreeNode In TreeView.Nodes
            If StringComparer.InvariantCultureIgnoreCase.Compare(foundTreeNode.Text.Trim, TestoNodo.Trim) = 0 Then Return foundTreeNode

            For Each foundTreeNode1 As TreeNode In foundTreeNode.Nodes
                If StringComparer.InvariantCultureIgnoreCase.Compare(foundTreeNode1.Text.Trim, TestoNodo.Trim) = 0 Then Return foundTreeNode1
            Next
        Next
        Return Nothing
    End Function

    Public Function TreeView_DoesNotHaveNodesRootChecked(TreeView As TreeView) As Boolean
        ' ---- Verifica se un treeview non ha nodi root con stato checked = true 
        If TreeView_DoesNotHaveNodes(TreeView) Then Return True
        For Each Nodo As TreeNode In TreeView.Nodes
            If Nodo.Checked Then Return False
        Next
        Return True
    End Function

    Public Function ContieneLabelComeSelezionata(Treeview As TreeView, Label As String) As Boolean
        ' ---------- Cerca un valore in un treeview lavorando solo coi nodi root
        For Each Nodo As TreeNode In Treeview.Nodes
            ' The first root with a matching label decides the result. Later roots with the same
            ' label are not examined.
            If StringComparer.InvariantCultureIgnoreCase.Compare(Nodo.Text.Trim, Label.Trim) = 0 Then
                If Nodo.Checked Then Return True
                Return False
            End If
        Next

        Return False
    End Function


End Module

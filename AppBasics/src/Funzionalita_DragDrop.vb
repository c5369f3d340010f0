''' <summary>
''' Tracks multi-node selection and the start of a drag across TreeViews. A caller fills
''' GestioneSelezione_InizioDrag with the mouse-down arguments, effects and flags, and
''' Selezione_InizioDrag then updates the shared InfoDragDrop: it selects the pressed node, may
''' reset the marked set and arms dragBoxFromMouseDown. InfoDragDrop keeps the marked nodes and one
''' sibling range per source TreeView, held as InfoDragDropSingolaOrigine.
''' AggiornaInfoDragDropSingoleOrigini widens those ranges and EvidenziaInsiemiDiShift paints them.
''' RaccogliCategorieCorrentiDiTutteOrigini has each source record its root nodes that have
''' children.
''' </summary>
Public Class GestioneSelezione_InizioDrag
    Public InizioDragDropAbilitato As Boolean
    Public InfoDragDrop As InfoDragDrop
    Public eMouseDown As MouseEventArgs
    Public Effetti As DragDropEffects
    Public DisabilitaDragDiChild As Boolean

    ''' <summary>
    ''' On a mouse-down in InfoDragDrop.TreeViewMouseDown: selects the node under the pointer,
    ''' anchors it for Shift selection and marks it when no key is held, and arms the drag box that
    ''' Treeview_GestioneMouseMove watches (not for child nodes when DisabilitaDragDiChild).
    ''' </summary>
    Public Sub Selezione_InizioDrag()
        Dim TreeView As TreeView = InfoDragDrop.TreeViewMouseDown
        ' Cleared first, so each early exit below leaves no drag armed from an earlier press.
        InfoDragDrop.dragBoxFromMouseDown = Rectangle.Empty
        If TreeView Is Nothing OrElse eMouseDown Is Nothing Then Exit Sub
        Dim Nodo As TreeNode = TreeView.GetNodeAt(eMouseDown.X, eMouseDown.Y)
        If Nodo Is Nothing Then Exit Sub
        TreeView.SelectedNode = Nodo
        ' With any modifier key held, the anchor and the marked set are left unchanged here.
        If Control.ModifierKeys = Keys.None Then
            InfoDragDrop.SelezioneIniziale = Nodo
            ' The drop handlers take the marked nodes: a press outside the marked ones marks the
            ' pressed node alone, a press on one of them keeps the whole selection for the drag.
            If Not InfoDragDrop.NodiEvidenziati.Contains(Nodo) Then
                InfoDragDrop.DeEvidenziaTutto()
                InfoDragDrop.EvidenziaNodo(Nodo)
            End If
        End If
        ' Effetti is copied even when no drag box is armed below.
        InfoDragDrop.Effetti = Effetti
        If Not InizioDragDropAbilitato OrElse eMouseDown.Button <> MouseButtons.Left Then Exit Sub
        If DisabilitaDragDiChild AndAlso Nodo.Parent IsNot Nothing Then Exit Sub
        Dim DragSize As Size = SystemInformation.DragSize
        ' The box is centred on the press and is DragSize wide. For example, DragSize 4x4 at
        ' (100,50) gives a box at (98,48) sized 4x4.
        InfoDragDrop.dragBoxFromMouseDown = New Rectangle(New Point(eMouseDown.X - DragSize.Width \ 2, eMouseDown.Y - DragSize.Height \ 2), DragSize)
    End Sub
End Class
Public Class InfoDragDrop
    Public TreeViewMouseDown As TreeView
    Public InfoDragDropSingoleOrigini As New List(Of InfoDragDropSingolaOrigine)
    Public NodiEvidenziati As New List(Of TreeNode)
    Public Effetti As DragDropEffects
    Public SelezioneIniziale As TreeNode
    Public dragBoxFromMouseDown As Rectangle

    ''' <summary>
    ''' Each marked node still in a tree gets its TreeView's colours back; detached nodes are
    ''' skipped. Both the marked list and the ranges are then emptied. Any exception inside is
    ''' caught and ignored.
    ''' </summary>
    Public Sub DeEvidenziaTutto()
        Try
            For Each Nodo As TreeNode In NodiEvidenziati
                If Nodo.TreeView Is Nothing Then Continue For
                Nodo.BackColor = Nodo.TreeView.BackColor
                Nodo.ForeColor = Nodo.TreeView.ForeColor
            Next
            NodiEvidenziati.Clear()
            InfoDragDropSingoleOrigini.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the first entry whose source is TreeViewMouseDown is updated. A click on that entry's
    ''' sibling level widens its range, so 3..5 with a click on 8 gives 3..8. A click on another
    ''' level restarts the range at the clicked node. A new entry takes the clicked node's own
    ''' TreeView as its source.
    ''' </summary>
    Public Sub AggiornaInfoDragDropSingoleOrigini(ByVal NodoCliccato As TreeNode)
        If NodoCliccato Is Nothing Then Exit Sub
        Dim TVFound As Boolean = False
        For Each infodd As InfoDragDropSingolaOrigine In InfoDragDropSingoleOrigini
            With infodd
                If .TreeViewOrigine Is TreeViewMouseDown Then
                    If .LivelloNodiShift Is CollezioneSiblings(NodoCliccato) Then
                        .IndicePrimoNodoShift = Math.Min(.IndicePrimoNodoShift, NodoCliccato.Index)
                        .IndiceUltimoNodoShift = Math.Max(.IndiceUltimoNodoShift, NodoCliccato.Index)
                    Else
                        .LivelloNodiShift = CollezioneSiblings(NodoCliccato)
                        .IndicePrimoNodoShift = NodoCliccato.Index
                        .IndiceUltimoNodoShift = NodoCliccato.Index
                    End If
                    TVFound = True
                    Exit For
                End If
            End With
        Next

        If Not TVFound Then
            Dim nuovoInfoddso As New InfoDragDropSingolaOrigine
            With nuovoInfoddso
                .LivelloNodiShift = CollezioneSiblings(NodoCliccato)
                ' Only the first range is anchored on SelezioneIniziale when it is on the clicked
                ' level, with index 0 when there is none. For example, initial 5 and click 2 gives 2..5.
                If InfoDragDropSingoleOrigini.Count = 0 Then
                    Dim iSelezioneIniziale As Integer = 0
                    If Not SelezioneIniziale Is Nothing Then
                        If SelezioneIniziale.Parent Is NodoCliccato.Parent AndAlso SelezioneIniziale.TreeView Is NodoCliccato.TreeView Then
                            iSelezioneIniziale = SelezioneIniziale.Index
                        Else
                            iSelezioneIniziale = NodoCliccato.Index
                        End If
                    End If
                    .IndicePrimoNodoShift = Math.Min(iSelezioneIniziale, NodoCliccato.Index)
                    .IndiceUltimoNodoShift = Math.Max(iSelezioneIniziale, NodoCliccato.Index)
                Else
                    .IndicePrimoNodoShift = NodoCliccato.Index
                    .IndiceUltimoNodoShift = NodoCliccato.Index
                End If
                .TreeViewOrigine = NodoCliccato.TreeView
            End With
            InfoDragDropSingoleOrigini.Add(nuovoInfoddso)
        End If
    End Sub

    ''' <summary>
    ''' Root nodes have no Parent, so their siblings are the TreeView's Nodes. The node must belong
    ''' to a TreeView, or the root case fails.
    ''' </summary>
    Public Function CollezioneSiblings(ByVal Nodo As TreeNode) As TreeNodeCollection
        With Nodo
            If .Parent Is Nothing Then
                Return .TreeView.Nodes
            Else
                Return .Parent.Nodes
            End If
        End With
    End Function

    'NodiEvidenziati.Clear() deve essere chiamato prima di invocare questa funzione
    Public Sub EvidenziaInsiemiDiShift()
        ' The bounds are inclusive indexes into the level's current contents. EvidenziaNodo skips
        ' nodes that are already marked, so overlapping ranges mark each node only once.
        For Each infodd As InfoDragDropSingolaOrigine In InfoDragDropSingoleOrigini
            With infodd
                For i As Integer = .IndicePrimoNodoShift To .IndiceUltimoNodoShift
                    EvidenziaNodo(.LivelloNodiShift(i))
                Next
            End With
        Next
    End Sub

    Public Sub EvidenziaNodo(ByVal Nodo As TreeNode)
        If Not NodiEvidenziati.Contains(Nodo) Then
            ' Orange on ivory shows a marked node. DeEvidenziaNodo and DeEvidenziaTutto restore
            ' the TreeView's own colours.
            Nodo.BackColor = Drawing.Color.Orange
            Nodo.ForeColor = Drawing.Color.Ivory
            NodiEvidenziati.Add(Nodo)
        End If
    End Sub

    Public Sub DeEvidenziaNodo(ByVal Nodo As TreeNode)
        If NodiEvidenziati.Contains(Nodo) Then
            ' Unlike DeEvidenziaTutto, this needs the node to still be in a TreeView.
            Nodo.BackColor = Nodo.TreeView.BackColor
            Nodo.ForeColor = Nodo.TreeView.ForeColor
            NodiEvidenziati.Remove(Nodo)
        End If
    End Sub

    Public Sub RaccogliCategorieCorrentiDiTutteOrigini()
        For Each InfoddSingola As InfoDragDropSingolaOrigine In InfoDragDropSingoleOrigini
            With InfoddSingola
                .RaccogliCategorieCorrentiSingolaOrigine()
            End With
        Next
    End Sub
End Class

Public Class InfoDragDropSingolaOrigine
    Public TreeViewOrigine As TreeView
    Public CategoriePresentiAnteDragging As New List(Of TreeNode)
    Public LivelloNodiShift As TreeNodeCollection
    Public IndicePrimoNodoShift As Integer
    Public IndiceUltimoNodoShift As Integer

    Public Sub RaccogliCategorieCorrentiSingolaOrigine()
        CategoriePresentiAnteDragging.Clear()
        ' Only root nodes are scanned, and the list is rebuilt from empty on every call.
        For Each Nodo As TreeNode In TreeViewOrigine.Nodes
            If TreeView_NodoHaChild(Nodo) = True Then
                CategoriePresentiAnteDragging.Add(Nodo)
            End If
        Next
    End Sub
End Class

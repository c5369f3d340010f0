' Adds editing commands to a TreeView: move up and down, remove, merge checked nodes into a new
' category, check and uncheck all, and optionally drag and drop. Attiva must run after the public
' fields are set. It creates the shared InfoDragDrop and attaches handlers to the configured
' controls. Mouse and drag handlers pass that shared InfoDragDrop to GestioneSelezione_InizioDrag,
' GestioneMultiselezione and GestioneDropNodo. Those helper objects are built fresh on each event.
' Results are reported through events, and an OnMerge handler can cancel a merge by setting
' AnnullaMerge.
Option Explicit On

Public Class FunzionalitaTreeViewEditing

#Region " Eventi "

    ''' <summary>
    ''' Raised before a merge changes the tree, with the proposed name; setting AnnullaMerge to True
    ''' in the handler stops the merge.
    ''' </summary>
    Event OnMerge(ByVal FunzionalitaTreeViewEditing As FunzionalitaTreeViewEditing, ByVal TextNodo As String)
    Event NodiMerged(ByVal FunzionalitaTreeViewEditing As FunzionalitaTreeViewEditing, ByVal NewTreeNode As TreeNode)
    Event NodoDragged(ByVal FunzionalitaTreeViewEditing As FunzionalitaTreeViewEditing, ByVal TreeNode As TreeNode)
    Event NodoMoved(ByVal FunzionalitaTreeViewEditing As FunzionalitaTreeViewEditing, ByVal TreeNode As TreeNode)

#End Region

#Region " Proprietà pubbliche "

    Public MessagingSystem As MessagingSystem
    Public TreeView As TreeView

    Public ControlloComandoMoveUp As Control
    Public ControlloComandoMoveDown As Control
    Public ControlloComandoRemove As Control
    ''' <summary>
    ''' MergeNodi reads this box's text, so it must be set whenever ControlloComandoMerge is.
    ''' </summary>
    Public TextBoxLabelMerge As TextBox
    Public ControlloComandoMerge As Control
    Public ControlloComandoCheckAll As Control
    Public ControlloComandoUncheckAll As Control
    ''' <summary>
    ''' Read only inside Attiva, so changing it later does not add or remove the mouse and drag
    ''' handlers.
    ''' </summary>
    Public AbilitaDragDrop As Boolean
    Public AnnullaMerge As Boolean
    ''' <summary>
    ''' Passed to drag start as DisabilitaDragDiChild and to drops as AttaccaSoloSuRoot; with True,
    ''' DropNodo inserts the dragged node directly into the root collection at the computed index.
    ''' </summary>
    Public LavoraSoloSuRoot As Boolean = True


#End Region

#Region " Gestione funzionalità "

    ''' <summary>
    ''' Only PictureBox and Button command controls get a Click handler; other control types are
    ''' ignored. Each call adds the handlers again and replaces InfoDragDrop, so it should run once
    ''' per instance.
    ''' </summary>
    Public Sub Attiva()
        InfoDragDrop = New InfoDragDrop
        With Me.TreeView
            .AllowDrop = True
            If ControlloComandoMoveUp IsNot Nothing Then
                If TypeOf ControlloComandoMoveUp Is PictureBox Then
                    AddHandler CType(ControlloComandoMoveUp, PictureBox).Click, AddressOf SpostaNodoSu
                ElseIf TypeOf ControlloComandoMoveUp Is Button Then
                    AddHandler CType(ControlloComandoMoveUp, Button).Click, AddressOf SpostaNodoSu
                End If
            End If
            If ControlloComandoMoveDown IsNot Nothing Then
                If TypeOf ControlloComandoMoveDown Is PictureBox Then
                    AddHandler CType(ControlloComandoMoveDown, PictureBox).Click, AddressOf SpostaNodoGiu
                ElseIf TypeOf ControlloComandoMoveDown Is Button Then
                    AddHandler CType(ControlloComandoMoveDown, Button).Click, AddressOf SpostaNodoGiu
                End If
            End If
            If ControlloComandoRemove IsNot Nothing Then
                If TypeOf ControlloComandoRemove Is PictureBox Then
                    AddHandler CType(ControlloComandoRemove, PictureBox).Click, AddressOf RimuoviNodo
                ElseIf TypeOf ControlloComandoRemove Is Button Then
                    AddHandler CType(ControlloComandoRemove, Button).Click, AddressOf RimuoviNodo
                End If
            End If
            If Me.ControlloComandoMerge IsNot Nothing Then
                If TypeOf ControlloComandoMerge Is PictureBox Then
                    AddHandler CType(ControlloComandoMerge, PictureBox).Click, AddressOf MergeNodi
                ElseIf TypeOf ControlloComandoMerge Is Button Then
                    AddHandler CType(ControlloComandoMerge, Button).Click, AddressOf MergeNodi
                End If
            End If
            If Me.ControlloComandoCheckAll IsNot Nothing Then
                If TypeOf ControlloComandoCheckAll Is PictureBox Then
                    AddHandler CType(ControlloComandoCheckAll, PictureBox).Click, AddressOf Me.CheckAll
                ElseIf TypeOf ControlloComandoCheckAll Is Button Then
                    AddHandler CType(ControlloComandoCheckAll, Button).Click, AddressOf Me.CheckAll
                End If
            End If
            If Me.ControlloComandoUncheckAll IsNot Nothing Then
                If TypeOf ControlloComandoUncheckAll Is PictureBox Then
                    AddHandler CType(ControlloComandoUncheckAll, PictureBox).Click, AddressOf Me.UncheckAll
                ElseIf TypeOf ControlloComandoUncheckAll Is Button Then
                    AddHandler CType(ControlloComandoUncheckAll, Button).Click, AddressOf Me.UncheckAll
                End If
            End If
            If Me.AbilitaDragDrop Then
                AddHandler .MouseUp, AddressOf GestioneMouseUp
                AddHandler .MouseDown, AddressOf GestioneMouseDown
                AddHandler .MouseMove, AddressOf GestioneMouseMove
                AddHandler .DragEnter, AddressOf GestioneDragEnter
                AddHandler .DragDrop, AddressOf GestioneDragDrop
                AddHandler .DragOver, AddressOf GestioneDragOver
            End If
        End With
    End Sub

#Region " Gestione drag per l'aggregazione "

    Public Sub GestioneMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Disabled blocks only the start of selection and drag; the other handlers still run.
        If Disabled Then Exit Sub

        With InfoDragDrop
            .TreeViewMouseDown = CType(sender, TreeView)
        End With

        Dim GestioneSelezione_InizioDrag As New GestioneSelezione_InizioDrag
        With GestioneSelezione_InizioDrag
            .InizioDragDropAbilitato = True
            .InfoDragDrop = Me.InfoDragDrop
            .eMouseDown = e
            .Effetti = DragDropEffects.All
            InfoDragDrop.Effetti = .Effetti
            'Disabilito drag se lavoro su root e sto mollando su elemnto root
            .DisabilitaDragDiChild = LavoraSoloSuRoot
            .Selezione_InizioDrag()
        End With

    End Sub

    Public Sub GestioneMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        TreeProcedures.Treeview_GestioneMouseMove(sender, e, InfoDragDrop)
    End Sub

    Public Sub GestioneMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Clearing the stored drag rectangle on release means a later mouse move starts no drag
        ' until a new press records one.
        Me.InfoDragDrop.dragBoxFromMouseDown = Rectangle.Empty

        Dim GestioneMultiselezione As New GestioneMultiselezione
        With GestioneMultiselezione
            .InfoDragDrop = Me.InfoDragDrop
            .eMouseUp = e
            .TreeViewMouseUp = CType(sender, TreeView)
            .Multiselezione()
        End With
    End Sub

    Public Sub GestioneDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        ' A drop is handled only after a mouse-down on a tree has recorded the source tree.
        If Me.InfoDragDrop.TreeViewMouseDown Is Nothing Then Exit Sub
        Dim GestioneDropNodo As New GestioneDropNodo
        With GestioneDropNodo
            .InfoDragDrop = Me.InfoDragDrop
            .NodoDraggato = Me.InfoDragDrop.TreeViewMouseDown.SelectedNode
            .TreeViewDestinazione = CType(sender, TreeView)
            .e = e
            .estraiElementiDaAggregazione = False
            .AttaccaSoloSuRoot = Me.LavoraSoloSuRoot
            .DragDropNodoTreeview()
            ' When source and destination are the same tree, DropNodo has just selected the
            ' inserted node, so the event carries the moved node.
            If .DragEffettivameteAvvenuto Then RaiseEvent NodoDragged(Me, Me.InfoDragDrop.TreeViewMouseDown.SelectedNode)
        End With
    End Sub

    Public Sub GestioneDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub GestioneDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        TreeProcedures.Treeview_GestioneDragOver(sender, e)
    End Sub

#End Region

#Region " Gestione rimozione nodi "

    Public Sub RimuoviNodo(ByVal sender As Object, ByVal e As EventArgs)
        ' Remove takes the selected node together with all its children, only after the user
        ' confirms.
        If Not Me.TreeView.SelectedNode Is Nothing AndAlso CType(MsgBox(Me.TreeView.SelectedNode.Text & " will be removed. Confirm?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information), MsgBoxResult).Equals(MsgBoxResult.Yes) Then
            Me.TreeView.SelectedNode.Remove()
            Me.TreeView.Focus()
        End If
    End Sub

#End Region

#Region " Spostamento nodi nella treeview "

    Public Sub SpostaNodoSu(ByVal sender As Object, ByVal e As EventArgs)
        ' The event is raised only when SpostaNodo returns a node, so nothing is reported when no
        ' move happens.
        Dim NodoMosso As TreeNode = TreeProcedures.SpostaNodo(Me.MessagingSystem, Me.TreeView, -1)
        If Not NodoMosso Is Nothing Then
            RaiseEvent NodoMoved(Me, NodoMosso)
        End If
    End Sub

    Public Sub SpostaNodoGiu(ByVal sender As Object, ByVal e As EventArgs)
        Dim NodoMosso As TreeNode = TreeProcedures.SpostaNodo(Me.MessagingSystem, Me.TreeView, +1)
        If Not NodoMosso Is Nothing Then
            RaiseEvent NodoMoved(Me, NodoMosso)
        End If
    End Sub

#End Region

#Region " Gestione merge dei nodi "

    ''' <summary>
    ''' Works on two levels only: root nodes and the direct children of roots that have children.
    ''' Example: leaf root X checked, G with g1 checked and g2 not, H unchecked with h1 and h2
    ''' checked. The new node gets X, g1, h1 and h2. G keeps g2, H becomes empty and is removed, and
    ''' the new node is appended at the end.
    ''' </summary>
    Private Sub MergeNodi(ByVal sender As Object, ByVal e As EventArgs)

        'Esci senza fare ritorno a mma se lista vuota
        If TreeProcedures.TreeView_DoesNotHaveNodes(TreeView) Then Exit Sub

        Dim NodoLoop As TreeNode
        Dim TextNodo As String = Me.TextBoxLabelMerge.Text.Trim
        If TextNodo = String.Empty Then
            MsgBox("Specify a name for the new category", MsgBoxStyle.Information)
            Me.TextBoxLabelMerge.Focus()
            Exit Sub
        End If

        'Catalogo gli elementi della treeview
        Dim ListaNodi As New List(Of TreeNode)
        Dim ListaTreeNodeRootWithChecked, ListaTreeNodeRootWithoutChecked As New List(Of TreeNode)
        Dim NodoLoopSub As TreeNode
        For Each NodoLoop In Me.TreeView.Nodes
            If TreeProcedures.TreeView_NodoHaChild(NodoLoop) Then
                ListaNodi.Add(NodoLoop)
                'Alcuni dei nodi dei child potrebbero avere subnodes non checked (ma collegati per via dei subnodes).
                'Se è cosi che succede sotto rimuovo i collegamenti e aggiungo sono i singoli child collegati
                If CheckedOppureTuttiSubnodiChecked(NodoLoop) Then 'Fa il giro sui subodo di ogni nodo
                    ListaTreeNodeRootWithChecked.Add(NodoLoop)
                Else
                    ListaTreeNodeRootWithoutChecked.Add(NodoLoop)
                End If
            End If
        Next
        For Each NodoLoop In ListaTreeNodeRootWithChecked
            For Each NodoLoopSub In NodoLoop.Nodes
                NodoLoopSub.Checked = True
            Next
        Next

        'Rifaccio il giro per prendere in considerazione anche i nodi che sono stati bullati con 
        Dim ListaNodiCompleta As New List(Of TreeNode), ListaNodiCheckLista As New List(Of TreeNode)
        Dim NodoLoopChilds As TreeNode
        ' The second pass runs after the children of selected parents have been checked, so those
        ' children land in ListaNodiCheckLista.
        For Each NodoLoop In TreeView.Nodes
            If Not TreeProcedures.TreeView_NodoHaChild(NodoLoop) Then
                ListaNodiCompleta.Add(NodoLoop)
                If NodoLoop.Checked Then ListaNodiCheckLista.Add(NodoLoop)
            Else
                For Each NodoLoopChilds In NodoLoop.Nodes
                    ListaNodiCompleta.Add(NodoLoopChilds)
                    If NodoLoopChilds.Checked Then ListaNodiCheckLista.Add(NodoLoopChilds)
                Next
            End If
        Next
        If ListaNodiCheckLista.Count = 0 And ListaTreeNodeRootWithChecked.Count = 0 Then
            MsgBox("Check the items to merge", MsgBoxStyle.Information)
            Exit Sub
        End If

        'Controllo che il titolo non sia già usato
        For Each NodoLoop In ListaNodiCompleta
            ' Names are compared trimmed and case-insensitively. Fully selected parent roots are
            ' left out of the check because they are emptied and removed, so "h" is accepted when
            ' H is being merged.
            If StringComparer.InvariantCultureIgnoreCase.Compare(TextNodo.Trim, NodoLoop.Text.Trim) = 0 Then
                MsgBox("Name " & TextNodo & " is already in use", MsgBoxStyle.Information)
                Me.TextBoxLabelMerge.Focus()
                Exit Sub
            End If
        Next
        For Each NodoLoop In ListaTreeNodeRootWithoutChecked
            If StringComparer.InvariantCultureIgnoreCase.Compare(TextNodo.Trim, NodoLoop.Text.Trim) = 0 Then
                MsgBox("Name " & TextNodo & " is already in use", MsgBoxStyle.Information)
                Me.TextBoxLabelMerge.Focus()
                Exit Sub
            End If
        Next

        'Provo inserimento
        Me.AnnullaMerge = False
        RaiseEvent OnMerge(Me, TextNodo)
        If Me.AnnullaMerge Then
            Me.AnnullaMerge = False : Exit Sub
        End If

        'Creazione nuovo nodo
        Dim NodoNuovo As New TreeNode(TextNodo)
        Dim NodoLoopRemove As TreeNode
        'Aggiungo come nodi tutti gli elementi non con child checkati
        'Per la categorie di procedure lo faccio senza andare a mettere riferiemnti post serializzazione
        For Each NodoLoop In ListaNodiCheckLista

            NodoLoopRemove = NodoLoop
            ' Removing from the tree before adding to the new node keeps each node in one
            ' collection only; the order follows the tree scan.
            NodoLoop.Remove()
            NodoNuovo.Nodes.Add(NodoLoopRemove)
        Next

        'Per ogni elemento che non ha child (elementi root con istruzioni dei summory e elementi nei child dei summory)
        'si toglie l'elemento dalla tree view categorie
        For Each NodoLoop In ListaNodi
            ' Only parents left with no children are removed; partly selected parents stay with
            ' their unchecked children.
            If Not TreeProcedures.TreeView_NodoHaChild(NodoLoop) Then NodoLoop.Remove()
        Next

        'Ho tolto tutto, lo riaggiungo in fondo alla stree view
        Me.TreeView.Nodes.Add(NodoNuovo)
        ' All check marks are cleared after the merge, so the moved nodes start unchecked in their
        ' new category.
        TreeProcedures.TreeView_ModificaStatoSelezioni(TreeView, False, TreeProcedures.ModalitaDiCheck.OperaSuTutto)
        NodoNuovo.Expand()
        If TreeProcedures.TreeView_NodoHaChild(NodoNuovo) Then
            NodoNuovo.LastNode.EnsureVisible()
        Else
            NodoNuovo.EnsureVisible()
        End If
        Me.TextBoxLabelMerge.Clear()

        'Sollevo evento che indica che è stato creato un nodo nuovo
        RaiseEvent NodiMerged(Me, NodoNuovo)

    End Sub

    ''' <summary>
    ''' Checks direct children only; a node without children counts as selected only when it is
    ''' checked itself.
    ''' </summary>
    Private Function CheckedOppureTuttiSubnodiChecked(ByVal Nodo As TreeNode) As Boolean

        If Nodo.Checked Then Return True
        If Nodo.GetNodeCount(False) = 0 Then Return False
        For Each NodoChild As TreeNode In Nodo.Nodes
            If Not NodoChild.Checked Then Return False
        Next
        Return True

    End Function

    Private Sub CheckAll(ByVal sender As Object, ByVal e As EventArgs)
        TreeProcedures.TreeView_ModificaStatoSelezioni(TreeView, True, TreeProcedures.ModalitaDiCheck.OperaSuTutto)
    End Sub

    Private Sub UncheckAll(ByVal sender As Object, ByVal e As EventArgs)
        TreeProcedures.TreeView_ModificaStatoSelezioni(TreeView, False, TreeProcedures.ModalitaDiCheck.OperaSuTutto)
    End Sub

#End Region

#End Region


    ''' <summary>
    ''' Read only in GestioneMouseDown.
    ''' </summary>
    Public Disabled As Boolean

    ''' <summary>
    ''' Shared selection and drag state, created by Attiva; the mouse and drag handlers use it, so
    ''' they need Attiva to have run first.
    ''' </summary>
    Public InfoDragDrop As InfoDragDrop


End Class

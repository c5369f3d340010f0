Option Explicit On

''' <summary>
''' Applies Ctrl and Shift click selection on mouse up. Right clicks and empty trees are ignored.
''' </summary>
Public Class GestioneMultiselezione

    Public InfoDragDrop As InfoDragDrop
    Public TreeViewMouseUp As System.Windows.Forms.TreeView
    Public eMouseUp As System.Windows.Forms.MouseEventArgs

    Public Sub Multiselezione()

        'Esci se sto tasykando destro
        If eMouseUp.Button = Windows.Forms.MouseButtons.Right Then Exit Sub

        'Esci se non ci sono nodi
        If TreeProcedures.TreeView_DoesNotHaveNodes(TreeViewMouseUp) Then Exit Sub

        'Recuperto ctrl messo giu
        Dim NodoSelezionato As TreeNode
        Dim KeyCtrol, KeyShift As Boolean
        With TreeViewMouseUp

            'Chiudo sempre l'editing
            .Focus()

            'Recupero selezionato
            NodoSelezionato = .SelectedNode

            'Esco se non ho selezionato niente
            If NodoSelezionato Is Nothing Then Exit Sub

            'Controllo presenza tasti ctrl e shift
            KeyCtrol = Control.ModifierKeys = Keys.Control
            ' These are exact comparisons: Ctrl and Shift held together match neither, and clear
            ' all highlights like a plain click.
            KeyShift = Control.ModifierKeys = Keys.Shift

            'Gestisco selezione multipla
            If KeyCtrol Then
                'Gestione selezione con ctrl
                If Me.InfoDragDrop.NodiEvidenziati.Contains(NodoSelezionato) Then
                    ' Clearing SelectedNode stops the un-highlighted node from showing as
                    ' selected.
                    Me.InfoDragDrop.DeEvidenziaNodo(NodoSelezionato)
                    'Lo deseleziono
                    .SelectedNode = Nothing
                Else
                    Me.InfoDragDrop.EvidenziaNodo(NodoSelezionato)
                End If

            ElseIf KeyShift Then
                'Gestione selezione con shift
                Me.InfoDragDrop.AggiornaInfoDragDropSingoleOrigini(NodoSelezionato)
                ' Shift updates the origin info with the clicked node before highlighting the
                ' shift ranges.
                Me.InfoDragDrop.EvidenziaInsiemiDiShift()

            Else
                'Nessun tasto premuto, de seleziono tutto
                Me.InfoDragDrop.DeEvidenziaTutto()

            End If

        End With
    End Sub

End Class

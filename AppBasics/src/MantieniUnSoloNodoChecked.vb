' Keeps one checked node in a TreeView, like radio buttons, by handling AfterCheck. Checking
' another node unchecks the previous one, selects the new node and raises CheckAlternato;
' unchecking the current node checks it again. SetupFirstCheckedNode takes the first checked
' visible node as the current one, skipping children of collapsed nodes. Until it runs or a node
' is checked, no previous node is unchecked.
Imports System.Windows.Forms

Public Class MantieniUnSoloNodoChecked
    Public TreeView As TreeView
    Public CheckedCorrente As TreeNode
    Public NodoCheckedPrecedente As TreeNode
    Event CheckAlternato(ByVal sender As Object, ByVal e As TreeViewEventArgs)

    ''' <summary>
    ''' A re-entry guard: setting Checked inside the handler fires AfterCheck again, which returns
    ''' at once while SR is True.
    ''' </summary>
    Private SR As Boolean

    Sub New(ByVal TreeView As TreeView)
        Me.TreeView = TreeView
        AddHandler TreeView.AfterCheck, AddressOf TreeView_AfterCheck
    End Sub

    Public Sub SetupFirstCheckedNode()
        If TreeView_DoesNotHaveNodes(TreeView) Then Exit Sub
        Dim NodoTemp As TreeNode = TreeView.Nodes.Item(0)
        Do
            If NodoTemp.Checked = True Then
                NodoCheckedPrecedente = NodoTemp
                Exit Sub
            End If
            NodoTemp = NodoTemp.NextVisibleNode
        Loop While Not NodoTemp Is Nothing
    End Sub

    Private Sub TreeView_AfterCheck( _
    ByVal sender As Object _
    , ByVal e As TreeViewEventArgs _
    )
        If SR Then Exit Sub
        SR = True
        If e.Node.Checked Then
            If NodoCheckedPrecedente Is Nothing OrElse _
            NodoCheckedPrecedente IsNot e.Node Then
                CheckedCorrente = e.Node
                If Not NodoCheckedPrecedente Is Nothing Then
                    SR = True
                    NodoCheckedPrecedente.Checked = False
                    SR = False
                End If
                NodoCheckedPrecedente = e.Node
                e.Node.TreeView.SelectedNode = e.Node
                RaiseEvent CheckAlternato(sender, e)
            End If
        Else
            If e.Node Is NodoCheckedPrecedente Then
                SR = True
                e.Node.Checked = True
                SR = False
            End If
        End If
        SR = False
    End Sub
End Class

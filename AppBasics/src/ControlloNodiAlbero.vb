''' <summary>
''' Two small buttons beside a TreeView: "+" opens the nodes one level deeper, "-" closes the
''' deepest open level. MaxLivelloRaggiunto is the deepest level now open (0 = only the roots shown),
''' NumeroLivelli the number of levels the tree can open.
''' </summary>
Public Class ControlloNodiAlbero
    Inherits System.Windows.Forms.UserControl

    Private WithEvents ButtonEspandi As New Button
    Private WithEvents ButtonComprimi As New Button

    Public Property TreeView As TreeView
    Public Property NumeroLivelli As Integer = 1
    Public Property MaxLivelloRaggiunto As Integer

    Public Sub New()
        With ButtonComprimi
            .Text = "-"
            .Dock = DockStyle.Left
            .Width = 24
        End With
        With ButtonEspandi
            .Text = "+"
            .Dock = DockStyle.Right
            .Width = 24
        End With
        Me.Controls.Add(ButtonComprimi)
        Me.Controls.Add(ButtonEspandi)
        Me.Size = New Size(48, 28)
    End Sub

    Private Sub ButtonEspandi_Click(sender As Object, e As EventArgs) Handles ButtonEspandi.Click
        If TreeView Is Nothing Then Exit Sub
        If MaxLivelloRaggiunto < NumeroLivelli Then MaxLivelloRaggiunto += 1
        ApplicaLivello()
    End Sub

    Private Sub ButtonComprimi_Click(sender As Object, e As EventArgs) Handles ButtonComprimi.Click
        If TreeView Is Nothing Then Exit Sub
        If MaxLivelloRaggiunto > 0 Then MaxLivelloRaggiunto -= 1
        ApplicaLivello()
    End Sub

    ''' <summary>
    ''' Opens every node above MaxLivelloRaggiunto and closes the rest.
    ''' </summary>
    Public Sub ApplicaLivello()
        TreeView.BeginUpdate()
        For Each Nodo As TreeNode In TreeView.Nodes
            ApplicaLivello(Nodo)
        Next
        TreeView.EndUpdate()
    End Sub

    Private Sub ApplicaLivello(ByVal Nodo As TreeNode)
        If Nodo.Level < MaxLivelloRaggiunto Then
            Nodo.Expand()
        Else
            Nodo.Collapse()
        End If
        For Each Figlio As TreeNode In Nodo.Nodes
            ApplicaLivello(Figlio)
        Next
    End Sub

End Class

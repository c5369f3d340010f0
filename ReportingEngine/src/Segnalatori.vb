' Rebuilds an alarm subtree. The root's children are cleared, then one node per alarm is created
' in list order with the alarm's user name, bound to that alarm and filled with its members. The
' collected nodes are loaded onto the root in a single call to Procedures_ArrayList.
Imports AppBasics
Imports System.Windows.Forms
Public Class Segnalatori
    Public Shared Sub CreaRappresentazioneInsiemeSegnalatoriSuTreeNode(ByVal ListSegnalatori As Generic.List(Of AlarmInReportGrid), ByVal TreenodeRootAlarms As TreeNode, ByVal TreeView As TreeView)
        ' Clearing first makes repeated calls replace the children instead of adding to them.
        TreenodeRootAlarms.Nodes.Clear()
        Dim ListaNodiSegnalatori As New Generic.List(Of TreeNode)
        Dim Segnalatore As ReportingEngine.AlarmInReportGrid
        For Each Segnalatore In ListSegnalatori
            With Segnalatore
                Dim TreeNodeIesimoSegnalatore As New TreeNode(Segnalatore.UserName_AlarmInReportGrid)
                .SetOnTreeNode(TreeNodeIesimoSegnalatore, TreeView)
                .CreaRappresentazioneMembriSuTreeNode(TreeNodeIesimoSegnalatore, TreeView)
                ListaNodiSegnalatori.Add(TreeNodeIesimoSegnalatore)
            End With
        Next
        Procedures_ArrayList.CaricaListaNodiSuNodo(ListaNodiSegnalatori, TreenodeRootAlarms, False, False) 'Carichiamo la lista dei segnalatori in RootAlarms
    End Sub
End Class

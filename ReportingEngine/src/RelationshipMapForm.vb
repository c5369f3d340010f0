' Shows a relationship cross-map of a caller-supplied UniverseOfDBItems in a tree view. Load
' builds a messaging system on the status strip and binds the icon provider to the tree. The
' button then fills the tree, optionally limited to tables that have relationships.
Imports AppBasics
Imports AppBasics.Procedures_Code
Imports AppBasics.Procedures_Application

Public Class RelationshipMapForm

    ''' <summary>
    ''' Must be assigned by the caller before the button is clicked.
    ''' </summary>
    Public UniverseOfDBItems As UniverseOfDBItems
    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private Initialized As Boolean


    Private Sub RelationshipMapForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            G_ProviderIconeTreeview.AssociaTreeView(TreeViewRelationshipCrossmap)
            Initialized = True
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ButtonShowMap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonShowMap.Click
        ' Set only when Load completed without an exception.
        If Not Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            UniverseOfDBItems.GeneraAlberoCrossMap(MessagingSystemForWinforms, TreeViewRelationshipCrossmap, CheckBoxShowOnlyTablesWithRelationships.Checked)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

End Class

' Shows a load task's database objects in a tree view and exposes the selected one as the current
' object. Initialize_DBObjectListPerLoadTaskForm must run before anything else: it stores the
' messaging system, attaches the shared icon provider to the tree, builds the roll-up/roll-down
' helper and starts it rolled up, then sets up move and resize of the form through
' GroupBoxContainer. ImpostaStatoCorrente reads the selection on demand, and the menu handlers
' change stacking order or rolling state.
Imports AppBasics.TreeProcedures

Public Class DBObjectListPerLoadTaskForm
    Public DBLoadTask As DBLoadTask

    Public DBLoadTask_RemoteNotificationStatusChanged As EventHandler
    Dim InteractiveControls_SR As Boolean

    Friend PannelloRelationshipsControl As PannelloRelationshipsControl

    Public DBObjectCorrente As DBObject
    Dim FunzionalitaMovimentoRettangolo As AppBasics.FunzionalitaMovimentoRettangolo
    Friend RollingSystem As AppBasics.RollingSystem
    Dim MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms


    Friend InteractiveInterfaceInfo As AppBasics.InteractiveInterfaceInfo

    Dim Initialized As Boolean
    Public Sub Initialize_DBObjectListPerLoadTaskForm(ByVal MessagingSystemForWinforms As AppBasics.MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        AppBasics.VariabiliGlobali.G_ProviderIconeTreeview.AssociaTreeView(TreeViewDBObjects)

        RollingSystem = New AppBasics.RollingSystem(Me, Me.GroupBoxContainer, 120, 25, False, PictureBoxRollUp, PictureBoxRollDown, RollUpToolStripMenuItem, RollDownToolStripMenuItem)


        ' Rolling up right after construction makes the form start collapsed.
        RollingSystem.RollUp()

        FunzionalitaMovimentoRettangolo = New AppBasics.FunzionalitaMovimentoRettangolo
        With FunzionalitaMovimentoRettangolo
            ' This takes a snapshot of Bounds at initialization, so it does not track later
            ' changes made elsewhere.
            .RettangoloDaMuovere = Me.Bounds
            .ControlloSensibile = GroupBoxContainer
            .ControlloCoperto = Me
            .RidimensionamentoAbilitato = True
            .MovimentoAbilitato = True
            .MinimaWidth = 25
            .MinimaHeight = 25
            .PressioneControlNonNecessariaPerMove = True
        End With
        ' Set only after every helper exists; nothing shown reads it.
        Initialized = True
    End Sub
    Public Sub ImpostaStatoCorrente()
        ' Cleared first so that with no selection the field ends as Nothing instead of keeping the
        ' previous object.
        DBObjectCorrente = Nothing
        If TreeView_NonHaSelezione(TreeViewDBObjects) Then Exit Sub
        ' Each node's Tag must hold a DBObject, or the late-bound conversion fails at run time.
        DBObjectCorrente = TreeViewDBObjects.SelectedNode.Tag
    End Sub

    Private Sub SendToBackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToBackToolStripMenuItem.Click
        Me.SendToBack()
    End Sub

    Private Sub BringToFrontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BringToFrontToolStripMenuItem.Click
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' These handlers only delegate to RollingSystem, which was given the same menu items at
    ''' construction.
    ''' </summary>
    Private Sub RollUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RollUpToolStripMenuItem.Click
        Me.RollingSystem.RollUp()
    End Sub

    Private Sub RollDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RollDownToolStripMenuItem.Click
        Me.RollingSystem.RollDown()
    End Sub
End Class

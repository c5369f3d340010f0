' Hosts a tree of join path clusters and publishes the user's choice into the shared
' QueryBuildingInfo. Initialize_RelationshipSetSelectorControl must be called first: it wires the
' tree editing helper, the roll up/down system and the move/resize helper, then sets Initialized.
' After that, each tree selection stores the nearest JoinPathCluster as the current one and
' invokes QueryBuildingInfo_RemoteNotificationStatusChanged. Menu items change z-order or roll the
' form.
Imports AppBasics

Public Class RelationshipSetSelectorForm

    Public QueryBuildingInfo As QueryBuildingInfo

    ''' <summary>
    ''' Assigned by the owner and invoked directly on every selection change after initialization,
    ''' so it must be set before the user can select a node.
    ''' </summary>
    Public QueryBuildingInfo_RemoteNotificationStatusChanged As EventHandler

    Friend PannelloRelationshipsControl As PannelloRelationshipsControl
    Friend RollingSystem As RollingSystem
    Private FunzionalitaMovimentoRettangolo As FunzionalitaMovimentoRettangolo
    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Set only at the end of initialization, so AfterSelect events raised during setup are
    ''' ignored.
    ''' </summary>
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean

    Public Sub Initialize_RelationshipSetSelectorControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        G_ProviderIconeTreeview.AssociaTreeView(TreeViewJoinPathCluster)
        ' This RollingSystem instance drives both the picture boxes and the roll menu items, and
        ' the click handlers below delegate to it.
        RollingSystem = New RollingSystem(Me, GroupBoxContainer, 120, 25, False, PictureBoxRollUp, PictureBoxRollDown, RollUpToolStripMenuItem, RollDownToolStripMenuItem)
        With New FunzionalitaTreeViewEditing
            .MessagingSystem = Me.MessagingSystemForWinforms
            .TreeView = Me.TreeViewJoinPathCluster
            .AbilitaDragDrop = False
            .Attiva()
        End With

        ' GroupBoxContainer is the area that reacts to the mouse, while the form itself is moved
        ' or resized, never below 25 by 25.
        FunzionalitaMovimentoRettangolo = New FunzionalitaMovimentoRettangolo
        With FunzionalitaMovimentoRettangolo
            .RettangoloDaMuovere = Me.Bounds
            .ControlloSensibile = GroupBoxContainer
            .ControlloCoperto = Me
            .RidimensionamentoAbilitato = True
            .MovimentoAbilitato = True
            .MinimaWidth = 25
            .MinimaHeight = 25
            .PressioneControlNonNecessariaPerMove = True
        End With
        ' Runs before Initialized is set, so selection events it may cause do not notify the
        ' owner.
        ReLoadClassToInterface()
        Initialized = True
    End Sub
    Private Sub ReLoadClassToInterface()
        InteractiveControls_SR = True
        With QueryBuildingInfo
        End With
        Display_InternalProcessing_NoEventRaising()
        InteractiveControls_SR = False
    End Sub
    Private Sub Display_InternalProcessing_NoEventRaising()
        With QueryBuildingInfo
        End With
    End Sub

    Private Sub TreeViewJoinPathCluster_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewJoinPathCluster.AfterSelect
        If Not Initialized Then Exit Sub
        ' State is updated before the notification, so listeners read the newly chosen cluster.
        ImpostaStatoCorrente()
        QueryBuildingInfo_RemoteNotificationStatusChanged.Invoke(Me.QueryBuildingInfo, EventArgs.Empty)

    End Sub
    Private Sub ImpostaStatoCorrente()
        ' Cleared first, so a selection with no nearby JoinPathCluster leaves Nothing instead of
        ' the previous cluster.
        Me.QueryBuildingInfo.JoinPathClusterCorrente = Nothing
        Dim JoinPathCluster As JoinPathCluster
        Dim struttura As Object = CercaOggettoSelectedPiuVicinoDiTipo(Me.TreeViewJoinPathCluster, GetType(JoinPathCluster), False, True, False)
        If struttura Is Nothing Then
            Exit Sub
        Else
            JoinPathCluster = struttura
            Me.QueryBuildingInfo.JoinPathClusterCorrente = JoinPathCluster
        End If
    End Sub

    Private Sub SendToBackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToBackToolStripMenuItem.Click
        Me.SendToBack()
    End Sub

    Private Sub BringToFrontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BringToFrontToolStripMenuItem.Click
        Me.BringToFront()
    End Sub


    Private Sub RollUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RollUpToolStripMenuItem.Click
        RollingSystem.RollUp()
    End Sub

    Private Sub RollDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RollDownToolStripMenuItem.Click
        RollingSystem.RollDown()
    End Sub
End Class

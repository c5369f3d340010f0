Imports AppBasics

''' <summary>
''' Floating list, inside the query designer panel, of the DB objects that are not on the panel:
''' they are dragged from here onto the panel. Above the list are the object types to show (TABLE,
''' VIEW ...) and a name filter (regular expression). The title bar moves the list, its border
''' resizes it, and it rolls up to its title. Changes of the types or the filter are reported
''' through Status_RemoteNotificationStatusChanged, since they are saved with the design.
''' </summary>
Public Class DBObjectListForm
    Inherits System.Windows.Forms.Form

    Friend PannelloRelationshipsControl As PannelloRelationshipsControl
    Public Status_RemoteNotificationStatusChanged As EventHandler
    Friend RollingSystem As AppBasics.RollingSystem

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    Private FunzionalitaMovimentoRettangolo As AppBasics.FunzionalitaMovimentoRettangolo
    Private Initialized As Boolean
    Private InteractiveControls_SR As Boolean

    Friend WithEvents PanelTitolo As System.Windows.Forms.Panel
    Friend WithEvents LabelTitolo As System.Windows.Forms.Label
    Friend WithEvents PictureBoxRollUp As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRollDown As System.Windows.Forms.PictureBox
    Friend WithEvents CheckedListBoxTypes As System.Windows.Forms.CheckedListBox
    Friend WithEvents TextBoxFilter As System.Windows.Forms.TextBox
    Friend WithEvents TreeViewDBObjects As System.Windows.Forms.TreeView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SendToBackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BringToFrontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RollUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RollDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadFromDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.PanelTitolo = New System.Windows.Forms.Panel
        Me.LabelTitolo = New System.Windows.Forms.Label
        Me.PictureBoxRollUp = New System.Windows.Forms.PictureBox
        Me.PictureBoxRollDown = New System.Windows.Forms.PictureBox
        Me.CheckedListBoxTypes = New System.Windows.Forms.CheckedListBox
        Me.TextBoxFilter = New System.Windows.Forms.TextBox
        Me.TreeViewDBObjects = New System.Windows.Forms.TreeView
        Me.ToolTip1 = New System.Windows.Forms.ToolTip
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip
        Me.SendToBackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Send to back")
        Me.BringToFrontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Bring to front")
        Me.RollUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Roll Up")
        Me.RollDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Roll Down")
        Me.ReloadFromDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Reload objects from database")
        Me.PanelTitolo.SuspendLayout()
        Me.SuspendLayout()

        Me.ContextMenuStrip1.Items.AddRange(New ToolStripItem() {Me.SendToBackToolStripMenuItem, Me.BringToFrontToolStripMenuItem, New ToolStripSeparator, Me.RollUpToolStripMenuItem, Me.RollDownToolStripMenuItem, New ToolStripSeparator, Me.ReloadFromDatabaseToolStripMenuItem})

        With Me.LabelTitolo
            .Location = New Point(3, 4)
            .Size = New Size(200, 16)
            .Text = "Objects"
            .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
        End With
        With Me.PictureBoxRollUp
            .Size = New Size(14, 14)
            .Location = New Point(225, 4)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Image = MiniatureDBObjectControl.FrecciaRoll(True)
        End With
        With Me.PictureBoxRollDown
            .Size = New Size(14, 14)
            .Location = New Point(225, 4)
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Image = MiniatureDBObjectControl.FrecciaRoll(False)
        End With
        With Me.PanelTitolo
            .Size = New Size(245, 22)
            .Dock = DockStyle.Top
            .BackColor = Color.LightSteelBlue
            .Cursor = Cursors.SizeAll
            .ContextMenuStrip = Me.ContextMenuStrip1
            .Controls.AddRange(New Control() {Me.LabelTitolo, Me.PictureBoxRollUp, Me.PictureBoxRollDown})
        End With
        With Me.CheckedListBoxTypes
            .Dock = DockStyle.Top
            .Height = 50
            .CheckOnClick = True
            .IntegralHeight = False
        End With
        With Me.TextBoxFilter
            .Dock = DockStyle.Top
        End With
        With Me.TreeViewDBObjects
            .Dock = DockStyle.Fill
            .AllowDrop = True
            .HideSelection = False
            .Sorted = True
            .BorderStyle = BorderStyle.None
            .BackColor = Color.WhiteSmoke
            .ContextMenuStrip = Me.ContextMenuStrip1
        End With
        Me.ToolTip1.SetToolTip(Me.TreeViewDBObjects, "Drag the objects involved in the query onto the Designer panel and check the fields to be queried")
        Me.ToolTip1.SetToolTip(Me.CheckedListBoxTypes, "Types of object listed")
        Me.ToolTip1.SetToolTip(Me.TextBoxFilter, "List only the objects whose name matches this regular expression")

        Me.Controls.Add(Me.TreeViewDBObjects)
        Me.Controls.Add(Me.TextBoxFilter)
        Me.Controls.Add(Me.CheckedListBoxTypes)
        Me.Controls.Add(Me.PanelTitolo)
        Me.ClientSize = New Size(245, 330)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.Name = "DBObjectListForm"
        Me.Text = "Objects"
        Me.PanelTitolo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Call after PannelloRelationshipsControl is set and the form is placed on the panel. When no
    ''' object type is chosen yet (a new design), every type is listed.
    ''' </summary>
    Public Sub Initialize_DBObjectListForm(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
        Me.MessagingSystemForWinforms = MessagingSystemForWinforms

        AppBasics.VariabiliGlobali.G_ProviderIconeTreeview.AssociaTreeView(TreeViewDBObjects)

        RollingSystem = New AppBasics.RollingSystem(Me, Me.PanelTitolo, 120, Me.PanelTitolo.Height, False, PictureBoxRollUp, PictureBoxRollDown, RollUpToolStripMenuItem, RollDownToolStripMenuItem)

        FunzionalitaMovimentoRettangolo = New AppBasics.FunzionalitaMovimentoRettangolo
        With FunzionalitaMovimentoRettangolo
            .RettangoloDaMuovere = Me.Bounds
            .ControlloSensibile = PanelTitolo
            .ControlloCoperto = Me
            .RidimensionamentoAbilitato = True
            .MovimentoAbilitato = True
            .MinimaWidth = 100
            .MinimaHeight = Me.PanelTitolo.Height
            .PressioneControlNonNecessariaPerMove = True
            .PressioneControlNonNecessariaPerResize = True
        End With

        With PannelloRelationshipsControl.UniverseOfDBItemsComplete
            Dim AlmenoUnoSelezionato As Boolean = False
            For Each DBObject As DBObject In .DBObjects.Values
                If DBObject.TypeOfDBObject.SelezionatoDaUtente Then
                    AlmenoUnoSelezionato = True
                    Exit For
                End If
            Next
            If Not AlmenoUnoSelezionato Then
                For Each DBObject As DBObject In .DBObjects.Values
                    DBObject.TypeOfDBObject.SelezionatoDaUtente = True
                Next
            End If
        End With

        InteractiveControls_SR = True
        With PannelloRelationshipsControl.UniverseOfDBItemsUsed
            If .HideDBObjectIfNotMatchesRegex AndAlso .Regex_DBObjectIfNotMatchesRegex IsNot Nothing Then TextBoxFilter.Text = .Regex_DBObjectIfNotMatchesRegex
        End With
        InteractiveControls_SR = False

        UpdateDBObjectsTypesReloadCheckList()
        Initialized = True
    End Sub

    ''' <summary>
    ''' One line per type name of the objects of the design, checked when the type is listed.
    ''' </summary>
    Public Sub UpdateDBObjectsTypesReloadCheckList()
        InteractiveControls_SR = True
        Try
            Dim Tipi As New SortedDictionary(Of String, Boolean)(StringComparer.InvariantCultureIgnoreCase)
            For Each DBObject As DBObject In PannelloRelationshipsControl.UniverseOfDBItemsComplete.DBObjects.Values
                With DBObject.TypeOfDBObject
                    If .Name_TypeOfDBObject IsNot Nothing AndAlso Not Tipi.ContainsKey(.Name_TypeOfDBObject) Then Tipi.Add(.Name_TypeOfDBObject, .SelezionatoDaUtente)
                End With
            Next
            CheckedListBoxTypes.Items.Clear()
            For Each Tipo As KeyValuePair(Of String, Boolean) In Tipi
                CheckedListBoxTypes.Items.Add(Tipo.Key, Tipo.Value)
            Next
        Finally
            InteractiveControls_SR = False
        End Try
    End Sub

    Private Sub CheckedListBoxTypes_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBoxTypes.ItemCheck
        If Not Initialized OrElse InteractiveControls_SR Then Exit Sub
        Dim NomeTipo As String = CStr(CheckedListBoxTypes.Items(e.Index))
        Dim Selezionato As Boolean = (e.NewValue = CheckState.Checked)
        For Each DBObject As DBObject In PannelloRelationshipsControl.UniverseOfDBItemsComplete.DBObjects.Values
            With DBObject.TypeOfDBObject
                If StringComparer.InvariantCultureIgnoreCase.Compare(.Name_TypeOfDBObject, NomeTipo) = 0 Then .SelezionatoDaUtente = Selezionato
            End With
        Next
        PannelloRelationshipsControl.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
        If Status_RemoteNotificationStatusChanged IsNot Nothing Then Status_RemoteNotificationStatusChanged.Invoke(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' An invalid regular expression is shown in red and not applied.
    ''' </summary>
    Private Sub TextBoxFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFilter.TextChanged
        If Not Initialized OrElse InteractiveControls_SR Then Exit Sub
        Dim Filtro As String = TextBoxFilter.Text.Trim
        If Filtro <> String.Empty Then
            Try
                Dim Verifica As New System.Text.RegularExpressions.Regex(Filtro)
            Catch ex As ArgumentException
                TextBoxFilter.ForeColor = Color.Red
                Exit Sub
            End Try
        End If
        TextBoxFilter.ForeColor = SystemColors.WindowText
        With PannelloRelationshipsControl.UniverseOfDBItemsUsed
            .HideDBObjectIfNotMatchesRegex = (Filtro <> String.Empty)
            .Regex_DBObjectIfNotMatchesRegex = Filtro
        End With
        PannelloRelationshipsControl.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
        If Status_RemoteNotificationStatusChanged IsNot Nothing Then Status_RemoteNotificationStatusChanged.Invoke(Me, EventArgs.Empty)
    End Sub

    Private Sub SendToBackToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendToBackToolStripMenuItem.Click
        Me.SendToBack()
    End Sub

    Private Sub BringToFrontToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BringToFrontToolStripMenuItem.Click
        Me.BringToFront()
    End Sub

    Private Sub ReloadFromDatabaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReloadFromDatabaseToolStripMenuItem.Click
        If MessagingSystemForWinforms IsNot Nothing Then MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ReloadFromDatabaseToolStripMenuItem_Click_IC, Initialized)
    End Sub

    ''' <summary>
    ''' Reads the objects of the database again (the panel needs its single connection).
    ''' </summary>
    Public Sub ReloadFromDatabaseToolStripMenuItem_Click_IC()
        If PannelloRelationshipsControl.DbConnectionUnica Is Nothing Then Exit Sub
        PannelloRelationshipsControl.ReloadDBObjectsDaDB()
    End Sub

End Class

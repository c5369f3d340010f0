' Lays out database objects as miniature controls on a PictureBox panel, draws the relationships
' between their fields as lines on a bitmap behind them, and lists the other objects in a tree.
' Changes follow one path: DBObjectRoleInDesigner is set to OnPanel or None,
' CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects creates or destroys miniatures and loads
' fields, UniverseOfDBItemsUsed is refilled from UniverseOfDBItemsComplete,
' Status_RemoteNotificationStatusChanged tells the host and Draw repaints.
' ModalitaPannelloRelazioni chooses the tree, the context menus and whether a field dropped on
' another miniature creates a relationship. Initialize_PannelloRelationshipsControl runs after the
' mode, the list forms and the universes are set.
Imports AppBasics

Public Class PannelloRelationshipsControl
    ''' <summary>
    ''' This control does not use it itself. It is handed to every miniature built in CreaMiniatura
    ''' and to the union query window.
    ''' </summary>
    Public ProjectSettings As ProjectSettings

    Private _ColorePannello As Color
    ''' <summary>
    ''' Has no storage of its own: it reads and writes PictureBox1.BackColor directly, so the value
    ''' always matches the panel background.
    ''' </summary>
    Public Property ColorePannello() As Color
        Get
            Return PictureBox1.BackColor
        End Get
        Set(ByVal Colore As Color)
            PictureBox1.BackColor = Colore
        End Set
    End Property


    Private _MiniaturesHaveBorder As Boolean
    ''' <summary>
    ''' Read only in CreaMiniatura when a miniature is built. Changing it affects only miniatures
    ''' created afterwards, and existing ones keep their border style.
    ''' </summary>
    Public Property MiniaturesHaveBorder() As Boolean
        Get
            Return _MiniaturesHaveBorder
        End Get
        Set(ByVal Value As Boolean)
            _MiniaturesHaveBorder = Value
        End Set
    End Property

    ''' <summary>
    ''' Host callback raised after each change of the design. Many methods invoke it without a
    ''' Nothing check, so it must be set before the control is initialized.
    ''' </summary>
    Public Status_RemoteNotificationStatusChanged As System.EventHandler
    Public RequestResetDBObjectListControl As System.EventHandler

    ''' <summary>
    ''' Host list forms. The one matching ModalitaPannelloRelazioni supplies TreeViewDBObjects in
    ''' Initialize_PannelloRelationshipsControl and is rolled down when all objects go back to the
    ''' list.
    ''' </summary>
    Friend DBObjectListForm As DBObjectListForm
    Friend DBObjectListPerLoadTaskForm As DBObjectListPerLoadTaskForm
    Friend RelationshipSetSelectorForm As RelationshipSetSelectorForm
    ''' <summary>
    ''' Tree used as the object list in UniverseOfDBItems_Viewer mode; it must be assigned before
    ''' initialization.
    ''' </summary>
    Friend TreeViewListaOggetti As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Declared WithEvents, so assigning it in Initialize_PannelloRelationshipsControl attaches the
    ''' MouseUp, MouseDown, MouseMove, DragEnter and AfterSelect handlers below to whichever tree is
    ''' chosen. Nothing leaves the panel without a list; the tree reload, GestoreStoreIntoList and
    ''' GestorePosizioneModificata test for that.
    ''' </summary>
    Friend WithEvents TreeViewDBObjects As System.Windows.Forms.TreeView

    Private MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' False until Initialize_PannelloRelationshipsControl finishes. Handlers either test it
    ''' directly and return, or hand it to ExecuteWrappingWithMessageAndExceptionHandler together
    ''' with their _IC method.
    ''' </summary>
    Private Initialized As Boolean = False

    ''' <summary>
    ''' When True, ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering lists only objects
    ''' that have a relationship in the complete universe. Objects already on the panel are
    ''' unaffected.
    ''' </summary>
    Public LoadOnTreeViewOnlyObjectsWithRelationshipInCompleteUniverse As Boolean

    ''' <summary>
    ''' One text window shared by both relationship lists. While it is open, a second list replaces
    ''' its text instead of opening another window.
    ''' </summary>
    Private TextEditorForm As TextEditorForm
    ''' <summary>
    ''' Object of the tree node last pressed or selected. PictureBox1_DragDrop_IC places highlighted
    ''' nodes only when it is set, and ImpostaStatoCorrente clears it when there is no selection.
    ''' </summary>
    Private DBObjectCorrente As DBObject
    ''' <summary>
    ''' Kept so that the union query window is opened once and is only activated while it is still
    ''' open.
    ''' </summary>
    Private UnionQueryMaker As UnionQueryMaker

    ''' <summary>
    ''' Drag state shared with GestioneMultiselezione and GestioneSelezione_InizioDrag. It holds the
    ''' tree the drag began in, the drag rectangle and the highlighted nodes that a drop on the
    ''' panel places.
    ''' </summary>
    Public InfoDragDrop As New InfoDragDrop

    ''' <summary>
    ''' Set by GestoreInizioDragSuLista. MiniaturaInizioDrag lets GestoreDragDropSuLista ignore a
    ''' drop on the same miniature, and DBFieldOrigineDrag becomes the PK side of the new
    ''' relationship.
    ''' </summary>
    Private MiniaturaInizioDrag As MiniatureDBObjectControl
    Private DBFieldOrigineDrag As DBField
    Private MiniaturaCorrente As MiniatureDBObjectControl


#Disable Warning BC42105 ' Valore restituito da Function non utilizzato
#Disable Warning BC42105 ' Valore restituito da Function non utilizzato
    ''' <summary>
    ''' Must run once after ModalitaPannelloRelazioni, the matching list form or
    ''' TreeViewListaOggetti, and the universes are set. In Query mode DBObjectListForm must already
    ''' exist, and in LoadTask mode DBObjectListPerLoadTaskForm, because their trees are read here.
    ''' </summary>
    Public Sub Initialize_PannelloRelationshipsControl(ByVal MessagingSystemForWinforms As MessagingSystemForWinforms)
#Enable Warning BC42105 ' Valore restituito da Function non utilizzato
#Enable Warning BC42105 ' Valore restituito da Function non utilizzato

        Me.MessagingSystemForWinforms = MessagingSystemForWinforms
        ' Lets PictureBox1 accept drops of tree nodes. PictureBox1_DragEnter then grants the
        ' effect once Initialized is True.
        PictureBox1.AllowDrop = True

#Disable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.ModalitaPannelloRelazioni' a 'Integer'.
        ' Picks the object list by mode. In NonSpecificata and the two path selection modes there
        ' is no list, so the tree reload and GestoreStoreIntoList return at once.
        Select Case ModalitaPannelloRelazioni
            Case PublicEnumerations.ModalitaPannelloRelazioni.Query
                Me.TreeViewDBObjects = Me.DBObjectListForm.TreeViewDBObjects
            Case PublicEnumerations.ModalitaPannelloRelazioni.LoadTask
                Me.TreeViewDBObjects = Me.DBObjectListPerLoadTaskForm.TreeViewDBObjects
            Case PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer
                Me.TreeViewDBObjects = TreeViewListaOggetti
            Case PublicEnumerations.ModalitaPannelloRelazioni.NonSpecificata, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_SpecificDBObject
                Me.TreeViewDBObjects = Nothing
        End Select
#Enable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.ModalitaPannelloRelazioni' a 'Integer'.

        ' Passes the Graphics and Bitmap fields with PictureBox1 to ResetGrafica. Draw and the
        ' resize handler work through these two fields, so no redraw may come before this line.
        ResetGrafica(Graphics, Bitmap, Me.PictureBox1)

        ' Set last, so every handler guarded by Initialized sees a complete setup.
        Initialized = True

    End Sub

    ''' <summary>
    ''' Every object of the complete universe loses its miniature, is made visible again and gets
    ''' the colour in MiniatureInfo. Roles are untouched, so
    ''' CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects must run afterwards for OnPanel objects
    ''' to get new miniatures in that colour.
    ''' </summary>
    Public Sub DistruggiVecchieMiniatureRendiVisibiliRicoloraTutteMiniature(ByVal Colore As Color)
        Dim DBObject As DBObject
        For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
            With DBObject
                .DistruggiMiniatura()
                .MiniaturaInvisibile = False
                .MiniatureInfo.ColoreMiniatura = Colore
            End With
        Next
    End Sub

    ''' <summary>
    ''' Gives every object its starting role by mode. Only roles are set here, plus MiniatureInfo
    ''' positions in the viewer; no miniature is created or shown.
    ''' </summary>
    Public Sub PrimaAssegnazionePosizioneDBObjects()
        Select Case ModalitaPannelloRelazioni
            Case PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer
                ' Cap on the miniatures placed at once in the viewer. The objects over the cap
                ' stay in the list.
                Dim MaxOggettis As Integer = 20
                Dim contaRelati As Integer = 0
                Dim DBObject As DBObject
                For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
                    With DBObject
                        If .HasExternaRelationshipInCompleteUniverse Then contaRelati += 1
                    End With
                Next
                ' Example: with 35 related objects the user is told that 20 will be shown. Cancel
                ' leaves every role as it was, and nothing is placed.
                If contaRelati > MaxOggettis Then
                    If MsgBox("Found " & contaRelati & " objects with relationships. Only the first " & MaxOggettis & " will be displayed on panel. Note that some relationships will be hidden because the tables involved are not displayed on panel. Appropriate icons will mark PK and FK fields.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Exit Sub
                End If

                ' The first 20 related objects in the enumeration order of DBObjects go on the
                ' panel, and all others, related or not, get None. Alphabetical order applies only
                ' afterwards, to their places on the ellipse.
                Dim conta As Integer = 0
                For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
                    With DBObject
                        If .HasExternaRelationshipInCompleteUniverse And conta < MaxOggettis Then
                            .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel
                            conta += 1
                        Else
                            .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
                        End If
                    End With
                Next
                PosizionaAlfabeticamenteSecondoEllisse()

            ' A query design starts empty: every object goes to the list. Other modes leave roles
            ' as they are.
            Case PublicEnumerations.ModalitaPannelloRelazioni.Query
                Dim DBObject As DBObject
                For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
                    With DBObject
                        .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
                    End With
                Next

            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Copies MiniatureInfo location and size into the bounds of each existing miniature. Objects
    ''' with no miniature are skipped, so this must follow the creation of miniatures for new
    ''' positions to show.
    ''' </summary>
    Public Sub RiposizionaMiniatureSuPannello()
        Dim DBObject As DBObject
        For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
            With DBObject
                If .TableMiniatureControlAssociata IsNot Nothing Then
                    With .TableMiniatureControlAssociata
                        .Bounds = New Drawing.Rectangle(.DBObject.MiniatureInfo.LocationMiniatura, .DBObject.MiniatureInfo.SizeMiniatura)
                    End With
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Places the OnPanel objects, in alphabetical order of name, clockwise on an ellipse inscribed
    ''' in the panel, the first at the top. Only MiniatureInfo is changed; RiposizionaMiniatureSuPannello
    ''' applies it to existing miniatures. Objects with no size yet get the default miniature size.
    ''' </summary>
    Public Sub PosizionaAlfabeticamenteSecondoEllisse()
        Dim ListaOnPanel As New List(Of DBObject)
        For Each DBObject As DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
            If DBObject.DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel Then ListaOnPanel.Add(DBObject)
        Next
        ' Nothing to place: sizes and positions stay untouched.
        If ListaOnPanel.Count = 0 Then Exit Sub
        ListaOnPanel.Sort(New Comparatore_NomeDBObject)

        Dim Margine As Integer = 10
        ' Miniatures without a size get 160 x 150, so the largest width and height below never
        ' come from an empty size.
        Dim SizeDefault As New Size(160, 150)
        ' MaxW and MaxH set the inner ellipse. With mixed sizes, the largest one decides how far
        ' all centres stay from the edges.
        Dim MaxW As Integer = 0, MaxH As Integer = 0
        For Each DBObject As DBObject In ListaOnPanel
            With DBObject.MiniatureInfo
                If .SizeMiniatura.Width <= 0 OrElse .SizeMiniatura.Height <= 0 Then .SizeMiniatura = SizeDefault
                MaxW = Math.Max(MaxW, .SizeMiniatura.Width)
                MaxH = Math.Max(MaxH, .SizeMiniatura.Height)
            End With
        Next

        ' The centres of the miniatures run on the ellipse, which is shrunk by half the largest
        ' miniature so that every miniature stays inside the panel.
        Dim CentroX As Double = Me.PictureBox1.ClientSize.Width / 2
        Dim CentroY As Double = Me.PictureBox1.ClientSize.Height / 2
        ' Example: an 800 x 600 panel with a largest miniature of 160 x 150 gives centre (400,
        ' 300) and radii 400 - 80 - 10 = 310 and 300 - 75 - 10 = 215. A panel too small for the
        ' largest miniature gives radius 0, and the centres fall on the panel's centre line.
        Dim RaggioX As Double = Math.Max(0, CentroX - MaxW / 2 - Margine)
        Dim RaggioY As Double = Math.Max(0, CentroY - MaxH / 2 - Margine)
        For Indice As Integer = 0 To ListaOnPanel.Count - 1
            With ListaOnPanel(Indice).MiniatureInfo
                ' Index i sits at i/n of a full turn, shifted back a quarter turn so that index 0
                ' is at the top. Continuing the example with 4 objects, index 0 at -90 degrees
                ' goes to (400 - 80, 300 - 215 - 75) = (320, 10). Index 1 at 0 degrees goes to
                ' (400 + 310 - 80, 300 - 75) = (630, 225).
                Dim Angolo As Double = 2 * Math.PI * Indice / ListaOnPanel.Count - Math.PI / 2
                Dim X As Double = CentroX + RaggioX * Math.Cos(Angolo) - .SizeMiniatura.Width / 2
                Dim Y As Double = CentroY + RaggioY * Math.Sin(Angolo) - .SizeMiniatura.Height / 2
                ' A single object would otherwise sit at the top of the ellipse; it is centred
                ' instead.
                If ListaOnPanel.Count = 1 Then
                    X = CentroX - .SizeMiniatura.Width / 2
                    Y = CentroY - .SizeMiniatura.Height / 2
                End If
                ' Negative coordinates are clamped to 0, so on a small panel the miniatures pile
                ' up at the top-left corner instead of leaving the panel.
                .LocationMiniatura = New Point(CInt(Math.Max(0, X)), CInt(Math.Max(0, Y)))
            End With
        Next
    End Sub

    ''' <summary>
    ''' Sends every panel object back to the list by setting None; other roles are kept. Miniatures
    ''' are not destroyed here: CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects does that
    ''' afterwards for the None role.
    ''' </summary>
    Private Sub RimpostaTutteDBObjectsSuAlbero()
        Dim DBObject As DBObject
        For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
            With DBObject
                If .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel Then .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
            End With
        Next
        ' UniverseOfDBItemsUsed may be the very same object as the complete universe. Only when it
        ' is a separate UniverseOfDBItemsUsed is it refilled from the complete one, and this must
        ' happen before Draw, which draws its relationships.
        If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        Me.Draw()
    End Sub


    ''' <summary>
    ''' Non modifica le MiniatureInfo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RimozioneTotaleMiniature()
        ' Disposes every miniature control still alive and clears the reference, whatever the
        ' object's role. Roles and positions survive, so miniatures can be built again from them
        ' later.
        Dim DBObject As DBObject
        For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
            With DBObject
                If .TableMiniatureControlAssociata IsNot Nothing Then
                    If Not .TableMiniatureControlAssociata.IsDisposed Then .TableMiniatureControlAssociata.Dispose()
                    .TableMiniatureControlAssociata = Nothing
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Pattern of the wrapped handlers in this class: the event handler passes the matching _IC
    ''' method and the Initialized flag to ExecuteWrappingWithMessageAndExceptionHandler. It does
    ''' nothing while no messaging system has been supplied.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseMove
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerMouse(AddressOf PictureBox1_MouseMove_IC), sender, e, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' Shows the relationship under the pointer in the status line, or clears the line. Only
    ''' relationships of UniverseOfDBItemsUsed that have a drawn RelazioneGrafica can be found, and
    ''' the first hit wins where lines overlap.
    ''' </summary>
    Public Sub PictureBox1_MouseMove_IC(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim DBRelationship As DBRelationship = Nothing
        Dim DBRelationship1 As DBRelationship
        ' IsOutlineVisible tests the point against the path widened by the pen, so the 10 pixel
        ' width gives about 5 pixels of tolerance on each side of a line. The colour plays no
        ' part.
        Using PenHitTest As New Pen(Color.White, 10)
            For Each DBRelationship1 In Me.UniverseOfDBItemsUsed.DBRelationships.Values
                With DBRelationship1
                    If Not .RelazioneGrafica Is Nothing AndAlso DBRelationship1.RelazioneGrafica.PathTracciata.IsOutlineVisible(e.X, e.Y, PenHitTest) Then
                        DBRelationship = DBRelationship1
                        Exit For
                    End If
                End With
            Next
        End Using
        If Not DBRelationship Is Nothing Then
            MessagingSystemForWinforms.StatusLineSend(DBRelationship.RappresentazioneDBRelationship())
        Else
            MessagingSystemForWinforms.StatusLineSend(String.Empty)
        End If
    End Sub


    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerMouse(AddressOf PictureBox1_MouseDown_IC), sender, e, Me.Initialized)
        End If
    End Sub


    ''' <summary>
    ''' The right button opens the context menu of the current mode at the click point;
    ''' NonSpecificata has none. Any other button opens a window for the relationship under the
    ''' pointer, found as in PictureBox1_MouseMove_IC.
    ''' </summary>
    Public Sub PictureBox1_MouseDown_IC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            With Me
                Select Case ModalitaPannelloRelazioni
                    Case PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer
                        Me.ContextMenuStripRelationshipViewer.Show(PictureBox1, New Point(e.X, e.Y))
                    Case PublicEnumerations.ModalitaPannelloRelazioni.Query
                        Me.ContextMenuStripDesignerQuery.Show(PictureBox1, New Point(e.X, e.Y))
                    Case PublicEnumerations.ModalitaPannelloRelazioni.LoadTask
                        Me.ContextMenuStripDesignerLoadTask.Show(PictureBox1, New Point(e.X, e.Y))
                    Case PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe
                        Me.ContextMenuStripPathSelection.Show(PictureBox1, New Point(e.X, e.Y))
                    Case PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_SpecificDBObject
                        Me.ContextMenuStripPathSelection.Show(PictureBox1, New Point(e.X, e.Y))
                End Select
            End With
            ' A right click never reaches the relationship hit test.
            Exit Sub
        End If

        Dim DBRelationship As DBRelationship = Nothing
        Dim DBRelationship1 As DBRelationship
        Using PenHitTest As New Pen(Color.White, 10)
            For Each DBRelationship1 In Me.UniverseOfDBItemsUsed.DBRelationships.Values
                With DBRelationship1
                    If Not .RelazioneGrafica Is Nothing AndAlso DBRelationship1.RelazioneGrafica.PathTracciata.IsOutlineVisible(e.X, e.Y, PenHitTest) Then
                        DBRelationship = DBRelationship1
                        Exit For
                    End If
                End With
            Next
        End Using
        If Not DBRelationship Is Nothing Then

            Select Case ModalitaPannelloRelazioni
                ' The viewer only shows the relationship. The editing modes open a properties
                ' window wired to DBRelationship_RemoteNotificationStatusChanged and
                ' DBRelationship_Removed, so edits and removals made there flow back into this
                ' panel.
                Case PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer
                    Dim T As New TooltipDBRelationship
                    With T
                        .DBRelationship = DBRelationship
                        .UniverseOfDBItems = Me.UniverseOfDBItemsComplete
                        .Owner = Me.ParentForm
                        .Show()
                        ' DoEvents lets the new window paint before the handler returns.
                        System.Windows.Forms.Application.DoEvents()
                    End With
                Case PublicEnumerations.ModalitaPannelloRelazioni.Query, PublicEnumerations.ModalitaPannelloRelazioni.LoadTask, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_SpecificDBObject
                    Dim RP As New DBRelationshipPropertiesForm
                    With RP
                        .DBRelationship = DBRelationship
                        .DBRelationship_RemoteNotificationStatusChanged = AddressOf DBRelationship_RemoteNotificationStatusChanged
                        .UniverseOfDBItems = Me.UniverseOfDBItemsComplete
                        .DBRelationship_Removed = AddressOf DBRelationship_Removed
                        .ModalitaPannelloRelazioni = Me.ModalitaPannelloRelazioni
                        .Owner = Me.ParentForm
                        .Show()
                        System.Windows.Forms.Application.DoEvents()
                    End With
            End Select
        End If
    End Sub

    Private Sub PictureBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerDrag(AddressOf PictureBox1_DragDrop_IC), sender, e, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' Handles a drop of tree nodes on the panel. When DBObjectCorrente is set, each highlighted
    ''' node is placed at the drop point. Miniatures are then built, objects whose fields can't be
    ''' read go back to the list, and the design is refreshed and redrawn.
    ''' </summary>
    Public Sub PictureBox1_DragDrop_IC(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If DBObjectCorrente IsNot Nothing Then
            Dim indice As Integer
            ' DragEventArgs carries screen coordinates, so each point is converted with
            ' PointToClient. Nodes are spread 15 pixels apart diagonally. With three nodes dropped
            ' at screen point (500, 300), index 2 lands at the client point of (530, 330), index 1
            ' at that of (515, 315) and index 0 at that of (500, 300).
            For indice = Me.InfoDragDrop.NodiEvidenziati.Count - 1 To 0 Step -1
                Dim TreeNode As System.Windows.Forms.TreeNode
                TreeNode = Me.InfoDragDrop.NodiEvidenziati(indice)
                Dim DBObject As DBObject
                DBObject = TreeNode.Tag
                With DBObject
                    .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel
                    .MiniatureInfo.LocationMiniatura = Me.PictureBox1.PointToClient(New Drawing.Point(e.X + indice * 15, e.Y + indice * 15))
                End With
                ' The object leaves the tree as it goes on the panel, so it is not shown in both
                ' places.
                DBObject.RemoveAllTreeNodes()
            Next
            ' Highlights are cleared only after all nodes have been read, since the loop indexes
            ' NodiEvidenziati.
            Me.InfoDragDrop.DeEvidenziaTutto()
        End If

        Dim ListaTuttiDBObjectsSenzaFields As List(Of DBObject)
        ' Builds miniatures for the new OnPanel objects and returns those whose fields could not
        ' be obtained.
        ListaTuttiDBObjectsSenzaFields = Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(False, Me.ParentForm)

        ' Objects without fields go back to None, and the method runs a second time, now
        ' destroying any miniature left for them. The tree is reloaded so that they appear in the
        ' list again.
        If ListaTuttiDBObjectsSenzaFields.Count > 0 Then
            Dim DBObjectSenzaField As DBObject
            For Each DBObjectSenzaField In ListaTuttiDBObjectsSenzaFields
                With DBObjectSenzaField
                    .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
                End With
            Next
            Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(False, Me.ParentForm)
            Me.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
        End If

        If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then
            DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, True)
        End If

        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)

        Me.Draw()

    End Sub

    ''' <summary>
    ''' Brings the panel in line with the roles. For each visible OnPanel object it makes sure
    ''' fields are known and a miniature exists; for each None or hidden object it destroys the
    ''' miniature. It returns the OnPanel objects that ended without fields or failed. With
    ''' ReimpostaMiniatureEsistenti True, existing miniatures also rebuild their field view, which
    ''' the callers that change relationships ask for.
    ''' </summary>
    Public Function CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(ByVal ReimpostaMiniatureEsistenti As Boolean, ByVal OwnerForm As Form) As List(Of DBObject)
        Try
            ' Three lists: the objects to report back, the miniatures that must rebuild their
            ' field view and come to the front, and the miniatures not yet children of
            ' PictureBox1, which are added together later in one AddRange.
            Dim ListaTuttiDBObjectsSenzaFields As New List(Of DBObject)
            Dim ListaTuttiMiniatureOldAdd As New List(Of MiniatureDBObjectControl)
            Dim ListaTuttiMiniatureFinal As New List(Of MiniatureDBObjectControl)

            ' Fields of every object placed. They go together to
            ' ImpostaDataTypeETipoSinteticoSeNecessarioPerGruppoDBField after the loop, so types
            ' are resolved in one batch instead of object by object.
            Dim ListaTuttiDBFields As New List(Of DBField)

            ' Progress runs from 0 to the object count and advances once per object at the end of
            ' the loop body.
            Me.MessagingSystemForWinforms.ProgressIndicatorInitialize(0, Me.UniverseOfDBItemsComplete.DBObjects.Count)

            Dim DBObject As DBObject
            For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
                With DBObject
                    ' Hidden objects lose their miniature, whatever their role.
                    If Not .MiniaturaInvisibile Then
                        Try
#Disable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
                            Select Case .DBObjectRoleInDesigner
                                Case PublicEnumerations.DBObjectRoleInDesigner.OnPanel
                                    ' Tables and views take their fields from DBFields if already
                                    ' loaded, else from TryToGetFieldsThroughSELECT. Table
                                    ' functions take them from running their defining query.
                                    If .TypeOfDBObject.KnownCategoryFromTypeName() <> PublicEnumerations.DBObjectTypeCategory.TableFunction Then
                                        If (Not DBObject.DBFields Is Nothing) AndAlso DBObject.DBFields.ListaKey_Oggetti.Count > 0 Then
                                            ListaTuttiDBFields.AddRange(DBObject.DBFields.OrderedSequence)
                                            ' A miniature is made only when there is none or it
                                            ' was disposed. A live one is reused and keeps its
                                            ' state.
                                            If DBObject.TableMiniatureControlAssociata Is Nothing OrElse DBObject.TableMiniatureControlAssociata.IsDisposed Then
                                                Me.CreaMiniatura(DBObject)
                                                ListaTuttiMiniatureOldAdd.Add(DBObject.TableMiniatureControlAssociata)
                                            ElseIf ReimpostaMiniatureEsistenti Then
                                                ListaTuttiMiniatureOldAdd.Add(DBObject.TableMiniatureControlAssociata)
                                            End If
                                            ' Controls.Contains keeps a reused miniature from
                                            ' being added to the panel twice.
                                            If Not Me.PictureBox1.Controls.Contains(.TableMiniatureControlAssociata) Then ListaTuttiMiniatureFinal.Add(.TableMiniatureControlAssociata)
                                        Else
                                            ' A failed field query is logged and the object is
                                            ' reported. The check below then decides, on the
                                            ' fields actually present, whether a miniature can be
                                            ' made.
                                            Try
                                                DBObject.TryToGetFieldsThroughSELECT(MessagingSystemForWinforms)
                                            Catch ex As Exception
                                                Me.MessagingSystemForWinforms.StoreMultilineErrorText("No fields retrieved for " + DBObject.Name_DBObject)
                                                ListaTuttiDBObjectsSenzaFields.Add(DBObject)
                                            End Try
                                            If (Not DBObject.DBFields Is Nothing) AndAlso DBObject.DBFields.ListaKey_Oggetti.Count > 0 Then
                                                ListaTuttiDBFields.AddRange(DBObject.DBFields.OrderedSequence)
                                                If DBObject.TableMiniatureControlAssociata Is Nothing OrElse DBObject.TableMiniatureControlAssociata.IsDisposed Then
                                                    Me.CreaMiniatura(DBObject)
                                                    ListaTuttiMiniatureOldAdd.Add(DBObject.TableMiniatureControlAssociata)
                                                ElseIf ReimpostaMiniatureEsistenti Then
                                                    ListaTuttiMiniatureOldAdd.Add(DBObject.TableMiniatureControlAssociata)
                                                End If
                                                If Not Me.PictureBox1.Controls.Contains(.TableMiniatureControlAssociata) Then ListaTuttiMiniatureFinal.Add(.TableMiniatureControlAssociata)
                                            Else
                                                Me.MessagingSystemForWinforms.StoreMultilineErrorText("No fields retrieved for " + DBObject.Name_DBObject)
                                                ListaTuttiDBObjectsSenzaFields.Add(DBObject)
                                            End If
                                        End If
                                    Else    'caso tablefunction
                                        ' Table function: the connection is reopened if needed and
                                        ' the defining query is run. Only the column schema of the
                                        ' reader is used, no rows, so the result columns become
                                        ' the fields.
                                        DBObject.DBConnectionEstrazione.ReOPENConnectionSeNecessario(MessagingSystemForWinforms)
                                        Try
                                            Using OleDbCommand As New OleDb.OleDbCommand(DBObject.QueryDefinitoriaTableFunction(), DBObject.DBConnectionEstrazione.OleDbConnection)
                                                Using OleDbDataReader As OleDb.OleDbDataReader = OleDbCommand.ExecuteReader()
                                                    ' DBFields is created or emptied so that repeated
                                                    ' runs do not pile up old columns. Keys compare with
                                                    ' StringComparer.InvariantCulture, which is
                                                    ' case-sensitive.
                                                    If .DBFields Is Nothing Then
                                                        .DBFields = New AppBasics.DictionaryXSorted(Of String, DBField)(StringComparer.InvariantCulture)
                                                    Else
                                                        .DBFields.Clear()
                                                    End If
                                                    Dim nCol As Integer = 0
                                                    ' Each column becomes a DBField with its ordinal,
                                                    ' name, .NET type and the synthetic type derived
                                                    ' from that type. If reading a column fails, the
                                                    ' error is logged with the query text and the loop
                                                    ' goes on to the next column.
                                                    For NumColonna As Integer = nCol To OleDbDataReader.FieldCount - 1
                                                        Dim DBField As New DBField
                                                        With DBField
                                                            .DBObject = DBObject
                                                            .Ordinale = NumColonna
                                                            Try
                                                                .NameInObjectFieldList_DBField = OleDbDataReader.GetName(NumColonna)
                                                                .DataType = OleDbDataReader.GetFieldType(NumColonna)
                                                                .TipoSintetico = Procedures_DataTypes.TipoSinteticoDaType(.DataType)
                                                                DBObject.DBFields.AddOrd(DBField.NameInObjectFieldList_DBField, DBField, NumColonna)
                                                            Catch ex As Exception
                                                                .DataType = GetType(Object)
                                                                .TipoSintetico = PublicEnumerations.TipoSintetico.Stringa
                                                                Me.MessagingSystemForWinforms.StoreMultilineErrorText("Error executing query to determine table function field types " + DBObject.QueryDefinitoriaTableFunction + vbCrLf + vbCrLf + "Query error or table function " + DBObject.ProcedureNameInName + " may not be accessible by User: " + vbCrLf + vbCrLf + Procedures_Application.ExpandException(ex) + vbCrLf)
                                                            End Try
                                                        End With
                                                    Next
                                                End Using
                                            End Using
                                        Catch ex As Exception
                                            ' The whole query failed: the object is reported and
                                            ' the rest of its handling is skipped.
                                            Me.MessagingSystemForWinforms.StoreMultilineErrorText("Error executing an automatic query for the table function. Make sure you define the correct expression and parameters" + vbCrLf + vbCrLf + "To setup the correct expression double click on the table function name " + DBObject.ProcedureNameInName)
                                            ListaTuttiDBObjectsSenzaFields.Add(DBObject)
                                            Continue For
                                        End Try
                                        ' A table function that returned zero columns gets an info
                                        ' message rather than an error, and is reported like the
                                        ' others.
                                        If (Not DBObject.DBFields Is Nothing) AndAlso DBObject.DBFields.ListaKey_Oggetti.Count > 0 Then
                                            If DBObject.TableMiniatureControlAssociata Is Nothing OrElse DBObject.TableMiniatureControlAssociata.IsDisposed Then
                                                Me.CreaMiniatura(DBObject)
                                                ListaTuttiMiniatureOldAdd.Add(DBObject.TableMiniatureControlAssociata)
                                            ElseIf ReimpostaMiniatureEsistenti Then
                                                ListaTuttiMiniatureOldAdd.Add(DBObject.TableMiniatureControlAssociata)
                                            End If
                                            If Not Me.PictureBox1.Controls.Contains(.TableMiniatureControlAssociata) Then ListaTuttiMiniatureFinal.Add(.TableMiniatureControlAssociata)
                                        Else
                                            Me.MessagingSystemForWinforms.StoreMultiLineInfoText("Table function has no fields " + DBObject.Name_DBObject)
                                            ListaTuttiDBObjectsSenzaFields.Add(DBObject)
                                        End If
                                    End If
                                ' An object in the list must have no miniature on the panel.
                                Case PublicEnumerations.DBObjectRoleInDesigner.None
                                    DBObject.DistruggiMiniatura()
                                Case Else
                                    Continue For
                            End Select
#Enable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
                        Catch ex As Exception
                            ' Any other failure for one object is logged and reported, and the
                            ' loop goes on with the next object.
                            Me.MessagingSystemForWinforms.StoreMultilineErrorText(DBObject.Name_DBObject + " not added on design panel because of errors" + vbCrLf + vbCrLf + ExpandException(ex))
                            ListaTuttiDBObjectsSenzaFields.Add(DBObject)
                        End Try
                    Else
                        .DistruggiMiniatura()
                    End If
                End With
                Me.MessagingSystemForWinforms.ProgressIndicatorAdvance()
                Me.MessagingSystemForWinforms.WaitCursorCheckForcedTerminationDoEventsShow()
            Next
            ' Type resolution runs once for all gathered fields, before the miniatures build their
            ' field views below.
            If ListaTuttiDBFields.Count > 0 Then
                Procedure.ImpostaDataTypeETipoSinteticoSeNecessarioPerGruppoDBField(Me.MessagingSystemForWinforms, ListaTuttiDBFields)
            End If

            ' Layout is suspended while the new miniatures are added at once, so the panel lays
            ' out a single time.
            Me.SuspendLayout()
            Me.PictureBox1.SuspendLayout()
            Me.PictureBox1.Controls.AddRange(ListaTuttiMiniatureFinal.ToArray)

            Dim mini As MiniatureDBObjectControl
            ' Each new or reset miniature rebuilds its field view and comes to the front. The
            ' resulting front-to-back order follows the enumeration order of DBObjects.
            For Each mini In ListaTuttiMiniatureOldAdd
                mini.ImpostaMiniaturaRappresentaDBFields()
                mini.BringToFront()
            Next

            Me.PictureBox1.ResumeLayout()
            Me.PictureBox1.PerformLayout()
            Me.ResumeLayout(False)

            Return ListaTuttiDBObjectsSenzaFields
        Finally
            ' Runs on success and on failure alike, so the wait cursor and the progress indicator
            ' do not stay open after an exception.
            Me.MessagingSystemForWinforms.WaitCursorClose()
            Me.MessagingSystemForWinforms.ProgressIndicatorClose()
        End Try


    End Function


    ''' <summary>
    ''' Accepts any drag, but only after initialization; PictureBox1_DragDrop_IC decides what the
    ''' drop means.
    ''' </summary>
    Private Sub PictureBox1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter
        If Not Me.Initialized Then Exit Sub
        e.Effect = DragDropEffects.All
    End Sub

    Private Sub ToolStripMenuItemShowMiniaturesOfTablesWithRelationships_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerQuery.Click, ToolStripMenuItemShowMiniaturesOfTablesWithRelationships.Click, ToolStripMenuItemPlaceAllObjectsWithRelationshipsOnDesignerLoadTask.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemShowMiniaturesOfTablesWithRelationships_Click_IC, Me.Initialized)
        End If
    End Sub

    Public Sub ToolStripMenuItemShowMiniaturesOfTablesWithRelationships_Click_IC()
        Me.ShowMiniaturesOfAllTablesInRelationships()
    End Sub

    ''' <summary>
    ''' Places every object with a relationship in the complete universe on the panel, in addition
    ''' to those already there. The path selection modes are left unchanged.
    ''' </summary>
    Private Sub ShowMiniaturesOfAllTablesInRelationships()
        Select Case ModalitaPannelloRelazioni
            Case PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer, PublicEnumerations.ModalitaPannelloRelazioni.Query, PublicEnumerations.ModalitaPannelloRelazioni.LoadTask
                Dim DBObject As DBObject
                For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
                    With DBObject
                        If .HasExternaRelationshipInCompleteUniverse Then .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel
                    End With
                Next
            Case PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_SpecificDBObject
                Return
            Case Else
                Return
        End Select

        ' The objects on the panel are set out on the ellipse, so that those just placed do not
        ' all lie at the same spot.
        Me.PosizionaAlfabeticamenteSecondoEllisse()
        ' Miniatures are created before positions are applied, since
        ' RiposizionaMiniatureSuPannello moves only miniatures that exist.
        Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(False, Me.ParentForm)
        Me.RiposizionaMiniatureSuPannello()
        ' Placed objects drop out of the list, which shows only None objects.
        Me.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()

        If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, True)
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        Me.Draw()
    End Sub

    ''' <summary>
    ''' Takes off the panel the objects that have no relationship in the complete universe. Roles
    ''' change first, and the next call destroys their miniatures.
    ''' </summary>
    Private Sub HideMiniaturesWithNoRelationships()
        Select Case ModalitaPannelloRelazioni
            Case PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer, PublicEnumerations.ModalitaPannelloRelazioni.Query, PublicEnumerations.ModalitaPannelloRelazioni.LoadTask
                Dim DBObject As DBObject
                For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
                    With DBObject
                        If .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel AndAlso Not .HasExternaRelationshipInCompleteUniverse Then
                            .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
                        End If
                    End With
                Next
            Case PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_SpecificDBObject
                Return
            Case Else
                Return
        End Select

        Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(False, Me.ParentForm)
        Me.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
        If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
        Me.Draw()
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Places all panel objects on the ellipse again and moves their miniatures. The design content
    ''' is unchanged, and the host is not notified.
    ''' </summary>
    Private Sub ToolStripMenuItemArrangeAlphabetically_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemArrangeAlphabeticallyInViewer.Click, ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery.Click, ToolStripMenuItemArrangeAlphabeticallyInDesignerLoadTask.Click, ToolStripMenuItemArrangeAlphabeticallyInDesignerQuery_PathSelection.Click
        If Not Me.Initialized Then Exit Sub
        Me.PosizionaAlfabeticamenteSecondoEllisse()
        Me.RiposizionaMiniatureSuPannello()
        Me.Draw()
    End Sub

    Private Sub ToolStripMenuItemMoveAllTablesIntoList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMoveAllTablesIntoList.Click, ToolStripMenuItemRemoveAllObjectsFromDesignerQuery.Click, ToolStripMenuItemRemoveAllObjectsFromDesignerLoadTask.Click
        If Not Me.MessagingSystemForWinforms Is Nothing Then
            Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemMoveAllTablesIntoList_Click_IC, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' Order matters: roles are reset first, then the miniatures of None objects are destroyed,
    ''' then the lines are drawn without them. The list is reloaded in the modes that have one, and
    ''' the matching list form is rolled down.
    ''' </summary>
    Public Sub ToolStripMenuItemMoveAllTablesIntoList_Click_IC()

        Me.RimpostaTutteDBObjectsSuAlbero()
        Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(False, Me.ParentForm)
        Me.Draw()

        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        Select Case ModalitaPannelloRelazioni
            Case PublicEnumerations.ModalitaPannelloRelazioni.Query
                Me.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
                Me.DBObjectListForm.RollingSystem.RollDown()
            Case PublicEnumerations.ModalitaPannelloRelazioni.LoadTask
                Me.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
                Me.DBObjectListPerLoadTaskForm.RollingSystem.RollDown()
            Case PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer
                Me.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
            Case PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_SpecificDBObject
                Return
            Case Else
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the object list from the complete universe. An object is listed when its type is
    ''' ticked, it passes both name filters and its role is None. With
    ''' LoadOnTreeViewOnlyObjectsWithRelationshipInCompleteUniverse it must also have a
    ''' relationship. Example: with the hide-if-matches filter on and pattern ^tmp, an object named
    ''' tmp_orders is skipped.
    ''' </summary>
    Public Sub ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
        If Me.TreeViewDBObjects Is Nothing Then Return

        Dim listaNodi As New List(Of TreeNode)
        Dim DBObject As DBObject
        Dim TreeNode As System.Windows.Forms.TreeNode
        For Each DBObject In UniverseOfDBItemsComplete.DBObjects.Values
            With DBObject
                If .TypeOfDBObject.SelezionatoDaUtente Then
                    If Me.UniverseOfDBItemsUsed.HideDBObjectIfMatchesRegex Then
                        If System.Text.RegularExpressions.Regex.Match(.Name_DBObject, Me.UniverseOfDBItemsUsed.Regex_DBObjectIfMatchesRegex).Success Then Continue For
                    End If
                    If Me.UniverseOfDBItemsUsed.HideDBObjectIfNotMatchesRegex Then
                        If Not System.Text.RegularExpressions.Regex.Match(.Name_DBObject, Me.UniverseOfDBItemsUsed.Regex_DBObjectIfNotMatchesRegex).Success Then Continue For
                    End If
#Disable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
                    Select Case .DBObjectRoleInDesigner
                        Case PublicEnumerations.DBObjectRoleInDesigner.None
                            TreeNode = New TreeNode(.NameSchemaObject)
                            ' Reads as: the filter is off, or the object has a relationship.
                            If Not Me.LoadOnTreeViewOnlyObjectsWithRelationshipInCompleteUniverse OrElse (Me.LoadOnTreeViewOnlyObjectsWithRelationshipInCompleteUniverse AndAlso .HasExternaRelationshipInCompleteUniverse) Then
                                .SetOnTreeNode(TreeNode, Me.TreeViewDBObjects)
                                listaNodi.Add(TreeNode)
                            End If
                        Case PublicEnumerations.DBObjectRoleInDesigner.OnPanel
                        Case Else
                            Return
                    End Select
#Enable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
                End If
            End With
        Next
        ' All nodes are handed over in one call rather than added one by one.
        CaricaListaNodiSuTreeView(listaNodi, TreeViewDBObjects, False, False)
    End Sub

    Private Sub ToolStripMenuItemHideMiniaturesWithNoRelationships_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHideMiniaturesWithNoRelationships.Click, ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerQuery.Click, ToolStripMenuItemHideMiniaturesWithNoRelationshipInDesignerLoadTask.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemHideMiniaturesWithNoRelationships_Click_IC, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' HideMiniaturesWithNoRelationships already draws and notifies the host, and both happen once
    ''' more here.
    ''' </summary>
    Public Sub ToolStripMenuItemHideMiniaturesWithNoRelationships_Click_IC()
        Me.HideMiniaturesWithNoRelationships()
        Me.Draw()
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
    End Sub

    Private Sub ToolStripMenuItemMakeAListOfAllDesignRelationships_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMakeAListOfAllDesignRelationships_DesignerQuery.Click, ToolStripMenuItemMakeAListOfAllDesignRelationships_LoadTask.Click, ToolStripMenuItemMakeAListOfAllDesignRelationships_PathSelection.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemMakeAListOfAllDesignRelationships_Click_IC, Me.Initialized)
        End If
    End Sub

    Public Sub ToolStripMenuItemMakeAListOfAllDesignRelationships_Click_IC()
        Me.ShowListOfAllDesignOBjectsAndRelationships()
    End Sub


    ''' <summary>
    ''' Lists the objects and relationships of UniverseOfDBItemsUsed and shows the text read-only in
    ''' the shared TextEditorForm. Each count is formatted with digit grouping under the current
    ''' culture, so 1234 gives 1,234 where the comma is the group separator.
    ''' </summary>
    Private Sub ShowListOfAllDesignOBjectsAndRelationships()
        Dim CurrentUniverseOfDBItemsUsed As UniverseOfDBItems = Me.UniverseOfDBItemsUsed

        Dim StringBuilder As New Text.StringBuilder
        StringBuilder.Append(vbCrLf + Format(CurrentUniverseOfDBItemsUsed.DBObjects.Count, "#,##0.##") + " Objects on Designer panel" + vbCrLf + vbCrLf)
        Dim DBObject As DBObject
        For Each DBObject In CurrentUniverseOfDBItemsUsed.DBObjects.Values
            StringBuilder.Append(DBObject.NameSchemaObject + vbCrLf)
        Next
        StringBuilder.Append(vbCrLf + Format(CurrentUniverseOfDBItemsUsed.DBRelationships.Count, "#,##0.##") + " Relationships among Objects on Designer panel" + vbCrLf + vbCrLf)
        Dim DBRelationship As DBRelationship
        For Each DBRelationship In CurrentUniverseOfDBItemsUsed.DBRelationships.Values
            StringBuilder.Append(DBRelationship.RappresentazioneDBRelationship + vbCrLf)
        Next

        Dim StringaEDrawStyle As New StringaEDrawStyle
        With StringaEDrawStyle
            .Stringa = StringBuilder.ToString
        End With

        ' A window the user closed is disposed, so IsDisposed is tested besides Nothing. A window
        ' still open keeps its title and only gets the new text.
        If Me.TextEditorForm Is Nothing OrElse Me.TextEditorForm.IsDisposed Then
            TextEditorForm = New TextEditorForm
            With Me.TextEditorForm
                .Text = "Object and Relationships used in design"
                .ShowLoadPasteButtons = False
                .ShowSaveCopyButtons = True
                .ShowClearButton = False
                .ReadOnlyText = True
                .WordWrapText = False
                .Owner = Me.ParentForm
                .StringaEDrawStyle = StringaEDrawStyle
                .Stringa_RemoteNotificationStatusChanged = AddressOf Stringa_RemoteNotificationStatusChanged
                .StringaEDrawStyle_RemoteNotificationStatusChanged = AddressOf StringaEDrawStyle_RemoteNotificationStatusChanged
                .Show()
            End With
        Else
            With Me.TextEditorForm
                .StringaEDrawStyle = StringaEDrawStyle
                .Activate()
            End With
        End If
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub ToolStripMenuItemMakeAListOfAllDBRelationships_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMakeAListOfAllDBRelationships_DesignerQuery.Click, ToolStripMenuItemMakeAListOfAllDBRelationships_Viewer.Click, ToolStripMenuItemMakeAListOfAllDBRelationshipsToolStripMenuItemMakeAListOfAllDBRelationships_PathSelection.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemMakeAListOfAllDBRelationships_Click_IC, Me.Initialized)
        End If
    End Sub

    Public Sub ToolStripMenuItemMakeAListOfAllDBRelationships_Click_IC()
        Me.ShowListOfAllDBRelationships()
    End Sub


    ''' <summary>
    ''' Needs DbConnectionUnica; without it nothing happens. The relationships are read through a
    ''' DBExtractor on that connection, and the text shown is whatever MultiLineTextForInfo holds
    ''' after the extraction.
    ''' </summary>
    Private Sub ShowListOfAllDBRelationships()

        If DbConnectionUnica Is Nothing Then Exit Sub
        Dim DBExtractor As New DBExtractor(New ExtractionInfo(DbConnectionUnica))
        With DBExtractor
            .EstraiSoloListaRelazioni(MessagingSystemForWinforms)
        End With

        Dim RtfEDrawStyle As New StringaEDrawStyle
        With RtfEDrawStyle
            .Stringa = MessagingSystemForWinforms.MultiLineTextForInfo.ToString
        End With

        If Me.TextEditorForm Is Nothing OrElse Me.TextEditorForm.IsDisposed Then
            TextEditorForm = New TextEditorForm
            With Me.TextEditorForm
                .Text = "DB Relationships"
                .ShowLoadPasteButtons = False
                .ShowSaveCopyButtons = True
                .ShowClearButton = False
                .ReadOnlyText = True
                .WordWrapText = False
                .Owner = Me.ParentForm
                .StringaEDrawStyle = RtfEDrawStyle
                .Stringa_RemoteNotificationStatusChanged = AddressOf Stringa_RemoteNotificationStatusChanged
                .StringaEDrawStyle_RemoteNotificationStatusChanged = AddressOf StringaEDrawStyle_RemoteNotificationStatusChanged
                .Show()
            End With
        Else
            With Me.TextEditorForm
                .StringaEDrawStyle = RtfEDrawStyle
                .Activate()
            End With
        End If

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Callbacks required by TextEditorForm; they do nothing beyond the Initialized test.
    ''' </summary>
    Public Sub StringaEDrawStyle_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Exit Sub
    End Sub

    Public Sub Stringa_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Exit Sub
    End Sub

    Public Sub AutomaticaRetrievalFromSiebel()
        MsgBox("Not enabled in this version", MsgBoxStyle.Information)
        Return
    End Sub


    ''' <summary>
    ''' PictureBox1_SizeChanged and ReportDesignerForm_ResizeEnd both handle
    ''' PictureBox1.SizeChanged. This one only redraws, while the other also rebuilds the bitmap for
    ''' the new size.
    ''' </summary>
    Private Sub PictureBox1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.SizeChanged
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf PictureBox1_SizeChanged_IC, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' A new size is no change of the design: the steps of a wizard that follow it stay as they are.
    ''' </summary>
    Public Sub PictureBox1_SizeChanged_IC()
        Me.Draw()
    End Sub

    Private Sub ToolStripMenuItemMapOfRelationships_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMapOfRelationships.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemMapOfRelationships_Click_IC, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' The map window is shown and painted before GeneraAlberoCrossMap fills its tree. The fill
    ''' uses the checkbox state the window opens with.
    ''' </summary>
    Public Sub ToolStripMenuItemMapOfRelationships_Click_IC()
        Dim GenerateUniverseForm As New RelationshipMapForm
        With GenerateUniverseForm
            .UniverseOfDBItems = Me.UniverseOfDBItemsComplete
            .Owner = Me.ParentForm
            .Show()
            System.Windows.Forms.Application.DoEvents()
            .UniverseOfDBItems.GeneraAlberoCrossMap(MessagingSystemForWinforms, .TreeViewRelationshipCrossmap, .CheckBoxShowOnlyTablesWithRelationships.Checked)
        End With
    End Sub

    ''' <summary>
    ''' Reads the current object from the selected node's Tag. DBObjectCorrente is cleared first, so
    ''' it stays Nothing when there is no tree, no selection or an untagged node.
    ''' </summary>
    Private Sub ImpostaStatoCorrente()
        DBObjectCorrente = Nothing
        If Not Me.TreeViewDBObjects Is Nothing Then
            If Me.TreeViewDBObjects.SelectedNode Is Nothing Then Exit Sub
            If Not Me.TreeViewDBObjects.SelectedNode.Tag Is Nothing Then DBObjectCorrente = Me.TreeViewDBObjects.SelectedNode.Tag
        End If
    End Sub

    ''' <summary>
    ''' Called by the relationship properties window when the relationship it shows is removed. The
    ''' relationship leaves the complete universe, the relationship data on objects is rebuilt, and
    ''' both ends' miniatures rebuild their fields so that PK and FK marks match. Errors are stored
    ''' by the messaging system.
    ''' </summary>
    Private Sub DBRelationship_Removed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim DBRelationship As DBRelationship = DirectCast(sender, DBRelationship)
            With DBRelationship
                Me.UniverseOfDBItemsComplete.DBRelationships.Remove(.KeyDBRelationship)
                Me.UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(Me.MessagingSystemForWinforms)
                ' Both ends had miniatures: the window opens only for a relationship hit on the
                ' panel, and CreaRelazioneGrafica draws only relationships whose ends both have
                ' live miniatures.
                .DBFieldPK.DBObject.TableMiniatureControlAssociata.ImpostaMiniaturaRappresentaDBFields()
                .DBFieldFK.DBObject.TableMiniatureControlAssociata.ImpostaMiniaturaRappresentaDBFields()
                If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
                Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
                Me.Draw()
            End With
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub ToolStripMenuItemUnionQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemUnionQuery.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ToolStripMenuItemUnionQuery_Click_IC, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' The used universe, connection and settings are handed over only when the window is created.
    ''' An open window is just activated and keeps what it was given.
    ''' </summary>
    Public Sub ToolStripMenuItemUnionQuery_Click_IC()

        If Me.UnionQueryMaker Is Nothing OrElse Me.UnionQueryMaker.IsDisposed Then
            UnionQueryMaker = New UnionQueryMaker
            With Me.UnionQueryMaker
                .UniverseOfDBItemsUsed = Me.UniverseOfDBItemsUsed
                .DbConnectionUnica = Me.DbConnectionUnica
                .ProjectSettings = Me.ProjectSettings
                .Owner = Me.FindForm
                .Show()
            End With
        Else
            With Me.UnionQueryMaker
                .Activate()
            End With
        End If

        System.Windows.Forms.Application.DoEvents()

    End Sub


    Private Sub ToolStripMenuItemMapDBRelationships_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMapDBRelationshipsOnlyOnPanel.Click, ToolStripMenuItemMapDBRelationshipsAllDesigner.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New EventHandler(AddressOf ToolStripMenuItemMapDBRelationships_Click_IC), sender, e, Me.Initialized)
        End If
    End Sub

    ''' <summary>
    ''' The clicked menu item decides the scope; any other sender does nothing.
    ''' </summary>
    Public Sub ToolStripMenuItemMapDBRelationships_Click_IC(ByVal sender As Object, ByVal e As EventArgs)
        If sender Is Me.ToolStripMenuItemMapDBRelationshipsOnlyOnPanel Then
            Me.MapDBRelationshipsOnObjects(True)
        ElseIf sender Is Me.ToolStripMenuItemMapDBRelationshipsAllDesigner Then
            Me.MapDBRelationshipsOnObjects(False)
        Else

        End If
    End Sub

    ''' <summary>
    ''' Marks the sender as changed and passes the change on to the host. The sender must be a
    ''' DBRelationship, or DirectCast throws.
    ''' </summary>
    Private Sub DBRelationship_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Exit Sub
        With DirectCast(sender, DBRelationship)
            .StatusChanged = True
            Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        End With
    End Sub

    ''' <summary>
    ''' Same as above for the object of a miniature, which reports through the callback set in
    ''' CreaMiniatura.
    ''' </summary>
    Private Sub DBObject_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Exit Sub
        With DirectCast(sender, DBObject)
            .StatusChanged = True
            Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        End With
    End Sub


    ''' <summary>
    ''' Places on the panel every object linked to the given one, in either direction, by a
    ''' relationship of the complete universe, if it is not already on the panel. Example: for A
    ''' with relationships A to B, A to B on another field, and C to A, B is counted once and C
    ''' once, so the message says 2. The message appears even for 0.
    ''' </summary>
    Public Sub RichiestaPlaceOnPanelAllObjectsWithUserRelationshipsToThisOne(ByVal DBObject As DBObject)
        If Not Me.Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            Dim sColl As New Dictionary(Of String, DBObject)(StringComparer.InvariantCulture)

            Dim DBRelationship As DBRelationship
            For Each DBRelationship In Me.UniverseOfDBItemsComplete.DBRelationships.Values
                With DBRelationship
                    'Se parte PK
                    If DBRelationship.DBFieldPK.DBObject.KeyDBObject() = DBObject.KeyDBObject Then
                        If DBRelationship.DBFieldFK.DBObject.DBObjectRoleInDesigner <> PublicEnumerations.DBObjectRoleInDesigner.OnPanel Then
                            If Not sColl.ContainsKey(DBRelationship.DBFieldFK.DBObject.KeyDBObject) Then
                                sColl.Add(DBRelationship.DBFieldFK.DBObject.KeyDBObject, DBRelationship.DBFieldFK.DBObject)
                            End If
                        End If
                    End If
                    'Se parte FK
                    If DBRelationship.DBFieldFK.DBObject.KeyDBObject() = DBObject.KeyDBObject Then
                        If DBRelationship.DBFieldPK.DBObject.DBObjectRoleInDesigner <> PublicEnumerations.DBObjectRoleInDesigner.OnPanel Then
                            If Not sColl.ContainsKey(DBRelationship.DBFieldPK.DBObject.KeyDBObject) Then
                                sColl.Add(DBRelationship.DBFieldPK.DBObject.KeyDBObject, DBRelationship.DBFieldPK.DBObject)
                            End If
                        End If
                    End If
                End With
            Next
            MsgBox(sColl.Count & " new objects in relationship with " & DBObject.NameSchemaObject & " will be placed on panel", MsgBoxStyle.Information)

            'Place on panel
            Dim DBObjectDisp As DBObject
            For Each DBObjectDisp In sColl.Values
                DBObjectDisp.DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.OnPanel
            Next
            ' Relationship data is rebuilt before the miniatures are made, so the new miniatures
            ' are built from current data.
            Me.UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(Me.MessagingSystemForWinforms)
            Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(False, Me.ParentForm)
            If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, True)
            Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
            Me.Draw()
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub


    ''' <summary>
    ''' Multiselection of list nodes goes through GestioneMultiselezione with the shared
    ''' InfoDragDrop.
    ''' </summary>
    Public Sub MouseUpTreeViewDBObjects(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeViewDBObjects.MouseUp
        If Not Me.Initialized Then Exit Sub

        With New GestioneMultiselezione
            .InfoDragDrop = Me.InfoDragDrop
            .eMouseUp = e
            .TreeViewMouseUp = DirectCast(sender, TreeView)
            .Multiselezione()
        End With
    End Sub

    ''' <summary>
    ''' Records the tree, forces the clicked node to be selected and focused, and sets
    ''' DBObjectCorrente from its Tag. It then prepares a possible drag through
    ''' GestioneSelezione_InizioDrag; child nodes can't start a drag.
    ''' </summary>
    Public Sub MouseDownTreeViewDBObjects(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeViewDBObjects.MouseDown
        If Not Me.Initialized Then Exit Sub
        With Me.InfoDragDrop
            .TreeViewMouseDown = DirectCast(sender, System.Windows.Forms.TreeView)
        End With

        Dim TreeNodeClicked As TreeNode = TreeProcedures.TreeView_ForceSelectionClickedNodeAndFocus(Me.InfoDragDrop.TreeViewMouseDown, e)
        If TreeNodeClicked Is Nothing Then Exit Sub

        DBObjectCorrente = TreeNodeClicked.Tag

        With New GestioneSelezione_InizioDrag
            .InizioDragDropAbilitato = True
            .InfoDragDrop = Me.InfoDragDrop
            .eMouseDown = e
            .Effetti = DragDropEffects.All
            .DisabilitaDragDiChild = True
            .Selezione_InizioDrag()
        End With
    End Sub

    ''' <summary>
    ''' The drag starts once the pointer leaves the rectangle set at mouse down. Emptying the
    ''' rectangle before DoDragDrop keeps one press from starting a second drag.
    ''' </summary>
    Public Sub MouseMoveTreeViewDBObjects(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeViewDBObjects.MouseMove
        If Not Me.Initialized Then Exit Sub

        With Me.InfoDragDrop

            'drag and drop
            If .dragBoxFromMouseDown <> Rectangle.Empty Then

                ' Under Mono the drop can arrive after DoDragDrop has returned, so the highlighted
                ' nodes in InfoDragDrop.NodiEvidenziati, which PictureBox1_DragDrop_IC places, stay
                ' highlighted here: the drop clears them, or the next click.
                If Not .dragBoxFromMouseDown.Contains(e.X, e.Y) Then

                    ' Reset the drag rectangle when the mouse pointer has
                    ' moved outside of the rectangle.
                    .dragBoxFromMouseDown = Rectangle.Empty

                    ' Start the drag-and-drop operation with a cursor change
                    ' and a drag-and-drop effect.
                    If Not .TreeViewMouseDown Is Nothing Then .TreeViewMouseDown.DoDragDrop(Me.InfoDragDrop.TreeViewMouseDown.SelectedNode.Text, DragDropEffects.All)

                    'Passato questo punto il mouse alzato tornerà semplicemente al padre senza aver toccato il TreeViewMouseUp
                End If


            End If
        End With

    End Sub

    Public Sub DragEnterTreeViewDBObjects(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeViewDBObjects.DragEnter
        If Not Me.Initialized Then Exit Sub
        e.Effect = DragDropEffects.All
    End Sub


    ''' <summary>
    ''' Shows a summary of the selected object in the status line. A node without a DBObject leaves
    ''' the line unchanged.
    ''' </summary>
    Private Sub TreeViewDBObjects_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewDBObjects.AfterSelect
        If Not Me.Initialized Then Exit Sub
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            ImpostaStatoCorrente()
            If DBObjectCorrente Is Nothing Then Exit Sub
            MessagingSystemForWinforms.StatusLineSend(DBObjectCorrente.RappresentazioneSintetica)
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub


    ''' <summary>
    ''' Builds a fresh ReteGrafica on every draw. The display mode picks how lines are traced, each
    ''' relationship of UniverseOfDBItemsUsed gets its geometry rebuilt, and only those with a
    ''' RelazioneGrafica are traced onto Graphics. Relationships whose ends have no live or visible
    ''' miniature are left out.
    ''' </summary>
    Public Sub TracciamentoRelazioniGraficheTraDbObjects()
        If Not Me.Initialized Then Exit Sub
        Dim rete As New ReteGrafica
        With rete
            .RelazioniGrafiche.Clear()
            ' Only the two known display types set a tracing mode, and SpessoreUnico is passed on
            ' only with UnoSpessorePerTutti.
            Select Case Me.TipoDisplayRelazioni
                Case PublicEnumerations.TipoDiDisplayRelazioni.ColoreGrassettoDistinto
                    .ModalitaTracciamento = AppBasics.ReteGrafica.ModalitaDiTracciamento.ColoreGrassettoInEvidenzaMTO
                Case PublicEnumerations.TipoDiDisplayRelazioni.UnoSpessorePerTutti
                    .ModalitaTracciamento = AppBasics.ReteGrafica.ModalitaDiTracciamento.SpessoreUnicoBlu
                    .SpessoreUnicoPerTutti = Me.SpessoreUnico
            End Select
            Dim DBRelationship As DBRelationship
            For Each DBRelationship In Me.UniverseOfDBItemsUsed.DBRelationships.Values
                With DBRelationship
                    CreaRelazioneGrafica(DBRelationship)
                    If Not .RelazioneGrafica Is Nothing Then rete.RelazioniGrafiche.Add(.RelazioneGrafica)
                End With
            Next
            .TracciaRete(Graphics)
        End With

    End Sub

    ''' <summary>
    ''' Keys of the relationships drawn with the highlighted pen when TipoDisplayRelazioni is
    ''' ColoreGrassettoDistinto; Nothing highlights none.
    ''' </summary>
    Public GruppoRelazioniDaEvidenziare As SequentialSubsetOfDictionaryX(Of String, DBRelationship)



    ''' <summary>
    ''' Computes four candidate routes between the PK field row and the FK field row, then lets
    ''' RelazioneGrafica choose one and build PathTracciata, which the mouse hit tests use.
    ''' RelazioneGrafica is set to Nothing when either end has no live miniature or is hidden. That
    ''' removes the line from both drawing and hit testing.
    ''' </summary>
    Private Sub CreaRelazioneGrafica(ByVal DBRelationship As DBRelationship)

        ''Verifica se miniature relative ad oggetti visibili
        If DBRelationship.DBFieldPK.DBObject.TableMiniatureControlAssociata Is Nothing OrElse DBRelationship.DBFieldPK.DBObject.TableMiniatureControlAssociata.IsDisposed OrElse DBRelationship.DBFieldFK.DBObject.TableMiniatureControlAssociata Is Nothing OrElse DBRelationship.DBFieldFK.DBObject.TableMiniatureControlAssociata.IsDisposed Then
            DBRelationship.RelazioneGrafica = Nothing
            Exit Sub
        End If

        Dim NodoTreeViewPK As TreeNode = DBRelationship.DBFieldPK.TreeNodeAssociato(DBRelationship.DBFieldPK.DBObject.TableMiniatureControlAssociata.TreeViewDBFields)
        Dim NodoTreeViewFK As TreeNode = DBRelationship.DBFieldFK.TreeNodeAssociato(DBRelationship.DBFieldFK.DBObject.TableMiniatureControlAssociata.TreeViewDBFields)

        'Verifica se miniature relative ad oggetti visibili
        If DBRelationship.DBFieldPK.DBObject.MiniaturaInvisibile OrElse
    DBRelationship.DBFieldFK.DBObject.MiniaturaInvisibile Then
            DBRelationship.RelazioneGrafica = Nothing
            Exit Sub
        End If


        ' Node bounds are in the client coordinates of the field tree. Below they are offset by
        ' the tree's Top inside the miniature and by the miniature's Top on the panel.
        Dim nodoPK As Rectangle = NodoTreeViewPK.Bounds
        Dim nodoFK As Rectangle = NodoTreeViewFK.Bounds

        Dim POuterPK As New System.Drawing.PointF
        Dim P1PK As New System.Drawing.PointF
        Dim P2PK As New System.Drawing.PointF
        Dim P3PK As New System.Drawing.PointF
        Dim POuterFK As New System.Drawing.PointF
        Dim P1FK As New System.Drawing.PointF
        Dim P2FK As New System.Drawing.PointF
        Dim P3FK As New System.Drawing.PointF

        ' Length of the horizontal stub outside a miniature's edge, so that lines leave a
        ' miniature sideways before turning.
        Dim Distanza As Integer = 15

        With DBRelationship.DBFieldPK.DBObject.TableMiniatureControlAssociata
            Dim TopHeaderPK As Integer = .TreeViewDBFields.Top
            POuterPK.X = .Left
            ' Example: miniature at Left 100, Top 50 and Width 160, field tree at Top 20, node at
            ' Top 36 with Height 16, gives Y = 50 + 20 + 36 + 8 = 114. That yields P1 = (85, 114),
            ' P2 = (260, 114) and P3 = (275, 114). A node scrolled out of view is pinned to the
            ' top or bottom edge of the field tree.
            POuterPK.Y = CInt(.Top + TopHeaderPK + nodoPK.Top + (nodoPK.Height / 2))
            POuterPK.Y = Math.Max(POuterPK.Y, .Top + TopHeaderPK)
            POuterPK.Y = Math.Min(POuterPK.Y, .Top + TopHeaderPK + .TreeViewDBFields.Height)
            P1PK.X = POuterPK.X - Distanza
            P1PK.Y = POuterPK.Y
            P2PK.X = POuterPK.X + .Width
            P2PK.Y = POuterPK.Y
            P3PK.X = POuterPK.X + .Width + Distanza
            P3PK.Y = POuterPK.Y
        End With

        With DBRelationship.DBFieldFK.DBObject.TableMiniatureControlAssociata
            Dim TopHeaderFK As Integer = .TreeViewDBFields.Top
            POuterFK.X = .Left
            POuterFK.Y = CInt(.Top + TopHeaderFK + nodoFK.Top + (nodoFK.Height / 2))
            POuterFK.Y = Math.Max(POuterFK.Y, .Top + TopHeaderFK)
            POuterFK.Y = Math.Min(POuterFK.Y, .Top + TopHeaderFK + .TreeViewDBFields.Height)
            P1FK.X = POuterFK.X - Distanza
            P1FK.Y = POuterFK.Y
            P2FK.X = POuterFK.X + DBRelationship.DBFieldFK.DBObject.TableMiniatureControlAssociata.Width
            ' The FK right-side points sit 2 pixels above the row middle; the left-side points do
            ' not.
            P2FK.Y = POuterFK.Y - 2

            P3FK.X = POuterFK.X + DBRelationship.DBFieldFK.DBObject.TableMiniatureControlAssociata.Width + Distanza
            P3FK.Y = POuterFK.Y - 2
        End With

        ' An existing RelazioneGrafica is reused and its candidates are cleared, so repeated draws
        ' do not pile up routes.
        If DBRelationship.RelazioneGrafica Is Nothing Then DBRelationship.RelazioneGrafica = New RelazioneGrafica
        With DBRelationship.RelazioneGrafica

            .TracciatiAlternativi.Clear()

            ' Routes, in order: left edge to left edge, PK left to FK right, PK right to FK left,
            ' and right edge to right edge. Each has four points: anchor, stub, stub, anchor.
            Dim trac1(3) As Drawing.PointF
            trac1(0) = POuterPK
            trac1(1) = P1PK
            trac1(2) = P1FK
            trac1(3) = POuterFK
            .TracciatiAlternativi.Add(trac1)

            Dim trac11(3) As Drawing.PointF
            trac11(0) = POuterPK
            trac11(1) = P1PK
            trac11(2) = P3FK
            trac11(3) = P2FK
            .TracciatiAlternativi.Add(trac11)

            Dim trac2(3) As Drawing.PointF
            trac2(0) = P2PK
            trac2(1) = P3PK
            trac2(2) = P1FK
            trac2(3) = POuterFK
            .TracciatiAlternativi.Add(trac2)

            Dim trac22(3) As Drawing.PointF
            trac22(0) = P2PK
            trac22(1) = P3PK
            trac22(2) = P3FK
            trac22(3) = P2FK
            .TracciatiAlternativi.Add(trac22)


            .CalcolaTracciatoOttimaleEtPathTracciata()
            'Assegna tipo pen
            Select Case Me.TipoDisplayRelazioni
                Case PublicEnumerations.TipoDiDisplayRelazioni.ColoreGrassettoDistinto
                    ' Highlighting matches by KeyDBRelationship, so a relationship rebuilt with
                    ' the same key keeps its highlight.
                    If Not Me.GruppoRelazioniDaEvidenziare Is Nothing AndAlso Me.GruppoRelazioniDaEvidenziare.ContainsKey(DBRelationship.KeyDBRelationship) Then
                        .ColoreRelazione = Me.ColoreRelazioneEvidenziata
                        .SpessorePen = Me.SpessoreRelazioneEvidenziata
                        .DashStylePenna = DashstyleRelazioneEvidenziata

                    Else
                        .ColoreRelazione = Me.ColoreRelazioneNonEvidenziata
                        .SpessorePen = Me.SpessoreRelazioneNonEvidenziata
                        .DashStylePenna = DashstyleRelazioneNonEvidenziata

                    End If
                Case Else
                    ' One plain pen for all lines: a new RelazioneGrafica has no colour and would
                    ' not show.
                    .ColoreRelazione = Me.ColoreRelazioneNonEvidenziata
                    ' SpessoreUnico starts at 0; the floor of 1 keeps the line at least one pixel
                    ' wide.
                    .SpessorePen = Math.Max(Me.SpessoreUnico, 1)
                    .DashStylePenna = Drawing2D.DashStyle.Solid
            End Select
        End With


    End Sub


    ''' <summary>
    ''' Creates and wires a miniature for the object but does not add it to PictureBox1.
    ''' CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects adds new miniatures in one AddRange,
    ''' and GestoreCreateCloneTable adds its own. Every property, including the mode and the border,
    ''' is set before Initialize_TableMiniatureControl.
    ''' </summary>
    Public Sub CreaMiniatura(ByVal DBObject As DBObject)
        With DBObject
            .TableMiniatureControlAssociata = New MiniatureDBObjectControl
            With .TableMiniatureControlAssociata
                .ProjectSettings = Me.ProjectSettings
                .PannelloRelationshipsControl = Me
                .UniverseOfDBItems = Me.UniverseOfDBItemsComplete
                .DBObject = DBObject
                .DBObject_RemoteNotificationStatusChanged = AddressOf DBObject_RemoteNotificationStatusChanged
                If Me.MiniaturesHaveBorder Then .BorderStyle = BorderStyle.FixedSingle
                .ModalitaPannelloRelazioni = Me.ModalitaPannelloRelazioni
                .Initialize_TableMiniatureControl(Me.MessagingSystemForWinforms)
            End With
        End With
    End Sub

    ''' <summary>
    ''' The clicked item decides whether to roll up or down; the roll-up and roll-down items of the
    ''' viewer, the query and the load task share this handler. The roll applies to the miniature of
    ''' each OnPanel object.
    ''' </summary>
    Private Sub ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery.Click, ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask.Click, ToolStripMenuItemRollUpParentValueAllMiniaturesViewer.Click, ToolStripMenuItemRollDownAllMiniaturesDesignerQuery.Click, ToolStripMenuItemRollDownAllMiniaturesLoadTask.Click, ToolStripMenuItemRollDownAllMiniaturesViewer.Click
        Dim RollUp As Boolean
        If sender Is ToolStripMenuItemRollUpParentValueAllMiniaturesDesignerQuery OrElse sender Is ToolStripMenuItemRollUpParentValueAllMiniaturesLoadTask OrElse sender Is ToolStripMenuItemRollUpParentValueAllMiniaturesViewer Then
            RollUp = True
        ElseIf sender Is ToolStripMenuItemRollDownAllMiniaturesDesignerQuery OrElse sender Is ToolStripMenuItemRollDownAllMiniaturesLoadTask OrElse sender Is ToolStripMenuItemRollDownAllMiniaturesViewer Then
            RollUp = False
        Else
            Return
        End If

        Dim DBObject As DBObject
        For Each DBObject In Me.UniverseOfDBItemsComplete.DBObjects.Values
            With DBObject
#Disable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
                Select Case .DBObjectRoleInDesigner
                    Case PublicEnumerations.DBObjectRoleInDesigner.OnPanel
                        If RollUp Then
                            .TableMiniatureControlAssociata.RollingSystem.RollUp()
                        Else
                            .TableMiniatureControlAssociata.RollingSystem.RollDown()
                        End If
                    Case PublicEnumerations.DBObjectRoleInDesigner.None
                    Case Else
                        Exit Sub
                End Select
#Enable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
            End With
        Next
    End Sub

    ''' <summary>
    ''' Reads the database structure again into the complete universe and takes over the extracted
    ''' object dictionary whole. DBObjectListForm must exist, since its type check list is refreshed
    ''' without a Nothing test.
    ''' </summary>
    Public Sub ReloadDBObjectsDaDB()
        Dim Extractioninfo As New ExtractionInfo(Me.DbConnectionUnica)
        Dim DBExtractor As New DBExtractor(Extractioninfo)
        With DBExtractor
            .FillDBStructureUpdatingExistingUniverse(Me.MessagingSystemForWinforms, False, Me.UniverseOfDBItemsComplete)
        End With
        With Me.UniverseOfDBItemsComplete
            .DBObjects = Extractioninfo.DBStructure.UniverseOfDBItems.DBObjects
        End With
        Me.DBObjectListForm.UpdateDBObjectsTypesReloadCheckList()
        Me.ReloadTreeViewDBObjectsApplyingCurrentTypeOfDBObjectFiltering()
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' OnlyOnPanel selects which universe, used or complete, is passed to the relationship
    ''' extraction. In both cases the complete universe then takes the extracted relationship set.
    ''' Miniatures are rebuilt with ReimpostaMiniatureEsistenti True, so existing ones rebuild their
    ''' fields.
    ''' </summary>
    Public Sub MapDBRelationshipsOnObjects(ByVal OnlyOnPanel As Boolean)
        Dim Extractioninfo As New ExtractionInfo(Me.DbConnectionUnica)
        Dim DBExtractor As New DBExtractor(Extractioninfo)
        With DBExtractor
            If OnlyOnPanel Then
                .FillRelationshipsFilterUpdateMappings(Me.MessagingSystemForWinforms, Me.UniverseOfDBItemsUsed)
            Else
                .FillRelationshipsFilterUpdateMappings(Me.MessagingSystemForWinforms, Me.UniverseOfDBItemsComplete)
            End If
        End With
        With Me.UniverseOfDBItemsComplete
            .DBRelationships = Extractioninfo.DBStructure.UniverseOfDBItems.DBRelationships
        End With
        Me.UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(Me.MessagingSystemForWinforms)
        Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(True, Me.ParentForm)
        If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        Me.Draw()
    End Sub


#Disable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.ModalitaPannelloRelazioni' a 'Integer'.

    ''' <summary>
    ''' Set before Initialize_PannelloRelationshipsControl and passed to each new miniature. It
    ''' decides the object list, the context menus, what a click on a line opens and whether field
    ''' drops create relationships.
    ''' </summary>
    Public ModalitaPannelloRelazioni As PublicEnumerations.ModalitaPannelloRelazioni
#Enable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.ModalitaPannelloRelazioni' a 'Integer'.

#Disable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.TipoDiDisplayRelazioni' a 'Integer'.

    ''' <summary>
    ''' With ColoreGrassettoDistinto, highlighted and plain relationships get the pens below. With
    ''' UnoSpessorePerTutti, every line has one width.
    ''' </summary>
    Public TipoDisplayRelazioni As AppBasics.PublicEnumerations.TipoDiDisplayRelazioni = AppBasics.PublicEnumerations.TipoDiDisplayRelazioni.ColoreGrassettoDistinto
#Enable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.TipoDiDisplayRelazioni' a 'Integer'.

    ''' <summary>
    ''' Width used in single-width mode; its default of 0 is raised to 1 when the pen is set.
    ''' </summary>
    Public SpessoreUnico As Integer


    ''' <summary>
    ''' Pens for the ColoreGrassettoDistinto mode: highlighted lines are 5 pixels, solid and dark
    ''' orange, the others 2 pixels, dashed and royal blue.
    ''' </summary>
    Public SpessoreRelazioneEvidenziata As Integer = 5
    Public SpessoreRelazioneNonEvidenziata As Integer = 2
    Public DashstyleRelazioneEvidenziata As System.Drawing.Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Public DashstyleRelazioneNonEvidenziata As System.Drawing.Drawing2D.DashStyle = Drawing2D.DashStyle.Dash
    Public ColoreRelazioneEvidenziata As Color = Color.DarkOrange
    Public ColoreRelazioneNonEvidenziata As Color = Color.RoyalBlue

    ''' <summary>
    ''' Drawing surface for the relationship lines. It is set up through ResetGrafica and released
    ''' when the control is disposed.
    ''' </summary>
    Private Graphics As Graphics
    Private Bitmap As Bitmap


    ''' <summary>
    ''' Complete holds every object and relationship of the design, and Used is what gets drawn, hit
    ''' tested and listed. Used may be the same instance as Complete; when it is not, it is a
    ''' UniverseOfDBItemsUsed refilled from Complete after each change.
    ''' </summary>
    Public UniverseOfDBItemsComplete, UniverseOfDBItemsUsed As UniverseOfDBItems

    ''' <summary>
    ''' Connection for reading structure and relationships; ShowListOfAllDBRelationships does
    ''' nothing without it.
    ''' </summary>
    Public DbConnectionUnica As DBConnection

    ''' <summary>
    ''' SourceCopy is needed to wipe the bitmap, because a transparent fill under the usual
    ''' SourceOver blending would leave the old lines in place. Blending is restored before the
    ''' lines are traced.
    ''' </summary>
    Public Sub Draw()
        Graphics.CompositingMode = Drawing2D.CompositingMode.SourceCopy
        Graphics.FillRectangle(Drawing.Brushes.Transparent, 0, 0, Bitmap.Width, Bitmap.Height)
        Graphics.CompositingMode = Drawing2D.CompositingMode.SourceOver
        Me.TracciamentoRelazioniGraficheTraDbObjects()

        PictureBox1.Image = PictureBox1.Image
    End Sub

    Private Sub ToolStripMenuItemRemoveAllRelationships_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask.Click, ToolStripMenuItemRemoveAllRelationshipsOnDesigner.Click, ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel.Click
        If Not MessagingSystemForWinforms Is Nothing Then
            MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(New EventHandler(AddressOf ToolStripMenuItemRemoveAllRelationships_Click_IC), sender, e, Me.Initialized)
        End If
    End Sub

    Public Sub ToolStripMenuItemRemoveAllRelationships_Click_IC(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender Is Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanel OrElse sender Is Me.ToolStripMenuItemRemoveAllRelationshipsOnDesignerPanelLoadTask Then
            Me.RemoveDBRelationships(True)
        ElseIf sender Is Me.ToolStripMenuItemRemoveAllRelationshipsOnDesigner Then
            Me.RemoveDBRelationships(False)
        Else

        End If
    End Sub

    ''' <summary>
    ''' With OnlyOnPanel, each relationship found in the used universe is removed from the complete
    ''' one; otherwise all relationships go. Both cases ask first and do nothing on Cancel or when
    ''' there is nothing to remove. Miniatures are then reset so that their PK and FK marks follow.
    ''' </summary>
    Public Sub RemoveDBRelationships(ByVal OnlyOnPanel As Boolean)
        If OnlyOnPanel Then
            If Me.UniverseOfDBItemsUsed.DBRelationships.Count = 0 Then Exit Sub
            If MsgBox("All the relationships between object on Designer panel will be removed (this will not affect database). Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
            Dim DBRelationship As DBRelationship
            For Each DBRelationship In Me.UniverseOfDBItemsUsed.DBRelationships.Values
                Me.UniverseOfDBItemsComplete.DBRelationships.Remove(DBRelationship.KeyDBRelationship)
            Next
        Else
            If Me.UniverseOfDBItemsComplete.DBRelationships.Count = 0 Then Exit Sub
            If MsgBox("All the design relationships will be removed (this will not affect database). Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
            Me.UniverseOfDBItemsComplete.DBRelationships.Clear()
        End If
        Me.UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(Me.MessagingSystemForWinforms)
        Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(True, Me.ParentForm)
        If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        Me.Draw()
    End Sub

    ''' <summary>
    ''' NoWarnOnObjectRemoval skips the confirmation. After removal the miniatures are brought in
    ''' line and the panel is redrawn. The list form's type check list is refreshed when that form
    ''' is still open.
    ''' </summary>
    Public Sub RemoveObjectFromUniverseOfDBItemsComplete_UpdateUI(ByVal DBObject As DBObject, ByVal NoWarnOnObjectRemoval As Boolean)
        If Not Me.Initialized Then Exit Sub
        If Not NoWarnOnObjectRemoval Then
            If MsgBox(DBObject.NameSchemaObject + " will be removed from Designer. The relationships attached to this object will also be removed. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub
        End If
        RemoveObjectFromUniverseOfDBItemsComplete(Me.UniverseOfDBItemsUsed, Me.UniverseOfDBItemsComplete, DBObject)
        Me.CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects(False, Me.ParentForm)
        Me.Draw()
        If Not Me.DBObjectListForm Is Nothing AndAlso Not Me.DBObjectListForm.IsDisposed Then Me.DBObjectListForm.UpdateDBObjectsTypesReloadCheckList()
        Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Works on the universes passed in, not on the fields of the same names. Relationships
    ''' touching the object are gathered first and removed after the loop, so the collection is not
    ''' changed while it is enumerated. The object is then removed, and its tree nodes or miniature
    ''' are cleaned up by role.
    ''' </summary>
    Public Sub RemoveObjectFromUniverseOfDBItemsComplete(ByVal UniverseOfDBItemsUsed As UniverseOfDBItemsUsed, ByVal UniverseOfDBItemsComplete As UniverseOfDBItems, ByVal DBObject As DBObject)
        Dim listaToRemove As New List(Of DBRelationship)
        Dim DBRelationship As DBRelationship
        For Each DBRelationship In UniverseOfDBItemsComplete.DBRelationships.Values
            With DBRelationship
                If DBRelationship.DBFieldPK.DBObject.KeyDBObject = DBObject.KeyDBObject OrElse DBRelationship.DBFieldFK.DBObject.KeyDBObject = DBObject.KeyDBObject Then
                    listaToRemove.Add(DBRelationship)
                End If
            End With
        Next
        For Each DBRelationship In listaToRemove
            UniverseOfDBItemsComplete.DBRelationships.Remove(DBRelationship.KeyDBRelationship)
        Next
        UniverseOfDBItemsComplete.DBObjects.Remove(DBObject.KeyDBObject)

#Disable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
        ' An object on the panel loses its miniature, and one in the list loses its nodes.
        Select Case DBObject.DBObjectRoleInDesigner
            Case PublicEnumerations.DBObjectRoleInDesigner.None
                DBObject.RemoveAllTreeNodes()
            Case PublicEnumerations.DBObjectRoleInDesigner.OnPanel
                DBObject.DistruggiMiniatura()
            Case Else
                Return
        End Select
#Enable Warning BC42016 ' Conversione implicita da 'AppBasics.PublicEnumerations.DBObjectRoleInDesigner' a 'Integer'.
        ' Relationship data on the remaining objects is rebuilt, so objects that were linked only
        ' to the removed one lose that information.
        UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(Me.MessagingSystemForWinforms)
        If Not UniverseOfDBItemsUsed Is UniverseOfDBItemsComplete Then UniverseOfDBItemsUsed.FillUpdateUniverseOfDBItemsUsed(UniverseOfDBItemsComplete, False)
    End Sub

    ''' <summary>
    ''' Called when a miniature's field list scrolls. Line ends follow node bounds, so the lines
    ''' must be redrawn.
    ''' </summary>
    Public Sub GestoreVerticalScrollLista()
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            Draw()
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub


    ''' <summary>
    ''' Starts dragging a field out of a miniature's list once the pointer leaves the drag
    ''' rectangle, and only when a node is selected. DoDragDrop returns when the drag ends, and the
    ''' highlights are then cleared.
    ''' </summary>
    Public Sub GestoreMouseMoveSuLista(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            'drag and drop
            If Not Me.InfoDragDrop Is Nothing Then
                If Me.InfoDragDrop.dragBoxFromMouseDown <> Rectangle.Empty Then
                    If Not Me.InfoDragDrop.dragBoxFromMouseDown.Contains(e.X, e.Y) Then
                        If Me.InfoDragDrop.TreeViewMouseDown.SelectedNode Is Nothing Then Exit Sub
                        ' Reset the drag rectangle when the mouse pointer has
                        ' moved outside of the rectangle.
                        Me.InfoDragDrop.dragBoxFromMouseDown = Rectangle.Empty

                        ' Start the drag-and-drop operation with a cursor change
                        ' and a drag-and-drop effect.
                        Me.InfoDragDrop.TreeViewMouseDown.DoDragDrop(Me.InfoDragDrop.TreeViewMouseDown.SelectedNode.Text, DragDropEffects.All)
                        ' Passato questo punto il mouse alzato tornerà semplicemente al padre senza aver toccato il TreeViewMouseUp
                        Me.InfoDragDrop.DeEvidenziaTutto()
                    End If
                End If
            End If
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' A miniature starts (or, with Nothing, ends) dragging one of its fields: the field is the PK
    ''' side of the relationship GestoreDragDropSuLista creates on the drop.
    ''' </summary>
    Public Sub GestoreInizioDragSuLista(ByVal MiniaturaInizioDrag As MiniatureDBObjectControl, ByVal DBFieldOrigineDrag As DBField)
        Me.MiniaturaInizioDrag = MiniaturaInizioDrag
        Me.DBFieldOrigineDrag = DBFieldOrigineDrag
    End Sub

    ''' <summary>
    ''' True from the moment GestoreInizioDragSuLista is called with a field until it is called with
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property DragSuListaInCorso As Boolean
        Get
            Return Me.DBFieldOrigineDrag IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' In Query and LoadTask modes only, a field dropped on another miniature's field creates a
    ''' relationship. The dragged field is the PK side and the field under the drop is the FK side.
    ''' A drop on the same miniature or away from any node does nothing.
    ''' </summary>
    Public Sub GestoreDragDropSuLista(ByVal sender As Object, ByVal e As DragEventArgs)
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            Select Case ModalitaPannelloRelazioni
                Case PublicEnumerations.ModalitaPannelloRelazioni.Query, PublicEnumerations.ModalitaPannelloRelazioni.LoadTask
                    Dim MiniaturaFinale As MiniatureDBObjectControl = sender
                    If MiniaturaFinale Is Me.MiniaturaInizioDrag Then Exit Sub
                    Dim TreeNodeClicked As TreeNode = TreeProcedures.TreeView_NodoCliccatoDrop(MiniaturaFinale.TreeViewDBFields, e)
                    If TreeNodeClicked Is Nothing Then Exit Sub
                    Dim DBFieldTreeView As DBField = TreeNodeClicked.Tag
                    ' Types are compared by DataType.Name when both are known. Int32 against
                    ' String asks before creating the relationship, while unknown types skip the
                    ' question.
                    If Not Me.DBFieldOrigineDrag Is Nothing AndAlso Not Me.DBFieldOrigineDrag.DataType Is Nothing AndAlso Not DBFieldTreeView.DataType Is Nothing AndAlso Me.DBFieldOrigineDrag.DataType.Name <> DBFieldTreeView.DataType.Name Then
                        If MsgBox(Me.DBFieldOrigineDrag.NameInObjectFieldList_DBField + " (PK) is " + Me.DBFieldOrigineDrag.DataType.Name + vbCrLf + DBFieldTreeView.NameInObjectFieldList_DBField + " (FK) is " + DBFieldTreeView.DataType.Name + vbCrLf + vbCrLf + "Do you want to create this relationship?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
                    End If
                    Dim DBRelationship As New DBRelationship
                    With DBRelationship
                        .DBFieldPK = DBFieldOrigineDrag
                        .DBFieldFK = DBFieldTreeView
                    End With
                    ' A relationship already in the used universe is reported to the user. One
                    ' present only in the complete universe raises an exception, which the Catch
                    ' below stores as an error.
                    If Me.UniverseOfDBItemsUsed.DBRelationships.ContainsKey(DBRelationship.KeyDBRelationship) Then
                        MsgBox(DBRelationship.RappresentazioneDBRelationship + vbCrLf + "This relationship already exists", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                    With DBRelationship
                        ' The user expression starts as the relationship's final expression before
                        ' the relationship is stored.
                        .UserExpression = .FinalExpression
                    End With
                    If Not Me.UniverseOfDBItemsComplete.DBRelationships.ContainsKey(DBRelationship.KeyDBRelationship) Then
                        Me.UniverseOfDBItemsComplete.DBRelationships.Add(DBRelationship.KeyDBRelationship, DBRelationship)
                    Else
                        Throw New Exception(DBRelationship.RappresentazioneDBRelationship + " already added")
                    End If
                    With DBRelationship
                        Me.UniverseOfDBItemsComplete.CreateRelationshipsInformationOnObjects(Me.MessagingSystemForWinforms)
                        .DBFieldPK.DBObject.TableMiniatureControlAssociata.ImpostaMiniaturaRappresentaDBFields()
                        .DBFieldFK.DBObject.TableMiniatureControlAssociata.ImpostaMiniaturaRappresentaDBFields()
                        If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
                        Me.Draw()
                        ' Marks the new relationship as changed and notifies the host, as an edit
                        ' from its properties window would.
                        Me.DBRelationship_RemoteNotificationStatusChanged(DBRelationship, System.EventArgs.Empty)
                    End With
                Case PublicEnumerations.ModalitaPannelloRelazioni.NonSpecificata, PublicEnumerations.ModalitaPannelloRelazioni.UniverseOfDBItems_Viewer, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_Universe, PublicEnumerations.ModalitaPannelloRelazioni.SelezionePath_SpecificDBObject
            End Select
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Called when a miniature is resized. The lines are redrawn and, since the design changed, the
    ''' host is notified.
    ''' </summary>
    Public Sub GestoreDimensioniModificate()
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            Draw()
            Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Called while a miniature moves. The cursor becomes PanWest over the object list, and the
    ''' lines are redrawn to follow the miniature; the host is not notified here.
    ''' </summary>
    Public Sub GestorePosizioneModificata()
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            'Se cursore nel rectangle listview
            If Not Me.TreeViewDBObjects Is Nothing Then
                Dim rectangleTreeView As Rectangle = Me.TreeViewDBObjects.RectangleToScreen(Me.TreeViewDBObjects.Bounds)
                Dim currentMousePos As Point = System.Windows.Forms.Cursor.Position
                If rectangleTreeView.Contains(currentMousePos) Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.PanWest
                Else
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                End If
            End If
            Draw()
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub


    ''' <summary>
    ''' Returns an object from the panel to the list: its role becomes None, its miniature is
    ''' destroyed, and a node is appended at the end of the tree without reloading it. Without a
    ''' list the method returns and the object stays on the panel.
    ''' </summary>
    Public Sub GestoreStoreIntoList(ByVal DBObject As DBObject)
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            If Me.TreeViewDBObjects Is Nothing Then Exit Sub
            With DBObject
                .DBObjectRoleInDesigner = PublicEnumerations.DBObjectRoleInDesigner.None
                .DistruggiMiniatura()
                Dim treeNuovoNodo As New System.Windows.Forms.TreeNode(.NameSchemaObject)
                .SetOnTreeNode(treeNuovoNodo, Me.TreeViewDBObjects)
                Me.TreeViewDBObjects.Nodes.Add(treeNuovoNodo)
            End With
            If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
            Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
            Me.Draw()
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' CreaDBObjectClone returns Nothing when no clone is made. The clone gets its own miniature,
    ''' added directly to the panel and brought to the front, outside
    ''' CreaDistruggiMiniature_DeterminaTipiFieldsNewObjects.
    ''' </summary>
    Public Sub GestoreCreateCloneTable(ByVal DBObject As DBObject)
        If Not Me.Initialized Then Exit Sub
        Try
            Me.MessagingSystemForWinforms.StartMessagingLoop()
            Dim DBObjectClone As DBObject = DBObject.CreaDBObjectClone(Me.UniverseOfDBItemsComplete, Me.ParentForm)
            If DBObjectClone Is Nothing Then Exit Sub
            With DBObjectClone
                Me.UniverseOfDBItemsComplete.DBObjects.Add(.KeyDBObject(), DBObjectClone)
                Me.CreaMiniatura(DBObjectClone)
                DBObjectClone.TableMiniatureControlAssociata.ImpostaMiniaturaRappresentaDBFields()
                Me.PictureBox1.Controls.Add(DBObjectClone.TableMiniatureControlAssociata)
                DBObjectClone.TableMiniatureControlAssociata.BringToFront()
                If Not Me.UniverseOfDBItemsUsed Is Me.UniverseOfDBItemsComplete Then DirectCast(Me.UniverseOfDBItemsUsed, UniverseOfDBItemsUsed).FillUpdateUniverseOfDBItemsUsed(Me.UniverseOfDBItemsComplete, False)
                Me.Status_RemoteNotificationStatusChanged.Invoke(Me, System.EventArgs.Empty)
                Me.Draw()
            End With
        Catch ex As Exception
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))
        Finally
            Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    ''' <summary>
    ''' Second handler of PictureBox1.SizeChanged: it rebuilds the bitmap for the new size before
    ''' drawing. Before initialization Graphics is Nothing, and nothing happens.
    ''' </summary>
    Private Sub ReportDesignerForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.SizeChanged
        If Me.MessagingSystemForWinforms Is Nothing Then Exit Sub
        If Not Me.MessagingSystemForWinforms Is Nothing Then Me.MessagingSystemForWinforms.ExecuteWrappingWithMessageAndExceptionHandler(AddressOf ReportDesignerForm_ResizeEnd_IC, Me.Initialized)
    End Sub

    Private Sub ReportDesignerForm_ResizeEnd_IC()
        If Graphics Is Nothing Then Exit Sub
        Procedures_Graphics.ResetGrafica(Graphics, Bitmap, Me.PictureBox1)
        Me.Draw()
    End Sub

    Private Sub DocumentEditor_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MouseEnter
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Releases the Graphics and Bitmap set up through ResetGrafica.
    ''' </summary>
    Private Sub ReportPageSurface_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        DisposeGrafica(Me.Graphics, Me.Bitmap)
    End Sub

#Enable Warning BC42105 ' Valore restituito da Function non utilizzato
End Class
#Enable Warning BC42105 ' Valore restituito da Function non utilizzato

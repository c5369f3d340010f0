' Hosts a WinForms editor in which condition boxes and AND/OR operator boxes sit on a fixed grid
' of points: even grid rows are laid out for conditions, odd rows for operators, and the column
' index is the nesting depth of a parenthesised group. Boxes are put on grid points only through
' CambioPosizioneControllo, which keeps each point and its box linked both ways, and the append,
' removal, operator-change and depth-shift paths then call AggiornaEspressioneLogicaEtIntepreta
' and SaveAllStuff_InteractionRealTime. That rebuild prints the bracketed expression, and
' Interpreta folds the grid, deepest column first, into OR-joined sets of AND-joined conditions,
' drops redundant sets and stores WHERE/HAVING pairs in
' DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni. Initialize_SQLConditionEditorControl
' must run first, since it builds the grid and sets the Initialized flag that handlers and the
' rebuild check.
Imports System.Drawing
Imports System.Text
Imports AppBasics
Imports System.Windows.Forms

<Serializable()> Public Class SQLConditionEditorControl : Inherits UserControl

#Region " DBDataSource "

    ''' <summary>
    ''' Supplies QueryBuildingInfo, which receives the built queries and the Backup/Restore
    ''' snapshot. Backup, Restore, the rebuild and the clear and disable actions read it without a
    ''' null check, so it must be assigned before any of them runs.
    ''' </summary>
    Public DBDataSource As DBDataSource
    Public DBDataSource_RemoteNotificationStatusChanged As EventHandler

#End Region

#Region " Dichiarazioni publiche "

    ''' <summary>
    ''' Delegate field, not an event: it is called with Invoke after each change, and its value at
    ''' creation time is also handed to every new ControlloCondizione. Delegates are immutable, so
    ''' assigning a new handler here later does not reach condition boxes already created. Invoke is
    ''' called without a null check, so a handler must be assigned before the first change.
    ''' </summary>
    Public CondizioniChanged As EventHandler

#End Region

#Region " Variabili x gestione griglia punti di posizionamento condizioni "

    ''' <summary>
    ''' Taken from the bottom edge of PanelPrimaGuidaOrizzontale and the right edge of
    ''' PanelPrimaGuidaVerticale when the grid is built; grid row 0 lies at this Y and grid column 0
    ''' at the X below.
    ''' </summary>
    Private PrimaYGuideOrizzontali As Integer
    Private PrimaXGuideVerticali As Integer
    ''' <summary>
    ''' Layout in pixels: condition rows are 74 apart, columns are 32 apart, and the 40 and 24
    ''' heights of the condition and operator boxes centre each operator row in the gap between two
    ''' condition rows. The counts give a 50 by 20 grid: 25 condition rows, 25 operator rows and 20
    ''' nesting depths.
    ''' </summary>
    Private StepControlliCondizione As Integer = 74
    Private StepGuideVerticali As Integer = 32
    Private NumeroMaxGuideVerticali As Integer = 20
    Private NumeroMaxGuideOrizzontali As Integer = 50
    Private AltezzaControlloCondizione As Integer = 40
    Private AltezzaControlloOperatore As Integer = 24
    ''' <summary>
    ''' Grid points indexed (row, column): the first index is the horizontal guide, counted top to
    ''' bottom, and the second the vertical guide, which is the nesting depth. Each point records
    ''' its screen position, its two indices and the box currently placed on it, if any.
    ''' </summary>
    Public PuntiGriglia(,) As PuntoGriglia

#End Region

#Region " Dichiarazioni "

    Public MessagingSystemForWinforms As MessagingSystemForWinforms
    ''' <summary>
    ''' Set only at the end of Initialize_SQLConditionEditorControl; InteractiveControls,
    ''' NonInteractiveControls, TutteTextBox_DragEnter, RichiestaRimozioneCondizione and
    ''' AggiornaEspressioneLogicaEtIntepreta return at once while it is False, and the wrapped
    ''' button handlers pass it to the messaging system.
    ''' </summary>
    Private Initialized As Boolean

    ''' <summary>
    ''' Re-entry guard: while True, InteractiveControls and NonInteractiveControls return
    ''' immediately, so a handler fired by work already in progress does not start that work again.
    ''' </summary>
    Private InteractiveControls_SR As Boolean

    Private _IndiceUltimaGuidaVerticaleUsata As Integer = 0
    Private _IndiceUltimaGuidaOrizzontaleUsata As Integer = 0

    ''' <summary>
    ''' Column of the box in the row above the one being checked, written by
    ''' DeterminaPuntiGrigliaAmmissibiliPerControllo; when that row is empty the value from an
    ''' earlier call stays.
    ''' </summary>
    Private LivelloVerticalePrecedenteControllo As Integer
    ''' <summary>
    ''' Number appended to the default name of a new condition box; it grows with every condition
    ''' added, including restored ones and ones with their own text, and ClearAllConditions sets it
    ''' back to 0.
    ''' </summary>
    Private SequenzialeControlli As Integer
    Private _TextBoxOrigine As TextBox

#End Region

    ''' <summary>
    ''' InitializeComponent creates the designer controls; the grid does not exist yet, so
    ''' Initialize_SQLConditionEditorControl has to be called before any condition is added or
    ''' restored.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region " Initialize/Backup/Restore "

    ''' <summary>
    ''' Builds the grid on first use, reloads the interface with the re-entry guard on, and only
    ''' then sets Initialized, so handlers fired while loading do nothing.
    ''' </summary>
    Public Sub Initialize_SQLConditionEditorControl()

        GeneraGrigliaLivelliSeInesistente()

        ReLoadClassToInterface()
        Initialized = True
    End Sub

    ''' <summary>
    ''' Keeps the grid points holding a control, with the condition's text or the operator, in
    ''' QueryBuildingInfo for Restore_SQLConditionEditorControl.
    ''' </summary>
    Public Sub Backup_SQLConditionEditorControl()
        If Me.PuntiGriglia Is Nothing Then Return
        With Me.DBDataSource.QueryBuildingInfo
            If .RuntimeRetrievalInfo_QueryBuildingInfo Is Nothing Then .RuntimeRetrievalInfo_QueryBuildingInfo = New RuntimeRetrievalInfo_QueryBuildingInfo
            ' A new list replaces any earlier snapshot, so the backup holds only the boxes placed
            ' now; with no boxes it is an empty list rather than Nothing, and Restore then adds
            ' nothing.
            .RuntimeRetrievalInfo_QueryBuildingInfo.PuntiGrigliaConControlli = New List(Of PuntoGriglia)
            ' For Each over a two-dimensional array visits the last index fastest, so points are
            ' stored top row first and left to right within a row, which is the order in which
            ' Restore re-adds them.
            For Each PuntoGriglia As PuntoGriglia In Me.PuntiGriglia
                If PuntoGriglia.ControlloAssociato Is Nothing Then Continue For
                If TypeOf PuntoGriglia.ControlloAssociato Is ControlloCondizione Then
                    ' The text and operator are copied into the live grid point, and that same
                    ' point object is what the list keeps.
                    PuntoGriglia.Condizione = CType(PuntoGriglia.ControlloAssociato, ControlloCondizione).TextBoxCondition.Text
                Else
                    ' Any box that is not a ControlloCondizione is cast to ControlloOperatore; a
                    ' box of another type would make CType throw.
                    PuntoGriglia.OperatoreCorrente = CType(PuntoGriglia.ControlloAssociato, ControlloOperatore).OperatoreCorrente
                End If
                .RuntimeRetrievalInfo_QueryBuildingInfo.PuntiGrigliaConControlli.Add(PuntoGriglia)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Re-creates a box for each stored point at the same row and column of this instance's grid,
    ''' using the stored kind, condition text and operator. The grid must already exist, which
    ''' Initialize_SQLConditionEditorControl ensures. Boxes already on the grid are not removed
    ''' first, and the expression is not rebuilt here.
    ''' </summary>
    Public Sub Restore_SQLConditionEditorControl()
        If Me.DBDataSource.QueryBuildingInfo.RuntimeRetrievalInfo_QueryBuildingInfo Is Nothing Then Return
        With Me.DBDataSource.QueryBuildingInfo.RuntimeRetrievalInfo_QueryBuildingInfo
            If .PuntiGrigliaConControlli Is Nothing Then Return
            Dim PuntoGrigliaPersisted As PuntoGriglia
            Dim PuntoGrigliaCorrente As PuntoGriglia
            For Each PuntoGrigliaPersisted In .PuntiGrigliaConControlli
                With PuntoGrigliaPersisted
                    ' The stored indices select this grid's own point, so the new box gets current
                    ' screen positions and links rather than the stored point object.
                    PuntoGrigliaCorrente = PuntiGriglia(.IndiceGuidaOrizzontale, .IndiceGuidaVerticale)
                    ' With an explicit point AggiungiControllo skips PuntoGrigliaLivelloPiuBasso,
                    ' so boxes return to their saved depth; a stored condition with blank text
                    ' gets a fresh default name from the counter.
                    AggiungiControllo(.DestinazioneUso, .Condizione, .OperatoreCorrente, PuntoGrigliaCorrente)
                End With
            Next
        End With
    End Sub

    ''' <summary>
    ''' Runs the display refresh with the re-entry guard set, so any InteractiveControls or
    ''' NonInteractiveControls handler triggered by the refresh returns immediately instead of
    ''' saving or raising CondizioniChanged.
    ''' </summary>
    Public Sub ReLoadClassToInterface()
        'Introdotto per gestire un problema di trigger sugli eventi generati
        'dalla gestione Datagrid quando lavora sul CurrencyManager
        InteractiveControls_SR = True

        Display_InternalProcessing_NoEventRaising()

        InteractiveControls_SR = False
    End Sub

    Public Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' Handler for user edits: ignored before initialisation or during a refresh; otherwise it
    ''' holds the guard for the whole save, so a CondizioniChanged listener that touches the control
    ''' cannot re-enter it.
    ''' </summary>
    Private Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Return

        If Me.InteractiveControls_SR Then Return

        Me.InteractiveControls_SR = True

        Call SaveAllStuff_InteractionRealTime()

        Me.InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' Common ending of every change: refresh, then raise CondizioniChanged synchronously with this
    ''' control as sender.
    ''' </summary>
    Private Sub SaveAllStuff_InteractionRealTime()
        Call Display_InternalProcessing_NoEventRaising()
        CondizioniChanged.Invoke(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Same guards as InteractiveControls, but it only refreshes the display and never raises
    ''' CondizioniChanged.
    ''' </summary>
    Private Sub NonInteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Initialized Then Return

        If Me.InteractiveControls_SR Then Return
        Me.InteractiveControls_SR = True

        Call Display_InternalProcessing_NoEventRaising()

        Me.InteractiveControls_SR = False
    End Sub

    ''' <summary>
    ''' Reloads with the guard on, refreshes again and then raises CondizioniChanged, so listeners
    ''' are told even though the reload itself raises nothing.
    ''' </summary>
    Private Sub ReLoadClassToInterface_RemoteNotificationStatusChanged()
        Call ReLoadClassToInterface()
        Call Display_InternalProcessing_NoEventRaising()

        CondizioniChanged.Invoke(Me, EventArgs.Empty)
    End Sub

#End Region

#Region " GestioneGrigliaLivelli "

    ''' <summary>
    ''' Creates the grid unless one with NumeroMaxGuideOrizzontali rows already exists, so repeated
    ''' initialisation keeps the existing points and the boxes linked to them. It reads the anchor
    ''' panels' edges, so the designer layout must already be in place.
    ''' </summary>
    Private Sub GeneraGrigliaLivelliSeInesistente()
        If Me.PuntiGriglia IsNot Nothing AndAlso Me.PuntiGriglia.GetLength(0) = Me.NumeroMaxGuideOrizzontali Then Return

        PrimaYGuideOrizzontali = Me.PanelPrimaGuidaOrizzontale.Bottom
        PrimaXGuideVerticali = Me.PanelPrimaGuidaVerticale.Right

        ' VB array bounds are upper indices, so this is 50 rows (0 to 49) by 20 columns (0 to 19).
        Me.PuntiGriglia = New PuntoGriglia(Me.NumeroMaxGuideOrizzontali - 1, Me.NumeroMaxGuideVerticali - 1) {}

        Dim YCorrente As Integer = PrimaYGuideOrizzontali

        ' Each step fills a condition row and the operator row below it, indices i and i + 1, so
        ' the loop ends after rows 48 and 49.
        For IndiceOrizzontaleCorrente As Integer = 0 To Me.NumeroMaxGuideOrizzontali - 1 Step 2
            Call CreaRigaDiPunti(IndiceOrizzontaleCorrente, YCorrente)

            ' Operator row Y: 40 for the condition box plus half of the 10 pixels left over (74 -
            ' 40 - 24), so 45 below its condition row; with PrimaYGuideOrizzontali = 100, rows 0,
            ' 1, 2 and 3 lie at Y 100, 145, 174 and 219.
            Dim YControlloOperatore As Integer = YCorrente + AltezzaControlloCondizione + CInt((Me.StepControlliCondizione - AltezzaControlloCondizione - AltezzaControlloOperatore) / 2)
            Call CreaRigaDiPunti(IndiceOrizzontaleCorrente + 1, YControlloOperatore)

            YCorrente += StepControlliCondizione
        Next

    End Sub

    ''' <summary>
    ''' Fills one grid row with new points, one per column, each recording its own row and column
    ''' index.
    ''' </summary>
    Private Sub CreaRigaDiPunti(ByVal IndiceRiga As Integer, ByVal Ordinata As Integer)
        Dim PuntoGrigliaCorrente As PuntoGriglia
        For IndiceVerticaleCorrente As Integer = 0 To Me.NumeroMaxGuideVerticali - 1
            PuntoGrigliaCorrente = New PuntoGriglia
            With PuntoGrigliaCorrente
                ' Columns step 32 pixels right of PrimaXGuideVerticali, so column 3 sits at
                ' PrimaXGuideVerticali + 96.
                .PuntoScreen = New Point(Me.PrimaXGuideVerticali + IndiceVerticaleCorrente * Me.StepGuideVerticali, Ordinata)
                .IndiceGuidaOrizzontale = IndiceRiga
                .IndiceGuidaVerticale = IndiceVerticaleCorrente
            End With
            Me.PuntiGriglia(IndiceRiga, IndiceVerticaleCorrente) = PuntoGrigliaCorrente
        Next
    End Sub

#End Region

#Region " Gestione Drag && Drop controlli nella griglia "

    ''' <summary>
    ''' Moves a box onto a grid point: it sets the Location to the point and, if the point changes,
    ''' unlinks the old point and links box and target both ways. When the box already belongs to
    ''' the target only the Location changes, which AggiungiControllo relies on. Other code finds
    ''' boxes only through grid points, so without the unlink the old point would still report the
    ''' box.
    ''' </summary>
    Private Sub CambioPosizioneControllo(ByVal ControlloSQLConditionEditorControl As ControlloSQLConditionEditorControl, ByVal PuntoGrigliaTarget As PuntoGriglia)

        With ControlloSQLConditionEditorControl
            'Aggiorno la posizione del controllo...
            .Location = PuntoGrigliaTarget.PuntoScreen

            'Se il pto griglia associato è diverso da quello puntato esamino...
            If .PuntoGriglia IsNot PuntoGrigliaTarget Then
                'Resetto il vecchio PtoG
                If .PuntoGriglia IsNot Nothing Then _
                    .PuntoGriglia.ControlloAssociato = Nothing

                ' Both directions of the link are set together, so the point's ControlloAssociato
                ' and the box's PuntoGriglia always name each other after this call.
                .PuntoGriglia = PuntoGrigliaTarget
                With .PuntoGriglia
                    .ControlloAssociato = ControlloSQLConditionEditorControl
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs when a box is dropped: the box snaps to the admissible point of its own row nearest to
    ''' where it was released, and any change of column is carried to every row below.
    ''' </summary>
    Private Sub TerminatoDragControllo(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ControlloSQLConditionEditorControl As ControlloSQLConditionEditorControl = CType(sender, ControlloSQLConditionEditorControl)

        ' Only points in the box's own row are returned, so a drag can change depth but never the
        ' order of rows.
        Dim PuntiGrigliaAmmissibili As List(Of PuntoGriglia) = DeterminaPuntiGrigliaAmmissibiliPerControllo(ControlloSQLConditionEditorControl)

        ' Nearness is measured from the box's Location, its top-left corner, to each point's
        ' screen position.
        Dim PuntoGrigliaTarget As PuntoGriglia = DeterminaPuntoPiuVicino(ControlloSQLConditionEditorControl, PuntiGrigliaAmmissibili)
        ' With no admissible point the drop ends here and the grid links stay as they were.
        If PuntoGrigliaTarget Is Nothing Then Exit Sub

        'Determino l'incremento di livello determinato dal movimento, necessario poi
        'ad aggiustare i livelli inferiori
        With ControlloSQLConditionEditorControl
            If PuntoGrigliaTarget Is Nothing Then PuntoGrigliaTarget = .PuntoGriglia

            ' Computed before the move, since CambioPosizioneControllo replaces .PuntoGriglia;
            ' moving a box from column 2 to column 4 gives +2, from column 4 to column 1 gives -3.
            Dim IncrementoLivello As Integer = PuntoGrigliaTarget.IndiceGuidaVerticale - .PuntoGriglia.IndiceGuidaVerticale
            Dim LivelloOrizzontale As Integer = PuntoGrigliaTarget.IndiceGuidaOrizzontale

            'sposto il controllo nel nuovo pto griglia di designazione
            Call CambioPosizioneControllo(ControlloSQLConditionEditorControl, PuntoGrigliaTarget)

            ' Every later row is shifted by the same amount, so the boxes below keep their depth
            ' relative to the moved box; with no column change nothing is shifted and the
            ' expression is not rebuilt.
            If IncrementoLivello <> 0 Then Call CambiaLivelloVerticalePerTuttiLivelliOrizzontaliInferiori(LivelloOrizzontale, IncrementoLivello)
        End With
    End Sub

    ''' <summary>
    ''' Shifts every box in the rows after LivelloOrizzontaleBase sideways by IncrementoLivello
    ''' columns, clamped to the grid edges, then rebuilds the expression and notifies listeners
    ''' once.
    ''' </summary>
    Private Sub CambiaLivelloVerticalePerTuttiLivelliOrizzontaliInferiori(ByVal LivelloOrizzontaleBase As Integer, ByVal IncrementoLivello As Integer)
        'sposto tutti i controlli che si appoggiano su pti griglia con indice verticale superiore a IncrementoLivello
        'a partire dall'alto verso il basso scambiandone la posizione (meno 1)
        For LivelloOrizzontale As Integer = LivelloOrizzontaleBase + 1 To NumeroMaxGuideOrizzontali - 1
            If IncrementoLivello > 0 Then
                'Come gestione su riga se incremento su stesso LivelloVerticale opero similmente se incremento grande o quando alzo di uno
                For IndiceVerticaleCorrente As Integer = NumeroMaxGuideVerticali - 2 To 0 Step -1
                    Dim PuntoGrigliaPartenza, PuntoGrigliaTarget As PuntoGriglia
                    PuntoGrigliaPartenza = PuntiGriglia(LivelloOrizzontale, IndiceVerticaleCorrente)
                    PuntoGrigliaTarget = PuntiGriglia(LivelloOrizzontale, Math.Min(IndiceVerticaleCorrente + IncrementoLivello, Me.PuntiGriglia.GetUpperBound(1)))
                    With PuntoGrigliaPartenza
                        If .ControlloAssociato IsNot Nothing Then
                            Call CambioPosizioneControllo(.ControlloAssociato, PuntoGrigliaTarget)
                        End If
                    End With
                Next
            Else
                'Se incremento minore di uno (in negativo) inizio da sx (dopo operatore uno = OK) verso il limite destro
                'e sposto fino al primo PuntoGriglia con Indice Verticale > 0
                For IndiceVerticaleCorrente As Integer = 1 To NumeroMaxGuideVerticali - 1
                    ' Moving left, columns are walked from left to right starting at 1, since
                    ' column 0 cannot go further left, and targets are clamped to 0; with -2, a
                    ' box in column 1 lands in 0 and one in column 5 in 3.
                    Dim PuntoGrigliaPartenza, PuntoGrigliaTarget As PuntoGriglia
                    PuntoGrigliaPartenza = PuntiGriglia(LivelloOrizzontale, IndiceVerticaleCorrente)
                    PuntoGrigliaTarget = PuntiGriglia(LivelloOrizzontale, Math.Max(IndiceVerticaleCorrente + IncrementoLivello, 0))
                    With PuntoGrigliaPartenza
                        If .ControlloAssociato IsNot Nothing Then
                            Call CambioPosizioneControllo(.ControlloAssociato, PuntoGrigliaTarget)
                        End If
                    End With
                Next
            End If
        Next

        'Aggiorno espressione logica
        Call AggiornaEspressioneLogicaEtIntepreta()
        ' Listeners are notified after all rows have moved and the expression has been rebuilt, so
        ' they see only the final layout.
        Call SaveAllStuff_InteractionRealTime()

    End Sub

    ''' <summary>
    ''' Lists the points a dropped box may snap to. Only the box's own row is filled; the depth rule
    ''' compares each column with the column of the box in the row above, kept in
    ''' LivelloVerticalePrecedenteControllo.
    ''' </summary>
    Private Function DeterminaPuntiGrigliaAmmissibiliPerControllo(ByVal ControlloSQLConditionEditorControl As ControlloSQLConditionEditorControl) As List(Of PuntoGriglia)
        Dim PuntiGrigliaAmmissibili As New List(Of PuntoGriglia)

        For IndiceGuidaOrizzontale As Integer = 0 To Me.NumeroMaxGuideOrizzontali - 1
            If IndiceGuidaOrizzontale = ControlloSQLConditionEditorControl.PuntoGriglia.IndiceGuidaOrizzontale Then
                'Recupero l'IndiceGuidaOrizzontale
                If IndiceGuidaOrizzontale > 0 Then
                    Dim PuntoGrigliaPrecedente As PuntoGriglia = PuntoGrigliaOspiteControlloSuGuidaOrizzontale(IndiceGuidaOrizzontale - 1)
                    ' The row above is searched with
                    ' PuntoGrigliaOspiteControlloSuGuidaOrizzontale; if it holds no box, the depth
                    ' from an earlier call is kept.
                    If PuntoGrigliaPrecedente IsNot Nothing Then Me.LivelloVerticalePrecedenteControllo = PuntoGrigliaPrecedente.IndiceGuidaVerticale
                Else
                    Me.LivelloVerticalePrecedenteControllo = 0
                End If

                For IndiceGuidaVerticale As Integer = 0 To Me.NumeroMaxGuideVerticali - 1
                    'Controllo qual è il tipo corrente
                    Select Case ControlloSQLConditionEditorControl.GetType.Name
                        Case GetType(ControlloCondizione).Name
                            ' A condition below row 0 may sit at the depth of the box above or one
                            ' deeper, which opens one parenthesis: after an operator in column 2
                            ' only columns 2 and 3 qualify. In row 0 there is nothing above, so
                            ' all 20 columns qualify.
                            If IndiceGuidaOrizzontale > 0 Then
                                'Se i pto griglia occupato nella GO inferiore è > del tipo, non devo consentire l'inserimento
                                If Me.PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale).IndiceGuidaVerticale - Me.LivelloVerticalePrecedenteControllo >= 0 And _
                                   Me.PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale).IndiceGuidaVerticale - Me.LivelloVerticalePrecedenteControllo <= 1 Then

                                    PuntiGrigliaAmmissibili.Add(Me.PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale))
                                End If
                            Else
                                'Se sono al primo controllo posso posizionare dovunque
                                PuntiGrigliaAmmissibili.Add(Me.PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale))
                            End If

                        Case GetType(ControlloOperatore).Name
                            ' An operator may keep the depth of the condition above or go one
                            ' shallower, which closes one parenthesis: after a condition in column
                            ' 3 only columns 2 and 3 qualify, and after column 0 only column 0.
                            If Me.PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale).IndiceGuidaVerticale - Me.LivelloVerticalePrecedenteControllo <= 0 And _
                               Me.PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale).IndiceGuidaVerticale - Me.LivelloVerticalePrecedenteControllo >= -1 Then

                                PuntiGrigliaAmmissibili.Add(Me.PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale))
                            End If
                        ' A box of any other type gets the list gathered so far, which is still
                        ' empty because earlier rows add nothing, so its drop is ignored.
                        Case Else
                            Return PuntiGrigliaAmmissibili
                    End Select
                Next
            End If
        Next

        Return PuntiGrigliaAmmissibili
    End Function

    ''' <summary>
    ''' Picks the point with the smallest squared distance to the box's Location; ties keep the
    ''' earlier point in the list, so the leftmost column wins, and an empty list gives Nothing. A
    ''' box released at (100, 50) between points at (96, 50) and (128, 50) gives 16 against 784, so
    ''' it snaps to the first.
    ''' </summary>
    Private Function DeterminaPuntoPiuVicino(ByVal Controllo As Control, ByVal ListaDiRicerca As List(Of PuntoGriglia)) As PuntoGriglia
        Dim PuntoDistanzaMinima As PuntoGriglia = Nothing
        Dim DistanzaQuadraticaCorrente As Double
        Dim DistanzaQuadraticaMinima As Double = Double.MaxValue

        For Each PuntoGrigliaCorrente As PuntoGriglia In ListaDiRicerca
            DistanzaQuadraticaCorrente = DistanzaQuadraticaPunti(PuntoGrigliaCorrente.PuntoScreen, Controllo.Location)
            If DistanzaQuadraticaCorrente < DistanzaQuadraticaMinima Then
                PuntoDistanzaMinima = PuntoGrigliaCorrente
                DistanzaQuadraticaMinima = DistanzaQuadraticaCorrente
            End If
        Next

        Return PuntoDistanzaMinima
    End Function

    ''' <summary>
    ''' Squared Euclidean distance; the square root is left out since it does not change which point
    ''' is nearest.
    ''' </summary>
    Private Function DistanzaQuadraticaPunti(ByVal Punto1 As Point, ByVal Punto2 As Point) As Double
        Return (Punto1.X - Punto2.X) * (Punto1.X - Punto2.X) + (Punto1.Y - Punto2.Y) * (Punto1.Y - Punto2.Y)
    End Function

    ''' <summary>
    ''' Returns the first point of the row, scanning columns left to right, that holds a box, or
    ''' Nothing for an empty row. Every method here finds a row's box this way, which relies on new
    ''' boxes going into empty rows and drags staying within their row.
    ''' </summary>
    Private Function PuntoGrigliaOspiteControlloSuGuidaOrizzontale(ByVal LivelloGuidaOrizzontale As Integer) As PuntoGriglia
        Dim PuntoGrigliaCorrente As PuntoGriglia
        For LivelloGuidaVerticale As Integer = 0 To Me.NumeroMaxGuideVerticali - 1
            PuntoGrigliaCorrente = Me.PuntiGriglia(LivelloGuidaOrizzontale, LivelloGuidaVerticale)

            With PuntoGrigliaCorrente
                If .ControlloAssociato IsNot Nothing Then Return PuntoGrigliaCorrente
            End With
        Next

        Return Nothing
    End Function

#End Region

#Region " Gestione nuovi controlli "

    ''' <summary>
    ''' Creates a condition or operator box, wires it to this editor, adds it to
    ''' PanelContenitoreControlliSQLConditionEditorControl and places it on EventualePuntoGriglia
    ''' or, when that is Nothing, on the first free row. It neither rebuilds the expression nor
    ''' raises CondizioniChanged; the callers that change conditions do that.
    ''' </summary>
    Private Sub AggiungiControllo(ByVal DestinazioneUso As PublicEnumerations.DestinazioneDiUso, ByVal EventualeCondizione As String, ByVal EventualeOperatoreCorrente As PublicEnumerations.ListaOperatori, ByVal EventualePuntoGriglia As PuntoGriglia)

        Dim ControlloCorrente As ControlloSQLConditionEditorControl
        Select Case DestinazioneUso
            Case PublicEnumerations.DestinazioneDiUso.ControlloCondizione
                ControlloCorrente = New ControlloCondizione
                With CType(ControlloCorrente, ControlloCondizione)
                    .MessagingSystemForWinforms = MessagingSystemForWinforms
                    ' The condition box gets the current CondizioniChanged delegate and asks for
                    ' its own removal through RichiestaRimozioneCondizione, whose argument is cast
                    ' to PuntoGriglia there.
                    .CondizioniChanged = CondizioniChanged
                    .RichiestaRimozioneCondizione = New Delegates_AppBasics.GenericArgSub(AddressOf RichiestaRimozioneCondizione)
                    Call .Initialize_ControlloCondizione()
                    ' Nothing is turned into an empty string so Trim can be called; a blank text
                    ' gives a name made of Condition and the counter, e.g. Condition2 when
                    ' SequenzialeControlli is 2, after which the counter becomes 3.
                    If EventualeCondizione Is Nothing Then EventualeCondizione = String.Empty
                    If EventualeCondizione.Trim = String.Empty Then
                        .TextBoxCondition.Text = "Condition" & Me.SequenzialeControlli
                    Else
                        .TextBoxCondition.Text = EventualeCondizione
                    End If
                    Me.SequenzialeControlli += 1
                End With

            Case PublicEnumerations.DestinazioneDiUso.ControlloOperatore
                ControlloCorrente = New ControlloOperatore
                With CType(ControlloCorrente, ControlloOperatore)
                    .MessagingSystemForWinforms = MessagingSystemForWinforms
                    .OperatoreCambiato = New EventHandler(AddressOf OperatoreCambiato)
                    Call .Initialize_ControlloOperatore()
                    ' AND and OR set both the combo text and OperatoreCorrente; NonDefinito leaves
                    ' whatever Initialize_ControlloOperatore set, which is how
                    ' AggiuntaNuovaCondizione creates operators.
                    Select Case EventualeOperatoreCorrente
                        Case PublicEnumerations.ListaOperatori.AND_Sql
                            .ComboBoxOperatore.Text = "AND"
                            .OperatoreCorrente = PublicEnumerations.ListaOperatori.AND_Sql
                        Case PublicEnumerations.ListaOperatori.OR_Sql
                            .ComboBoxOperatore.Text = "OR"
                            .OperatoreCorrente = PublicEnumerations.ListaOperatori.OR_Sql
                        Case PublicEnumerations.ListaOperatori.NonDefinito
                    End Select
                End With

            ' Any other kind of box adds nothing to the panel or the grid.
            Case Else
                Exit Sub
        End Select

        ' The box joins the panel before it is placed, so its Location, including the grid
        ' position set below, is relative to that panel.
        Me.PanelContenitoreControlliSQLConditionEditorControl.Controls.Add(ControlloCorrente)

        Dim PuntoGrigliaCorrente As PuntoGriglia
        ' Without a given point the box goes to the first empty row, at the depth of the box above
        ' it; if no row is free the method ends here.
        If EventualePuntoGriglia Is Nothing Then
            PuntoGrigliaCorrente = PuntoGrigliaLivelloPiuBasso()
            If PuntoGrigliaCorrente Is Nothing Then Exit Sub
        Else
            PuntoGrigliaCorrente = EventualePuntoGriglia
        End If

        ' Linking point and box before CambioPosizioneControllo makes that call only set the
        ' Location.
        With PuntoGrigliaCorrente
            .ControlloAssociato = ControlloCorrente
            ControlloCorrente.PuntoGriglia = PuntoGrigliaCorrente
            Call CambioPosizioneControllo(ControlloCorrente, PuntoGrigliaCorrente)
        End With

        With ControlloCorrente
            ' Drops of this box are then handled by TerminatoDragControllo.
            .TerminatoDragControllo = New EventHandler(AddressOf TerminatoDragControllo)
        End With

    End Sub

    ''' <summary>
    ''' Finds the first empty row from the top. Row 0 gives column 0; a later row gives the column
    ''' of the box in the row before it, which is occupied because all earlier rows are, so a new
    ''' box starts at the previous box's depth. With rows 0 to 2 filled and row 2's box in column 3,
    ''' it returns point (3, 3); with all rows filled, Nothing.
    ''' </summary>
    Private Function PuntoGrigliaLivelloPiuBasso() As PuntoGriglia
        For IndiceGuidaOrizzontale As Integer = 0 To PuntiGriglia.GetUpperBound(0)
            'Controllo su Tutta la riga Orizzontale
            If PuntoGrigliaOspiteControlloSuGuidaOrizzontale(IndiceGuidaOrizzontale) Is Nothing Then
                'Devo prendere il livello dell'ultimo nel precedente
                If IndiceGuidaOrizzontale > 0 Then
                    Dim PuntoGrigliaPrecedente As PuntoGriglia = PuntoGrigliaOspiteControlloSuGuidaOrizzontale(IndiceGuidaOrizzontale - 1)
                    If PuntoGrigliaPrecedente IsNot Nothing Then
                        Dim IndiceGuidaVerticale As Integer = PuntoGrigliaOspiteControlloSuGuidaOrizzontale(IndiceGuidaOrizzontale - 1).IndiceGuidaVerticale
                        Return PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale)
                    End If
                Else
                    Return PuntiGriglia(IndiceGuidaOrizzontale, 0)
                End If

            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Appends a condition: the first one goes alone into row 0, any later one is preceded by an
    ''' operator with no chosen value, each placed in the next empty row, so rows alternate
    ''' condition, operator, condition.
    ''' </summary>
    Private Sub AggiuntaNuovaCondizione(ByVal Testo As String)

        If PuntoGrigliaOspiteControlloSuGuidaOrizzontale(0) Is Nothing Then
            AggiungiControllo(PublicEnumerations.DestinazioneDiUso.ControlloCondizione, Testo, PublicEnumerations.ListaOperatori.NonDefinito, Nothing)
        Else
            AggiungiControllo(PublicEnumerations.DestinazioneDiUso.ControlloOperatore, Nothing, PublicEnumerations.ListaOperatori.NonDefinito, Nothing)
            AggiungiControllo(PublicEnumerations.DestinazioneDiUso.ControlloCondizione, Testo, PublicEnumerations.ListaOperatori.NonDefinito, Nothing)
        End If

        Call AggiornaEspressioneLogicaEtIntepreta()
        Call SaveAllStuff_InteractionRealTime()

    End Sub

    ''' <summary>
    ''' Removes a condition box together with one neighbouring operator, then moves every box below
    ''' up two rows in the same column so the rows stay packed. For row 0 the operator below is
    ''' removed; otherwise the operator above is removed, so the preceding condition is joined by
    ''' the operator that followed the removed one.
    ''' </summary>
    Private Sub RichiestaRimozioneCondizione(ByVal oPuntoGriglia As Object)
        If Not Me.Initialized Then Return

        Dim LivelloDaAggiustareBase As Integer
        Dim IncrementoLivelloPerControlliRimanenti As Integer

        Dim PuntoGriglia As PuntoGriglia = CType(oPuntoGriglia, PuntoGriglia)
        Dim ControlloCondizione As ControlloCondizione = CType(PuntoGriglia.ControlloAssociato, ControlloCondizione)
        If PuntoGriglia.IndiceGuidaOrizzontale = 0 Then
            'Se è il primo devo controllare il successivo oggetto riferito all'operatore
            Dim PuntoGrigliaOperatore As PuntoGriglia = Me.PuntoGrigliaOspiteControlloSuGuidaOrizzontale(PuntoGriglia.IndiceGuidaOrizzontale + 1)
            If PuntoGrigliaOperatore IsNot Nothing Then
                Dim ControlloOperatore As ControlloOperatore = CType(PuntoGrigliaOperatore.ControlloAssociato, ControlloOperatore)
                PuntoGrigliaOperatore.ControlloAssociato = Nothing
                ControlloOperatore.Dispose()

                ' Lets pending window messages be processed after the Dispose, before the grid is
                ' rearranged.
                Call Application.DoEvents()

                LivelloDaAggiustareBase = PuntoGriglia.IndiceGuidaOrizzontale
                ' One condition row and one operator row have been freed, so the boxes below move
                ' up by 2.
                IncrementoLivelloPerControlliRimanenti = 2
            End If
        Else
            'Se è un operatore controllo come comportarmi per riseguenzialire il successivo controllo del precedente operatore
            Dim PuntoGrigliaOperatore As PuntoGriglia = Me.PuntoGrigliaOspiteControlloSuGuidaOrizzontale(PuntoGriglia.IndiceGuidaOrizzontale - 1)
            If PuntoGrigliaOperatore IsNot Nothing Then
                Dim ControlloOperatore As ControlloOperatore = CType(PuntoGrigliaOperatore.ControlloAssociato, ControlloOperatore)
                PuntoGrigliaOperatore.ControlloAssociato = Nothing
                ControlloOperatore.Dispose()

                Call Application.DoEvents()

                ' The freed operator row is the first row to scan; removing the condition in row 4
                ' deletes the operator in row 3, and the boxes in rows 5 and 6 move to rows 3 and
                ' 4.
                LivelloDaAggiustareBase = PuntoGriglia.IndiceGuidaOrizzontale - 1

                IncrementoLivelloPerControlliRimanenti = 2
            End If
        End If


        ' The condition's point is unlinked before the box is disposed, so later scans of the grid
        ' no longer find it.
        PuntoGriglia.ControlloAssociato = Nothing
        ControlloCondizione.Dispose()

        Call Application.DoEvents()

        ' Rows are scanned top down, so each target two rows up has already been emptied, either
        ' by the removal or by an earlier move. If no operator was found, as for a lone condition
        ' in row 0, both values stay 0 and each box is placed back on its own point.
        For LivelloOrizzontale As Integer = LivelloDaAggiustareBase To Me.PuntiGriglia.GetUpperBound(0)
            For LivelloVerticale As Integer = 0 To Me.PuntiGriglia.GetUpperBound(1)
                If Me.PuntiGriglia(LivelloOrizzontale, LivelloVerticale).ControlloAssociato IsNot Nothing Then
                    CambioPosizioneControllo(Me.PuntiGriglia(LivelloOrizzontale, LivelloVerticale).ControlloAssociato, Me.PuntiGriglia(LivelloOrizzontale - IncrementoLivelloPerControlliRimanenti, LivelloVerticale))
                End If
            Next
        Next

        Call AggiornaEspressioneLogicaEtIntepreta()
        Call SaveAllStuff_InteractionRealTime()
    End Sub

    Private Sub OperatoreCambiato(ByVal sender As Object, ByVal e As EventArgs)
        Call AggiornaEspressioneLogicaEtIntepreta()
        Call SaveAllStuff_InteractionRealTime()
    End Sub

#End Region

#Region " Aggiornamento Stringhe Interpretazione logica "

    ''' <summary>
    ''' Rebuilds the readable expression in RichTextBoxEspressioneLogica and then, through
    ''' Interpreta, the WHERE/HAVING queries. Rows are read top down; each row's box depth is
    ''' compared with the previous row's, a rise opening parentheses before a condition and a drop
    ''' closing them before an operator, each on a new line indented by the depth.
    ''' </summary>
    Public Sub AggiornaEspressioneLogicaEtIntepreta()

        If Not Me.Initialized Then Return

        Dim IndiceGuidaVerticaleCorrente As Integer
        Dim IndiceGuidaVerticaleInferiore As Integer

        Try
            ' The messaging loop opened here is closed in Finally whatever happens, and errors
            ' from the rebuild are stored in it.
            Call Me.MessagingSystemForWinforms.StartMessagingLoop()

            If Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni Is Nothing Then Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni = New List(Of ReplicaQuerySuCondizione)
            ' Earlier results are cleared first, so with no boxes the stored queries and both text
            ' displays end empty.
            Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Clear()
            RichTextBoxEspressioneLogica.Clear()
            RichTextBoxWhereHaving.Clear()

            Dim PuntoGrigliaGuidaOrizzontaleCorrente, PuntoGrigliaGuidaOrizzontaleInferiore As PuntoGriglia
            Dim IncrementoTestoLogico As Integer

            For IndiceGuidaOrizzontaleCorrente As Integer = 0 To Me.PuntiGriglia.GetUpperBound(0)
                'Raggruppo in Base alle guide Orizzontali e faccio un Loop esterno su queste per formare le stringhe
                PuntoGrigliaGuidaOrizzontaleCorrente = Me.PuntoGrigliaOspiteControlloSuGuidaOrizzontale(IndiceGuidaOrizzontaleCorrente)

                ' Rows after the first empty one are never read, so a gap in the rows hides every
                ' box below it.
                If PuntoGrigliaGuidaOrizzontaleCorrente Is Nothing Then Exit For

                'Determino l'indice della guida (Livello) Verticale iniziale per ognuna PtoGOrizzontale
                IndiceGuidaVerticaleCorrente = PuntoGrigliaGuidaOrizzontaleCorrente.IndiceGuidaVerticale
                'Se non sono al primo determino anche l'indice di quelle precedenti
                If IndiceGuidaOrizzontaleCorrente > 0 Then
                    PuntoGrigliaGuidaOrizzontaleInferiore = Me.PuntoGrigliaOspiteControlloSuGuidaOrizzontale(IndiceGuidaOrizzontaleCorrente - 1)
                    If PuntoGrigliaGuidaOrizzontaleInferiore IsNot Nothing Then _
                        IndiceGuidaVerticaleInferiore = PuntoGrigliaGuidaOrizzontaleInferiore.IndiceGuidaVerticale
                Else
                    'Sono al primo, inizio quindi a sx con zero
                    IndiceGuidaVerticaleInferiore = 0
                End If

                'Calcolo la differeza tra i due livelli determinando l'incremento/decremento
                'di testo tra due condizioni o tra un operatore e l'altro
                IncrementoTestoLogico = IndiceGuidaVerticaleCorrente - IndiceGuidaVerticaleInferiore
                'Ora devo andare di livello orizzontale sulla linea corrente..

                If PuntoGrigliaGuidaOrizzontaleCorrente IsNot Nothing Then
                    ' Boxes are told apart by exact class name, as in
                    ' DeterminaPuntiGrigliaAmmissibiliPerControllo; any other type ends the
                    ' rebuild early without calling Interpreta.
                    Select Case PuntoGrigliaGuidaOrizzontaleCorrente.ControlloAssociato.GetType.Name
                        Case GetType(ControlloCondizione).Name
                            With CType(PuntoGrigliaGuidaOrizzontaleCorrente.ControlloAssociato, ControlloCondizione)
                                ' Indentation repeats VariabiliGlobali.G_MyTab once per depth
                                ' level of the current box.
                                Dim TABStringa As String = Procedures_String.ReplicateString(VariabiliGlobali.G_MyTab, IndiceGuidaVerticaleCorrente)
                                ' New String throws on a negative count; a condition placed by a
                                ' drag sits at the depth of the operator above or one deeper, so
                                ' the rise is 0 or 1 there.
                                Dim SxParentesiString As String = New String("("c, IncrementoTestoLogico)
                                Dim TestoCondizione As String = .TextBoxCondition.Text
                                If IncrementoTestoLogico > 0 Then
                                    RichTextBoxEspressioneLogica.Text &= ControlChars.CrLf & TABStringa & SxParentesiString & " " & TestoCondizione & " "
                                Else
                                    RichTextBoxEspressioneLogica.Text &= " " & TestoCondizione & " "
                                End If
                            End With
                        Case GetType(ControlloOperatore).Name
                            With CType(PuntoGrigliaGuidaOrizzontaleCorrente.ControlloAssociato, ControlloOperatore)
                                Dim TABStringa As String = Procedures_String.ReplicateString(VariabiliGlobali.G_MyTab, IndiceGuidaVerticaleCorrente)
                                ' For an operator the count is the depth drop; a dragged operator
                                ' keeps the depth above or goes one shallower, giving 0 or 1.
                                Dim DxParentesiString As String = New String(")"c, -IncrementoTestoLogico)
                                Dim TestoOperatoreLogico As String = .ComboBoxOperatore.Text
                                If IncrementoTestoLogico < 0 Then
                                    RichTextBoxEspressioneLogica.Text &= DxParentesiString & ControlChars.CrLf & TABStringa & _
                                                                        TestoOperatoreLogico & " "
                                Else
                                    RichTextBoxEspressioneLogica.Text &= " " & TestoOperatoreLogico & " "
                                End If
                            End With

                        Case Else
                            Return

                    End Select
                End If
            Next

            ' Closes the parentheses still open at the last row's depth. With A in column 0, AND
            ' in 0, and B, OR, C in column 1, the text is A AND, then on a new line indented once
            ' ( B OR C, and this step adds the final ).
            RichTextBoxEspressioneLogica.Text &= New String(")"c, IndiceGuidaVerticaleCorrente)

            Call Interpreta()

        Catch ex As Exception
            ' Any exception is expanded into text and stored in the messaging system instead of
            ' being rethrown.
            Me.MessagingSystemForWinforms.StoreMultilineErrorText(Procedures_Application.ExpandException(ex))

        Finally
            Call Me.MessagingSystemForWinforms.CloseMessagingLoop()
        End Try

    End Sub

    ''' <summary>
    ''' Turns the grid into queries. Each QUnion is a list of Qs joined by OR, each Q an AND of
    ''' condition texts split into GruppoWhere and GruppoHaving, and it records the first and last
    ''' row it covers. Columns are processed from deepest to 0, so each bracketed group is folded
    ''' into one QUnion before the shallower column containing it is read.
    ''' </summary>
    Private Sub Interpreta()
        'Algoritmo da 2 nodi a tre: scanning:
        'originariamente da 2 sole dimensioni (Testate//Dettagli)...
        'Definisco esterno l'x verticale e, dentro per tutta la Y

        Dim LivelloOrizzontale As Integer
        Dim LivelloVerticale As Integer

        ' Result of the shallowest column that produced any groups; stays Nothing when the grid
        ' has no conditions.
        Dim QUnionConStringheCompleteDaContenere As List(Of QUnion) = Nothing

        ' Groups built by the previous pass, that is the second pass of the deeper column or the
        ' first pass of this column; an empty cell of the current column that falls inside one of
        ' these groups takes it in as a whole.
        Dim QUnionLivelloInferiorePerTree As New List(Of QUnion)

        Dim QUnionLivelloCorrente As List(Of QUnion)
        Dim QUnionLivelloInferiorePerLivelloCorrente As List(Of QUnion)

        Dim EsisteQUnionSuRigaCorrente As Boolean

        Dim IndiceLivelloVerticale As Integer
        Dim IndiceLivelloVerticaleOperatore As Integer
        Dim QUnionCorrente As QUnion

        ' For A AND (B OR C), with A and AND in column 0 and B, OR, C in column 1: at column 1 the
        ' first pass makes groups {B} and {C}, split by the OR, and the second joins them into
        ' {B},{C} covering rows 2 to 4. At column 0, A is ANDed with that group, reached through
        ' the empty cell of row 2, giving {A,B},{A,C}, printed as ( A AND B ) OR ( A AND C ).
        For LivelloVerticale = Me.PuntiGriglia.GetUpperBound(1) To 0 Step -1
            QUnionLivelloCorrente = New List(Of QUnion)
            QUnionLivelloInferiorePerLivelloCorrente = New List(Of QUnion)

            'Ciclo doppio se devo esaminare gruppo where e having
            For IndiceWhereHaving As Integer = 0 To 1
                ' Two passes per column. The first (0) builds AND chains: an OR operator closes
                ' the open group, and an empty cell inside a deeper group adds that whole group.
                ' The second (1) joins the first pass's groups with the operators between them, OR
                ' as well as AND. Indices, the open-group flag and the current operator restart
                ' for each pass.
                IndiceLivelloVerticale = -1
                IndiceLivelloVerticaleOperatore = -1

                EsisteQUnionSuRigaCorrente = False

                Dim OperatoreCorrente As PublicEnumerations.ListaOperatori = PublicEnumerations.ListaOperatori.NonDefinito

                For LivelloOrizzontale = 0 To Me.PuntiGriglia.GetUpperBound(0)
                    If Me.PuntiGriglia(LivelloOrizzontale, LivelloVerticale).ControlloAssociato IsNot Nothing Then

                        'Primo elemento della linea di QUnione corrente
                        'Ora scandisco in orizzontale facendo il conto della Differenza..
                        If TypeOf Me.PuntiGriglia(LivelloOrizzontale, LivelloVerticale).ControlloAssociato Is ControlloCondizione Then
                            Dim ControlloCondizioneCorrente As ControlloCondizione

                            ControlloCondizioneCorrente = CType(Me.PuntiGriglia(LivelloOrizzontale, LivelloVerticale).ControlloAssociato, ControlloCondizione)

                            ' Second pass: the condition is looked up in the groups of the first
                            ' pass of this column, and that group is either opened or composed
                            ' with the open one using the last operator read.
                            If IndiceWhereHaving = 1 Then
                                Dim IsInclusoInGruppo As Boolean = False
                                If QUnionLivelloCorrente IsNot Nothing Then
                                    Dim QUnionGruppoContenente As QUnion = Nothing
                                    For Each QUnionL As QUnion In QUnionLivelloCorrente
                                        If QUnionL.PrimoLivelloOrizzontale <= LivelloOrizzontale AndAlso LivelloOrizzontale <= QUnionL.UltimoLivelloOrizzontale Then
                                            'Evidentemente il controllo corrente è compreso in questo gruppo
                                            IsInclusoInGruppo = True
                                            QUnionGruppoContenente = QUnionL
                                            Exit For
                                        End If
                                    Next

                                    If IsInclusoInGruppo Then
                                        If EsisteQUnionSuRigaCorrente = False Then
                                            EsisteQUnionSuRigaCorrente = True
                                            QUnionLivelloInferiorePerLivelloCorrente.Add(QUnionGruppoContenente)
                                            IndiceLivelloVerticaleOperatore += 1
                                            ' The row counter jumps to the group's last row, so
                                            ' rows already inside the group are not read again.
                                            LivelloOrizzontale = QUnionGruppoContenente.UltimoLivelloOrizzontale 'Aggiorno anche livello orizzontale di ITerazione
                                        Else
                                            'Aggiorno il punto inferior con questa condizione
                                            QUnionCorrente = QUnionLivelloInferiorePerLivelloCorrente(IndiceLivelloVerticaleOperatore)
                                            ' With no operator chosen yet (NonDefinito)
                                            ' ComposizioneQUnion returns Nothing, and the cell is
                                            ' skipped with the open group unchanged.
                                            QUnionCorrente = ComposizioneQUnion(QUnionCorrente, QUnionGruppoContenente, OperatoreCorrente)
                                            If QUnionCorrente Is Nothing Then
                                                Continue For
                                            Else
                                                'Everything OK
                                                QUnionLivelloInferiorePerLivelloCorrente(IndiceLivelloVerticaleOperatore) = QUnionCorrente
                                            End If
                                            LivelloOrizzontale = QUnionCorrente.UltimoLivelloOrizzontale 'Aggiorno anche livello orizzontale di ITerazione
                                        End If
                                    End If
                                End If
                            Else
                                ' First pass: the first condition after a break opens a new
                                ' single-condition group; later ones are ANDed into it only when
                                ' the last operator read is AND, otherwise they are left out of
                                ' it.
                                If EsisteQUnionSuRigaCorrente = False Then
                                    'Su ogni riga inserisco una cella iniziale senza operatori di concatenazione dello stesso
                                    EsisteQUnionSuRigaCorrente = True
                                    'Primo Q per la linea inserisco QUnion

                                    QUnionCorrente = WrapperQUnionPerControllo(ControlloCondizioneCorrente)
                                    QUnionLivelloCorrente.Add(QUnionCorrente)

                                    IndiceLivelloVerticale += 1
                                    LivelloOrizzontale = QUnionCorrente.UltimoLivelloOrizzontale 'Aggiorno anche livello orizzontale  di iterazione
                                Else
                                    'Se NON sono al primo E l'operatore che insistia su di me è AND opero..
                                    If OperatoreCorrente = PublicEnumerations.ListaOperatori.AND_Sql Then
                                        'Aggiorno il punto iniziale con questa condizione
                                        QUnionCorrente = QUnionLivelloCorrente(IndiceLivelloVerticale)
                                        QUnionCorrente = ComposizioneQUnion(QUnionCorrente, WrapperQUnionPerControllo(ControlloCondizioneCorrente), OperatoreCorrente)
                                        If QUnionCorrente Is Nothing Then
                                            Continue For
                                        Else
                                            'Everything OK
                                            QUnionLivelloCorrente(IndiceLivelloVerticale) = QUnionCorrente
                                        End If
                                        LivelloOrizzontale = QUnionCorrente.UltimoLivelloOrizzontale 'Aggiorno anche livello orizzontale di ITerazione
                                    Else
                                        'Se arriva qua vuol dire che quella condizione non aggiorna la prima query...
                                    End If
                                End If
                            End If
                        ElseIf TypeOf Me.PuntiGriglia(LivelloOrizzontale, LivelloVerticale).ControlloAssociato Is ControlloOperatore Then
                            Dim ControlloOperatoreCorrente As ControlloOperatore
                            ControlloOperatoreCorrente = CType(Me.PuntiGriglia(LivelloOrizzontale, LivelloVerticale).ControlloAssociato, ControlloOperatore)
                            If IndiceWhereHaving = 1 Then
                                ' In the second pass every operator, OR included, becomes the one
                                ' applied to the next group.
                                OperatoreCorrente = ControlloOperatoreCorrente.OperatoreCorrente
                            Else
                                If ControlloOperatoreCorrente.OperatoreCorrente = PublicEnumerations.ListaOperatori.OR_Sql Then
                                    If EsisteQUnionSuRigaCorrente Then
                                        ' First pass: an OR ends the open AND chain at the row
                                        ' before the operator, so the next condition starts a new
                                        ' group; AND and undefined operators are only remembered.
                                        QUnionLivelloCorrente(IndiceLivelloVerticale).UltimoLivelloOrizzontale = LivelloOrizzontale - 1 'Perchè sto: 2)2OR3)
                                        EsisteQUnionSuRigaCorrente = False
                                    End If
                                Else
                                    OperatoreCorrente = ControlloOperatoreCorrente.OperatoreCorrente
                                End If
                            End If

                        Else
                            Exit Sub
                        End If

                    Else
                        'Se il PuntoGriglia Corrente non ha controllo associato (è vuoto) devo comunque (potrebbe essere esistente un intervallo nel quale il livello è terminato
                        'e devo gestire quindi visto che sono nel ciclo per il gruppo having la discesa di livello))
                        Dim IsInclusoInGruppo As Boolean = False

                        ' An empty cell means the row's box sits in another column. If the row
                        ' lies inside a group from the previous pass, that group is opened or
                        ' composed with the open one as a unit; otherwise the open group ends.
                        If QUnionLivelloInferiorePerTree IsNot Nothing Then
                            Dim QUnionGruppoContenente As QUnion = Nothing
                            For Each QUnionL As QUnion In QUnionLivelloInferiorePerTree
                                If QUnionL.PrimoLivelloOrizzontale <= LivelloOrizzontale AndAlso LivelloOrizzontale <= QUnionL.UltimoLivelloOrizzontale Then
                                    'Evidentemente il controllo corrente è compreso in questo gruppo
                                    IsInclusoInGruppo = True
                                    QUnionGruppoContenente = QUnionL
                                    Exit For
                                End If
                            Next

                            If IsInclusoInGruppo Then
                                'Ora verifico se esisteva già l'intervallo di appartenenza e se situazione positiva, allungo o creo e aggiorno qunioneLivelloCorrente
                                If IndiceWhereHaving = 1 Then
                                    If EsisteQUnionSuRigaCorrente = False Then
                                        EsisteQUnionSuRigaCorrente = True
                                        QUnionLivelloInferiorePerLivelloCorrente.Add(QUnionGruppoContenente)
                                        IndiceLivelloVerticaleOperatore += 1

                                        LivelloOrizzontale = QUnionGruppoContenente.UltimoLivelloOrizzontale 'Aggiorno anche livello orizzontale di ITerazione

                                    Else

                                        'Devo gestire con i parentesisTI
                                        If IndiceWhereHaving = 0 And OperatoreCorrente = PublicEnumerations.ListaOperatori.OR_Sql Then
                                            'NO NO!

                                        Else
                                            'Aggiorno il punto inferior con questa condizione
                                            QUnionCorrente = QUnionLivelloInferiorePerLivelloCorrente(IndiceLivelloVerticaleOperatore)
                                            QUnionCorrente = ComposizioneQUnion(QUnionCorrente, QUnionGruppoContenente, OperatoreCorrente)
                                            If QUnionCorrente Is Nothing Then
                                                Continue For
                                            Else
                                                'Everything OK
                                                QUnionLivelloInferiorePerLivelloCorrente(IndiceLivelloVerticaleOperatore) = QUnionCorrente
                                            End If

                                            LivelloOrizzontale = QUnionCorrente.UltimoLivelloOrizzontale
                                        End If
                                    End If
                                Else
                                    If EsisteQUnionSuRigaCorrente = False Then
                                        EsisteQUnionSuRigaCorrente = True
                                        QUnionLivelloCorrente.Add(QUnionGruppoContenente)
                                        IndiceLivelloVerticale += 1

                                        LivelloOrizzontale = QUnionGruppoContenente.UltimoLivelloOrizzontale 'Aggiorno anche livello orizzontale di ITerazione
                                    Else
                                        'Estendo quella esistente
                                        'Devo gestire con i parentesisTI
                                        If IndiceWhereHaving = 0 And OperatoreCorrente = PublicEnumerations.ListaOperatori.OR_Sql Then
                                            'NO NO!

                                        Else
                                            'Aggiorno il punto inferior con questa condizione
                                            QUnionCorrente = QUnionLivelloCorrente(IndiceLivelloVerticale)
                                            QUnionCorrente = ComposizioneQUnion(QUnionCorrente, QUnionGruppoContenente, OperatoreCorrente)
                                            If QUnionCorrente Is Nothing Then
                                                Continue For
                                            Else
                                                'Everything OK
                                                QUnionLivelloCorrente(IndiceLivelloVerticale) = QUnionCorrente
                                            End If

                                            LivelloOrizzontale = QUnionCorrente.UltimoLivelloOrizzontale 'Aggiorno anche livello orizzontale di ITerazione

                                        End If
                                    End If
                                End If
                            Else
                                ' A row outside every group of the previous pass breaks the
                                ' current group, so the next box or group at this column starts a
                                ' new one.
                                EsisteQUnionSuRigaCorrente = False
                            End If
                        Else
                            EsisteQUnionSuRigaCorrente = False
                        End If

                    End If

                Next

                ' After the second pass its groups become the deeper groups for the next column
                ' and, if there are any, the current result; after the first pass its chains feed
                ' the second pass.
                If IndiceWhereHaving = 1 Then
                    QUnionLivelloInferiorePerTree = QUnionLivelloInferiorePerLivelloCorrente
                    If QUnionLivelloInferiorePerLivelloCorrente.Count > 0 Then
                        QUnionConStringheCompleteDaContenere = QUnionLivelloInferiorePerLivelloCorrente
                    End If
                Else
                    QUnionLivelloInferiorePerTree = QUnionLivelloCorrente
                End If

            Next

        Next

        ' No condition anywhere: the caller has already cleared the stored queries and both
        ' displays, so nothing further is written.
        If QUnionConStringheCompleteDaContenere Is Nothing Then
            'Nothing to do su prima query..
            Exit Sub

        Else

            Dim QUnionElaborata As QUnion
            'a questo punto devo attirare a sinistra le AND , le OR restano..
            QUnionElaborata = QUnionConStringheCompleteDaContenere(0)
            ' Only the first group of the final list is read; RiduciOR drops repeated or redundant
            ' Qs from it before any text is built.
            QUnionElaborata = RiduciOR(QUnionElaborata)

            Dim QuerySuCondizioneCorrenteWhere As New ReplicaQuerySuCondizione
            Dim QuerySuCondizioneCorrenteHaving As New ReplicaQuerySuCondizione

            Dim IndiceQWhere As Integer = 0
            Dim IndiceQHaving As Integer = 0

            Dim QStinghenazzoWhere As StringBuilder
            Dim QStinghenazzoHaving As StringBuilder

            ' Whole clause texts already added to the shared WHERE-only and HAVING-only queries,
            ' compared ignoring case, so an identical clause from another Q is added once.
            Dim DictionaryWhereContainingCheck As New Generic.Dictionary(Of String, StringBuilder)(StringComparer.InvariantCultureIgnoreCase)
            Dim DictionaryHavingContainingCheck As New Generic.Dictionary(Of String, StringBuilder)(StringComparer.InvariantCultureIgnoreCase)

            For Each QUnionElaboratoCorrente As Q In QUnionElaborata.Qs

                'Discrimino tra le possibilità...
                '1° SOLO WHERE
                '2° SOLO HAVING
                '3° WHERE+HAVING


                With QUnionElaboratoCorrente

                    ' Each Q goes one of three ways: HAVING only, joined into one shared query
                    ' with OR; WHERE only, likewise; otherwise its own query with both clauses.
                    If .GruppoWhere.Count = 0 AndAlso .GruppoHaving.Count > 0 Then
                        'Solo HAVING
                        QStinghenazzoHaving = New StringBuilder
                        'Dynamic Check su duplicazioni..
                        Dim DictionaryHavingOnlyCheck As New Generic.Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
                        Dim CondizioneCorrente As String
                        For IndexCondizione As Integer = 0 To .GruppoHaving.Count - 1
                            CondizioneCorrente = .GruppoHaving.Item(IndexCondizione).ToString

                            'Aggiungo solo se non presente..
                            'se entro qua dentro è comunque la prima qstringa having inserita
                            If Not DictionaryHavingOnlyCheck.ContainsKey(CondizioneCorrente.ToString) Then
                                ' Repeated conditions within one Q are skipped, so HAVING h1, h2,
                                ' h1 gives ( h1 AND h2 ); the first condition always opens the
                                ' parenthesis and the last index always closes it.
                                DictionaryHavingOnlyCheck.Add(CondizioneCorrente.ToString, CondizioneCorrente)
                                If IndexCondizione = 0 Then
                                    QStinghenazzoHaving.Append("( " & CondizioneCorrente)
                                Else
                                    QStinghenazzoHaving.Append(" AND " & CondizioneCorrente)
                                End If
                            End If

                            If IndexCondizione = .GruppoHaving.Count - 1 Then QStinghenazzoHaving.Append(" )")
                        Next

                        ' A clause not seen before is appended to the shared HAVING query,
                        ' preceded by OR after the first one.
                        If Not DictionaryHavingContainingCheck.ContainsKey(QStinghenazzoHaving.ToString) Then
                            DictionaryHavingContainingCheck.Add(QStinghenazzoHaving.ToString, QStinghenazzoHaving)
                            If QuerySuCondizioneCorrenteHaving.CondizioneHaving Is Nothing Then QuerySuCondizioneCorrenteHaving.CondizioneHaving = New StringBuilder
                            If IndiceQHaving > 0 Then
                                QuerySuCondizioneCorrenteHaving.CondizioneHaving.Append(" OR " & QStinghenazzoHaving.ToString)
                            Else
                                QuerySuCondizioneCorrenteHaving.CondizioneHaving.Append(QStinghenazzoHaving.ToString)
                            End If
                            IndiceQHaving += 1
                        End If
                    ' Same treatment for Qs with only WHERE conditions, collected in
                    ' QuerySuCondizioneCorrenteWhere.
                    ElseIf .GruppoWhere.Count > 0 And .GruppoHaving.Count = 0 Then
                        'Solo WHERE
                        QStinghenazzoWhere = New StringBuilder
                        'Dynamic Check su duplicazioni..
                        Dim DictionaryWhereOnlyCheck As New Generic.Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
                        Dim CondizioneCorrente As String
                        For IndexCondizione As Integer = 0 To .GruppoWhere.Count - 1
                            CondizioneCorrente = .GruppoWhere.Item(IndexCondizione).ToString

                            'Aggiungo solo se non presente..
                            'se entro qua dentro è comunque la prima qstringa where inserita
                            If Not DictionaryWhereOnlyCheck.ContainsKey(CondizioneCorrente) Then
                                DictionaryWhereOnlyCheck.Add(CondizioneCorrente, CondizioneCorrente)
                                If IndexCondizione = 0 Then
                                    QStinghenazzoWhere.Append("( " & CondizioneCorrente)
                                Else
                                    QStinghenazzoWhere.Append(" AND " & CondizioneCorrente)
                                End If
                            End If
                            If IndexCondizione = .GruppoWhere.Count - 1 Then QStinghenazzoWhere.Append(" )")
                        Next


                        If Not DictionaryWhereContainingCheck.ContainsKey(QStinghenazzoWhere.ToString) Then
                            DictionaryWhereContainingCheck.Add(QStinghenazzoWhere.ToString, QStinghenazzoWhere)

                            If QuerySuCondizioneCorrenteWhere.CondizioneWhere Is Nothing Then QuerySuCondizioneCorrenteWhere.CondizioneWhere = New StringBuilder
                            If IndiceQWhere > 0 Then
                                QuerySuCondizioneCorrenteWhere.CondizioneWhere.Append(" OR " & QStinghenazzoWhere.ToString)
                            Else
                                QuerySuCondizioneCorrenteWhere.CondizioneWhere.Append(QStinghenazzoWhere.ToString)
                            End If
                            IndiceQWhere += 1
                        End If

                    Else
                        'Carico e lo inserisco già nel ReportingInfo..
                        Dim QuerySuCondizioneCorrente As ReplicaQuerySuCondizione = New ReplicaQuerySuCondizione

                        'WhereHaving
                        If .GruppoHaving.Count > 0 Then

                            'Dynamic Check su duplicazioni..
                            Dim DictionaryHavingOnlyCheck As New Generic.Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
                            If QuerySuCondizioneCorrente.CondizioneHaving Is Nothing Then QuerySuCondizioneCorrente.CondizioneHaving = New StringBuilder
                            Dim CondizioneCorrente As String
                            For IndexCondizione As Integer = 0 To .GruppoHaving.Count - 1
                                CondizioneCorrente = .GruppoHaving.Item(IndexCondizione).ToString

                                'Aggiungo solo se non presente..
                                'se entro qua dentro è comunque la prima qstringa having inserita
                                If Not DictionaryHavingOnlyCheck.ContainsKey(CondizioneCorrente.ToString) Then
                                    DictionaryHavingOnlyCheck.Add(CondizioneCorrente.ToString, CondizioneCorrente)
                                    If IndexCondizione = 0 Then
                                        QuerySuCondizioneCorrente.CondizioneHaving.Append("( " & CondizioneCorrente)
                                    Else
                                        QuerySuCondizioneCorrente.CondizioneHaving.Append(" AND " & CondizioneCorrente)
                                    End If
                                End If

                                If IndexCondizione = .GruppoHaving.Count - 1 Then QuerySuCondizioneCorrente.CondizioneHaving.Append(" )")
                            Next

                        End If

                        If .GruppoWhere.Count > 0 Then

                            'Dynamic Check su duplicazioni..
                            Dim DictionaryWhereOnlyCheck As New Generic.Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
                            If QuerySuCondizioneCorrente.CondizioneWhere Is Nothing Then QuerySuCondizioneCorrente.CondizioneWhere = New StringBuilder
                            Dim CondizioneCorrente As String
                            For IndexCondizione As Integer = 0 To .GruppoWhere.Count - 1
                                CondizioneCorrente = .GruppoWhere.Item(IndexCondizione).ToString

                                'Aggiungo solo se non presente..
                                'se entro qua dentro è comunque la prima qstringa where inserita
                                If Not DictionaryWhereOnlyCheck.ContainsKey(CondizioneCorrente.ToString) Then
                                    DictionaryWhereOnlyCheck.Add(CondizioneCorrente.ToString, CondizioneCorrente)
                                    If IndexCondizione = 0 Then
                                        QuerySuCondizioneCorrente.CondizioneWhere.Append("( " & CondizioneCorrente)
                                    Else
                                        QuerySuCondizioneCorrente.CondizioneWhere.Append(" AND " & CondizioneCorrente)
                                    End If
                                End If

                                If IndexCondizione = .GruppoWhere.Count - 1 Then QuerySuCondizioneCorrente.CondizioneWhere.Append(" )")
                            Next

                        End If

                        ' Qs with both kinds, and Qs with neither, each become a separate entry
                        ' added right away, so they precede the shared WHERE-only and HAVING-only
                        ' entries.
                        Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Add(QuerySuCondizioneCorrente)
                    End If


                End With
            Next

            'Aggiunge la query che raccoglie le condizioni solo WHERE
            If QuerySuCondizioneCorrenteWhere.CondizioneWhere IsNot Nothing Then Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Add(QuerySuCondizioneCorrenteWhere)
            'Aggiunge la query che raccoglie le condizioni solo HAVING
            If QuerySuCondizioneCorrenteHaving.CondizioneHaving IsNot Nothing Then Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Add(QuerySuCondizioneCorrenteHaving)

            'Carico a video le stringhe per le Select
            Dim TotaleStringaSelect As New StringBuilder

            Call MessagingSystemForWinforms.StatusLineSend("")

            ' Each entry becomes a WHERE line and/or a HAVING line, with a UNION separator between
            ' entries, in list order: per-Q entries, then the WHERE-only one, then the HAVING-only
            ' one.
            For indice As Integer = 0 To Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Count - 1
                With Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni(indice)
                    If indice > 0 Then
                        TotaleStringaSelect.Append("------ UNION ------" & ControlChars.CrLf)
                    End If
                    If .CondizioneWhere IsNot Nothing Then TotaleStringaSelect.Append("WHERE " & .CondizioneWhere.ToString & ControlChars.CrLf)
                    If .CondizioneHaving IsNot Nothing Then TotaleStringaSelect.Append("HAVING " & .CondizioneHaving.ToString & ControlChars.CrLf)
                End With
            Next

            RichTextBoxWhereHaving.Text = TotaleStringaSelect.ToString

        End If
    End Sub

    ''' <summary>
    ''' Removes redundant Qs from an OR list. A Q equal to a kept one, or holding all of a kept
    ''' one's conditions and more, is dropped, since the rows it matches are already matched; a Q
    ''' whose conditions are all in a kept one replaces it. Example: [{a}, {a, b}, {c}] gives [{a},
    ''' {c}].
    ''' </summary>
    Private Function RiduciOR(ByVal QUnionDaRidurre As QUnion) As QUnion
        'Questa funzione mi permette di collassare gruppi con OR al fine di poter
        'formare query complesse e controllare se una query è composta totalmente o
        'solo parzialmente da un'altra.
        'Permette inoltre di evitare di produrre prodotti Union con ridondanze
        'Lavora su GruppoWhere e Gruppo Having.
        Dim IsIncludEInX As Boolean = False 'Se questa è vera vuol dire che la query è ripetuta almeno due volte e quindi va inserita una volta sola

        Dim QUnionRidotto As New QUnion

        For Each qCorrente As Q In QUnionDaRidurre.Qs

            IsIncludEInX = False

            For Each QRidottoCorrente As Q In QUnionRidotto.Qs

                ' QIncludeQ(x, y) means every condition of x is also in y, so y is at least as
                ' strict as x.
                If QIncludeQ(QRidottoCorrente, qCorrente) And QIncludeQ(qCorrente, QRidottoCorrente) Then
                    'Se è vera questa entrambe le query sono uguali e quindi non vanno inserite entrambe in Union ma solo una
                    IsIncludEInX = True
                    Exit For

                ElseIf QIncludeQ(QRidottoCorrente, qCorrente) And Not QIncludeQ(qCorrente, QRidottoCorrente) Then
                    'Se è vera la qCorrente può essere scartata e l'altre tenuta
                    IsIncludEInX = True
                    Exit For

                ElseIf Not QIncludeQ(QRidottoCorrente, qCorrente) And QIncludeQ(qCorrente, QRidottoCorrente) Then
                    'qCorrente contiene qRidottoCorrente : Scartata ridotto e esaminata elemento successivo
                    QUnionRidotto.Qs.Remove(QRidottoCorrente)
                    ' The looser Q takes the kept one's place and the loop stops at once, so
                    ' enumeration does not continue over the list it just changed; each new Q is
                    ' compared only up to its first related kept Q.
                    QUnionRidotto.Qs.Add(qCorrente)
                    IsIncludEInX = True
                    Exit For

                ElseIf Not QIncludeQ(QRidottoCorrente, qCorrente) And Not QIncludeQ(qCorrente, QRidottoCorrente) Then
                    'Examinando non contenimenti relativi o reciproci passo al successivo

                End If

            Next

            'l'aggiungo dopo tutte le iterazioni delle stringhe Q se isIncludEInX è falsa, e cioè non c'è nessuna altra Q
            'del ridotto che la contenga.
            If Not IsIncludEInX Then QUnionRidotto.Qs.Add(qCorrente)

        Next

        Return QUnionRidotto
    End Function

    ''' <summary>
    ''' Wraps one condition box in a one-Q group covering only its own row; the text goes to
    ''' GruppoHaving when ContieneFunzione is True and to GruppoWhere otherwise, and a blank text
    ''' leaves the Q empty.
    ''' </summary>
    Private Function WrapperQUnionPerControllo(ByVal ControlloCondizione As ControlloCondizione) As QUnion
        Dim QUnionRitorno As New QUnion
        With QUnionRitorno
            .PrimoLivelloOrizzontale = ControlloCondizione.PuntoGriglia.IndiceGuidaOrizzontale
            .UltimoLivelloOrizzontale = ControlloCondizione.PuntoGriglia.IndiceGuidaOrizzontale

            Dim Q As New Q
            With Q
                'Qui distinguo se c'è un membro della funzione di gruppo
                If ControlloCondizione.TextBoxCondition.Text.Trim <> "" Then
                    If ControlloCondizione.ContieneFunzione Then
                        .GruppoHaving.Add(ControlloCondizione.TextBoxCondition.Text)
                    Else
                        .GruppoWhere.Add(ControlloCondizione.TextBoxCondition.Text)
                    End If
                End If
            End With
            .Qs.Add(Q)
        End With

        Return QUnionRitorno


    End Function

    ''' <summary>
    ''' Combines two OR lists pairwise. AND merges every Q of the first with every Q of the second,
    ''' distributing AND over OR: ({a} or {b}) and {c} gives {a, c}, {b, c}. OR keeps each pair
    ''' through QOrQ, so a Q may appear more than once; RiduciOR later removes such repeats.
    ''' </summary>
    Private Function ComposizioneQUnion(ByVal QUnion1 As QUnion, ByVal QUnion2 As QUnion, ByVal Operatore As PublicEnumerations.ListaOperatori) As QUnion
        Dim QRisultante As New QUnion

        With QRisultante

            For Each Q1 As Q In QUnion1.Qs
                For Each Q2 As Q In QUnion2.Qs
                    Select Case Operatore
                        Case PublicEnumerations.ListaOperatori.OR_Sql
                            .Qs.AddRange(Me.QOrQ(Q1, Q2).Qs)
                        Case PublicEnumerations.ListaOperatori.AND_Sql
                            .Qs.Add(Me.QAndQ(Q1, Q2))
                        ' With any other operator, such as NonDefinito, the result is Nothing, and
                        ' the callers skip the cell.
                        Case Else
                            Return Nothing
                    End Select
                Next
            Next

            ' The row range spans both inputs, e.g. rows 0 to 0 and 2 to 4 give 0 to 4, which the
            ' callers use to jump past the combined rows.
            .PrimoLivelloOrizzontale = Math.Min(QUnion1.PrimoLivelloOrizzontale, QUnion2.PrimoLivelloOrizzontale)
            .UltimoLivelloOrizzontale = Math.Max(QUnion1.UltimoLivelloOrizzontale, QUnion2.UltimoLivelloOrizzontale)
        End With

        Return QRisultante
    End Function

    ''' <summary>
    ''' AND of two Qs: the union of their HAVING lists and of their WHERE lists, each condition
    ''' added once as decided by ArrayList_AddRangeStringheSoloSeNonPresenti.
    ''' </summary>
    Private Function QAndQ(ByVal Q1 As Q, ByVal Q2 As Q) As Q
        'Questa funzione ritorna una query Q senza OR
        Dim QUnificata As New Q
        With QUnificata
            AppBasics.Procedures_ArrayList.ArrayList_AddRangeStringheSoloSeNonPresenti(QUnificata.GruppoHaving, Q1.GruppoHaving)
            AppBasics.Procedures_ArrayList.ArrayList_AddRangeStringheSoloSeNonPresenti(QUnificata.GruppoHaving, Q2.GruppoHaving)
            AppBasics.Procedures_ArrayList.ArrayList_AddRangeStringheSoloSeNonPresenti(QUnificata.GruppoWhere, Q1.GruppoWhere)
            AppBasics.Procedures_ArrayList.ArrayList_AddRangeStringheSoloSeNonPresenti(QUnificata.GruppoWhere, Q2.GruppoWhere)
        End With

        Return QUnificata
    End Function

    ''' <summary>
    ''' OR of two Qs with absorption: if all conditions of one are in the other, only the one with
    ''' fewer conditions is kept, since the stricter one matches a subset of its rows; equal Qs keep
    ''' Q1; unrelated Qs are both kept.
    ''' </summary>
    Private Function QOrQ(ByVal Q1 As Q, ByVal Q2 As Q) As QUnion
        'Questa funzione ritorna una QUnion CON DUE Q senza OR oppure una q INCLUSA nell'altra
        Dim QUnionUnificato As New QUnion
        With QUnionUnificato
            If Me.QIncludeQ(Q1, Q2) And Me.QIncludeQ(Q2, Q1) Then
                .Qs.Add(Q1)
            ElseIf Me.QIncludeQ(Q1, Q2) And Not Me.QIncludeQ(Q2, Q1) Then
                .Qs.Add(Q1)
            ElseIf Not Me.QIncludeQ(Q1, Q2) And Me.QIncludeQ(Q2, Q1) Then
                .Qs.Add(Q2)
            ElseIf Not Me.QIncludeQ(Q1, Q2) And Not Me.QIncludeQ(Q2, Q1) Then
                .Qs.Add(Q1)
                .Qs.Add(Q2)
            End If
        End With

        Return QUnionUnificato
    End Function

    ''' <summary>
    ''' True when every HAVING and every WHERE condition of Q1 is found in the same group of Q2, as
    ''' tested by ArrayListContieneStringaInsensitive; a Q1 with more conditions in either group is
    ''' rejected at once by the counts. {a} includes {a, b}; {a, b} does not include {a}.
    ''' </summary>
    Private Function QIncludeQ(ByVal Q1 As Q, ByVal Q2 As Q) As Boolean
        If Q1.GruppoHaving.Count > Q2.GruppoHaving.Count Then Return False
        If Q1.GruppoWhere.Count > Q2.GruppoWhere.Count Then Return False

        For Each StringaHavingQCorrente As String In Q1.GruppoHaving
            If Not AppBasics.Procedures_ArrayList.ArrayListContieneStringaInsensitive(Q2.GruppoHaving, StringaHavingQCorrente) Then Return False
        Next
        For Each StringaHavingQCorrente As String In Q1.GruppoWhere
            If Not AppBasics.Procedures_ArrayList.ArrayListContieneStringaInsensitive(Q2.GruppoWhere, StringaHavingQCorrente) Then Return False
        Next

        Return True
    End Function

#End Region

#Region " Gestione Testo e Comandanti Nuove Condizioni "

    ''' <summary>
    ''' Drop handler for TextBoxNewCondition, run through
    ''' ExecuteWrappingWithMessageAndExceptionHandler with Initialized; nothing happens when
    ''' MessagingSystemForWinforms is Nothing, and the object must be a MessagingSystem for the
    ''' DirectCast to succeed.
    ''' </summary>
    Private Sub TutteTextBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBoxNewCondition.DragDrop
        If Me.MessagingSystemForWinforms IsNot Nothing Then _
                DirectCast(Me.MessagingSystemForWinforms, MessagingSystem).ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.HandlerDrag(AddressOf TutteTextBox_DragDrop_IC), sender, e, Me.Initialized)
    End Sub

    ''' <summary>
    ''' Swaps trimmed texts between the target box and _TextBoxOrigine, but only when the origin
    ''' text is not blank.
    ''' </summary>
    Public Sub TutteTextBox_DragDrop_IC(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        'Devo scambiare i due campi nel caso sia abilitato IsTrascinabile da entrambi, o comunque Trascinabile
        Dim TextBoxTarget As TextBox = CType(sender, TextBox)
        If _TextBoxOrigine.Text.Trim <> String.Empty Then

            Dim StringaBaseTextBox As String = TextBoxTarget.Text.Trim
            TextBoxTarget.Text = _TextBoxOrigine.Text.Trim
            _TextBoxOrigine.Text = StringaBaseTextBox

        End If
    End Sub

    Private Sub TutteTextBox_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBoxNewCondition.DragEnter
        If Not Me.Initialized Then Return
        'Verifico che NON sia quella di placcamento dove devo aggiungere una nuova domanda..
        If sender IsNot Me.TextBoxNewCondition Then
            e.Effect = DragDropEffects.All
        End If
    End Sub


    ''' <summary>
    ''' Same wrapping pattern as the drop handler; the matching _IC method does the work, and the
    ''' button and menu item share one handler.
    ''' </summary>
    Private Sub ButtonClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClear.Click, ToolStripMenuItemClearCondition.Click
        If Me.MessagingSystemForWinforms IsNot Nothing Then _
                DirectCast(Me.MessagingSystemForWinforms, MessagingSystem).ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.GenericSub(AddressOf ButtonClear_Click_IC), Me.Initialized)
    End Sub

    Public Sub ButtonClear_Click_IC()
        TextBoxNewCondition.Clear()
    End Sub

    Private Sub ButtonAppendCondition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAppendCondition.Click, ToolStripMenuItemAppendNewCondition.Click
        If Me.MessagingSystemForWinforms IsNot Nothing Then _
                DirectCast(Me.MessagingSystemForWinforms, MessagingSystem).ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.GenericSub(AddressOf ButtonAppendCondition_Click_IC), Me.Initialized)
    End Sub

    ''' <summary>
    ''' Blank input is ignored; otherwise the text is appended as a new condition, the input box is
    ''' cleared, and the expression is rebuilt and listeners notified.
    ''' </summary>
    Public Sub ButtonAppendCondition_Click_IC()
        If TextBoxNewCondition.Text.Trim.Equals(String.Empty) Then Return
        Call AggiuntaNuovaCondizione(TextBoxNewCondition.Text)
        TextBoxNewCondition.Clear()
        Call AggiornaEspressioneLogicaEtIntepreta()
        Call SaveAllStuff_InteractionRealTime()
    End Sub

    Private Sub ToolStripMenuItemClearAllConditions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemClearAllConditions.Click, ButtonClearAllConditions.Click
        If Me.MessagingSystemForWinforms IsNot Nothing Then _
                DirectCast(Me.MessagingSystemForWinforms, MessagingSystem).ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.GenericSub(AddressOf ToolStripMenuItemClearAllConditions_Click_IC), Me.Initialized)
    End Sub

    Public Sub ToolStripMenuItemClearAllConditions_Click_IC()
        Call ClearAllConditions()
    End Sub

    ''' <summary>
    ''' After confirmation, disposes every box on the grid and unlinks its point, clears both
    ''' displays and the stored queries, restarts default names at Condition0, and notifies
    ''' listeners. The grid points themselves are kept for reuse, and cancelling leaves everything
    ''' unchanged.
    ''' </summary>
    Public Sub ClearAllConditions()
        If MsgBox("All conditions will be removed. Confirm?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) <> MsgBoxResult.Ok Then Exit Sub

        'Rimuove controlli e resetta contatore di revisione
        For IndiceGuidaOrizzontale As Integer = 0 To Me.NumeroMaxGuideOrizzontali - 1
            For IndiceGuidaVerticale As Integer = 0 To Me.NumeroMaxGuideVerticali - 1
                With PuntiGriglia(IndiceGuidaOrizzontale, IndiceGuidaVerticale)
                    If .ControlloAssociato IsNot Nothing Then
                        .ControlloAssociato.Dispose()
                        .ControlloAssociato = Nothing
                    End If
                End With
            Next
        Next

        Application.DoEvents()

        RichTextBoxEspressioneLogica.Clear()
        RichTextBoxWhereHaving.Clear()
        Me.SequenzialeControlli = 0

        'Se non ponevo quella sotto nei report solo il primo!! viene ricaricata..
        Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Clear()
        Call SaveAllStuff_InteractionRealTime()
    End Sub

    Private Sub CheckBoxDisableConditions_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxDisableConditions.CheckedChanged
        If Me.MessagingSystemForWinforms IsNot Nothing Then _
                DirectCast(Me.MessagingSystemForWinforms, MessagingSystem).ExecuteWrappingWithMessageAndExceptionHandler(New Delegates_AppBasics.GenericSub(AddressOf CheckBoxDisableConditions_CheckedChanged_IC), Me.Initialized)
    End Sub

    ''' <summary>
    ''' Checking the box clears the stored queries and both displays and disables editing but keeps
    ''' the boxes on the grid; listeners are notified without a rebuild, so they see an empty query
    ''' list. Unchecking re-enables editing and rebuilds from the kept boxes, which restores the
    ''' queries.
    ''' </summary>
    Public Sub CheckBoxDisableConditions_CheckedChanged_IC()
        'Qui, se abilito disable devo svuotare le variabili che memorizzano le condizioni e disabilitare
        If Me.CheckBoxDisableConditions.Checked Then
            Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Clear()
            Me.RichTextBoxEspressioneLogica.Clear()
            Me.RichTextBoxWhereHaving.Clear()
            Me.DBDataSource.QueryBuildingInfo.ReplicheQuerySuCondizioni.Clear()

            Me.PanelContenitoreControlliSQLConditionEditorControl.Enabled = False
            Me.ButtonAppendCondition.Enabled = False

            CondizioniChanged.Invoke(Me, EventArgs.Empty)
        Else
            Me.PanelContenitoreControlliSQLConditionEditorControl.Enabled = True
            Me.ButtonAppendCondition.Enabled = True
            Call AggiornaEspressioneLogicaEtIntepreta()
            Call SaveAllStuff_InteractionRealTime()
        End If

    End Sub

#End Region

End Class

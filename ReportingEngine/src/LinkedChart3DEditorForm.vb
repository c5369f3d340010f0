Imports AppBasics

''' <summary>
''' What the editors of the 3D charts (Pie3D, Doughnut3D, Histogram3D, Strips3D) have in common: a
''' tab with the chart's own settings, an optional tab for the coordinate system, a tab for lights
''' and faces, a zoom and a preview that turns the view like a trackball when dragged, OK and
''' Cancel. Every change is stored at once and notified through the chart's notification handler;
''' closing without OK restores the chart as it was when the form opened.
''' </summary>
Public MustInherit Class LinkedChart3DEditorForm
    Inherits System.Windows.Forms.Form

    Protected MessagingSystemForWinforms As MessagingSystemForWinforms
    Friend InteractiveInterfaceInfo As InteractiveInterfaceInfo
    Protected Initialized As Boolean

    Private WithEvents NumericZoom As New NumericUpDown With {.Minimum = 0.01D, .Maximum = 20, .DecimalPlaces = 2, .Increment = 0.05D}
    Private WithEvents ButtonResetRotation As New Button With {.Text = "Reset view", .AutoSize = True}
    Private WithEvents PictureBoxAnteprima As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White, .Cursor = Cursors.Hand}
    Private LightAndOpacityControl1 As New LightAndOpacityControl With {.Dock = DockStyle.Fill}
    Private WithEvents ButtonOk As New Button With {.Text = "OK"}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel"}
    Private StatusStrip1 As New StatusStrip
    Private ToolStripProgressBar1 As New ToolStripProgressBar
    Private ToolStripStatusLabel_Status As New ToolStripStatusLabel
    Private ToolStripStatusLabel_Error As New ToolStripStatusLabel

    Private PuntoMouseDown As Point
    Private RotazioneInCorso As Boolean

    ''' <summary>
    ''' The chart being edited, and the handler its changes are notified to.
    ''' </summary>
    Protected MustOverride ReadOnly Property Chart3D As LinkedChart3D
    Protected MustOverride ReadOnly Property Chart3D_RemoteNotificationStatusChanged As EventHandler
    Protected MustOverride Function CreaRuntimeLinks() As Object
    ''' <summary>
    ''' Shows the chart's own settings on their controls, and stores them back.
    ''' </summary>
    Protected MustOverride Sub CaricaImpostazioniChart()
    Protected MustOverride Sub MemorizzaImpostazioniChart()

    ''' <summary>
    ''' Lays out the form: Tabella (the chart's own settings, with zoom and view reset added at its
    ''' end) on a tab named TitoloScheda, then SchedaCoordinateSystem when given, then lights and
    ''' faces; the preview beside them.
    ''' </summary>
    Protected Sub CostruisciFinestra(ByVal Tabella As TableLayoutPanel, ByVal TitoloScheda As String, ByVal SchedaCoordinateSystem As Control, ByVal Titolo As String)
        AggiungiRiga(Tabella, "Zoom", NumericZoom)
        AggiungiRiga(Tabella, String.Empty, ButtonResetRotation)

        Dim TabControl1 As New TabControl With {.Dock = DockStyle.Fill}
        Dim TabBars As New TabPage(TitoloScheda)
        TabBars.Controls.Add(Tabella)
        TabControl1.TabPages.Add(TabBars)
        If SchedaCoordinateSystem IsNot Nothing Then
            Dim TabCoordinateSystem As New TabPage("Coordinate system") With {.AutoScroll = True}
            TabCoordinateSystem.Controls.Add(SchedaCoordinateSystem)
            TabControl1.TabPages.Add(TabCoordinateSystem)
        End If
        Dim TabLights As New TabPage("Lights and faces") With {.AutoScroll = True}
        TabLights.Controls.Add(LightAndOpacityControl1)
        TabControl1.TabPages.Add(TabLights)

        Dim GroupBoxAnteprima As New GroupBox With {.Text = "Preview (drag to turn)", .Dock = DockStyle.Fill}
        GroupBoxAnteprima.Controls.Add(PictureBoxAnteprima)
        Dim Divisore As New SplitContainer With {.Dock = DockStyle.Fill}
        Divisore.Panel1.Controls.Add(TabControl1)
        Divisore.Panel2.Controls.Add(GroupBoxAnteprima)

        Dim PannelloBottoni As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        PannelloBottoni.Controls.AddRange(New Control() {ButtonCancel, ButtonOk})
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripProgressBar1, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error})
        Controls.Add(Divisore)
        Controls.Add(PannelloBottoni)
        Controls.Add(StatusStrip1)
        AcceptButton = ButtonOk
        CancelButton = ButtonCancel
        ClientSize = New Size(860, 580)
        Divisore.SplitterDistance = 420
        Text = Titolo
    End Sub

    Protected Shared Function NuovaTabella() As TableLayoutPanel
        Return New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
    End Function

    ''' <summary>
    ''' Sub-panels that write into the chart themselves (coordinate system) are set up here, after
    ''' the interactive interface and before the light panel.
    ''' </summary>
    Protected Overridable Sub InizializzaSottoControlli()
    End Sub

    Private Sub LinkedChart3DEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MessagingSystemForWinforms = New MessagingSystemForWinforms(Me, ToolStripStatusLabel_Status, ToolStripStatusLabel_Error, ToolStripProgressBar1, Nothing)
        Try
            MessagingSystemForWinforms.StartMessagingLoop()
            InteractiveInterfaceInfo = New InteractiveInterfaceInfo(Me, Chart3D, Chart3D_RemoteNotificationStatusChanged, _
                                AddressOf LoadClassToInterface, _
                                AddressOf StoreSettingsOfControlsRefreshWanted, _
                                AddressOf StoreSettingsOfControlsDoNotWantRefresh, _
                                AddressOf Display_InternalProcessing_NoEventRaising, _
                                MessagingSystemForWinforms, _
                                AddressOf ClosingOK, CreaRuntimeLinks())
            InteractiveInterfaceInfo.LoadClassToInterfaceFirstTime_PrepareClone()

            InizializzaSottoControlli()
            With LightAndOpacityControl1
                .LinkedChart3D = Chart3D
                .LinkedChart3D_RemoteNotificationStatusChanged = AddressOf SottoControllo_RemoteNotificationStatusChanged
                .InitializeOpacityAnd3DLightsPropertiesControl()
            End With
            Initialized = True
            AggiornaAnteprima()
        Catch ex As Exception
            MessagingSystemForWinforms.StoreMultilineErrorText(ExpandException(ex))
        Finally
            MessagingSystemForWinforms.CloseMessagingLoop()
        End Try
    End Sub

    Private Sub LoadClassToInterface()
        CaricaImpostazioniChart()
        NumericZoom.Value = Limitato(NumericZoom, CDec(Chart3D.IngrandimentoProiezione))
    End Sub

    Private Sub StoreSettingsOfControlsRefreshWanted()
        MemorizzaImpostazioniChart()
        Chart3D.IngrandimentoProiezione = CDbl(NumericZoom.Value)
    End Sub

    ''' <summary>
    ''' Called by the chart's own controls when they change, as the zoom does.
    ''' </summary>
    Protected Sub InteractiveControls(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericZoom.ValueChanged
        If InteractiveInterfaceInfo Is Nothing OrElse Not Initialized Then Exit Sub
        InteractiveInterfaceInfo.StoreAll_RemoteReloadAndRefresh()
        AggiornaAnteprima()
    End Sub

    Private Sub StoreSettingsOfControlsDoNotWantRefresh()
    End Sub

    Private Sub Display_InternalProcessing_NoEventRaising()
    End Sub

    ''' <summary>
    ''' The coordinate system and light panels write into the chart themselves; here the change is
    ''' only passed on and shown.
    ''' </summary>
    Protected Sub SottoControllo_RemoteNotificationStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        If InteractiveInterfaceInfo Is Nothing OrElse Not Initialized Then Exit Sub
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
        AggiornaAnteprima()
    End Sub

    ''' <summary>
    ''' Redraws the chart image of the multichart, as the document shows it, and copies it into the
    ''' preview. Only the chart the multichart currently shows can be drawn.
    ''' </summary>
    Private Sub AggiornaAnteprima()
        Dim VecchiaImmagine As Image = PictureBoxAnteprima.Image
        With Chart3D.MultichartLinkedToGrid
            If .ChartCorrente IsNot Chart3D Then Exit Sub
            .Crea_Bitmap_DaVettoriale(MessagingSystemForWinforms)
            If .Image Is Nothing Then Exit Sub
            PictureBoxAnteprima.Image = New Bitmap(.Image)
        End With
        If VecchiaImmagine IsNot Nothing Then VecchiaImmagine.Dispose()
    End Sub

    ''' <summary>
    ''' Dragging turns the view like a trackball: QuatNow holds the turn of the current drag and is
    ''' folded into QuatStart when the button is released. The preview maps onto the 600 x 600
    ''' square the trackball works in.
    ''' </summary>
    Private Sub PictureBoxAnteprima_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAnteprima.MouseDown
        If e.Button <> MouseButtons.Left OrElse Not Initialized Then Exit Sub
        PuntoMouseDown = e.Location
        RotazioneInCorso = True
    End Sub

    Private Sub PictureBoxAnteprima_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAnteprima.MouseMove
        If Not RotazioneInCorso Then Exit Sub
        With Chart3D
            .QuatNow = Quaternione.QuaternioneNow(ScalaTrackball(e.X, PictureBoxAnteprima.Width), ScalaTrackball(e.Y, PictureBoxAnteprima.Height), ScalaTrackball(PuntoMouseDown.X, PictureBoxAnteprima.Width), ScalaTrackball(PuntoMouseDown.Y, PictureBoxAnteprima.Height))
            .MatriceRotazione = Quaternione.Prodotto(.QuatNow, .QuatStart).ConversioneMatrice()
        End With
        AggiornaAnteprima()
    End Sub

    Private Sub PictureBoxAnteprima_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxAnteprima.MouseUp
        If Not RotazioneInCorso Then Exit Sub
        RotazioneInCorso = False
        With Chart3D
            .QuatStart = Quaternione.Prodotto(.QuatNow, .QuatStart)
            .QuatNow = New Quaternione
            .MatriceRotazione = .QuatStart.ConversioneMatrice()
        End With
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
        AggiornaAnteprima()
    End Sub

    Private Shared Function ScalaTrackball(ByVal Coordinata As Integer, ByVal Dimensione As Integer) As Double
        Return Coordinata * 600.0 / Math.Max(1, Dimensione)
    End Function

    Private Sub ButtonResetRotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResetRotation.Click
        If InteractiveInterfaceInfo Is Nothing Then Exit Sub
        With Chart3D
            .QuatStart = New Quaternione
            .QuatNow = New Quaternione
            .MatriceRotazione = .QuatStart.ConversioneMatrice()
        End With
        InteractiveInterfaceInfo.NotifyOnly_RefreshWanted()
        AggiornaAnteprima()
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Public Sub ClosingOK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

End Class
